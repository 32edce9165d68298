' Hands a collection of personal-information log entries to the service's LogRegist operation
' through Invoke, returning nothing to the caller.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkPersonalInfoUtilLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' 個人情報に関わる更新履歴の登録
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LogRegist(userContext As UserContextData, personalInfoLogInfoCollection As CmmPersonalInfoLogInfoCollection)
        Invoke(userContext, "LogRegist", personalInfoLogInfoCollection)
    End Sub

End Class
