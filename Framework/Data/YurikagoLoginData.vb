Namespace Data

    ''' <summary>
    ''' ゆりかごログイン設定
    ''' </summary>
    Public Class YurikagoLoginData

    End Class

End Namespace
