Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 個人番号 (NMDB) の参照、ログ、業務データとの対応、ロック状態
''' </summary>
Public Class FwkMyNumberUtilLogic
    Inherits BusinessLogicBase

    ''' <summary>
    ''' 顧問先で、個人番号 number が numberID 以外の人に登録されているか (重複の判定)
    ''' </summary>
    Public Function IsMyNumberExist(ByVal userContext As UserContextData, ByVal komonsakiID As String, ByVal numberID As Integer, ByVal number As String) As Boolean
        ' Scans all of the client's records in memory. The record whose NumberID equals numberID
        ' is ignored, so re-saving a person's own number is not a duplicate. Example: record 5
        ' holds "123". Checking numberID 5 with "123" gives False, while numberID 7 with "123"
        ' gives True.
        For Each row As DataRow In New MyNumberDac().GetMyNumber(userContext.JimushoID, komonsakiID, Nothing, Nothing, 0).Tables(0).Rows
            If NullReplace.NInt(row("NumberID")) <> numberID AndAlso NullReplace.NStr(row("MyNumber")) = number Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 顧問先の、処理区分 (サブシステム) shoriKbn のデータが使う個人番号に番号が入っているか
    ''' </summary>
    Public Function IsMyNumberExistWithTsushin(ByVal userContext As UserContextData, ByVal komonsakiID As String, ByVal shoriKbn As String) As Boolean
        ' Any returned row makes this True.
        Return New MyNumberDac().GetMyNumberRiyo(userContext.JimushoID, komonsakiID, shoriKbn, Nothing, Nothing, 0).Tables(0).Rows.Count > 0
    End Function

    Public Function IsMyNumberRecordExist(ByVal userContext As UserContextData, ByVal komonsakiID As String) As Boolean
        ' Counts records whether or not their MyNumber is filled, unlike GetMyNumberAllList, which
        ' skips empty numbers.
        Return New MyNumberDac().GetMyNumber(userContext.JimushoID, komonsakiID, Nothing, Nothing, 0).Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' 1 件ごとに今年のログ連番を採って T_FwkMyNumberLog に登録する
    ''' </summary>
    Public Sub LogRegist(ByVal userContext As UserContextData, ByVal numberLogInfoCollection As CmmNumberLogInfoCollection)
        Dim saiban As New MyNumberSaibanDac
        Dim dac As New MyNumberLogDac
        ' Uses the calendar year of Today. Every entry in one call shares this year even if the
        ' call runs past midnight on the last day of the year.
        Dim nendo As Integer = Today.Year
        For Each info As CmmNumberLogInfo In numberLogInfoCollection
            ' Each entry draws its own log number from the counter keyed by office and year, with
            ' no transaction. The counter therefore advances once per entry.
            Dim logNo As Integer = saiban.CountUpLogNumber(userContext.JimushoID, nendo, Nothing, Nothing, 0)
            ' The acting user comes from the context, not from the entry, so all entries in one
            ' call record the same user.
            dac.InsertMyNumberLog(userContext.JimushoID, nendo, logNo, userContext.User.UserID, info.ShoriKbn, info.ShoriText, info.KomonsakiID, info.KomonsakiName, info.NumberID, Nothing, Nothing, 0)
        Next
    End Sub

    Public Function GetMyNumberExistByName(ByVal userContext As UserContextData, ByVal settingInfoDs As CFwkMyNumberSettingInfoData) As CFwkMyNumberSettingInfoData
        Dim dac As New MyNumberDac
        ' Loads the number rows and the name rows once each, then does all matching in memory in
        ' GetMyNumberExistByNameDBLess.
        Return GetMyNumberExistByNameDBLess(userContext, settingInfoDs, dac.GetMyNumber(userContext.JimushoID, String.Empty, Nothing, Nothing, 0), dac.GetMyNumberBasicInfo(userContext.JimushoID, Nothing, Nothing, 0))
    End Function

    ''' <summary>
    ''' 設定情報の各行 (顧問先 ID と氏名) に、その顧問先のその氏名の人の個人番号があれば IsExist と NumberID を入れる。
    ''' numberInfoDs は個人番号 (NumberID, KomonsakiID, MyNumber)、numberBasicInfoDs は氏名 (NumberID, Name)
    ''' </summary>
    Public Function GetMyNumberExistByNameDBLess(ByVal userContext As UserContextData, ByVal settingInfoDs As CFwkMyNumberSettingInfoData, ByVal numberInfoDs As DataSet, ByVal numberBasicInfoDs As DataSet) As CFwkMyNumberSettingInfoData
        ' Cost grows as settings × name rows × number rows. IsExist is reset first so a value left
        ' from an earlier run does not stay True. Names must match exactly after NStr. If several
        ' numbers match, the last one found sets NumberID. Example: setting (K1, "A"), name row
        ' (3, "A"), number row (3, K1, "123") → IsExist True, NumberID 3.
        For Each setting As DataRow In settingInfoDs.Tables(0).Rows
            setting("IsExist") = False
            For Each basic As DataRow In numberBasicInfoDs.Tables(0).Rows
                If NullReplace.NStr(basic("Name")) <> NullReplace.NStr(setting("Name")) Then Continue For
                For Each number As DataRow In numberInfoDs.Tables(0).Rows
                    If NullReplace.NInt(number("NumberID")) = NullReplace.NInt(basic("NumberID")) AndAlso NullReplace.NStr(number("KomonsakiID")) = NullReplace.NStr(setting("KomonsakiID")) AndAlso NullReplace.NStr(number("MyNumber")) <> String.Empty Then
                        setting("IsExist") = True
                        setting("NumberID") = number("NumberID")
                    End If
                Next
            Next
        Next
        ' The DataSet passed in is modified in place and the same instance is returned.
        Return settingInfoDs
    End Function

    ''' <summary>
    ''' 顧問先の個人番号 numberID の番号。無ければ空文字
    ''' </summary>
    Public Function GetMyNumber(ByVal userContext As UserContextData, ByVal komonsakiID As String, ByVal numberID As Integer) As String
        ' Loads every filled number for the client and then looks up one. An ID that is missing or
        ' has an empty number yields String.Empty.
        Dim list As Dictionary(Of Integer, String) = GetMyNumberAllList(userContext, komonsakiID)
        Return If(list.ContainsKey(numberID), list(numberID), String.Empty)
    End Function

    ''' <summary>
    ''' 顧問先の個人番号のうち numberIDList にあるもの (個人番号 ID → 番号)
    ''' </summary>
    Public Function GetMyNumberList(ByVal userContext As UserContextData, ByVal komonsakiID As String, ByVal numberIDList As List(Of Integer)) As Dictionary(Of Integer, String)
        Dim result As New Dictionary(Of Integer, String)
        ' IDs in numberIDList that have no filled number are simply absent from the result.
        ' List.Contains is a linear search for each entry.
        For Each pair As KeyValuePair(Of Integer, String) In GetMyNumberAllList(userContext, komonsakiID)
            If numberIDList.Contains(pair.Key) Then
                result.Add(pair.Key, pair.Value)
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' 顧問先の番号の入っている個人番号すべて (個人番号 ID → 番号)
    ''' </summary>
    Public Function GetMyNumberAllList(ByVal userContext As UserContextData, ByVal komonsakiID As String) As Dictionary(Of Integer, String)
        Dim result As New Dictionary(Of Integer, String)
        For Each row As DataRow In New MyNumberDac().GetMyNumber(userContext.JimushoID, komonsakiID, Nothing, Nothing, 0).Tables(0).Rows
            ' Rows with an empty number are skipped. Two rows with the same NumberID would make
            ' Dictionary.Add throw.
            If NullReplace.NStr(row("MyNumber")) <> String.Empty Then
                result.Add(NullReplace.NInt(row("NumberID")), NullReplace.NStr(row("MyNumber")))
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' 各サブシステムの、対象顧問先と対象内部 ID のデータと個人番号との対応を外す
    ''' </summary>
    Public Sub ResetMyNumberID(ByVal userContext As UserContextData, ByVal subsystemID As ArrayList, ByVal targetKomonsakiID As ArrayList, ByVal targetNaibuID As ArrayList)
        Dim dac As New MyNumberDac
        For Each subSystem As String In subsystemID
            ' A Nothing client or internal-ID list is treated as empty, but subsystemID itself
            ' must not be Nothing. One delete runs for each subsystem-and-client pair and for each
            ' subsystem-and-internal-ID pair.
            For Each komonsakiID As String In If(targetKomonsakiID, New ArrayList)
                dac.DeleteMyNumberRiyoByKomonsakiID(userContext.JimushoID, subSystem, komonsakiID, Nothing, Nothing, 0)
            Next
            ' Each element is converted to Integer by the For Each, so the list must hold values
            ' convertible to Integer.
            For Each naibuID As Integer In If(targetNaibuID, New ArrayList)
                dac.DeleteMyNumberRiyoByNaibuID(userContext.JimushoID, subSystem, naibuID, Nothing, Nothing, 0)
            Next
        Next
    End Sub

    ''' <summary>
    ''' ResetMyNumberID のあと、現在の個人番号 ID を登録済みの個人番号 ID に合わせ直す
    ''' </summary>
    Public Sub ResetMyNumberIDWithRecalc(ByVal userContext As UserContextData, ByVal subsystemID As ArrayList, ByVal targetKomonsakiID As ArrayList, ByVal targetNaibuID As ArrayList)
        ResetMyNumberID(userContext, subsystemID, targetKomonsakiID, targetNaibuID)
        ' The recalculation runs after all the deletes, so it sees the reduced set of
        ' registrations.
        Call New MyNumberSaibanDac().UpdateCurrentNumber(userContext.JimushoID, Nothing, Nothing, 0)
    End Sub

    ''' <summary>
    ''' 事務所の個人番号管理のロック状態。設定が無ければ Unlocked
    ''' </summary>
    Public Function GetMyNumberLockStatus(ByVal userContext As UserContextData) As FwkConst.MyNumberLockStatus
        Dim rows As DataRowCollection = New MyNumberDac().GetMyNumberLock(userContext.JimushoID, Nothing, Nothing, 0).Tables(0).Rows
        ' With no lock row for the office, the status defaults to Unlocked.
        If rows.Count = 0 Then
            Return FwkConst.MyNumberLockStatus.Unlocked
        End If
        ' The stored integer is cast to the enum without a range check.
        Return CType(NullReplace.NInt(rows(0)("LockStatus")), FwkConst.MyNumberLockStatus)
    End Function

    Public Sub UpdateMyNumberLockStatus(ByVal userContext As UserContextData, ByVal newStatus As FwkConst.MyNumberLockStatus)
        ' Stores the enum's integer value, which GetMyNumberLockStatus casts back.
        Call New MyNumberDac().SetMyNumberLock(userContext.JimushoID, CInt(newStatus), Nothing, Nothing, 0)
    End Sub

    ''' <summary>
    ''' ログインユーザーが個人番号を可視文字で入力してよいか (T_FwkMyNumberInputUser に行があるか)
    ''' </summary>
    Public Function IsInputAuthiID(ByVal userContext As UserContextData) As Boolean
        Return New MyNumberDac().GetMyNumberInputUser(userContext.JimushoID, userContext.User.UserID, Nothing, Nothing, 0).Tables(0).Rows.Count > 0
    End Function

    ''' <summary>
    ''' 一括削除する個人番号ごとのログ (登録はしない)。顧問先名は komonsakiNameList (顧問先 ID → 名称) から、
    ''' 処理区分は顧問先削除なら DLT、それ以外は RNM
    ''' </summary>
    Public Function CreateIkkatsuDeleteLogInfo(ByVal userContext As UserContextData, ByVal shoriText As String, ByVal numberIDList As List(Of Integer), ByVal komonsakiNameList As Dictionary(Of String, String), ByVal isKomonsakiDelete As Boolean, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As CmmNumberLogInfoCollection
        Dim result As New CmmNumberLogInfoCollection
        ' Reads on the caller's connection and transaction and keeps only the IDs in numberIDList.
        ' The result follows the DAC's row order, not numberIDList. An ID with no row produces no
        ' entry, and one that appears in several rows produces one entry per row.
        For Each row As DataRow In New MyNumberDac().GetMyNumber(userContext.JimushoID, String.Empty, con, trans, 0).Tables(0).Rows
            Dim numberID As Integer = NullReplace.NInt(row("NumberID"))
            If Not numberIDList.Contains(numberID) Then Continue For
            Dim info As New CmmNumberLogInfo
            ' Deleting a client logs DLT, and every other case logs RNM.
            info.ShoriKbn = If(isKomonsakiDelete, "DLT", "RNM")
            info.ShoriText = shoriText
            info.KomonsakiID = NullReplace.NStr(row("KomonsakiID"))
            ' A client missing from komonsakiNameList gets an empty name rather than an error.
            info.KomonsakiName = If(komonsakiNameList.ContainsKey(info.KomonsakiID), komonsakiNameList(info.KomonsakiID), String.Empty)
            info.NumberID = numberID
            result.Add(info)
        Next
        Return result
    End Function

    ''' <summary>
    ''' 選択中のサブシステムの顧問先 (内部 ID) のデータに税理士等の個人番号 numberID を対応づける。対応づけた件数を返す
    ''' </summary>
    Public Function InyoZeirishiMyNumber(ByVal userContext As UserContextData, ByVal numberID As Integer) As Integer
        ' The subsystem, client and internal ID all come from the context, so numberID is the only
        ' value the caller chooses.
        Return New MyNumberDac().SetMyNumberRiyo(userContext.JimushoID, userContext.SubSystemID, userContext.Komonsaki.KomonsakiID, userContext.Komonsaki.NaibuID, numberID, Nothing, Nothing, 0)
    End Function

End Class
