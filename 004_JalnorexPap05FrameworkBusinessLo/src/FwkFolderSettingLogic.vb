Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkFolderSettingLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 事務所マスタの列 ColumnName に置いたフォルダパス
    ''' </summary>
    Public Function GetFolderPath(ByVal userContext As UserContextData, ByVal ColumnName As String) As String
        Dim dac As New CmmJimushoInfoDac
        ' The caller chooses which column of the office master row to read, so one method serves
        ' every stored folder path.
        Return dac.GetColumnValue(userContext.JimushoID, ColumnName)
    End Function

    Public Sub SetFolderPath(ByVal userContext As UserContextData, ByVal ColumnName As String, ByVal FolderPath As String)
        Dim dac As New CmmJimushoInfoDac
        ' Writes FolderPath into the caller-chosen column of the context's office row.
        dac.SetColumnValue(userContext.JimushoID, ColumnName, FolderPath)
    End Sub

End Class
