Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

Public Class FwkTreeBaseLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' ユーザーが画面 GamenID で保存したノードのチェック状態
    ''' </summary>
    Public Function GetCheckState(ByVal UserContext As UserContextData, ByVal GamenID As String) As TreeBaseData()
        Dim dac As New TreeBaseDac
        Dim ds As DataSet = dac.GetCheckState(UserContext.JimushoID, UserContext.User.UserID, GamenID)
        Dim result As New List(Of TreeBaseData)
        ' Reads the first table only; an empty result gives an empty array, not Nothing.
        For Each row As DataRow In ds.Tables(0).Rows
            ' Checked goes through CBool, so each row needs a value CBool accepts; NodeKey goes
            ' through NullReplace.NStr.
            result.Add(New TreeBaseData With {.NodeKey = NullReplace.NStr(row("NodeKey")), .Checked = CBool(row("Checked"))})
        Next
        Return result.ToArray()
    End Function

    ''' <summary>
    ''' 画面 GamenID のチェック状態を NodeData に置き換える
    ''' </summary>
    Public Sub SetCheckState(ByVal UserContext As UserContextData, ByVal GamenID As String, ByVal NodeData As TreeBaseData())
        Dim dac As New TreeBaseDac
        ' All saved states for this office, user and screen are removed first, so nodes absent
        ' from NodeData are no longer saved; an empty array leaves none.
        dac.DeleteCheckState(UserContext.JimushoID, UserContext.User.UserID, GamenID)
        For Each node As TreeBaseData In NodeData
            dac.InsertCheckState(UserContext.JimushoID, UserContext.User.UserID, GamenID, node.NodeKey, node.Checked)
        Next
    End Sub

End Class
