Namespace Data

    ''' <summary>
    ''' 利用権を判定するコントロールの一覧
    ''' </summary>
    Public Class AccessControllerInfoCollection
        Inherits List(Of AccessControllerInfoData)

        ''' <summary>
        ''' Wraps the list indexer, so an index outside 0 to Count - 1 throws
        ''' ArgumentOutOfRangeException like List(Of T).
        ''' </summary>
        Public Function GetAccessControllerInfoData(ByVal index As Integer) As AccessControllerInfoData
            Return Me(index)
        End Function
    End Class

    ''' <summary>
    ''' 利用権を判定するコントロール (判定結果は Valid)
    ''' </summary>
    Public Class AccessControllerInfoData
        ''' <summary>
        ''' These fields describe the control to check; Valid defaults to False until it is set.
        ''' </summary>
        Public ControlID As String
        Public FormID As String
        Public FuncID As String
        Public IsRemoteEnabled As Boolean
        Public UseKomonsakiUser As Boolean
        Public IsCloudEnabled As Boolean
        Public SubSystemID As String
        Public UserID As String
        Public Valid As Boolean
    End Class

End Namespace
