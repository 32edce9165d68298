Namespace Report.Engine

    ''' <summary>
    ''' 1 帳票の出力情報 (編集クラス名、部数、種類、データ)
    ''' </summary>
    Public Class OutputInfoItem
        ''' <summary>
        ''' ClassName holds the name of the edit class for this report, and Data is the DataSet that
        ''' EditBase.OutputEdit reads as info.Data.
        ''' </summary>
        Public Property ClassName As String
        Public Property Copies As Integer
        Public Property ReportSyurui As ReportSyurui
        Public Property Data As DataSet
    End Class

    ''' <summary>出力先の種類</summary>
    Public Enum OutputSyurui
        ''' <summary>
        ''' Each of these three enums has a single member.
        ''' </summary>
        print
    End Enum

    ''' <summary>帳票の種類</summary>
    Public Enum ReportSyurui
        Report
    End Enum

    ''' <summary>印刷の仕方</summary>
    Public Enum PrintSyurui
        justprint
    End Enum

End Namespace
