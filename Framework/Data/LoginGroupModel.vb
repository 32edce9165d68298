Namespace Global.Jalnorex.EpapCloud.EpapWebapi.Model

    ''' <summary>
    ''' クラウドのログイングループ
    ''' </summary>
    Public Class LoginGroupModel

    End Class

End Namespace
