Namespace DataAccess

    ''' <summary>
    ''' ダウンロード通知 (T_FwkDwldNoticeControl) と ePAP のお知らせ (T_FwkePAPInfo)
    ''' </summary>
    Public Class DwldNoticeControlDac
        Inherits DacBase

        Public Function GetDwldNoticeControl(ByVal useNoticeFlg As String, ByVal downloadType As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            ' Both values must match exactly, and useNoticeFlg is compared as a string.
            pc.Add("@UseNoticeFlg", useNoticeFlg)
            pc.Add("@DownloadType", downloadType)
            ' NoticeDate DESC puts the newest notice first.
            Dim sql As String = "SELECT NoticeID, UseNoticeFlg, DownloadType, Title, Contents, NoticeDate FROM T_FwkDwldNoticeControl" & _
                " WHERE UseNoticeFlg = @UseNoticeFlg AND DownloadType = @DownloadType ORDER BY NoticeDate DESC"
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("DwldNoticeControl"), timeout)
        End Function

        ''' <summary>
        ''' お知らせ。juyoOnly なら重要表示のものだけ
        ''' </summary>
        Public Function GetePAPInfo(ByVal juyoOnly As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' pc is created empty, not Nothing, so CreateCommand simply adds no parameters when
            ' juyoOnly is False.
            Dim pc As New ParameterCollection
            Dim sql As String = "SELECT InfoID, Title, Contents, JuyoDispFlg, InfoDate FROM T_FwkePAPInfo"
            ' When juyoOnly is False, there is no WHERE clause and every info row is returned,
            ' including the important ones.
            If juyoOnly Then
                sql &= " WHERE JuyoDispFlg = @JuyoDispFlg"
                ' The Boolean True is passed, so AddWithValue infers a bit parameter.
                pc.Add("@JuyoDispFlg", True)
            End If
            ' ORDER BY is appended after the optional WHERE so that it always comes last in the
            ' statement.
            Return ExecSelect(con, tran, sql & " ORDER BY InfoDate DESC", pc, Function() NewDataSet("ePAPInfo"), timeout)
        End Function

    End Class

End Namespace
