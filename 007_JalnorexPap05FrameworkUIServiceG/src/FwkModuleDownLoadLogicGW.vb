' Fetches system data, per-subsystem update history and the update-notice flag by calling the
' inherited Invoke with each operation's name. Each method is a single pass-through with no local
' logic.
Imports Jalnorex.Pap05.Framework.Data

Public Class FwkModuleDownLoadLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' システムデータの取得
    ''' </summary>
    ''' <returns>データセット</returns>
    ''' <remarks></remarks>
    Public Function GetSystemInfo(UserContext As UserContextData) As DataSet
        Return Invoke(UserContext, "GetSystemInfo")
    End Function

    ''' <summary>
    ''' アップデート履歴を取得する
    ''' </summary>
    ''' <returns>データセット</returns>
    ''' <remarks></remarks>
    Public Function GetUpdateHistory(UserContext As UserContextData, ByVal SubSystemID As String) As DataSet
        ' SubSystemID is forwarded unchanged as the only argument after the operation name.
        Return Invoke(UserContext, "GetUpdateHistory", SubSystemID)
    End Function

    ''' <summary>
    ''' アップデート連絡あり
    ''' </summary>
    ''' <returns>区分</returns>
    ''' <remarks></remarks>
    Public Function HasUpdateNoticeKbn(UserContext As UserContextData) As Boolean
        Return Invoke(UserContext, "HasUpdateNoticeKbn")
    End Function

End Class
