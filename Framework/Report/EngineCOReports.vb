Namespace Report.Engine

    ''' <summary>
    ''' CO-Reports で印刷するエンジン: 閉じたページを印刷ジョブに渡し、OutputEnd でジョブを終える (印刷する)
    ''' </summary>
    Public Class EngineCOReports
        Inherits EngineBase

        ''' <summary>
        ''' One print job for the engine's whole lifetime; closed pages collect in it until
        ''' OutputEnd.
        ''' </summary>
        Private m_Job As COReports.PrintJob
        ''' <summary>
        ''' The page being written. It is Nothing outside FormOpen..FormClose, so a call to
        ''' LayerSet, Text or Visible then throws NullReferenceException.
        ''' </summary>
        Private m_Page As COReports.Page

        Public Property SubSystemID As String
        Public Property SubSystemVersion As Integer
        Public Property IsSystem As Boolean
        Public Property IsTrial As Boolean

        ''' <summary>
        ''' 文書名 documentName の印刷ジョブを ReportCommonInfo のプリンタ・カラー設定で始める
        ''' </summary>
        Public Sub New(ByVal syurui As OutputSyurui, ByVal isPreview As Boolean, ByVal isFile As Boolean, ByVal fileName As String, ByVal documentName As String, ByVal isBinder As Boolean)
            Dim setting As PrinterLocalSetting = ReportCommonInfo.Instance.PrintSetting
            ' A Nothing PrintSetting passes an empty printer name to the job.
            m_Job = New COReports.PrintJob(documentName, If(setting Is Nothing, "", setting.PrinterName), ReportCommonInfo.Instance.Color)
        End Sub

        Public Overrides Sub FormOpen(ByVal formID As String, ByVal isNewPage As Boolean)
            m_Page = New COReports.Page(formID)
        End Sub

        Public Overrides Sub LayerSet(ByVal layers As String)
            m_Page.Layers = layers
        End Sub

        Public Overrides Sub Text(ByVal fieldName As String, ByVal value As Object)
            ' Convert.ToString turns Nothing and DBNull into an empty string.
            m_Page.SetText(fieldName, Convert.ToString(value))
        End Sub

        Public Overrides Sub Visible(ByVal fieldName As String, ByVal value As Object)
            ' CBool accepts a Boolean, a number (nonzero is True) or text such as "True". DBNull
            ' or other text throws InvalidCastException.
            m_Page.SetVisible(fieldName, CBool(value))
        End Sub

        Public Overrides Sub FormClose()
            ' Hands the finished page to the job and clears it, so the next page needs a new
            ' FormOpen.
            m_Job.AddPage(m_Page)
            m_Page = Nothing
        End Sub

        ''' <summary>ジョブを終える (渡したページを印刷する)</summary>
        Public Sub OutputEnd()
            m_Job.End()
        End Sub

    End Class

End Namespace
