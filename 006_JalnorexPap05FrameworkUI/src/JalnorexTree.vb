''' <summary>
''' ツリー入力画面のページツリー
''' </summary>
Public Class JalnorexTree
    Inherits Infragistics.Win.UltraWinTree.UltraTree

End Class
