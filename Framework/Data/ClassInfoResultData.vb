Namespace Data

    ''' <summary>
    ''' クラス情報の取得結果 (Code 0 が正常)
    ''' </summary>
    Public Class ClassInfoResultData
        Public Code As Integer
        Public Message As String
        Public ClassInfoDatas As ClassInfoData()
    End Class

End Namespace
