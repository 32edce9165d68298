Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkFolderSettingLogicGW] フォルダ設定
''' </summary>
''' <remarks>フォルダ設定の処理を行う</remarks>
Public Class FwkFolderSettingLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [GetFolderPath] FolderPathを取得する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="ColumnName">参照するカラム名</param>
    ''' <returns>フォルダパス</returns>
    Public Function GetFolderPath(ByVal userContext As UserContextData, ByVal ColumnName As String) As String

        ' CStr returns Nothing for a Nothing reply, so callers cannot assume a path string comes
        ' back.
        Return CStr(Me.Invoke(userContext, "GetFolderPath", ColumnName))

    End Function

    ''' <summary>
    ''' [SetFolderPath] FolderPathを設定する
    ''' </summary>
    ''' <param name="userContext">ユーザーコンテキスト</param>
    ''' <param name="ColumnName">設定するカラム名</param>
    ''' <param name="FolderPath">設定する値</param>
    Public Sub SetFolderPath(ByVal userContext As UserContextData, ByVal ColumnName As String, ByVal FolderPath As String)

        ' The column name comes before the path. Both are String, so a swapped order would still
        ' compile, and any reply is discarded.
        Me.Invoke(userContext, "SetFolderPath", ColumnName, FolderPath)

    End Sub

End Class
