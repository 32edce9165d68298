Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkCmmZipCodeLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Passes the prefecture and search word to CmmMasterDac unchanged and wraps the result; the
    ''' user context is not used.
    ''' </summary>
    Public Function SearchData(ByVal userContext As UserContextData, ByVal prefecture As String, ByVal searchWord As String) As FwkCmmZipCodeData
        Dim dac As New CmmMasterDac
        Dim result As New FwkCmmZipCodeData
        result.CmmZipCodeDs = dac.SearchZipCode(prefecture, searchWord)
        Return result
    End Function

    Public Function GetZipCodeToShikuchosonCode(ByVal userContext As UserContextData, ByVal zipCd As String, ByVal shikuchosonKb As String) As String
        Dim dac As New CmmMasterDac
        ' Returns CmmMasterDac's code for the zip code and the given division as is.
        Return dac.GetShikuchosonCode(zipCd, shikuchosonKb)
    End Function

End Class
