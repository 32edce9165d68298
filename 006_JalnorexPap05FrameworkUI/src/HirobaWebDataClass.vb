''' <summary>Hiroba のユーザー情報 (HirobaWebFtpClient が読む項目のみ)</summary>
Public Class HirobaWebDataClass

    ''' <summary>ユーザー情報</summary>
    Public Class UserClass
        ''' <summary>ini の設定値</summary>
        Public systemIniInfo As New SystemIniClass
        ''' <summary>FTP ホスト (host[:port])</summary>
        Public ipAddress As String = String.Empty
        Public userId_FTP As String = String.Empty
        Public password_FTP As String = String.Empty
    End Class

    ''' <summary>ini の設定値</summary>
    Public Class SystemIniClass
        ''' <summary>"ftp://" のようにスキーム区切りまで含む</summary>
        Public protocol As String = String.Empty
        Public winsockBuffer As String = String.Empty
    End Class

End Class
