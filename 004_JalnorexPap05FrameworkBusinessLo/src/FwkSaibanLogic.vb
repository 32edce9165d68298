Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' 採番。キーごとに 1 から順に、繰り返さない番号を返す
''' </summary>
Public Class FwkSaibanLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Returns GetNextNumber's value unchanged from T_FwkSaiban, scoped to the user's office and
    ''' NumberKey; GetLogNumber makes the same call against T_FwkLogSaiban, so the two tables count
    ''' independently.
    ''' </summary>
    Public Function GetNumber(ByVal userContext As UserContextData, ByVal NumberKey As String) As Integer
        ' Rejects both Nothing and an empty key before any DAC call is made.
        Assert(Not String.IsNullOrEmpty(NumberKey), "NumberKey は必須です。")
        Return New SaibanDac().GetNextNumber("T_FwkSaiban", userContext.JimushoID, NumberKey, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' ログ用の採番 (T_FwkLogSaiban)
    ''' </summary>
    Public Function GetLogNumber(ByVal userContext As UserContextData, ByVal NumberKey As String) As Integer
        Assert(Not String.IsNullOrEmpty(NumberKey), "NumberKey は必須です。")
        Return New SaibanDac().GetNextNumber("T_FwkLogSaiban", userContext.JimushoID, NumberKey, Nothing, Nothing, 0)
    End Function

End Class
