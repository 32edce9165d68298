Imports Jalnorex.Pap05.Framework.Data

''' <summary>
''' [FwkExclusionLogicGW] FwkExclusionクラス
''' </summary>
''' <remarks>FwkExclusionクラスのMaster Maintenance処理を行う</remarks>
Public Class FwkExclusionLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' [ExclusionRegister] 排他ロックマスタへの排他登録処理
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="RegistParam">登録する排他情報</param>
    ''' <param name="CheckLevel">排他チェックレベル</param>
    ''' <param name="IsNullAll">体系区分（SubSystemID)のチェック有無</param>
    ''' <returns>排他結果情報（文字列出力 or テーブル出力可能）</returns>
    ''' <remarks>FNW1111I</remarks>
    Public Function ExclusionRegister(ByVal userContext As UserContextData, _
                                    ByVal RegistParam As ExclusionResultData.ExclusionParameters, _
                                    ByVal CheckLevel As ExclusionResultData.ExclusionLevel, _
                                    ByVal IsNullAll As Boolean) As ExclusionResultData

        ' Register and check send the same three values in the same order: parameters, level, then
        ' the SubSystemID flag.
        Return DirectCast(Me.Invoke(userContext, "ExclusionRegister", RegistParam, CheckLevel, IsNullAll), ExclusionResultData)

    End Function

    ''' <summary>
    ''' [ExclusionReleace] 排他ロックマスタに登録されている排他の解除処理
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="ReleaseParam">解除する排他情報</param>
    ''' <param name="IsGuidChk">GUIDのチェック有無</param>
    ''' <returns>True: 成功 False: 失敗</returns>
    ''' <remarks>FNW1211I</remarks>
    Public Function ExclusionReleace(ByVal userContext As UserContextData, _
                                     ByVal ReleaseParam As ExclusionResultData.ExclusionParameters, _
                                     ByVal IsGuidChk As Boolean) As Boolean

        ' The literal is spelled "ExclusionReleace", and changing that spelling changes the name
        ' sent. CBool maps a Nothing reply to False, the same value as a failed release.
        Return CBool(Me.Invoke(userContext, "ExclusionReleace", ReleaseParam, IsGuidChk))

    End Function

    ''' <summary>
    ''' [ExclusionChangeKomon] 排他ロックマスタに登録されている排他情報を更新する
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="OldParam">更新する排他情報</param>
    ''' <returns>True: 成功 False: 失敗</returns>
    ''' <remarks>FNW1411I</remarks>
    Public Function ExclusionChangeKomon(ByVal userContext As UserContextData, _
                                         ByVal OldParam As ExclusionResultData.ExclusionParameters) As Boolean

        ' Only the old parameters are sent. CBool reads a Nothing reply as False, the documented
        ' failure value.
        Return CBool(Me.Invoke(userContext, "ExclusionChangeKomon", OldParam))

    End Function

    ''' <summary>
    ''' [ExclusionCheck] 排他ロックマスタの排他チェック処理
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="RegistParam">チェックする排他情報</param>
    ''' <param name="CheckLevel">排他のチェックレベル</param>
    ''' <param name="IsNullAll">体系区分（SubSystemID)のチェック有無</param>
    ''' <returns>排他結果情報（文字列出力 or テーブル出力可能）</returns>
    ''' <remarks>FNW1131U</remarks>
    Public Function ExclusionCheck(ByVal userContext As UserContextData, _
                                    ByVal RegistParam As ExclusionResultData.ExclusionParameters, _
                                    ByVal CheckLevel As ExclusionResultData.ExclusionLevel, _
                                    ByVal IsNullAll As Boolean) As ExclusionResultData

        ' The arguments match ExclusionRegister exactly and only the literal differs, so the
        ' compiler would not catch a mix-up between the two names.
        Return DirectCast(Me.Invoke(userContext, "ExclusionCheck", RegistParam, CheckLevel, IsNullAll), ExclusionResultData)

    End Function

    ''' <summary>
    ''' [ClearMyExclusion] 自分の排他（異常終了時）を削除する処理
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    Public Sub ClearMyExclusion(ByVal userContext As UserContextData)

        ' Nothing beyond the context is sent, and any reply is discarded, so problems show up only
        ' as exceptions.
        Me.Invoke(userContext, "ClearMyExclusion")

    End Sub

    ''' <summary>
    ''' [GetExclusionByFuncID] FuncID(FormID)を元に排他情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="FuncID">検索したいFormID</param>
    ''' <returns>排他情報</returns>
    Public Function GetExclusionByFuncID(ByVal userContext As UserContextData, _
                                         ByVal FuncID As String) As DataSet

        ' The FuncID is sent as given. A Nothing reply is returned as Nothing, and any non-DataSet
        ' reply throws.
        Return DirectCast(Me.Invoke(userContext, "GetExclusionByFuncID", FuncID), DataSet)

    End Function

    ''' <summary>
    ''' [GetExclusionByUserIDSubSystemID] UserIDとSubSystemIDを元に排他情報を取得する
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="subSystemID">サブシステムID</param>
    ''' <returns>排他情報</returns>
    Public Function GetExclusionByUserIDSubSystemID(ByVal userContext As UserContextData, _
                                         ByVal subSystemID As String) As DataSet

        ' Only the SubSystemID follows the name; no user ID is passed as an argument here.
        Return DirectCast(Me.Invoke(userContext, "GetExclusionByUserIDSubSystemID", subSystemID), DataSet)

    End Function

End Class
