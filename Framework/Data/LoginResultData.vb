Namespace Data

    ''' <summary>
    ''' ログイン結果
    ''' </summary>
    Public Class LoginResultData
        ''' <summary>0: ログインした 1: 同じユーザーが他の端末でログイン中</summary>
        Public Code As Integer
        Public Message As String

    End Class

End Namespace
