Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' Both methods pass bank category data straight from CmmBankCategoryDac to the caller and ignore
''' the user context.
''' </summary>
Public Class FwkCmmBankCategoryLogic
    Inherits BusinessLogicBase

    Public Function GetData(ByVal userContext As UserContextData) As FwkCmmBankCategoryData
        Dim result As New FwkCmmBankCategoryData
        result.CmmBankCategoryDs = New CmmBankCategoryDac().GetBankCategory()
        Return result
    End Function

    Public Function GetCategoryAndBankData(ByVal userContext As UserContextData) As DataSet
        ' Returns the DataSet from the data access class as is, without wrapping it in a result
        ' object.
        Return New CmmBankCategoryDac().GetCategoryAndBank()
    End Function

End Class
