Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' サブシステムのバージョン履歴
''' </summary>
Public Class FwkVersionControlLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 事務所のサブシステムの履歴。MaxVersionData は最も新しいリビジョン ("25.2014.1.1" を区切りごとに数で比べる)。履歴が無ければ Nothing
    ''' </summary>
    Public Function GetSubSystemVersionHistory(ByVal userContext As UserContextData, ByVal SubSystemID As String) As VersionControlDataCollection
        Dim ds As DataSet = New VersionControlDac().GetSubSystemVersionHistory(userContext.JimushoID, SubSystemID, Nothing, Nothing, 0)
        ' An empty history yields Nothing rather than an empty collection, so callers must check
        ' for Nothing before reading MaxVersionData.
        If ds.Tables(0).Rows.Count = 0 Then Return Nothing
        Dim result As New VersionControlDataCollection
        For Each row As DataRow In ds.Tables(0).Rows
            Dim data As New VersionControlData With {.Revision = NullReplace.NStr(row("Revision"))}
            result.Add(data)
            ' Only a strictly greater revision replaces the current maximum, so among equal
            ' revisions the first row read stays MaxVersionData.
            If result.MaxVersionData Is Nothing OrElse CompareRevision(data.Revision, result.MaxVersionData.Revision) > 0 Then
                result.MaxVersionData = data
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' 事業年度 FromJigyoNendo～ToJigyoNendo を扱えるデータバージョン。無ければ 0
    ''' </summary>
    Public Function GetMatchDataVersion(ByVal userContext As UserContextData, ByVal SubSystemID As String, ByVal FromJigyoNendo As Date, ByVal ToJigyoNendo As Date) As Integer
        Return NullReplace.NInt(New VersionControlDac().GetMatchDataVersion(userContext.JimushoID, SubSystemID, FromJigyoNendo, ToJigyoNendo, Nothing, Nothing, 0))
    End Function

    ''' <summary>
    ''' Returns negative, zero or positive as a is older than, equal to or newer than b.
    ''' </summary>
    Private Shared Function CompareRevision(ByVal a As String, ByVal b As String) As Integer
        Dim x() As String = a.Split("."c)
        Dim y() As String = b.Split("."c)
        ' Loops over the longer of the two part lists; a part missing from the shorter revision
        ' counts as 0, so "25.1" equals "25.1.0".
        For i As Integer = 0 To Math.Max(x.Length, y.Length) - 1
            ' Parts compare as integers, not text: "25.10" against "25.9" gives 10 vs 9 at index
            ' 1, so 25.10 is newer.
            Dim c As Integer = If(i < x.Length, NullReplace.NInt(x(i)), 0).CompareTo(If(i < y.Length, NullReplace.NInt(y(i)), 0))
            If c <> 0 Then Return c
        Next
        Return 0
    End Function

End Class
