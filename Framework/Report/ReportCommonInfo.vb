Namespace Report.Engine

    ''' <summary>
    ''' 印刷に共通の設定 (印刷の仕方、カラー、プリンタ設定)。エンジンは生成時にこれを読む
    ''' </summary>
    Public Class ReportCommonInfo

        ''' <summary>
        ''' Single instance created with the class and returned by Instance, so every reader shares
        ''' the same settings and a value set anywhere holds for all later reads.
        ''' </summary>
        Private Shared ReadOnly m_Instance As New ReportCommonInfo

        Public Shared ReadOnly Property Instance() As ReportCommonInfo
            Get
                Return m_Instance
            End Get
        End Property

        Public Property PrintSyurui As PrintSyurui
        Public Property Color As Boolean
        Public Property PrintSetting As PrinterLocalSetting

    End Class

End Namespace
