Namespace Report.Engine

    ''' <summary>
    ''' 帳票編集クラスの基底 (OutputEdit で 1 帳票をエンジンに書く)
    ''' </summary>
    Public MustInherit Class EditBase

        ''' <summary>ユーザーコンテキスト</summary>
        Public Property UserContext As Data.UserContextData

        ''' <summary>
        ''' info.Data の内容を Report のフォームに書く
        ''' </summary>
        Public MustOverride Sub OutputEdit(ByVal Report As EngineBase, ByVal info As OutputInfoItem)

    End Class

End Namespace
