Namespace Global.Jalnorex.EpapCloud.EpapWebapi.Model

    ''' <summary>
    ''' クラウドのログイングループ
    ''' </summary>
    Public Class LoginGroupModel
        ''' <summary>グループのユーザー</summary>
        Public UserIDList As New List(Of String)

    End Class

End Namespace
