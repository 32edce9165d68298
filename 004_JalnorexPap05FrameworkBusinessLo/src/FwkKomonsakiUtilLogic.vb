Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.DataAccess
Imports Jalnorex.Pap05.Framework.Data
Imports Jalnorex.Pap05.Framework.Library

''' <summary>
''' 顧問先のユーティリティ (処理区分、内部 ID と繰越、データ版数、ユーザーコンテキスト、一括削除、個人番号の複写、税理士名)
''' </summary>
Public Class FwkKomonsakiUtilLogic
    Inherits BusinessLogicBase

#Region "処理区分"

    Public Function ShoriKbnInfo(ByVal userContext As UserContextData) As ShoriKbnCollection
        ' Uses the NaibuID of the komonsaki currently selected in the context.
        Return GetShoriKbn(userContext.JimushoID, userContext.Komonsaki.NaibuID)
    End Function

    Public Function ShoriKbnInfoList(ByVal userContext As UserContextData, ByVal komons As KomonsakiSelectCollection) As ShoriKbnCollection()
        ' Runs one query for each entry of komons and keeps their order, so N entries give N
        ' collections.
        Return komons.Select(Function(n) GetShoriKbn(userContext.JimushoID, n)).ToArray()
    End Function

    Private Function GetShoriKbn(ByVal jimushoID As String, ByVal naibuID As Integer) As ShoriKbnCollection
        Dim result As New ShoriKbnCollection With {.NaibuID = naibuID}
        ' Passes no subsystem ID, unlike GetSearchData and HasData; LastUpdateTime is copied as
        ' is, without null replacement.
        For Each r As DataRow In New KomonsakiUtilDac().GetShoriKbn(jimushoID, naibuID, Nothing, Nothing, Nothing, 0).Tables(0).Rows
            result.Add(New ShoriKbnData With {.SubSystemID = NullReplace.NStr(r("SubSystemID")), .ShoriKbn = NullReplace.NInt(r("ShoriKbn")), .LastUpdateTime = r("LastUpdateTime")})
        Next
        Return result
    End Function

    ''' <summary>
    ''' 処理区分の最終更新日時を今にする (無ければ作る)。更新した件数を返す
    ''' </summary>
    Public Function SetShoriKbnLastUpdateTime(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal systemID As String) As Integer
        Dim dac As New KomonsakiUtilDac
        ' Tries an update first; when it touches no row, the row is inserted, and the count
        ' returned comes from whichever call ran last.
        Dim count As Integer = dac.UpdateShoriKbnLastUpdateTime(userContext.JimushoID, naibuID, systemID, Nothing, Nothing, 0)
        If count = 0 Then count = dac.InsertShoriKbn(userContext.JimushoID, naibuID, systemID, Nothing, Nothing, 0)
        Return count
    End Function

#End Region

