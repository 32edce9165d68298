Namespace Data

    ''' <summary>
    ''' 広場ログイン設定
    ''' </summary>
    Public Class HirobaLoginData
        ''' <summary>
        ''' All three settings are plain strings and stay Nothing until they are assigned.
        ''' </summary>
        Public HirobaUserID As String
        Public HirobaPassword As String
        Public HirobaMemberSetting As String
    End Class

End Namespace
