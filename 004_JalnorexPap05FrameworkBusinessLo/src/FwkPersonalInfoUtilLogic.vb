Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' 個人情報に関わる更新履歴
''' </summary>
Public Class FwkPersonalInfoUtilLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 1 件ごとに今年のログ連番を採って T_FwkPersonalInfoLog に登録する
    ''' </summary>
    Public Sub LogRegist(ByVal userContext As UserContextData, ByVal personalInfoLogInfoCollection As CmmPersonalInfoLogInfoCollection)
        ' Uses the same counter call (office, year) as FwkMyNumberUtilLogic.LogRegist, so
        ' personal-info logs and my-number logs in one year draw from one shared sequence.
        Dim saiban As New MyNumberSaibanDac
        Dim dac As New MyNumberLogDac
        ' Uses the calendar year of Today, and every entry in the call shares it.
        Dim nendo As Integer = Today.Year
        For Each info As CmmPersonalInfoLogInfo In personalInfoLogInfoCollection
            ' One log number is taken per entry, with no transaction.
            Dim logNo As Integer = saiban.CountUpLogNumber(userContext.JimushoID, nendo, Nothing, Nothing, 0)
            dac.InsertPersonalInfoLog(userContext.JimushoID, nendo, logNo, userContext.User.UserID, info.ShoriText, info.KomonsakiID, info.KomonsakiName, Nothing, Nothing, 0)
        Next
    End Sub

End Class
