Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library

Namespace DataAccess

    ''' <summary>
    ''' ヘルプ (M_FwkHelp)
    ''' </summary>
    Public Class HelpDac
        Inherits DacBase

        ''' <summary>
        ''' helpID と controlID (Nothing はフォーム全体) のヘルプ。無ければ HelpContext は Nothing
        ''' </summary>
        Public Function GetHelpData(ByVal userContext As UserContextData, ByVal helpID As String, ByVal controlID As String) As HelpData
            Dim pc As New ParameterCollection
            ' Both HelpID and ControlID must match exactly; no fallback from a control to its
            ' form's help is tried.
            Dim sql As String = "SELECT HelpContext FROM M_FwkHelp WHERE HelpID = @HelpID AND ControlID = @ControlID"
            pc.Add("@HelpID", helpID)
            pc.Add("@ControlID", NullReplace.NStr(controlID))
            Dim ds As DataSet = ExecSelect(sql, pc, Function() NewDataSet("Help"), 0)
            Dim result As New HelpData
            ' Only the first returned row is read; with no match HelpContext is never assigned,
            ' which gives the Nothing result the summary describes.
            If ds.Tables(0).Rows.Count > 0 Then
                result.HelpContext = NullReplace.NStr(ds.Tables(0).Rows(0)("HelpContext"))
            End If
            Return result
        End Function

    End Class

End Namespace
