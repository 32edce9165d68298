Namespace Report.Engine

    ''' <summary>
    ''' 帳票エンジンの基底: FormOpen でページを始め、LayerSet の層に Text / Visible で項目を書き、FormClose で閉じる
    ''' </summary>
    Public MustInherit Class EngineBase

        ''' <summary>フォーム formID のページを始める</summary>
        Public MustOverride Sub FormOpen(ByVal formID As String, ByVal isNewPage As Boolean)

        ''' <summary>以降の項目を書く層 (カンマ区切り)</summary>
        Public MustOverride Sub LayerSet(ByVal layers As String)

        ''' <summary>項目 fieldName に文字を書く</summary>
        Public MustOverride Sub Text(ByVal fieldName As String, ByVal value As Object)

        ''' <summary>項目 fieldName の表示・非表示</summary>
        Public MustOverride Sub Visible(ByVal fieldName As String, ByVal value As Object)

        ''' <summary>ページを閉じる</summary>
        Public MustOverride Sub FormClose()

    End Class

End Namespace
