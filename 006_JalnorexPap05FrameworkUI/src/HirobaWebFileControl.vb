''' <summary>Hiroba のファイル操作</summary>
Public Class HirobaWebFileControl

    ''' <summary>全ユーザー共通のアプリケーションデータフォルダ</summary>
    Public Function GetCommonAppDataPath(ByVal l_userInfo As HirobaWebDataClass.UserClass) As String
        ' Returns the machine-wide, all-users application data folder; OnBLog appends
        ' Exception.txt there.
        Return Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    End Function

End Class
