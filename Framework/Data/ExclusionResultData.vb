Namespace Data

    ''' <summary>
    ''' 排他制御の結果
    ''' </summary>
    Public Class ExclusionResultData
        ''' <summary>True: 排他なし (登録できた)</summary>
        Public Result As Boolean
        ''' <summary>登録した排他の GUID</summary>
        Public ExclusionGuid As String
        ''' <summary>排他中の相手 (文字列出力)</summary>
        Public Message As String
        ''' <summary>排他中の相手の行 (テーブル出力)</summary>
        Public ExclusionData As DataSet

        ''' <summary>排他の対象</summary>
        Public Class ExclusionParameters
            ''' <summary>
            ''' These fields line up with ExclusionLevel: KomonsakiID for Komonsaki, plus
            ''' SubSystemID for SubSystem, plus FuncID for Func.
            ''' </summary>
            Public KomonsakiID As String
            Public SubSystemID As String
            Public FuncID As String
            Public ExclusionGuid As String
        End Class

        ''' <summary>排他のレベル</summary>
        Public Enum ExclusionLevel
            ''' <summary>
            ''' None is 0, the value of an unset ExclusionLevel; Jimusho to Func follow as 1 to 4,
            ''' from office-wide to a single function.
            ''' </summary>
            None
            ''' <summary>事務所単位</summary>
            Jimusho
            ''' <summary>顧問先単位</summary>
            Komonsaki
            ''' <summary>顧問先・サブシステム単位</summary>
            SubSystem
            ''' <summary>顧問先・サブシステム・機能単位</summary>
            Func
        End Enum

    End Class

End Namespace
