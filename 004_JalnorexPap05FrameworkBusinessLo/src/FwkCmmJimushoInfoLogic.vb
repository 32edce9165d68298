Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkCmmJimushoInfoLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 事務所の都道府県。事務所が無ければ空文字
    ''' </summary>
    Public Function GetTodofuken(ByVal userContext As UserContextData) As String
        Dim dac As New CmmJimushoInfoDac
        Return dac.GetColumnValue(userContext.JimushoID, "Todofuken")
    End Function

End Class
