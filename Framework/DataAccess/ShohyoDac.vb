Namespace DataAccess

    ''' <summary>
    ''' 商標の画像: 事務所 (T_FwkJimushoShohyo) と顧問先 (T_FwkKomonsakiShohyo)
    ''' </summary>
    Public Class ShohyoDac
        Inherits DacBase

        ''' <summary>
        ''' Returns the T_FwkJimushoShohyo rows of one office, with the image bytes in Shohyo.
        ''' </summary>
        Public Function GetJimushoShohyo(ByVal jimushoID As String) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            Return ExecSelect("SELECT JimushoID, Shohyo FROM T_FwkJimushoShohyo WHERE JimushoID = @JimushoID", pc, Function() NewDataSet("T_FwkJimushoShohyo"), 0)
        End Function

        ''' <summary>
        ''' 事務所の商標を image にする。Nothing なら消す
        ''' </summary>
        Public Sub SetJimushoShohyo(ByVal jimushoID As String, ByVal image As Byte())
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            ' A Nothing image becomes DBNull in this parameter, but the check below keeps it from
            ' being inserted.
            pc.Add("@Shohyo", image)
            ' The delete runs on every call, so Nothing clears the image and a new array replaces
            ' the old one. After the call the office has at most one row.
            ExecUpdate("DELETE FROM T_FwkJimushoShohyo WHERE JimushoID = @JimushoID", pc, 0)
            If image IsNot Nothing Then
                ExecUpdate("INSERT INTO T_FwkJimushoShohyo (JimushoID, Shohyo) VALUES (@JimushoID, @Shohyo)", pc, 0)
            End If
        End Sub

        ''' <summary>
        ''' NaibuID is an Integer here, and the row is keyed by the office and NaibuID together.
        ''' </summary>
        Public Function GetKomonsakiShohyo(ByVal jimushoID As String, ByVal naibuID As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NaibuID", naibuID)
            Return ExecSelect("SELECT JimushoID, NaibuID, Shohyo FROM T_FwkKomonsakiShohyo WHERE JimushoID = @JimushoID AND NaibuID = @NaibuID", pc, Function() NewDataSet("T_FwkKomonsakiShohyo"), 0)
        End Function

        ''' <summary>
        ''' 顧問先の商標を image にする。Nothing なら消す
        ''' </summary>
        Public Sub SetKomonsakiShohyo(ByVal jimushoID As String, ByVal naibuID As Integer, ByVal image As Byte())
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NaibuID", naibuID)
            pc.Add("@Shohyo", image)
            ' Uses the same delete-then-insert as SetJimushoShohyo, keyed by office and NaibuID,
            ' so only that one Komonsaki image changes and other NaibuID rows of the office stay.
            ExecUpdate("DELETE FROM T_FwkKomonsakiShohyo WHERE JimushoID = @JimushoID AND NaibuID = @NaibuID", pc, 0)
            If image IsNot Nothing Then
                ExecUpdate("INSERT INTO T_FwkKomonsakiShohyo (JimushoID, NaibuID, Shohyo) VALUES (@JimushoID, @NaibuID, @Shohyo)", pc, 0)
            End If
        End Sub

    End Class

End Namespace
