Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkFixGuideLogic
    Inherits BusinessLogicBase

    Public Function GetGuideData(ByVal Usercontext As UserContextData, ByVal FormID As String) As FixGuideData
        ' Wraps FixGuideDac's guide rows for FormID in FixGuideData; the user context is not used.
        Dim dac As New FixGuideDac
        Dim result As New FixGuideData
        result.FixGuideDs = dac.GetGuideData(FormID)
        Return result
    End Function

End Class
