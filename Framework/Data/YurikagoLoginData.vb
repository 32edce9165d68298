Namespace Data

    ''' <summary>
    ''' ゆりかごログイン設定
    ''' </summary>
    Public Class YurikagoLoginData
        ''' <summary>
        ''' Both credentials are plain strings and start as Nothing.
        ''' </summary>
        Public LoginID As String
        Public Password As String
    End Class

End Namespace
