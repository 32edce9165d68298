Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.BusinessLogic

''' <summary>
''' Gateway for personal-number lookups, logging, ID resets and the lock status. Every method
''' passes the user context first, then the arguments by position.
''' </summary>
Public Class FwkMyNumberUtilLogicGW
    Inherits ServiceGatewayBase
    ''' <summary>
    ''' 個人番号が存在するか判定
    ''' </summary>
    ''' <param name="userContext">UserContext</param>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <param name="numberID">個人番号ID</param>
    ''' <param name="number">個人番号値</param>
    ''' <returns>結果</returns>
    ''' <remarks></remarks>
    Public Function IsMyNumberExist(userContext As UserContextData, komonsakiID As String, numberID As Integer, number As String) As Boolean
        Return Invoke(userContext, "IsMyNumberExist", komonsakiID, numberID, number)
    End Function

    ''' <summary>
    ''' 個人番号が存在するか(処理区分)
    ''' </summary>
    ''' <param name="userContext">UsrContext</param>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <param name="shoriKbn">処理区分</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsMyNumberExistWithTsushin(userContext As UserContextData, komonsakiID As String, shoriKbn As String) As Boolean
        ' shoriKbn is a plain string, not an enum, and is sent unchanged.
        Return Invoke(userContext, "IsMyNumberExistWithTsushin", komonsakiID, shoriKbn)
    End Function

    ''' <summary>
    ''' 個人番号が存在するかのステータスを返す
    ''' </summary>
    ''' <param name="userContext">ユーザコンテキスト</param>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <returns>trueで存在,falseで未登録</returns>
    ''' <remarks></remarks>
    Public Function IsMyNumberRecordExist(userContext As UserContextData, komonsakiID As String) As Boolean
        Return Invoke(userContext, "IsMyNumberRecordExist", komonsakiID)
    End Function

    ''' <summary>
    ''' 個人番号に関わる更新履歴の登録
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LogRegist(userContext As UserContextData, numberLogInfoCollection As CmmNumberLogInfoCollection)
        Invoke(userContext, "LogRegist", numberLogInfoCollection)
    End Sub

    ''' <summary>
    ''' 個人番号が存在するかどうか(設定情報に対して)
    ''' </summary>
    ''' <param name="userContext">UserContext</param>
    ''' <param name="settingInfoDs">設定情報</param>
    ''' <returns>判定結果</returns>
    ''' <remarks></remarks>
    Public Function GetMyNumberExistByName(userContext As UserContextData, settingInfoDs As CFwkMyNumberSettingInfoData) As CFwkMyNumberSettingInfoData
        ' The same settings type comes back as the result. The caller's object is passed in as
        ' it is; no copy is made here.
        Return Invoke(userContext, "GetMyNumberExistByName", settingInfoDs)
    End Function

    ''' <summary>
    ''' 個人番号の存在の判断（DBLess)
    ''' </summary>
    ''' <param name="userContext">Context情報</param>
    ''' <param name="settingInfoDs">設定情報</param>
    ''' <param name="numberInfoDs">個人番号マスタの内容</param>
    ''' <param name="numberBasicInfoDs">単票情報</param>
    ''' <returns>設定情報</returns>
    ''' <remarks></remarks>
    Public Function GetMyNumberExistByNameDBLess(userContext As UserContextData, settingInfoDs As CFwkMyNumberSettingInfoData, numberInfoDs As DataSet, numberBasicInfoDs As DataSet) As CFwkMyNumberSettingInfoData
        ' The caller supplies the number master and single-record data as DataSets. Nothing is
        ' substituted here if they are Nothing.
        Return Invoke(userContext, "GetMyNumberExistByNameDBLess", settingInfoDs, numberInfoDs, numberBasicInfoDs)
    End Function

    ''' <summary>
    ''' 個人番号を取得
    ''' </summary>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <param name="numberID">個人番号ID</param>
    ''' <returns>個人番号値</returns>
    ''' <remarks></remarks>
    Public Function GetMyNumber(userContext As UserContextData, komonsakiID As String, numberID As Integer) As String
        Return Invoke(userContext, "GetMyNumber", komonsakiID, numberID)
    End Function

    ''' <summary>
    ''' 個人番号リストを取得
    ''' </summary>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <param name="numberIDList">個人番号IDリスト</param>
    ''' <returns>個人番号値の辞書</returns>
    ''' <remarks></remarks>
    Public Function GetMyNumberList(userContext As UserContextData, komonsakiID As String, numberIDList As List(Of Integer)) As Dictionary(Of Integer, String)
        ' The result is keyed by number ID. An empty numberIDList is still forwarded; it is
        ' not short-circuited here.
        Return Invoke(userContext, "GetMyNumberList", komonsakiID, numberIDList)
    End Function

    ''' <summary>
    ''' 存在する個人番号のリストを取得
    ''' </summary>
    ''' <param name="komonsakiID">顧問先ID</param>
    ''' <returns>個人番号リスト</returns>
    ''' <remarks></remarks>
    Public Function GetMyNumberAllList(userContext As UserContextData, komonsakiID As String) As Dictionary(Of Integer, String)
        ' Same dictionary shape as GetMyNumberList, but with no ID filter, covering every
        ' number the client has.
        Return Invoke(userContext, "GetMyNumberAllList", komonsakiID)
    End Function

    ''' <summary>
    ''' 個人番号IDをリセットする
    ''' </summary>
    ''' <param name="subsystemID">業務名リスト</param>
    ''' <param name="targetKomonsakiID">対象顧問先IDのリスト</param>
    ''' <param name="targetNaibuID">対象内部IDのリスト</param>
    ''' <remarks></remarks>
    Public Sub ResetMyNumberID(userContext As UserContextData, subsystemID As ArrayList, targetKomonsakiID As ArrayList, targetNaibuID As ArrayList)
        ' The three ArrayLists are untyped and forwarded unchanged. No length or element
        ' checks happen on this side.
        Invoke(userContext, "ResetMyNumberID", subsystemID, targetKomonsakiID, targetNaibuID)
    End Sub

    ''' <summary>
    ''' 個人番号IDをリセットする処理とチェック及び再計算処理とを同時に実行する
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="subsystemID"></param>
    ''' <param name="targetKomonsakiID"></param>
    ''' <param name="targetNaibuID"></param>
    ''' <remarks></remarks>
    Public Sub ResetMyNumberIDWithRecalc(userContext As UserContextData, subsystemID As ArrayList, targetKomonsakiID As ArrayList, targetNaibuID As ArrayList)
        ' Takes the same arguments as ResetMyNumberID. Use this one when the check and
        ' recalculation must run together with the reset.
        Invoke(userContext, "ResetMyNumberIDWithRecalc", subsystemID, targetKomonsakiID, targetNaibuID)
    End Sub

    ''' <summary>
    ''' 個人番号管理のロックステータスを取得する
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <returns></returns>
    ''' <remarks>実処理名[GetMyNumberLockStatus]</remarks>
    Public Function GetMyNumberLockStatus(userContext As UserContextData) As FwkConst.MyNumberLockStatus
        ' The server result is converted explicitly to the lock status enum. A numeric value
        ' outside the defined members is not rejected by this conversion.
        Return CType(Invoke(userContext, "GetMyNumberLockStatus"), FwkConst.MyNumberLockStatus)
    End Function

    ''' <summary>
    ''' 個人番号管理のロックステータスを更新する（新しくロックする、またはロック解除する）
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="newStatus"></param>
    ''' <remarks>実処理名[UpdateMyNumberLockStatus]</remarks>
    Public Sub UpdateMyNumberLockStatus(userContext As UserContextData, newStatus As FwkConst.MyNumberLockStatus)
        ' Both locking and unlocking go through this one call; newStatus decides which.
        Invoke(userContext, "UpdateMyNumberLockStatus", newStatus)
    End Sub

    ''' <summary>
    ''' 可視文字での個人番号入力が許可されているかを調べる
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <returns></returns>
    ''' <remarks>実処理名[IsInputAuthiID]</remarks>
    Public Function IsInputAuthiID(userContext As UserContextData) As Boolean
        Return Invoke(userContext, "IsInputAuthiID")
    End Function


    ''' <summary>
    ''' 個人番号一括削除のログを作成する
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="shoriText">処理テキスト</param>
    ''' <param name="numberIDList">一括削除対象の個人番号のリスト</param>
    ''' <param name="komonsakiNameList"></param>
    ''' <param name="isKomonsakiDelete">顧問先削除の場合 DLTがtrue、RNMの場合false</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CreateIkkatsuDeleteLogInfo(userContext As UserContextData, shoriText As String, numberIDList As List(Of Integer), komonsakiNameList As Dictionary(Of String, String), isKomonsakiDelete As Boolean, Optional con As SqlConnection = Nothing, Optional trans As SqlTransaction = Nothing) As CmmNumberLogInfoCollection
        ' con and trans default to Nothing and are always forwarded, so the server always
        ' receives the same seven arguments whether or not a transaction is given.
        Return Invoke(userContext, "CreateIkkatsuDeleteLogInfo", shoriText, numberIDList, komonsakiNameList, isKomonsakiDelete, con, trans)
    End Function

    ''' <summary>
    ''' 個人番号を対応づける
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="numberID">対象の個人番号</param>
    ''' <returns>処理結果</returns>
    ''' <remarks></remarks>
    Public Function InyoZeirishiMyNumber(userContext As UserContextData, numberID As Integer) As Integer
        ' The Integer result is returned as it is; its meaning is set by the server logic.
        Return Invoke(userContext, "InyoZeirishiMyNumber", numberID)
    End Function


End Class
