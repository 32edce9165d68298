Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess

''' <summary>
''' サブシステムの導入情報とアップデート履歴
''' </summary>
Public Class FwkModuleDownLoadLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' Returns the DataSet for the caller's office exactly as the DAC produces it.
    ''' </summary>
    Public Function GetSystemInfo(ByVal UserContext As UserContextData) As DataSet
        Return New ModuleDownLoadDac().GetSystemInfo(UserContext.JimushoID, Nothing, Nothing, 0)
    End Function

    Public Function GetUpdateHistory(ByVal UserContext As UserContextData, ByVal SubSystemID As String) As DataSet
        ' SubSystemID narrows the history to one subsystem within the office.
        Return New ModuleDownLoadDac().GetUpdateHistory(UserContext.JimushoID, SubSystemID, Nothing, Nothing, 0)
    End Function

    ''' <summary>
    ''' アップデート連絡のあるサブシステムがあるか
    ''' </summary>
    Public Function HasUpdateNoticeKbn(ByVal UserContext As UserContextData) As Boolean
        ' Only the count is used, and any positive count means at least one subsystem has a
        ' notice.
        Return New ModuleDownLoadDac().GetUpdateNoticeCount(UserContext.JimushoID, Nothing, Nothing, 0) > 0
    End Function

End Class
