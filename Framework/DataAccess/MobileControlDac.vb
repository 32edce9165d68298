Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' モバイルへのチェックアウト (T_FwkMobileControl)、モバイルユーザー (M_FwkMobileUser)、
    ''' マイナンバーを使わない顧問先 (M_FwkMyNumberExcludeKomonsaki)
    ''' </summary>
    Public Class MobileControlDac
        Inherits DacBase

        Private Const CheckOutSelect As String = "SELECT JimushoID, KomonsakiID, CheckOutUserID, CheckOutDate, IsTounen FROM T_FwkMobileControl WHERE JimushoID = @JimushoID"

        ''' <summary>
        ''' チェックアウトの行。komonsakiID、checkOutUserID が Nothing ならその条件なし
        ''' </summary>
        Public Function GetCheckOut(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal checkOutUserID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim sql As String = CheckOutSelect
            ' Each condition is appended on its own. For example, a komonsakiID with
            ' checkOutUserID set to Nothing returns every user's checkout of that komonsaki.
            If komonsakiID IsNot Nothing Then
                sql &= " AND KomonsakiID = @KomonsakiID"
            End If
            If checkOutUserID IsNot Nothing Then
                sql &= " AND CheckOutUserID = @CheckOutUserID"
            End If
            ' ORDER BY is appended last, after any AND conditions, so it stays valid SQL in all
            ' four combinations.
            Return ExecSelect(con, tran, sql & " ORDER BY KomonsakiID", Parameters(jimushoID, komonsakiID, checkOutUserID), Function() NewDataSet("MobileControl"), timeout)
        End Function

        Public Function InsertCheckOut(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal checkOutUserID As String, ByVal isTounen As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = Parameters(jimushoID, komonsakiID, checkOutUserID)
            pc.Add("@IsTounen", isTounen)
            ' CheckOutDate is the client's DateTime.Now at the time of the insert.
            pc.Add("@Now", DateTime.Now)
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkMobileControl (JimushoID, KomonsakiID, CheckOutUserID, CheckOutDate, IsTounen) VALUES (@JimushoID, @KomonsakiID, @CheckOutUserID, @Now, @IsTounen)", pc, timeout)
        End Function

        ''' <summary>
        ''' 顧問先のチェックアウトの行を削除する。checkOutUserID が Nothing ならユーザーを問わない
        ''' </summary>
        Public Function DeleteCheckOut(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal checkOutUserID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' KomonsakiID is always part of the filter; only the user condition is optional.
            Dim sql As String = "DELETE FROM T_FwkMobileControl WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID"
            If checkOutUserID IsNot Nothing Then
                sql &= " AND CheckOutUserID = @CheckOutUserID"
            End If
            Return ExecUpdate(con, tran, sql, Parameters(jimushoID, komonsakiID, checkOutUserID), timeout)
        End Function

        Public Function IsMobileUser(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Boolean
            Dim pc As ParameterCollection = Parameters(jimushoID, Nothing, Nothing)
            pc.Add("@UserID", userID)
            ' True when at least one row matches. The row contents are never read.
            Return ExecSelect(con, tran, "SELECT UserID FROM M_FwkMobileUser WHERE JimushoID = @JimushoID AND UserID = @UserID", pc, Function() NewDataSet("MobileUser"), timeout).Tables(0).Rows.Count > 0
        End Function

        Public Function IsExcludeMyNumber(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Boolean
            Dim sql As String = "SELECT KomonsakiID FROM M_FwkMyNumberExcludeKomonsaki WHERE JimushoID = @JimushoID AND KomonsakiID = @KomonsakiID"
            ' The same existence test as IsMobileUser, run against the exclude list.
            ' @CheckOutUserID is sent as Nothing and goes unused.
            Return ExecSelect(con, tran, sql, Parameters(jimushoID, komonsakiID, Nothing), Function() NewDataSet("Exclude"), timeout).Tables(0).Rows.Count > 0
        End Function

        ''' <summary>
        ''' Shared by every query in this class. Callers may add more parameters to the returned
        ''' collection.
        ''' </summary>
        Private Shared Function Parameters(ByVal jimushoID As String, ByVal komonsakiID As String, ByVal checkOutUserID As String) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@KomonsakiID", komonsakiID)
            pc.Add("@CheckOutUserID", checkOutUserID)
            Return pc
        End Function

    End Class

End Namespace
