' Reads version data for a subsystem by forwarding to FwkVersionControlLogic through Invoke, which
' gives the user context first and then the method's own arguments.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkVersionControlLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' 履歴情報取得
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト情報</param>
    ''' <param name="SubSystemID">サブシステムID</param>
    ''' <returns>履歴コレクション</returns>
    ''' <remarks></remarks>
    Public Function GetSubSystemVersionHistory(ByVal userContext As UserContextData, ByVal SubSystemID As String) As VersionControlDataCollection

        Return CType(Invoke(userContext, "GetSubSystemVersionHistory", SubSystemID), VersionControlDataCollection)

    End Function

    ''' <summary>
    ''' Both dates are sent unchanged after SubSystemID, and CInt turns the returned Object into the
    ''' Integer result.
    ''' </summary>
    Function GetMatchDataVersion(ByVal userContext As UserContextData, ByVal SubSystemID As String, ByVal FromJigyoNendo As Date, ByVal ToJigyoNendo As Date) As Integer

        Return CInt(Invoke(userContext, "GetMatchDataVersion", SubSystemID, FromJigyoNendo, ToJigyoNendo))

    End Function

End Class