#Region "サブシステムの顧問先データ"

    Public Function GetSubSystemKomonDataInfo(ByVal userContext As UserContextData) As SubSystemKomonSearchData
        ' Looks up the current NaibuID directly, without following carry-forward links or using a
        ' connection.
        Return GetSearchData(userContext, userContext.Komonsaki.NaibuID, Nothing, Nothing)
    End Function

    Public Function GetSubSystemKomonDataInfoUsingTransfer(ByVal userContext As UserContextData, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As SubSystemKomonSearchData
        ' Follows carry-forward links to the context's subsystem without requiring UseFlg 1; a
        ' result of 0 is then looked up as NaibuID 0.
        Return GetSearchData(userContext, TransferTarget(userContext, userContext.Komonsaki.NaibuID, userContext.SubSystemID, False, con, tran), con, tran)
    End Function

    Public Function GetSubSystemKomonDataInfoUsingTransferWithGetValid(ByVal userContext As UserContextData, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As SubSystemKomonSearchData
        ' Same as the method above, except that the komonsaki found must have UseFlg 1.
        Return GetSearchData(userContext, TransferTarget(userContext, userContext.Komonsaki.NaibuID, userContext.SubSystemID, True, con, tran), con, tran)
    End Function

    Private Function GetSearchData(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As SubSystemKomonSearchData
        ' No komonsaki row for the NaibuID gives Nothing.
        Dim r As DataRow = KomonsakiRow(userContext, naibuID, con, tran)
        If r Is Nothing Then Return Nothing
        Dim subSystemID As String = NullReplace.NStr(r("SubSystemID"))
        ' DataVersion comes from the processing-division row for the komonsaki's own subsystem and
        ' falls back to 0 when that row is missing.
        Dim s As DataRow = FirstRow(New KomonsakiUtilDac().GetShoriKbn(userContext.JimushoID, naibuID, subSystemID, con, tran, 0))
        Return New SubSystemKomonSearchData With {.NaibuID = naibuID, .KomonsakiID = NullReplace.NStr(r("KomonsakiID")), .KomonsakiName = NullReplace.NStr(r("KomonsakiName")),
                                                  .SubSystemID = subSystemID, .DataVersion = If(s Is Nothing, 0, NullReplace.NInt(s("DataVersion")))}
    End Function

#End Region

#Region "内部 ID と繰越"

    ''' <summary>
    ''' 使用中の顧問先なら SelectedNaibuID、でなければ 0
    ''' </summary>
    Public Function GetValidNaibuID(ByVal userContext As UserContextData, ByVal SelectedNaibuID As Integer) As Integer
        Dim r As DataRow = KomonsakiRow(userContext, SelectedNaibuID, Nothing, Nothing)
        ' Only a UseFlg of exactly 1 counts as in use; a missing row gives 0.
        Return If(r IsNot Nothing AndAlso NullReplace.NInt(r("UseFlg")) = 1, SelectedNaibuID, 0)
    End Function

    Public Function GetValidNaibuIDWithoutUseFlg(ByVal userContext As UserContextData, ByVal SelectedNaibuID As Integer) As Integer
        ' Any existing row is enough here, whatever its UseFlg.
        Return If(KomonsakiRow(userContext, SelectedNaibuID, Nothing, Nothing) IsNot Nothing, SelectedNaibuID, 0)
    End Function

    Public Function GetValidNaibuIDUsingTransfer(ByVal userContext As UserContextData, ByVal SelectedNaibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Integer
        ' The variants ending in 2 pass useOnly False; the others pass True and so need UseFlg 1
        ' on the komonsaki found.
        Return TransferTarget(userContext, SelectedNaibuID, userContext.SubSystemID, True, con, tran)
    End Function

    Public Function GetValidNaibuIDUsingTransfer2(ByVal userContext As UserContextData, ByVal SelectedNaibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Integer
        Return TransferTarget(userContext, SelectedNaibuID, userContext.SubSystemID, False, con, tran)
    End Function

    Public Function GetTransferTargetNaibuID(ByVal userContext As UserContextData, ByVal StartNaibuID As Integer, ByVal TargetSubSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Integer
        ' Like GetValidNaibuIDUsingTransfer, but the target subsystem is given explicitly instead
        ' of taken from the context.
        Return TransferTarget(userContext, StartNaibuID, TargetSubSystemID, True, con, tran)
    End Function

    Public Function GetTransferTargetNaibuID2(ByVal userContext As UserContextData, ByVal StartNaibuID As Integer, ByVal TargetSubSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Integer
        Return TransferTarget(userContext, StartNaibuID, TargetSubSystemID, False, con, tran)
    End Function

    ''' <summary>
    ''' startNaibuID から繰越先 (前年の内部 ID がこれを指す顧問先) をたどり、サブシステム targetSubSystemID の内部 ID を返す。
    ''' 無いとき (useOnly なら使用中でないときも) は 0
    ''' </summary>
    Private Function TransferTarget(ByVal userContext As UserContextData, ByVal startNaibuID As Integer, ByVal targetSubSystemID As String, ByVal useOnly As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Integer
        Dim dac As New KomonsakiUtilDac
        ' Walks forward one year at a time: each step loads the komonsaki whose ZennenNaibuID is
        ' the current NaibuID.
        Dim naibuID As Integer = startNaibuID
        Dim r As DataRow = KomonsakiRow(userContext, naibuID, con, tran)
        While r IsNot Nothing
            ' The walk stops at the first row with the target subsystem. If useOnly is set and
            ' that row's UseFlg is not 1, the result is 0 and later rows are not searched.
            If NullReplace.NStr(r("SubSystemID")) = targetSubSystemID Then
                Return If(useOnly AndAlso NullReplace.NInt(r("UseFlg")) <> 1, 0, naibuID)
            End If
            ' If several rows point back to the same NaibuID, only the first is followed; no
            ' successor ends the loop, and the method returns 0.
            r = FirstRow(dac.GetKomonsakiByZennenNaibuID(userContext.JimushoID, naibuID, con, tran, 0))
            ' Example: start 10 in subsystem A, and row 15 has ZennenNaibuID 10 and subsystem B; a
            ' search for B returns 15, or 0 when useOnly is set and row 15 is not in use.
            If r IsNot Nothing Then naibuID = NullReplace.NInt(r("NaibuID"))
        End While
        Return 0
    End Function

    Public Function GetLastNaibuID(ByVal userContext As UserContextData, ByVal komonsakiID As String, ByVal subsystemID As String, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As Integer
        Dim rows = New KomonsakiUtilDac().GetKomonsakiByKomonsakiID(userContext.JimushoID, komonsakiID, subsystemID, con, trans, 0).Tables(0).Rows
        ' Takes the largest NaibuID among the matching rows, for example 3 and 7 give 7;
        ' DefaultIfEmpty makes no rows give 0 instead of throwing.
        Return rows.Cast(Of DataRow).Select(Function(r) NullReplace.NInt(r("NaibuID"))).DefaultIfEmpty(0).Max()
    End Function

#End Region

#Region "顧問先の一覧と情報"

    Public Function GetKomonsakiList(ByVal userContext As UserContextData) As DataSet
        ' GetKomonsakiList and GetKomonsakiInfoAllByNaibuID differ only in the Boolean passed to
        ' the same data access call, True here and False there.
        Return New KomonsakiUtilDac().GetKomonsakiList(userContext.JimushoID, True, Nothing, Nothing, 0)
    End Function

    Public Function GetKomonsakiInfoAllByNaibuID(ByVal userContext As UserContextData) As DataSet
        Return New KomonsakiUtilDac().GetKomonsakiList(userContext.JimushoID, False, Nothing, Nothing, 0)
    End Function

    Public Function GetKomonsakiID(ByVal userContext As UserContextData, ByVal NaibuID As Integer) As String
        Dim r As DataRow = KomonsakiRow(userContext, NaibuID, Nothing, Nothing)
        ' A missing row gives Nothing, not an empty string.
        Return If(r Is Nothing, Nothing, NullReplace.NStr(r("KomonsakiID")))
    End Function

    Public Function GetTounenKomonsakiInfo(ByVal userContext As UserContextData, ByVal KomonsakiID As String) As DataSet
        ' Restricted to the context's subsystem.
        Return New KomonsakiUtilDac().GetKomonsakiByKomonsakiID(userContext.JimushoID, KomonsakiID, userContext.SubSystemID, Nothing, Nothing, 0)
    End Function

    Public Function IsTounen(ByVal userContext As UserContextData, ByVal NaibuID As Integer) As Boolean
        Dim r As DataRow = KomonsakiRow(userContext, NaibuID, Nothing, Nothing)
        ' True only when the row exists and belongs to the context's subsystem.
        Return r IsNot Nothing AndAlso NullReplace.NStr(r("SubSystemID")) = userContext.SubSystemID
    End Function

    Public Function GetKomonsakiSubSystemInfo(ByVal userContext As UserContextData, ByVal komonsakiID As ArrayList, ByVal subsystemID As ArrayList, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As DataSet
        ' The three GetKomonsakiIn wrappers differ only in the column named for the ID list
        ' ("KomonsakiID" or "NaibuID") and in the Boolean flag; the connection and transaction are
        ' passed through.
        Return New KomonsakiUtilDac().GetKomonsakiIn(userContext.JimushoID, "KomonsakiID", komonsakiID, subsystemID, True, con, trans, 0)
    End Function

    Public Function GetKomonsakiSubSystemInfoByNaibuID(ByVal userContext As UserContextData, ByVal naibuID As ArrayList, ByVal subsystemID As ArrayList, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As DataSet
        Return New KomonsakiUtilDac().GetKomonsakiIn(userContext.JimushoID, "NaibuID", naibuID, subsystemID, True, con, trans, 0)
    End Function

    Public Function GetKomonsakiSubSystemInfoByNaibuID2(ByVal userContext As UserContextData, ByVal naibuID As ArrayList, ByVal subsystemID As ArrayList, ByVal con As SqlConnection, ByVal trans As SqlTransaction) As DataSet
        Return New KomonsakiUtilDac().GetKomonsakiIn(userContext.JimushoID, "NaibuID", naibuID, subsystemID, False, con, trans, 0)
    End Function

    ''' <summary>
    ''' 締日 (昇順)
    ''' </summary>
    Public Function GetShimebi(ByVal userContext As UserContextData, ByVal NaibuID As Integer) As Integer()
        Dim rows = New KomonsakiUtilDac().GetShimebi(userContext.JimushoID, NaibuID, Nothing, Nothing, 0).Tables(0).Rows
        ' One integer per row, in the order the rows are returned; null values go through
        ' NullReplace.NInt.
        Return rows.Cast(Of DataRow).Select(Function(r) NullReplace.NInt(r("Shimebi"))).ToArray()
    End Function

    Public Function GetKomonsakiValue(ByVal userContext As UserContextData) As DataSet
        ' Uses the context's KomonsakiID, not its NaibuID.
        Return New KomonsakiUtilDac().GetKomonsakiValue(userContext.JimushoID, userContext.Komonsaki.KomonsakiID, Nothing, Nothing, 0)
    End Function

    Public Function GetZeirishiInfo(ByVal userContext As UserContextData, ByVal ZeirishiName As String) As DataSet
        Return New KomonsakiUtilDac().GetZeirishi(userContext.JimushoID, ZeirishiName, Nothing, Nothing, 0)
    End Function

#End Region

#Region "データの有無とデータ版数"

    Public Function HasKomonsakiData(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal systemID As String) As Boolean
        ' The four public checks all route to HasData; passing Nothing as the version means any
        ' data version is accepted.
        Return HasData(userContext, naibuID, systemID, Nothing, Nothing, Nothing)
    End Function

    Public Function HasKomonsakiData2(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal systemID As String, ByVal DataVersion As Integer) As Boolean
        Return HasData(userContext, naibuID, systemID, DataVersion, Nothing, Nothing)
    End Function

    Public Function HasKomonsakiData2WithConnection(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal systemID As String, ByVal DataVersion As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Boolean
        Return HasData(userContext, naibuID, systemID, DataVersion, con, tran)
    End Function

    Public Function HasKomonsakiDataUsingTransfer(ByVal userContext As UserContextData, ByVal connect As SqlConnection, ByVal trans As SqlTransaction, ByVal naibuID As Integer, ByVal systemID As String) As Boolean
        Return HasData(userContext, naibuID, systemID, Nothing, connect, trans)
    End Function

    ''' <summary>
    ''' 内部 ID のサブシステム systemID のデータ (処理区分の行) があるか。dataVersion を渡せばその版のものだけ
    ''' </summary>
    Private Function HasData(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal systemID As String, ByVal dataVersion As Integer?, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As Boolean
        Dim r As DataRow = FirstRow(New KomonsakiUtilDac().GetShoriKbn(userContext.JimushoID, naibuID, systemID, con, tran, 0))
        ' With a row at DataVersion 3, asking for 3 gives True and asking for 4 gives False; no
        ' row gives False whether or not a version is given.
        Return r IsNot Nothing AndAlso (Not dataVersion.HasValue OrElse NullReplace.NInt(r("DataVersion")) = dataVersion.Value)
    End Function

    ''' <summary>
    ''' 内部 ID が顧問先 ID のもので、そのデータ (IsCheckParent なら親のデータ) が旧版ならコンバートできるので 1、でなければ 0
    ''' </summary>
    Public Function IsDataConvert(ByVal userContext As UserContextData, ByVal KomonsakiID As String, ByVal NaibuID As Integer, ByVal SubSystemID As String, ByVal IsCheckParent As Boolean) As Integer
        Dim r As DataRow = KomonsakiRow(userContext, NaibuID, Nothing, Nothing)
        ' A NaibuID that belongs to another KomonsakiID gives 0 before any version is compared.
        If r Is Nothing OrElse NullReplace.NStr(r("KomonsakiID")) <> KomonsakiID Then Return 0
        ' A ParentNaibuID of 0 means no parent, so the komonsaki's own NaibuID is kept.
        If IsCheckParent AndAlso NullReplace.NInt(r("ParentNaibuID")) <> 0 Then NaibuID = NullReplace.NInt(r("ParentNaibuID"))
        Return IsDataConvert2(userContext, NaibuID, SubSystemID)
    End Function

    ''' <summary>
    ''' 内部 ID のサブシステムのデータがサブシステムの現在のデータ版数より古ければ 1、でなければ 0
    ''' </summary>
    Public Function IsDataConvert2(ByVal userContext As UserContextData, ByVal NaibuID As Integer, ByVal SubSystemID As String) As Integer
        Dim r As DataRow = FirstRow(New KomonsakiUtilDac().GetShoriKbn(userContext.JimushoID, NaibuID, SubSystemID, Nothing, Nothing, 0))
        ' Example: data at version 2 against a current version of 3 gives 1. No
        ' processing-division row gives 0, and so does a missing subsystem version, since it reads
        ' as 0.
        Return If(r IsNot Nothing AndAlso NullReplace.NInt(r("DataVersion")) < GetSubSystemDataVersion(userContext, SubSystemID), 1, 0)
    End Function

    Public Function GetSubSystemDataVersion(ByVal userContext As UserContextData, ByVal SubSystemID As String) As Integer
        Dim r As DataRow = FirstRow(New KomonsakiUtilDac().GetSubSystemDataVersion(SubSystemID, Nothing, Nothing, 0))
        ' A missing subsystem row gives version 0.
        Return If(r Is Nothing, 0, NullReplace.NInt(r("DataVersion")))
    End Function

    Public Function GetUpdateVersion(ByVal userContext As UserContextData, ByVal TableName As String) As String
        Dim r As DataRow = FirstRow(New KomonsakiUtilDac().GetTableVersion(TableName, Nothing, Nothing, 0))
        ' A missing table row gives an empty string.
        Return If(r Is Nothing, String.Empty, NullReplace.NStr(r("UpdateVersion")))
    End Function

    ''' <summary>
    ''' 各ユーザーコンテキストのデータの版数を ToVersion にする
    ''' </summary>
    Public Sub ConvertTables(ByVal userContext As UserContextData, ByVal ChildUserContext() As UserContextData, ByVal ToVersion As Integer)
        Dim dac As New KomonsakiUtilDac
        ' Each child's own office, NaibuID and subsystem are used; the userContext argument is not
        ' read, and an empty array updates nothing.
        For Each child As UserContextData In ChildUserContext
            dac.UpdateShoriKbnDataVersion(child.JimushoID, child.Komonsaki.NaibuID, child.SubSystemID, ToVersion, Nothing, Nothing, 0)
        Next
    End Sub

#End Region

#Region "ユーザーコンテキスト"

    Public Function GetChildUserContext(ByVal userContext As UserContextData) As UserContextData()
        ' One context per komonsaki whose ParentNaibuID is the current NaibuID; each is a copy of
        ' userContext with the komonsaki and subsystem replaced.
        Dim rows = New KomonsakiUtilDac().GetKomonsakiByParentNaibuID(userContext.JimushoID, userContext.Komonsaki.NaibuID, Nothing, Nothing, 0).Tables(0).Rows
        Return rows.Cast(Of DataRow).Select(Function(r) ContextFor(userContext, r)).ToArray()
    End Function

    ''' <summary>
    ''' サブシステム SubSystemID の内部 ID の、前年 (繰越元) の使用中の顧問先のユーザーコンテキスト。無ければ Nothing
    ''' </summary>
    Public Function GetZennenUserContext(ByVal userContext As UserContextData, ByVal NaibuID As Integer, ByVal SubSystemID As String) As UserContextData
        ' GetZennenUserContext passes useOnly True and GetZennenUserContext2 passes False, so only
        ' the first requires UseFlg 1 on the previous-year komonsaki.
        Return ZennenContext(userContext, NaibuID, SubSystemID, True)
    End Function

    Public Function GetZennenUserContext2(ByVal userContext As UserContextData, ByVal NaibuID As Integer, ByVal SubSystemID As String) As UserContextData
        Return ZennenContext(userContext, NaibuID, SubSystemID, False)
    End Function

    Private Function ZennenContext(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal subSystemID As String, ByVal useOnly As Boolean) As UserContextData
        Dim r As DataRow = KomonsakiRow(userContext, naibuID, Nothing, Nothing)
        ' The starting row must exist and belong to subSystemID; otherwise the result is Nothing,
        ' even when a previous year exists.
        If r Is Nothing OrElse NullReplace.NStr(r("SubSystemID")) <> subSystemID Then Return Nothing
        ' The previous year is found through the starting row's ZennenNaibuID column.
        Dim z As DataRow = KomonsakiRow(userContext, NullReplace.NInt(r("ZennenNaibuID")), Nothing, Nothing)
        If z Is Nothing OrElse (useOnly AndAlso NullReplace.NInt(z("UseFlg")) <> 1) Then Return Nothing
        Return ContextFor(userContext, z)
    End Function

    ''' <summary>
    ''' 内部 ID から繰越先をたどった、サブシステム SubSystemID の使用中の顧問先のユーザーコンテキスト。無ければ Nothing
    ''' </summary>
    Public Function GetSubSystemUserContext(ByVal userContext As UserContextData, ByVal NaibuID As Integer, ByVal SubSystemID As String) As UserContextData
        ' The target must be in use, because TransferTarget is called with useOnly True; 0 gives
        ' Nothing.
        Dim target As Integer = TransferTarget(userContext, NaibuID, SubSystemID, True, Nothing, Nothing)
        Return If(target = 0, Nothing, ContextFor(userContext, KomonsakiRow(userContext, target, Nothing, Nothing)))
    End Function

    Public Function GetSubSystemUserContextbyJigyoNendoisMatch(ByVal userContext As UserContextData, ByVal SubSystemID As String) As UserContextData
        Return GetSubSystemUserContextbyJigyoNendoisMatch2(userContext, SubSystemID, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' 同じ顧問先の、サブシステム SubSystemID のうち今の顧問先と事業年度が同じもののユーザーコンテキスト。無ければ Nothing
    ''' </summary>
    Public Function GetSubSystemUserContextbyJigyoNendoisMatch2(ByVal userContext As UserContextData, ByVal SubSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As UserContextData
        Dim r As DataRow = KomonsakiRow(userContext, userContext.Komonsaki.NaibuID, con, tran)
        If r Is Nothing Then Return Nothing
        ' The fiscal year is taken from the current komonsaki's row, and the query is made by the
        ' context's KomonsakiID and that year.
        Dim ds As DataSet = New KomonsakiUtilDac().GetKomonsakiByJigyoNendo(userContext.JimushoID, userContext.Komonsaki.KomonsakiID, NullReplace.NInt(r("JigyoNendo")), con, tran, 0)
        ' Of the rows for that year, the first one with the requested subsystem is used.
        Dim m As DataRow = ds.Tables(0).Rows.Cast(Of DataRow).FirstOrDefault(Function(x) NullReplace.NStr(x("SubSystemID")) = SubSystemID)
        Return If(m Is Nothing, Nothing, ContextFor(userContext, m))
    End Function

    ''' <summary>
    ''' 登録されている、今の内部 ID の顧問先のユーザーコンテキスト (無ければ写し)
    ''' </summary>
    Public Function GetUserContextData(ByVal userContext As UserContextData) As UserContextData
        Dim r As DataRow = KomonsakiRow(userContext, userContext.Komonsaki.NaibuID, Nothing, Nothing)
        ' When the current NaibuID is not registered, a plain copy of the given context is
        ' returned instead of Nothing.
        Return If(r Is Nothing, Copy2NewUserContext(userContext), ContextFor(userContext, r))
    End Function

    Public Function Copy2NewUserContext(ByVal userContext As UserContextData) As UserContextData
        ' Copies the outer object and then its User and Komonsaki separately, so changing the
        ' copy's Komonsaki, as ContextFor does, leaves the caller's context unchanged.
        Dim result As UserContextData = CopyFields(userContext)
        result.User = CopyFields(userContext.User)
        result.Komonsaki = CopyFields(userContext.Komonsaki)
        Return result
    End Function

    Private Shared Function CopyFields(Of T As New)(ByVal source As T) As T
        ' Copies the public fields returned by GetFields one by one, so values kept only in
        ' non-public fields or in properties are not copied. A source of Nothing throws once an
        ' instance field is read.
        Dim result As New T
        For Each f As Reflection.FieldInfo In GetType(T).GetFields()
            f.SetValue(result, f.GetValue(source))
        Next
        Return result
    End Function

    ''' <summary>
    ''' userContext の写しで、顧問先とサブシステムを顧問先の行 r のものにしたもの
    ''' </summary>
    Private Function ContextFor(ByVal userContext As UserContextData, ByVal r As DataRow) As UserContextData
        ' Works on a copy, so the caller's context keeps its own subsystem and komonsaki.
        Dim result As UserContextData = Copy2NewUserContext(userContext)
        result.SubSystemID = NullReplace.NStr(r("SubSystemID"))
        result.Komonsaki.NaibuID = NullReplace.NInt(r("NaibuID"))
        result.Komonsaki.KomonsakiID = NullReplace.NStr(r("KomonsakiID"))
        Return result
    End Function

#End Region

#Region "顧問先 ID の重複とグループ"

    Public Function DuplicateKomonsakiID(ByVal userContext As UserContextData, ByVal KomonsakiID As String, ByVal NaibuID As Integer) As FwkConst.DuplicateKomonsakiIDFlg
        Dim rows = New KomonsakiUtilDac().GetKomonsakiInfoByKomonsakiID(userContext.JimushoID, KomonsakiID, Nothing, Nothing, 0).Tables(0).Rows
        ' Rows that share the given NaibuID do not count, so an ID used only by this NaibuID gives
        ' None.
        Dim other As Boolean = rows.Cast(Of DataRow).Any(Function(r) NullReplace.NInt(r("NaibuID")) <> NaibuID)
        Return If(other, FwkConst.DuplicateKomonsakiIDFlg.Duplicate, FwkConst.DuplicateKomonsakiIDFlg.None)
    End Function

    Public Function GetKomonsakiGroupList(ByVal userContext As UserContextData, ByVal NaibuID As Integer) As KomonsakiGroupListCollection
        ' The same lookup without a connection or transaction.
        Return GetKomonsakiGroupListWithConnection(userContext, NaibuID, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' 内部 ID の顧問先と同じグループの顧問先 (グループが無ければその顧問先だけ)
    ''' </summary>
    Public Function GetKomonsakiGroupListWithConnection(ByVal userContext As UserContextData, ByVal NaibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As KomonsakiGroupListCollection
        Dim dac As New KomonsakiUtilDac
        Dim ds As DataSet = dac.GetKomonsakiByNaibuID(userContext.JimushoID, NaibuID, con, tran, 0)
        Dim r As DataRow = FirstRow(ds)
        ' A komonsaki with an empty GroupID, after null replacement, keeps its own single-row
        ' result; a missing NaibuID gives an empty collection.
        If r IsNot Nothing AndAlso NullReplace.NStr(r("GroupID")) <> String.Empty Then
            ds = dac.GetKomonsakiByGroupID(userContext.JimushoID, NullReplace.NStr(r("GroupID")), con, tran, 0)
        End If
        Return ToGroupList(ds)
    End Function

    Public Function GetDuplicationKomonsaki(ByVal userContext As UserContextData, ByVal KomonsakiID As String) As KomonsakiGroupListCollection
        ' Passes Nothing as the subsystem and converts every row returned for the KomonsakiID.
        Return ToGroupList(New KomonsakiUtilDac().GetKomonsakiByKomonsakiID(userContext.JimushoID, KomonsakiID, Nothing, Nothing, Nothing, 0))
    End Function

    Private Shared Function ToGroupList(ByVal ds As DataSet) As KomonsakiGroupListCollection
        Dim result As New KomonsakiGroupListCollection
        For Each r As DataRow In ds.Tables(0).Rows
            ' Copies four columns per row, in row order, with null replacement.
            result.Add(New KomonsakiGroupListData With {.NaibuID = NullReplace.NInt(r("NaibuID")), .KomonsakiID = NullReplace.NStr(r("KomonsakiID")),
                                                        .KomonsakiName = NullReplace.NStr(r("KomonsakiName")), .SubSystemID = NullReplace.NStr(r("SubSystemID"))})
        Next
        Return result
    End Function

    ''' <summary>
    ''' 内部 ID の顧問先の顧問先 ID を、顧問先マスタと顧問先 ID で持つ全テーブルで KomonsakiID に変える
    ''' </summary>
    Public Sub UpdateAllKomonsakiID(ByVal userContext As UserContextData, ByVal Con As SqlConnection, ByVal Trans As SqlTransaction, ByVal KomonsakiID As String, ByVal NaibuID As Integer)
        Dim dac As New KomonsakiUtilDac
        ' The old ID is read through the same connection and transaction as the updates that
        ' follow.
        Dim r As DataRow = KomonsakiRow(userContext, NaibuID, Con, Trans)
        If r Is Nothing Then Return
        Dim oldID As String = NullReplace.NStr(r("KomonsakiID"))
        ' M_CmmKomonsakiInfo is updated first, then each table listed in
        ' KomonsakiUtilDac.KomonsakiIDTables. Each update is given the old ID, not the NaibuID,
        ' and a missing row does nothing.
        For Each table As String In {"M_CmmKomonsakiInfo"}.Concat(KomonsakiUtilDac.KomonsakiIDTables)
            dac.UpdateKomonsakiID(table, userContext.JimushoID, oldID, KomonsakiID, Con, Trans, 0)
        Next
    End Sub

#End Region

#Region "顧問先 ID での一括削除"

    Public Sub DeleteDssXmlInfo(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        ' Each public Delete method only names its table and hands the ID list to
        ' DeleteByKomonsakiID.
        DeleteByKomonsakiID(userContext, "T_DssXmlInfo", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssEtaxTenpu(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_DssEtaxTenpu", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssEtaxTenpuJiyo(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_DssEtaxTenpuJiyo", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssEtaxShinkokuTokureiTodokede(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_DssEtaxShinkokuTokureiTodokede", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssAutoDirectSetteiEtax(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_DssAutoDirectSetteiEtax", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssELtaxRiyoTodokedeNew(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_DssELtaxRiyoTodokedeNew", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssELtaxRiyoTodokedeNewMeisai(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_DssELtaxRiyoTodokedeNewMeisai", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssKomonsakiIDRireki(ByVal userContext As UserContextData, ByVal DelKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_DssKomonsakiIDRireki", DelKomonsakiIDList)
    End Sub

    Public Sub DeleteCmmKomonsakiValue(ByVal userContext As UserContextData, ByVal DelKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "M_CmmKomonsakiValue", DelKomonsakiIDList)
    End Sub

    Public Sub DeleteSubSystemPassword(ByVal userContext As UserContextData, ByVal DelKomonsakiIDList As ArrayList)
        DeleteByKomonsakiID(userContext, "T_FwkSubSystemPassword", DelKomonsakiIDList)
    End Sub

    Private Sub DeleteByKomonsakiID(ByVal userContext As UserContextData, ByVal table As String, ByVal komonsakiIDs As ArrayList)
        Dim dac As New KomonsakiUtilDac
        ' One delete call per list entry, each converted with NullReplace.NStr; an empty list does
        ' nothing, and a repeated ID is deleted again.
        For Each id As Object In komonsakiIDs
            dac.DeleteByKomonsakiID(table, userContext.JimushoID, NullReplace.NStr(id), Nothing, Nothing, 0)
        Next
    End Sub

#End Region

#Region "個人番号"

    ''' <summary>
    ''' 今の顧問先の個人番号 (とその利用) の顧問先 ID を komonsakiID に変える
    ''' </summary>
    Public Sub UpdateMyNumberKomonsakiID(ByVal userContext As UserContextData, ByVal komonsakiID As String)
        ' The current context's KomonsakiID is the old value that is replaced by komonsakiID.
        Call New KomonsakiMyNumberDac().UpdateKomonsakiID(userContext.JimushoID, userContext.Komonsaki.KomonsakiID, komonsakiID, Nothing, Nothing, 0)
    End Sub

    Public Sub DeleteMyNumber(ByVal userContext As UserContextData, ByVal delKomonsakiIDList As ArrayList)
        Dim dac As New KomonsakiMyNumberDac
        ' One delete call per list entry; an empty list does nothing.
        For Each id As Object In delKomonsakiIDList
            dac.DeleteByKomonsakiID(userContext.JimushoID, NullReplace.NStr(id), Nothing, Nothing, 0)
        Next
    End Sub

    Public Sub CopyMyNumber(ByVal userContext As UserContextData, ByVal fromKomonsakiID As String, ByVal toKomonsakiID As String)
        ' Passes Nothing as the ID filter, so every personal number of the source komonsaki is
        ' copied.
        CopyNumbers(userContext, fromKomonsakiID, toKomonsakiID, Nothing)
    End Sub

    Public Sub CopyMyNumber2(ByVal userContext As UserContextData, ByVal fromKomonsakiID As String, ByVal toKomonsakiID As String, ByVal numberCopyDatas As List(Of FwkNumberCopyData))
        ' Only the NumberIDs from the list are copied; an empty list copies none.
        CopyNumbers(userContext, fromKomonsakiID, toKomonsakiID, numberCopyDatas.Select(Function(d) d.NumberID).ToList())
    End Sub

    ''' <summary>
    ''' 複写元の顧問先の個人番号 (numberIDs が Nothing でなければそのうちの ID のもの) を、新しい個人番号 ID で氏名とともに複写先の顧問先へ複写する
    ''' </summary>
    Private Sub CopyNumbers(ByVal userContext As UserContextData, ByVal fromKomonsakiID As String, ByVal toKomonsakiID As String, ByVal numberIDs As List(Of Integer))
        Dim jimushoID As String = userContext.JimushoID
        Dim myNumberDac As New MyNumberDac, saibanDac As New MyNumberSaibanDac, dac As New KomonsakiMyNumberDac
        ' Names are loaded once for the whole office and keyed by NumberID; ToDictionary throws if
        ' the same NumberID appears twice.
        Dim names = myNumberDac.GetMyNumberBasicInfo(jimushoID, Nothing, Nothing, 0).Tables(0).Rows.Cast(Of DataRow).ToDictionary(Function(r) NullReplace.NInt(r("NumberID")), Function(r) r("Name"))
        ' Called once, before any new number is issued in the loop.
        saibanDac.UpdateCurrentNumber(jimushoID, Nothing, Nothing, 0)
        For Each r As DataRow In myNumberDac.GetMyNumber(jimushoID, fromKomonsakiID, Nothing, Nothing, 0).Tables(0).Rows
            Dim numberID As Integer = NullReplace.NInt(r("NumberID"))
            If numberIDs IsNot Nothing AndAlso Not numberIDs.Contains(numberID) Then Continue For
            ' Each copied row gets a fresh ID from CountUpNumber, so the copy never reuses the
            ' source NumberID.
            Dim newID As Integer = saibanDac.CountUpNumber(jimushoID, Nothing, Nothing, 0)
            dac.InsertMyNumber(jimushoID, newID, toKomonsakiID, r("MyNumber"), Nothing, Nothing, 0)
            ' The name row is inserted only when the source number has a basic-info row.
            If names.ContainsKey(numberID) Then dac.InsertMyNumberBasicInfo(jimushoID, newID, names(numberID), Nothing, Nothing, 0)
        Next
    End Sub

#End Region

#Region "税理士名"

    Public Function IsDaihyoZeirishi(ByVal userContext As UserContextData, ByVal kanyoZeirishiName As String) As Boolean
        Dim r As DataRow = ZeirishiRow(userContext, kanyoZeirishiName)
        ' True only when a row is found for the name and its DaihyoFlg is exactly 1.
        Return r IsNot Nothing AndAlso NullReplace.NInt(r("DaihyoFlg")) = 1
    End Function

    Public Function GetJimushoName(ByVal userContext As UserContextData, ByVal kanyoZeirishiName As String) As String
        Dim r As DataRow = ZeirishiRow(userContext, kanyoZeirishiName)
        ' The office name from the same row; no row gives an empty string.
        Return If(r Is Nothing, String.Empty, NullReplace.NStr(r("JimushoName")))
    End Function

    ''' <summary>
    ''' 関与税理士の肩書と氏名。直接受任でも代表税理士でもなければ、代表税理士の肩書と氏名を前に付ける
    ''' </summary>
    Public Function GetZeirishiName(ByVal userContext As UserContextData, ByVal kanyoZeirishiName As String, ByVal kanyoZeirishiKataGaki As String, ByVal isChokusetsuJyunin As Boolean) As String
        Dim name As String = JoinNames(kanyoZeirishiKataGaki, kanyoZeirishiName)
        If isChokusetsuJyunin OrElse IsDaihyoZeirishi(userContext, kanyoZeirishiName) Then Return name
        Return JoinNames(DaihyoName(userContext), name)
    End Function

    Public Function GetKomonsakiJimushoName(ByVal userContext As UserContextData) As String
        Dim r As DataRow = KomonsakiRow(userContext, userContext.Komonsaki.NaibuID, Nothing, Nothing)
        ' The row's KanyoZeirishiName is used to look up the office name; a missing komonsaki
        ' gives an empty string.
        Return If(r Is Nothing, String.Empty, GetJimushoName(userContext, NullReplace.NStr(r("KanyoZeirishiName"))))
    End Function

    Public Function GetKomonsakiZeirishiName(ByVal userContext As UserContextData) As String
        Dim r As DataRow = KomonsakiRow(userContext, userContext.Komonsaki.NaibuID, Nothing, Nothing)
        If r Is Nothing Then Return String.Empty
        ' Direct engagement means a ChokusetsuJyuninFlg of exactly 1.
        Return GetZeirishiName(userContext, NullReplace.NStr(r("KanyoZeirishiName")), NullReplace.NStr(r("KanyoZeirishiKataGaki")), NullReplace.NInt(r("ChokusetsuJyuninFlg")) = 1)
    End Function

    Public Function GetDssZeirishiName(ByVal userContext As UserContextData, ByVal jimushoName As String, ByVal zeirishiName As String) As String
        ' Joined with a full-width space, and empty parts are left out.
        Return JoinNames(jimushoName, zeirishiName)
    End Function

    Public Function GetKomonsakiDssZeirishiName(ByVal userContext As UserContextData) As String
        Return GetDssZeirishiName(userContext, GetKomonsakiJimushoName(userContext), GetKomonsakiZeirishiName(userContext))
    End Function

    ''' <summary>
    ''' 代表税理士の肩書と氏名
    ''' </summary>
    Public Function GetZeirishiNameForZeimuDairi(ByVal userContext As UserContextData) As String
        ' The same value as DaihyoName.
        Return DaihyoName(userContext)
    End Function

    ''' <summary>
    ''' 代表税理士の事務所名、肩書と氏名
    ''' </summary>
    Public Function GetZeirishiNameForZeirishiho332(ByVal userContext As UserContextData) As String
        Dim r As DataRow = ZeirishiRow(userContext, Nothing)
        ' Looks up with no name and uses the first row returned, the same row DaihyoName reads,
        ' then puts the office name in front of the title and name.
        Return If(r Is Nothing, String.Empty, JoinNames(NullReplace.NStr(r("JimushoName")), DaihyoName(userContext)))
    End Function

    Private Function DaihyoName(ByVal userContext As UserContextData) As String
        Dim r As DataRow = ZeirishiRow(userContext, Nothing)
        ' No row gives an empty string; an empty title leaves just the name.
        Return If(r Is Nothing, String.Empty, JoinNames(NullReplace.NStr(r("KataGaki")), NullReplace.NStr(r("ZeirishiName"))))
    End Function

    Private Function ZeirishiRow(ByVal userContext As UserContextData, ByVal zeirishiName As String) As DataRow
        ' Passing Nothing as the name leaves the choice of row to the data access query; only its
        ' first row is used.
        Return FirstRow(New KomonsakiUtilDac().GetZeirishi(userContext.JimushoID, zeirishiName, Nothing, Nothing, 0))
    End Function

    ''' <summary>
    ''' 空でないものを全角空白でつなぐ
    ''' </summary>
    Private Shared Function JoinNames(ByVal ParamArray names() As String) As String
        ' Nothing and empty strings are skipped, so ("", "N") gives "N" and all-empty input gives
        ' "".
        Return String.Join("　", names.Where(Function(s) Not String.IsNullOrEmpty(s)))
    End Function

#End Region

    Private Function KomonsakiRow(ByVal userContext As UserContextData, ByVal naibuID As Integer, ByVal con As SqlConnection, ByVal tran As SqlTransaction) As DataRow
        ' The connection and transaction are passed through, so lookups inside a transaction see
        ' its uncommitted changes.
        Return FirstRow(New KomonsakiUtilDac().GetKomonsakiByNaibuID(userContext.JimushoID, naibuID, con, tran, 0))
    End Function

    Private Shared Function FirstRow(ByVal ds As DataSet) As DataRow
        ' Reads only the first table, which must exist; no rows gives Nothing.
        Return If(ds.Tables(0).Rows.Count > 0, ds.Tables(0).Rows(0), Nothing)
    End Function

End Class
