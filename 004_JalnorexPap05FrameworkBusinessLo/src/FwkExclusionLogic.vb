Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 排他制御 (T_FwkExclusion)。事務所、顧問先、サブシステム、機能の単位で、他のユーザーの排他と突き合わせる
''' </summary>
Public Class FwkExclusionLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 排他がなければ登録し、その GUID を返す
    ''' </summary>
    Public Function ExclusionRegister(ByVal userContext As UserContextData, ByVal RegistParam As ExclusionResultData.ExclusionParameters, ByVal CheckLevel As ExclusionResultData.ExclusionLevel, ByVal IsNullAll As Boolean) As ExclusionResultData
        ' Runs the same conflict check that callers can run on their own; a GUID is created and a
        ' row inserted only when that check succeeds.
        Dim result As ExclusionResultData = ExclusionCheck(userContext, RegistParam, CheckLevel, IsNullAll)
        If result.Result Then
            result.ExclusionGuid = Guid.NewGuid().ToString()
            ' Only the komonsaki, subsystem and function IDs of RegistParam are copied, together
            ' with the new GUID; other values in RegistParam are not stored.
            Dim param As New ExclusionResultData.ExclusionParameters With {.KomonsakiID = RegistParam.KomonsakiID, .SubSystemID = RegistParam.SubSystemID, .FuncID = RegistParam.FuncID, .ExclusionGuid = result.ExclusionGuid}
            Call New ExclusionDac().InsertExclusion(userContext.JimushoID, userContext.User.UserID, param, Nothing, Nothing, 0)
        End If
        Return result
    End Function

    Public Function ExclusionReleace(ByVal userContext As UserContextData, ByVal ReleaseParam As ExclusionResultData.ExclusionParameters, ByVal IsGuidChk As Boolean) As Boolean
        ' True when at least one row was deleted for this office and user; IsGuidChk is passed
        ' through to decide how DeleteExclusion matches rows.
        Return New ExclusionDac().DeleteExclusion(userContext.JimushoID, userContext.User.UserID, ReleaseParam, IsGuidChk, Nothing, Nothing, 0) > 0
    End Function

    ''' <summary>
    ''' OldParam の GUID の排他を、今の顧問先に移す
    ''' </summary>
    Public Function ExclusionChangeKomon(ByVal userContext As UserContextData, ByVal OldParam As ExclusionResultData.ExclusionParameters) As Boolean
        ' Matches by the old GUID and writes the current context's KomonsakiID; True when at least
        ' one row changed.
        Return New ExclusionDac().UpdateKomonsakiID(userContext.JimushoID, OldParam.ExclusionGuid, userContext.Komonsaki.KomonsakiID, Nothing, Nothing, 0) > 0
    End Function

    ''' <summary>
    ''' CheckLevel までの項目が同じ、他のユーザーの排他があるか。あれば Result は False で、その行と使用中のユーザーを返す
    ''' </summary>
    Public Function ExclusionCheck(ByVal userContext As UserContextData, ByVal RegistParam As ExclusionResultData.ExclusionParameters, ByVal CheckLevel As ExclusionResultData.ExclusionLevel, ByVal IsNullAll As Boolean) As ExclusionResultData
        ' Starts as success with an empty message, so a check at level None, or one that finds no
        ' rows, returns this object unchanged.
        Dim result As New ExclusionResultData With {.Result = True, .Message = String.Empty}
        ' Level None skips the database query entirely, and ExclusionData stays unassigned.
        If CheckLevel = ExclusionResultData.ExclusionLevel.None Then
            Return result
        End If
        ' The current user is passed so the query can set apart the other users' exclusion rows
        ' that agree with RegistParam up to CheckLevel.
        result.ExclusionData = New ExclusionDac().GetConflicts(userContext.JimushoID, userContext.User.UserID, RegistParam, CheckLevel, IsNullAll, Nothing, Nothing, 0)
        Dim rows As DataRowCollection = result.ExclusionData.Tables(0).Rows
        If rows.Count > 0 Then
            result.Result = False
            ' Only the first conflicting row is named, for example "u02 が使用中です。"; all conflicting
            ' rows stay in ExclusionData.
            result.Message = NullReplace.NStr(rows(0)("UserID")) & " が使用中です。"
        End If
        Return result
    End Function

    ''' <summary>
    ''' 自分の排他をすべて削除する (異常終了時)
    ''' </summary>
    Public Sub ClearMyExclusion(ByVal userContext As UserContextData)
        ' Deletes by office and user only, so every exclusion this user holds in the office is
        ' removed, whatever its komonsaki, subsystem or function.
        Call New ExclusionDac().DeleteByUserID(userContext.JimushoID, userContext.User.UserID, Nothing, Nothing, 0)
    End Sub

    Public Function GetExclusionByFuncID(ByVal userContext As UserContextData, ByVal FuncID As String) As DataSet
        ' Returns the rows for the function ID across all users in the office.
        Return New ExclusionDac().GetExclusionByFuncID(userContext.JimushoID, FuncID, Nothing, Nothing, 0)
    End Function

    Public Function GetExclusionByUserIDSubSystemID(ByVal userContext As UserContextData, ByVal subSystemID As String) As DataSet
        ' Limited to the logged-in user and the given subsystem within the office.
        Return New ExclusionDac().GetExclusionByUserIDSubSystemID(userContext.JimushoID, userContext.User.UserID, subSystemID, Nothing, Nothing, 0)
    End Function

End Class
