Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' ダウンロード制御
''' </summary>
Public Class FwkDwldControlLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 事務所のダウンロード制御情報。無ければ空文字
    ''' </summary>
    Public Function GetDwldControlInfo(ByVal UserContext As UserContextData) As String
        Dim ds As DataSet = New DwldControlDac().GetDwldControlInfo(UserContext.JimushoID, Nothing, Nothing, 0)
        ' No row for the office gives an empty string; otherwise the first row's DwldControlInfo
        ' is returned after null replacement.
        If ds.Tables(0).Rows.Count = 0 Then Return String.Empty
        Return NullReplace.NStr(ds.Tables(0).Rows(0)("DwldControlInfo"))
    End Function

End Class
