''' <summary>CSV保存の実行結果(エラー・警告情報)</summary>
Public Class CsvSaveResultData

    ''' <summary>エラー・警告情報</summary>
    Public ReadOnly Property ErrInfos As New ErrInfoCollection

    ''' <summary>エラー・警告情報を追加する</summary>
    Public Sub SetErr(ByVal kbn As ErrInfo.ErrKbn, ByVal msg As String, ByVal rowNo As Integer, ByVal errNo As Integer)
        ' Builds a fresh ErrInfo on each call and appends it, so entries keep the order in which
        ' SetErr was called.
        Dim info As New ErrInfo
        info.SetVal(kbn, msg, rowNo, errNo)
        ErrInfos.Add(info)
    End Sub

End Class

''' <summary>CSV読込みの実行結果(エラー・警告情報及び読み込みデータ)</summary>
Public Class CsvLoadResultData
    Inherits CsvSaveResultData

    ''' <summary>読み込みデータ</summary>
    Public ReadOnly Property CsvData As DataTable

    Public Sub New()
        ' Created here because the property is ReadOnly, so CsvData is never Nothing, even before
        ' any load.
        CsvData = New DataTable
    End Sub

End Class
