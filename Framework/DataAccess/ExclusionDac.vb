Imports System.Data.SqlClient
Imports Jalnorex.Pap05.Framework.Data

Namespace DataAccess

    ''' <summary>
    ''' 排他ロック (T_FwkExclusion)
    ''' </summary>
    Public Class ExclusionDac
        Inherits DacBase

        ''' <summary>
        ''' This shared prefix always limits the rows to one office. Each query appends further AND
        ''' conditions to it.
        ''' </summary>
        Private Const ExclusionSelect As String = "SELECT ExclusionGuid, JimushoID, KomonsakiID, SubSystemID, FuncID, UserID, RegistDate FROM T_FwkExclusion WHERE JimushoID = @JimushoID"

        ''' <summary>
        ''' 他のユーザーの排他のうち、level までの項目 (顧問先、サブシステム、機能) が param と同じもの。
        ''' isNullAll なら SubSystemID の無い排他はどのサブシステムにも当たる
        ''' </summary>
        Public Function GetConflicts(ByVal jimushoID As String, ByVal userID As String, ByVal param As ExclusionResultData.ExclusionParameters, ByVal level As ExclusionResultData.ExclusionLevel, ByVal isNullAll As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' Parameters always supplies all six parameters, even those this SQL does not
            ' reference.
            Dim pc As ParameterCollection = Parameters(jimushoID, userID, param)
            ' The user's own locks are excluded, so a user never conflicts with themselves.
            Dim sql As String = ExclusionSelect & " AND UserID <> @UserID"
            ' The filters are cumulative. Komonsaki adds the komonsaki test, SubSystem adds the
            ' subsystem test as well, and Func adds all three. A level below Komonsaki checks only
            ' the office and other users.
            If level >= ExclusionResultData.ExclusionLevel.Komonsaki Then
                sql &= " AND KomonsakiID = @KomonsakiID"
            End If
            If level >= ExclusionResultData.ExclusionLevel.SubSystem Then
                ' With isNullAll, another user's lock whose SubSystemID is NULL or '' conflicts at
                ' any subsystem. For example, such a lock on the same komonsaki matches
                ' param.SubSystemID "S1". Without isNullAll, the subsystem must be equal.
                sql &= If(isNullAll, " AND (SubSystemID = @SubSystemID OR ISNULL(SubSystemID, '') = '')", " AND SubSystemID = @SubSystemID")
            End If
            If level >= ExclusionResultData.ExclusionLevel.Func Then
                sql &= " AND FuncID = @FuncID"
            End If
            ' Each row returned is a conflicting lock, and an empty table means there is no
            ' conflict.
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("Exclusion"), timeout)
        End Function

        Public Function InsertExclusion(ByVal jimushoID As String, ByVal userID As String, ByVal param As ExclusionResultData.ExclusionParameters, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = Parameters(jimushoID, userID, param)
            ' DateTime.Now is the clock of the machine running this code, not the database
            ' server's clock.
            pc.Add("@Now", DateTime.Now)
            ' Nothing here checks for conflicts, and the insert goes ahead whatever GetConflicts
            ' would report. That check therefore belongs before this call, on the same con and
            ' tran. The ExclusionGuid is taken from param as given.
            Return ExecUpdate(con, tran, "INSERT INTO T_FwkExclusion (ExclusionGuid, JimushoID, KomonsakiID, SubSystemID, FuncID, UserID, RegistDate) VALUES (@ExclusionGuid, @JimushoID, @KomonsakiID, @SubSystemID, @FuncID, @UserID, @Now)", pc, timeout)
        End Function

        ''' <summary>
        ''' ユーザーの排他のうち param の顧問先、サブシステム、機能のもの (guidCheck なら ExclusionGuid も) を削除する
        ''' </summary>
        Public Function DeleteExclusion(ByVal jimushoID As String, ByVal userID As String, ByVal param As ExclusionResultData.ExclusionParameters, ByVal guidCheck As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' ISNULL on both sides makes NULL, Nothing and '' equal. For example, a Nothing FuncID
            ' deletes the user's locks whose FuncID is NULL or '', but not locks that have a
            ' FuncID. This is an exact match, not a wildcard.
            Dim sql As String = "DELETE FROM T_FwkExclusion WHERE JimushoID = @JimushoID AND UserID = @UserID AND ISNULL(KomonsakiID, '') = ISNULL(@KomonsakiID, '') AND ISNULL(SubSystemID, '') = ISNULL(@SubSystemID, '') AND ISNULL(FuncID, '') = ISNULL(@FuncID, '')"
            ' With guidCheck, only the lock with that ExclusionGuid is removed. Without it, every
            ' lock of the user matching the three keys is removed.
            If guidCheck Then
                sql &= " AND ExclusionGuid = @ExclusionGuid"
            End If
            ' The return value is the number of locks deleted, and 0 means nothing matched.
            Return ExecUpdate(con, tran, sql, Parameters(jimushoID, userID, param), timeout)
        End Function

        Public Function DeleteByUserID(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' A Nothing param is replaced inside Parameters, and its unused parameters are simply
            ' sent along. Every lock of the user in the office is deleted, whatever its komonsaki,
            ' subsystem or function.
            Return ExecUpdate(con, tran, "DELETE FROM T_FwkExclusion WHERE JimushoID = @JimushoID AND UserID = @UserID", Parameters(jimushoID, userID, Nothing), timeout)
        End Function

        ''' <summary>
        ''' ExclusionGuid の排他の顧問先を komonsakiID にする
        ''' </summary>
        Public Function UpdateKomonsakiID(ByVal jimushoID As String, ByVal exclusionGuid As String, ByVal komonsakiID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@ExclusionGuid", exclusionGuid)
            pc.Add("@KomonsakiID", komonsakiID)
            ' The update matches on office and ExclusionGuid only, so it changes the lock
            ' whichever user owns it.
            Return ExecUpdate(con, tran, "UPDATE T_FwkExclusion SET KomonsakiID = @KomonsakiID WHERE JimushoID = @JimushoID AND ExclusionGuid = @ExclusionGuid", pc, timeout)
        End Function

        Public Function GetExclusionByFuncID(ByVal jimushoID As String, ByVal funcID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            ' userID is Nothing, but the SQL never references @UserID. The result therefore
            ' includes every user's locks for funcID.
            Dim pc As ParameterCollection = Parameters(jimushoID, Nothing, New ExclusionResultData.ExclusionParameters With {.FuncID = funcID})
            Return ExecSelect(con, tran, ExclusionSelect & " AND FuncID = @FuncID", pc, Function() NewDataSet("Exclusion"), timeout)
        End Function

        Public Function GetExclusionByUserIDSubSystemID(ByVal jimushoID As String, ByVal userID As String, ByVal subSystemID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As ParameterCollection = Parameters(jimushoID, userID, New ExclusionResultData.ExclusionParameters With {.SubSystemID = subSystemID})
            ' This is an exact SubSystemID match, so locks with a NULL SubSystemID never appear
            ' here, unlike GetConflicts with isNullAll.
            Return ExecSelect(con, tran, ExclusionSelect & " AND UserID = @UserID AND SubSystemID = @SubSystemID", pc, Function() NewDataSet("Exclusion"), timeout)
        End Function

        Private Shared Function Parameters(ByVal jimushoID As String, ByVal userID As String, ByVal param As ExclusionResultData.ExclusionParameters) As ParameterCollection
            ' A Nothing param is replaced by an empty one, so reading its properties below does
            ' not throw.
            If param Is Nothing Then
                param = New ExclusionResultData.ExclusionParameters
            End If
            ' All six parameters are always added under fixed names. This lets every statement in
            ' the class reference any subset of them.
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            pc.Add("@KomonsakiID", param.KomonsakiID)
            pc.Add("@SubSystemID", param.SubSystemID)
            pc.Add("@FuncID", param.FuncID)
            pc.Add("@ExclusionGuid", param.ExclusionGuid)
            Return pc
        End Function

    End Class

End Namespace
