''' <summary>
''' ClsKomonsakiUtilLogic のサービスゲートウェイクラス
''' </summary>
''' <remarks></remarks>
Public Class FwkKomonsakiUtilLogicGW
    Inherits ServiceGatewayBase

    ''' <summary>
    ''' Each member passes the user context, the operation name as a string literal and its own
    ''' arguments to the inherited Invoke. Most members then convert the untyped result with CType.
    ''' Here only the context is sent. CType yields Nothing when the result is Nothing, and throws
    ''' InvalidCastException when the result is some other type.
    ''' </summary>
    Public Function ShoriKbnInfo(ByVal userContext As Data.UserContextData) As Data.ShoriKbnCollection
        Return CType(Me.Invoke(userContext, "ShoriKbnInfo"), Data.ShoriKbnCollection)
    End Function
    ''' <summary>
    ''' The whole KomonsakiSelectCollection travels as one argument, and the result is cast to an
    ''' array of collections. CType on an array type does not convert element by element, so the
    ''' returned object must already be a ShoriKbnCollection array or Nothing.
    ''' </summary>
    Public Function ShoriKbnInfoList(ByVal userContext As Data.UserContextData, ByVal komons As Data.KomonsakiSelectCollection) As Data.ShoriKbnCollection()
        Return CType(Me.Invoke(userContext, "ShoriKbnInfoList", komons), Data.ShoriKbnCollection())
    End Function
    ''' <summary>
    ''' The call is identified by the operation name string, not by the Visual Basic method name.
    ''' Renaming this function leaves the target unchanged, while editing the literal changes which
    ''' operation runs.
    ''' </summary>
    Public Function GetSubSystemKomonDataInfo(ByVal userContext As Data.UserContextData) As Data.SubSystemKomonSearchData
        Return CType(Me.Invoke(userContext, "GetSubSystemKomonDataInfo"), Data.SubSystemKomonSearchData)
    End Function
    ''' <summary>
    ''' The caller owns the connection and transaction. This method neither opens, commits nor
    ''' disposes them, so the caller keeps them open for the call and settles the transaction
    ''' afterwards.
    ''' </summary>
    Public Function GetSubSystemKomonDataInfoUsingTransfer(ByVal userContext As Data.UserContextData _
                                                           , ByVal con As SqlClient.SqlConnection _
                                                           , ByVal tran As SqlClient.SqlTransaction) As Data.SubSystemKomonSearchData
        Return CType(Me.Invoke(userContext, "GetSubSystemKomonDataInfoUsingTransfer", con, tran), Data.SubSystemKomonSearchData)
    End Function
    ''' <summary>
    ''' The argument list is the same as GetSubSystemKomonDataInfoUsingTransfer, and only the
    ''' operation name differs. The string passed to Invoke is the sole thing that tells the two
    ''' apart.
    ''' </summary>
    Public Function GetSubSystemKomonDataInfoUsingTransferWithGetValid(ByVal userContext As Data.UserContextData _
                                                                        , ByVal con As SqlClient.SqlConnection _
                                                                        , ByVal tran As SqlClient.SqlTransaction) As Data.SubSystemKomonSearchData
        Return CType(Me.Invoke(userContext, "GetSubSystemKomonDataInfoUsingTransferWithGetValid", con, tran), Data.SubSystemKomonSearchData)
    End Function
    ''' <summary>
    ''' CType from an untyped value to Integer follows Visual Basic's conversion rules. A Nothing
    ''' result becomes 0, and a numeric string such as "42" becomes 42, so a caller cannot tell a
    ''' returned 0 from an empty result.
    ''' </summary>
    Public Function GetValidNaibuID(ByVal userContext As Data.UserContextData, ByVal SelectedNaibuID As Integer) As Integer
        Return CType(Me.Invoke(userContext, "GetValidNaibuID", SelectedNaibuID), Integer)
    End Function

    ''' <summary>
    ''' It takes the same single ID argument as GetValidNaibuID and differs only in the operation
    ''' name it sends.
    ''' </summary>
    Public Function GetValidNaibuIDWithoutUseFlg(ByVal userContext As Data.UserContextData, ByVal SelectedNaibuID As Integer) As Integer
        Return CType(Me.Invoke(userContext, "GetValidNaibuIDWithoutUseFlg", SelectedNaibuID), Integer)
    End Function

    Public Function GetValidNaibuIDUsingTransfer(ByVal userContext As Data.UserContextData _
                                               , ByVal SelectedNaibuID As Integer _
                                               , ByVal con As SqlClient.SqlConnection _
                                               , ByVal tran As SqlClient.SqlTransaction) As Integer
        ' There is no CType here. The Invoke result is returned as is and converted to Integer
        ' implicitly on return. The positional order is the ID first, then the connection, then
        ' the transaction.
        Return Invoke(userContext, "GetValidNaibuIDUsingTransfer", SelectedNaibuID, con, tran)
    End Function
    ''' <summary>
    ''' Only the context is sent. A Nothing result is handed back unchanged, so callers should check
    ''' it before reading its tables.
    ''' </summary>
    Public Function GetKomonsakiList(ByVal userContext As Data.UserContextData) As DataSet
        Return CType(Me.Invoke(userContext, "GetKomonsakiList"), DataSet)
    End Function
    Public Function SetShoriKbnLastUpdateTime(ByVal userContext As Data.UserContextData _
                                            , ByVal naibuID As Integer _
                                            , ByVal systemID As String) As Integer
        ' Although declared to return Integer, it returns the Invoke result without CType, as
        ' GetValidNaibuIDUsingTransfer does. naibuID precedes systemID in the forwarded arguments.
        Return Me.Invoke(userContext, "SetShoriKbnLastUpdateTime", naibuID, systemID)
    End Function
    ''' <summary>
    ''' Converting an untyped result to Boolean maps Nothing to False, so an empty result reads the
    ''' same as a negative answer.
    ''' </summary>
    Public Function HasKomonsakiData(ByVal userContext As Data.UserContextData _
                                            , ByVal naibuID As Integer _
                                            , ByVal systemID As String) As Boolean
        Return CType(Me.Invoke(userContext, "HasKomonsakiData", naibuID, systemID), Boolean)
    End Function

    ''' <summary>
    ''' It adds DataVersion as a third forwarded argument after naibuID and systemID, and is
    ''' otherwise identical to HasKomonsakiData.
    ''' </summary>
    Public Function HasKomonsakiData2(ByVal userContext As Data.UserContextData _
                                            , ByVal naibuID As Integer _
                                            , ByVal systemID As String, ByVal DataVersion As Integer) As Boolean
        Return CType(Me.Invoke(userContext, "HasKomonsakiData2", naibuID, systemID, DataVersion), Boolean)
    End Function

    ''' <summary>
    ''' naibuID, systemID and DataVersion are forwarded before the connection and transaction. The
    ''' caller's connection and transaction pass through this method untouched.
    ''' </summary>
    Public Function HasKomonsakiData2WithConnection(ByVal userContext As Data.UserContextData, _
                                        ByVal naibuID As Integer, ByVal systemID As String, _
                                        ByVal DataVersion As Integer, _
                                        ByVal con As SqlClient.SqlConnection, _
                                        ByVal tran As SqlClient.SqlTransaction) As Boolean
        Return CType(Me.Invoke(userContext, "HasKomonsakiData2WithConnection", naibuID, systemID, DataVersion, con, tran), Boolean)
    End Function

    ''' <summary>
    ''' Unlike most connection-taking members, this one forwards the connection and transaction
    ''' first and the IDs after them. Invoke arguments are positional, so keep this order when
    ''' editing this member or copying it into a new one.
    ''' </summary>
    Public Function HasKomonsakiDataUsingTransfer(ByVal userContext As Data.UserContextData _
                                            , ByVal connect As System.Data.SqlClient.SqlConnection _
                                            , ByVal trans As System.Data.SqlClient.SqlTransaction _
                                            , ByVal naibuID As Integer _
                                            , ByVal systemID As String) As Boolean
        Return CType(Me.Invoke(userContext, "HasKomonsakiDataUsingTransfer", connect, trans, naibuID, systemID), Boolean)
    End Function

    ''' <summary>
    ''' 旧仕様のデータをコンバートすることが出来る場合、戻り値は「1」
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="KomonsakiID"></param>
    ''' <param name="NaibuID"></param>
    ''' <param name="SubSystemID"></param>
    ''' <param name="IsCheckParent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsDataConvert(ByVal userContext As Data.UserContextData, ByVal KomonsakiID As String, _
                                                                    ByVal NaibuID As Integer, _
                                                                    ByVal SubSystemID As String, _
                                                                    ByVal IsCheckParent As Boolean) As Integer
        ' The result is returned without CType and converted implicitly to Integer. The four
        ' arguments go in declaration order, from KomonsakiID first to IsCheckParent last.
        Return Me.Invoke(userContext, "IsDataConvert", KomonsakiID, NaibuID, SubSystemID, IsCheckParent)
    End Function
    ''' <summary>
    ''' This is a narrower form of IsDataConvert that sends only NaibuID and SubSystemID. Its result
    ''' is also returned without an explicit conversion.
    ''' </summary>
    Public Function IsDataConvert2(ByVal userContext As Data.UserContextData, _
                                  ByVal NaibuID As Integer, _
                                  ByVal SubSystemID As String) As Integer
        Return Me.Invoke(userContext, "IsDataConvert2", NaibuID, SubSystemID)
    End Function
    ''' <summary>
    ''' After CType to String, a Nothing result stays Nothing and a numeric result becomes its text
    ''' form.
    ''' </summary>
    Public Function GetKomonsakiID(ByVal userContext As Data.UserContextData, ByVal NaibuID As Integer) As String
        Return CType(Me.Invoke(userContext, "GetKomonsakiID", NaibuID), String)
    End Function
    ''' <summary>
    ''' Only the context is sent. The returned array is cast as a whole, so it must already be a
    ''' UserContextData array, and it may be Nothing.
    ''' </summary>
    Public Function GetChildUserContext(ByVal userContext As Data.UserContextData) As Data.UserContextData()
        Return CType(Me.Invoke(userContext, "GetChildUserContext"), Data.UserContextData())
    End Function
    ''' <summary>
    ''' GetZennenUserContext and GetZennenUserContext2 share an identical signature and argument
    ''' list. The literal operation name is the only difference between them.
    ''' </summary>
    Public Function GetZennenUserContext(ByVal userContext As Data.UserContextData, ByVal NaibuID As Integer, ByVal SubSystemID As String) As Data.UserContextData
        Return CType(Me.Invoke(userContext, "GetZennenUserContext", NaibuID, SubSystemID), Data.UserContextData)
    End Function
    Public Function GetZennenUserContext2(ByVal userContext As Data.UserContextData, ByVal NaibuID As Integer, ByVal SubSystemID As String) As Data.UserContextData
        Return CType(Me.Invoke(userContext, "GetZennenUserContext2", NaibuID, SubSystemID), Data.UserContextData)
    End Function
    ''' <summary>
    ''' NaibuID and SubSystemID are sent in that order, and the result is cast back to
    ''' UserContextData.
    ''' </summary>
    Public Function GetSubSystemUserContext(ByVal userContext As Data.UserContextData, ByVal NaibuID As Integer, ByVal SubSystemID As String) As Data.UserContextData
        Return CType(Me.Invoke(userContext, "GetSubSystemUserContext", NaibuID, SubSystemID), Data.UserContextData)
    End Function
    ''' <summary>
    ''' The context is the only value sent with this call.
    ''' </summary>
    Public Function Copy2NewUserContext(ByVal userContext As Data.UserContextData) As Data.UserContextData
        Return CType(Me.Invoke(userContext, "Copy2NewUserContext"), Data.UserContextData)
    End Function

    ''' <summary>
    ''' The untyped result is converted to the DuplicateKomonsakiIDFlg enumeration. A boxed integer
    ''' converts to the matching enum value even when no named member has that value, and Nothing
    ''' becomes the enum's zero value.
    ''' </summary>
    Public Function DuplicateKomonsakiID(ByVal userContext As Data.UserContextData _
                                         , ByVal KomonsakiID As String _
                                         , ByVal NaibuID As Integer) As Data.FwkConst.DuplicateKomonsakiIDFlg
        Return CType(Me.Invoke(userContext, "DuplicateKomonsakiID", KomonsakiID, NaibuID), Data.FwkConst.DuplicateKomonsakiIDFlg)
    End Function
    ''' <summary>
    ''' Only NaibuID is sent besides the context. GetKomonsakiGroupListWithConnection is the variant
    ''' that also passes a caller's connection and transaction.
    ''' </summary>
    Public Function GetKomonsakiGroupList(ByVal userContext As Data.UserContextData _
                                          , ByVal NaibuID As Integer) As Data.KomonsakiGroupListCollection
        Return CType(Me.Invoke(userContext, "GetKomonsakiGroupList", NaibuID), Data.KomonsakiGroupListCollection)
    End Function
    Public Function GetKomonsakiGroupListWithConnection(ByVal userContext As Data.UserContextData _
                                          , ByVal NaibuID As Integer _
                                          , ByVal con As SqlClient.SqlConnection _
                                          , ByVal tran As SqlClient.SqlTransaction) As Data.KomonsakiGroupListCollection
        ' NaibuID is forwarded first, then con and tran, so this member follows the
        ' trailing-connection order, not the leading one of HasKomonsakiDataUsingTransfer.
        Return CType(Me.Invoke(userContext, "GetKomonsakiGroupListWithConnection", NaibuID, con, tran), Data.KomonsakiGroupListCollection)
    End Function
    Public Sub UpdateAllKomonsakiID(ByVal userContext As Data.UserContextData _
                                          , ByVal Con As SqlClient.SqlConnection _
                                          , ByVal Trans As SqlClient.SqlTransaction _
                                          , ByVal KomonsakiID As String _
                                          , ByVal NaibuID As Integer)
        ' Being a Sub, it discards any Invoke result. As in HasKomonsakiDataUsingTransfer, Con and
        ' Trans are forwarded before KomonsakiID and NaibuID.
        Me.Invoke(userContext, "UpdateAllKomonsakiID", Con, Trans, KomonsakiID, NaibuID)
    End Sub
    ''' <summary>
    ''' Each Delete member forwards one ArrayList of IDs as a single argument and discards any
    ''' result. Nothing here checks the list's count or contents, so an empty list is forwarded as
    ''' is.
    ''' </summary>
    Public Sub DeleteDssXmlInfo(ByVal userContext As Data.UserContextData _
                                          , ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssXmlInfo", delKomonsakiIDList)
    End Sub


    ''' <summary>
    ''' It has the same shape as DeleteDssXmlInfo, and the operation name string alone selects the
    ''' operation.
    ''' </summary>
    Public Sub DeleteDssEtaxTenpu(ByVal userContext As Data.UserContextData, ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssEtaxTenpu", delKomonsakiIDList)
    End Sub
    Public Sub DeleteDssEtaxTenpuJiyo(ByVal userContext As Data.UserContextData, ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssEtaxTenpuJiyo", delKomonsakiIDList)
    End Sub
    Public Sub DeleteDssEtaxShinkokuTokureiTodokede(ByVal userContext As Data.UserContextData, ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssEtaxShinkokuTokureiTodokede", delKomonsakiIDList)
    End Sub
    ''' <summary>
    ''' Like the other list-based deletes, it sends no connection or transaction, so it cannot take
    ''' part in a caller's open transaction through this gateway.
    ''' </summary>
    Public Sub DeleteDssAutoDirectSetteiEtax(ByVal userContext As Data.UserContextData, ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssAutoDirectSetteiEtax", delKomonsakiIDList)
    End Sub

    ''' <summary>
    ''' DeleteDssELtaxRiyoTodokedeNew and DeleteDssELtaxRiyoTodokedeNewMeisai are separate calls.
    ''' Nothing here runs them together, so a caller that needs both must call each.
    ''' </summary>
    Public Sub DeleteDssELtaxRiyoTodokedeNew(ByVal userContext As Data.UserContextData _
                                           , ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssELtaxRiyoTodokedeNew", delKomonsakiIDList)
    End Sub

    Public Sub DeleteDssELtaxRiyoTodokedeNewMeisai(ByVal userContext As Data.UserContextData _
                                           , ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssELtaxRiyoTodokedeNewMeisai", delKomonsakiIDList)
    End Sub

    ''' <summary>
    ''' The parameter name's capital D differs from other Delete members, but Visual Basic is
    ''' case-insensitive and the argument is forwarded the same way.
    ''' </summary>
    Public Sub DeleteDssKomonsakiIDRireki(ByVal userContext As Data.UserContextData _
                                           , ByVal DelKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteDssKomonsakiIDRireki", DelKomonsakiIDList)
    End Sub

    Public Sub DeleteCmmKomonsakiValue(ByVal userContext As Data.UserContextData _
                                           , ByVal DelKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteCmmKomonsakiValue", DelKomonsakiIDList)
    End Sub

    ''' <summary>
    ''' It forwards the ID list under the operation name DeleteSubSystemPassword, without the
    ''' connection and transaction that UpdateAllKomonsakiID takes.
    ''' </summary>
    Public Sub DeleteSubSystemPassword(ByVal userContext As Data.UserContextData _
                                           , ByVal DelKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteSubSystemPassword", DelKomonsakiIDList)
    End Sub

    ''' <summary>
    ''' StartNaibuID and TargetSubSystemID precede the connection and transaction, and a Nothing
    ''' result converts to 0.
    ''' </summary>
    Public Function GetTransferTargetNaibuID(ByVal userContext As Data.UserContextData _
                                          , ByVal StartNaibuID As Integer _
                                          , ByVal TargetSubSystemID As String _
                                           , ByVal con As SqlClient.SqlConnection _
                                           , ByVal tran As SqlClient.SqlTransaction) As Integer
        Return CType(Me.Invoke(userContext, "GetTransferTargetNaibuID", StartNaibuID, TargetSubSystemID, con, tran), Integer)
    End Function
    Public Function GetValidNaibuIDUsingTransfer2(ByVal userContext As Data.UserContextData _
                                               , ByVal SelectedNaibuID As Integer _
                                               , ByVal con As SqlClient.SqlConnection _
                                               , ByVal tran As SqlClient.SqlTransaction) As Integer
        ' It returns the Invoke result without CType, as GetValidNaibuIDUsingTransfer does, and
        ' shares that member's argument list exactly.
        Return Invoke(userContext, "GetValidNaibuIDUsingTransfer2", SelectedNaibuID, con, tran)
    End Function

    ''' <summary>
    ''' The arguments and their order are the same as GetTransferTargetNaibuID; only the literal
    ''' operation name differs.
    ''' </summary>
    Public Function GetTransferTargetNaibuID2(ByVal userContext As Data.UserContextData _
                                         , ByVal StartNaibuID As Integer _
                                         , ByVal TargetSubSystemID As String _
                                          , ByVal con As SqlClient.SqlConnection _
                                          , ByVal tran As SqlClient.SqlTransaction) As Integer
        Return CType(Me.Invoke(userContext, "GetTransferTargetNaibuID2", StartNaibuID, TargetSubSystemID, con, tran), Integer)
    End Function
    ''' <summary>
    ''' Only the subsystem ID string is sent, and the Integer conversion turns a Nothing result into
    ''' 0.
    ''' </summary>
    Public Function GetSubSystemDataVersion(ByVal userContext As Data.UserContextData _
                                         , ByVal SubSystemID As String) As Integer
        Return CType(Me.Invoke(userContext, "GetSubSystemDataVersion", SubSystemID), Integer)
    End Function
    ''' <summary>
    ''' Despite the name mentioning NaibuID, no ID is passed; only the user context is sent.
    ''' </summary>
    Public Function GetKomonsakiInfoAllByNaibuID(ByVal userContext As Data.UserContextData) As DataSet
        Return CType(Me.Invoke(userContext, "GetKomonsakiInfoAllByNaibuID"), DataSet)
    End Function
    ''' <summary>
    ''' 締日を返す
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="NaibuID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetShimebi(ByVal userContext As Data.UserContextData, ByVal NaibuID As Integer) As Integer()
        ' The result must already be an Integer array. CType does not convert a Long array or an
        ' Object array element by element, and throws InvalidCastException instead.
        Return CType(Me.Invoke(userContext, "GetShimebi", NaibuID), Integer())
    End Function
    ''' <summary>
    ''' ユーザーコンテキスト配列を元に旧データベースから新データベースへデータを移行する
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="ChildUserContext">ユーザーコンテキスト配列</param>
    ''' <param name="ToVersion">新データ版数</param>
    ''' <remarks></remarks>
    Public Sub ConvertTables(ByVal userContext As Data.UserContextData, ByVal ChildUserContext() As Data.UserContextData, ByVal ToVersion As Integer)
        ' ChildUserContext is forwarded as one array argument ahead of ToVersion, and nothing is
        ' returned to the caller.
        Me.Invoke(userContext, "ConvertTables", ChildUserContext, ToVersion)
    End Sub

    ''' <summary>
    ''' 対象テーブルを更新するテーブルのバージョンを求める
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="TableName">テーブル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUpdateVersion(ByVal userContext As Data.UserContextData, ByVal TableName As String) As String
        ' A Nothing result remains Nothing as a String, so callers that compare or parse the
        ' version must handle it.
        Return CType(Me.Invoke(userContext, "GetUpdateVersion", TableName), String)
    End Function
    ''' <summary>
    ''' 事業年度と同じ年度に対応するユーザーコンテキストを取得
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="SubSystemID">対象年度(20xx)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSubSystemUserContextbyJigyoNendoisMatch(ByVal userContext As Data.UserContextData, ByVal SubSystemID As String) As Data.UserContextData
        ' Only SubSystemID is sent besides the context. The variant ending in 2 adds a caller's
        ' connection and transaction after it.
        Return CType(Me.Invoke(userContext, "GetSubSystemUserContextbyJigyoNendoisMatch", SubSystemID), Data.UserContextData)
    End Function
    ''' <summary>
    ''' 事業年度と同じ年度に対応するユーザーコンテキストを取得
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <param name="SubSystemID">対象年度(20xx)</param>
    ''' <param name="con"></param>
    ''' <param name="tran"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSubSystemUserContextbyJigyoNendoisMatch2(ByVal userContext As Data.UserContextData, ByVal SubSystemID As String _
                                         , ByVal con As SqlClient.SqlConnection _
                                         , ByVal tran As SqlClient.SqlTransaction) As Data.UserContextData
        ' SubSystemID is forwarded, then con, then tran. The caller keeps ownership of both and
        ' must keep the connection open for the call.
        Return CType(Me.Invoke(userContext, "GetSubSystemUserContextbyJigyoNendoisMatch2", SubSystemID, con, tran), Data.UserContextData)
    End Function
    ''' <summary>
    ''' SetUserContextDataで登録した値を取得します
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetUserContextData(ByVal userContext As Data.UserContextData) As Data.UserContextData
        ' The context passed in is the only value sent, and the result is cast to UserContextData.
        Return CType(Me.Invoke(userContext, "GetUserContextData"), Data.UserContextData)
    End Function

    Public Function GetTounenKomonsakiInfo(ByVal userContext As Data.UserContextData _
                                       , ByVal KomonsakiID As String _
                                       ) As DataSet
        ' KomonsakiID is the only argument besides the context, and a Nothing result reaches the
        ' caller unchanged.
        Return CType(Me.Invoke(userContext, "GetTounenKomonsakiInfo", KomonsakiID), DataSet)
    End Function

    Public Function IsTounen(ByVal userContext As Data.UserContextData _
                                       , ByVal NaibuID As Integer _
                                       ) As Boolean
        ' A Nothing result converts to False, so an empty answer reads the same as False.
        Return CType(Me.Invoke(userContext, "IsTounen", NaibuID), Boolean)
    End Function

    Public Function GetZeirishiInfo(ByVal userContext As Data.UserContextData _
                                       , ByVal ZeirishiName As String) _
                                       As DataSet
        ' ZeirishiName is forwarded as given, including Nothing, since nothing here checks it.
        Return CType(Me.Invoke(userContext, "GetZeirishiInfo", ZeirishiName), DataSet)
    End Function

    Public Function GetDuplicationKomonsaki(ByVal userContext As Data.UserContextData _
                                       , ByVal KomonsakiID As String _
                                       ) As Data.KomonsakiGroupListCollection
        ' It returns the same collection type as GetKomonsakiGroupList, but the call is keyed by a
        ' KomonsakiID string instead of a NaibuID.
        Return CType(Me.Invoke(userContext, "GetDuplicationKomonsaki", KomonsakiID), Data.KomonsakiGroupListCollection)
    End Function

    Public Function GetKomonsakiValue(ByVal userContext As Data.UserContextData) As DataSet
        ' Only the context is sent, and the DataSet cast keeps a Nothing result as Nothing.
        Return CType(Me.Invoke(userContext, "GetKomonsakiValue"), DataSet)
    End Function

    Public Sub UpdateMyNumberKomonsakiID(ByVal userContext As Data.UserContextData, ByVal komonsakiID As String)
        ' It sends a single komonsakiID. DeleteMyNumber takes a list of IDs instead, and
        ' CopyMyNumber takes a source and a target ID.
        Me.Invoke(userContext, "UpdateMyNumberKomonsakiID", komonsakiID)
    End Sub

    Public Sub DeleteMyNumber(ByVal userContext As Data.UserContextData, ByVal delKomonsakiIDList As ArrayList)
        Me.Invoke(userContext, "DeleteMyNumber", delKomonsakiIDList)
    End Sub

    ''' <summary>
    ''' komonsakiID and subsystemID go before con and trans, and the Integer conversion turns a
    ''' Nothing result into 0.
    ''' </summary>
    Public Function GetLastNaibuID(ByVal userContext As Data.UserContextData _
                                            , ByVal komonsakiID As String _
                                            , ByVal subsystemID As String _
                                            , ByVal con As System.Data.SqlClient.SqlConnection _
                                            , ByVal trans As System.Data.SqlClient.SqlTransaction) As Integer
        Return CType(Me.Invoke(userContext, "GetLastNaibuID", komonsakiID, subsystemID, con, trans), Integer)
    End Function

    Public Function GetKomonsakiSubSystemInfo(ByVal userContext As Data.UserContextData _
                                            , ByVal komonsakiID As System.Collections.ArrayList _
                                            , ByVal subsystemID As System.Collections.ArrayList _
                                            , ByVal con As System.Data.SqlClient.SqlConnection _
                                            , ByVal trans As System.Data.SqlClient.SqlTransaction) As DataSet
        ' Both lists travel as separate ArrayList arguments, ahead of the connection and
        ' transaction. Nothing here checks their lengths or contents.
        Return CType(Me.Invoke(userContext, "GetKomonsakiSubSystemInfo", komonsakiID, subsystemID, con, trans), DataSet)
    End Function

    Public Function GetKomonsakiSubSystemInfoByNaibuID(ByVal userContext As Data.UserContextData _
                                            , ByVal naibuID As System.Collections.ArrayList _
                                            , ByVal subsystemID As System.Collections.ArrayList _
                                            , ByVal con As System.Data.SqlClient.SqlConnection _
                                            , ByVal trans As System.Data.SqlClient.SqlTransaction) As DataSet
        ' In shape it is identical to GetKomonsakiSubSystemInfo, except that the first list is
        ' passed under the naibuID parameter. The variant ending in 2 shares this exact argument
        ' list.
        Return CType(Me.Invoke(userContext, "GetKomonsakiSubSystemInfoByNaibuID", naibuID, subsystemID, con, trans), DataSet)
    End Function

    Public Function GetKomonsakiSubSystemInfoByNaibuID2(ByVal userContext As Data.UserContextData _
                                           , ByVal naibuID As System.Collections.ArrayList _
                                           , ByVal subsystemID As System.Collections.ArrayList _
                                           , ByVal con As System.Data.SqlClient.SqlConnection _
                                           , ByVal trans As System.Data.SqlClient.SqlTransaction) As DataSet
        Return CType(Me.Invoke(userContext, "GetKomonsakiSubSystemInfoByNaibuID2", naibuID, subsystemID, con, trans), DataSet)
    End Function

    Public Sub CopyMyNumber(ByVal userContext As Data.UserContextData, ByVal fromKomonsakiID As String, ByVal toKomonsakiID As String)
        ' The ID order is fromKomonsakiID then toKomonsakiID, matching the parameter order, and
        ' any result is discarded.
        Me.Invoke(userContext, "CopyMyNumber", fromKomonsakiID, toKomonsakiID)
    End Sub

    Public Sub CopyMyNumber2(ByVal userContext As Data.UserContextData, ByVal fromKomonsakiID As String, ByVal toKomonsakiID As String, ByVal numberCopyDatas As List(Of Data.FwkNumberCopyData))
        ' It adds a List(Of FwkNumberCopyData) as a fourth argument after the two IDs. Unlike the
        ' Delete members, it uses a generic list instead of an ArrayList.
        Me.Invoke(userContext, "CopyMyNumber2", fromKomonsakiID, toKomonsakiID, numberCopyDatas)
    End Sub

    Public Function IsDaihyoZeirishi(ByVal userContext As Data.UserContextData, ByVal kanyoZeirishiName As String) As Boolean
        ' A Nothing result converts to False here.
        Return CType(Me.Invoke(userContext, "IsDaihyoZeirishi", kanyoZeirishiName), Boolean)
    End Function
    Public Function GetJimushoName(ByVal userContext As Data.UserContextData, ByVal kanyoZeirishiName As String) As String
        ' kanyoZeirishiName is the single forwarded argument, and a Nothing result stays Nothing.
        Return CType(Me.Invoke(userContext, "GetJimushoName", kanyoZeirishiName), String)
    End Function
    Public Function GetZeirishiName(ByVal userContext As Data.UserContextData, ByVal kanyoZeirishiName As String, ByVal kanyoZeirishiKataGaki As String, ByVal isChokusetsuJyunin As Boolean) As String
        ' Three values are forwarded in parameter order: the name, the KataGaki value, then the
        ' isChokusetsuJyunin flag.
        Return CType(Me.Invoke(userContext, "GetZeirishiName", kanyoZeirishiName, kanyoZeirishiKataGaki, isChokusetsuJyunin), String)
    End Function

    Public Function GetKomonsakiJimushoName(ByVal userContext As Data.UserContextData) As String
        ' GetKomonsakiJimushoName and GetKomonsakiZeirishiName send only the context.
        ' GetJimushoName and GetZeirishiName, by contrast, take a name argument.
        Return CType(Me.Invoke(userContext, "GetKomonsakiJimushoName"), String)
    End Function
    Public Function GetKomonsakiZeirishiName(ByVal userContext As Data.UserContextData) As String
        Return CType(Me.Invoke(userContext, "GetKomonsakiZeirishiName"), String)
    End Function

    Public Function GetDssZeirishiName(ByVal userContext As Data.UserContextData, ByVal jimushoName As String, ByVal zeirishiName As String) As String
        ' jimushoName precedes zeirishiName in the forwarded arguments, and a Nothing result stays
        ' Nothing.
        Return CType(Me.Invoke(userContext, "GetDssZeirishiName", jimushoName, zeirishiName), String)
    End Function

    ''' <summary>
    ''' 根据dss表示専用の税理士名を返す
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <returns>根据dss表示専用の税理士名</returns>
    ''' <remarks></remarks>
    Public Function GetKomonsakiDssZeirishiName(ByVal userContext As Data.UserContextData) As String
        ' This is the context-only counterpart of GetDssZeirishiName.
        Return CType(Me.Invoke(userContext, "GetKomonsakiDssZeirishiName"), String)
    End Function

    ''' <summary>
    ''' 税務代理人のみ代表表記
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <returns>代表表記の税理士名</returns>
    ''' <remarks></remarks>
    Public Function GetZeirishiNameForZeimuDairi(ByVal userContext As Data.UserContextData) As String
        ' Only the context is sent, and the String cast keeps a Nothing result as Nothing.
        Return CType(Me.Invoke(userContext, "GetZeirishiNameForZeimuDairi"), String)
    End Function

    ''' <summary>
    '''　税理士法第３２条に代表表記
    ''' </summary>
    ''' <param name="userContext"></param>
    ''' <returns>代表表記の税理士名</returns>
    ''' <remarks></remarks>
    Public Function GetZeirishiNameForZeirishiho332(ByVal userContext As Data.UserContextData) As String
        ' It has the same shape as GetZeirishiNameForZeimuDairi, and only the literal operation
        ' name separates the two calls.
        Return CType(Me.Invoke(userContext, "GetZeirishiNameForZeirishiho332"), String)
    End Function

End Class
