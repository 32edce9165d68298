Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 機能強化ポイントマークの表示管理 (T_FwkKinoKyokaDispManageInfo)
    ''' </summary>
    Public Class FwkKinoKyokaDispManageInfoDac
        Inherits DacBase

        ''' <summary>
        ''' Returns every row stored for the office and user, including the temporarily hidden ones,
        ''' so callers pick out a subsystem, revision, form node or control themselves.
        ''' </summary>
        Public Function GetKinoKyokaDispManageInfo(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            Dim sql As String = "SELECT SubSystemID, Revision1, Revision2, Revision3, FormNodeID, ControlName, IchijiHihyojiFlg" &
                " FROM T_FwkKinoKyokaDispManageInfo WHERE JimushoID = @JimushoID AND UserID = @UserID"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("KinoKyokaDispManageInfo"), timeout)
        End Function

        ''' <summary>
        ''' Records one marker row keyed by office, user, subsystem, the three revision numbers,
        ''' form node and control name; it only inserts, so the caller decides whether a matching
        ''' row must be removed first with DeleteKinoKyokaDispManageInfo.
        ''' </summary>
        Public Function SetKinoKyokaDispManageInfo(ByVal jimushoID As String, ByVal userID As String, ByVal subSystemID As String, ByVal revision1 As Integer, ByVal revision2 As Integer, ByVal revision3 As Integer, ByVal formNodeID As String, ByVal controlName As String, ByVal ichijiHihyojiFlg As Boolean, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' The key parameters come from KeyParameters, the same builder
            ' DeleteKinoKyokaDispManageInfo uses, so a row written here is matched by a delete
            ' given the same eight arguments.
            Dim pc As ParameterCollection = KeyParameters(jimushoID, userID, subSystemID, revision1, revision2, revision3, formNodeID, controlName)
            Dim sql As String = "INSERT INTO T_FwkKinoKyokaDispManageInfo (JimushoID, UserID, SubSystemID, Revision1, Revision2, Revision3, FormNodeID, ControlName, IchijiHihyojiFlg)" &
                " VALUES (@JimushoID, @UserID, @SubSystemID, @Revision1, @Revision2, @Revision3, @FormNodeID, @ControlName, @IchijiHihyojiFlg)"
            ' The flag is the one value outside the key; a True here is what the IchijiHihyojiFlg
            ' = 1 test in DeleteKinoKyokaDispManageInfoByIchiji later matches.
            pc.Add("@IchijiHihyojiFlg", ichijiHihyojiFlg)
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

        Public Function DeleteKinoKyokaDispManageInfo(ByVal jimushoID As String, ByVal userID As String, ByVal subSystemID As String, ByVal revision1 As Integer, ByVal revision2 As Integer, ByVal revision3 As Integer, ByVal formNodeID As String, ByVal controlName As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As ParameterCollection = KeyParameters(jimushoID, userID, subSystemID, revision1, revision2, revision3, formNodeID, controlName)
            ' All eight key columns must match, so deleting the marker for one revision or control
            ' leaves the user's other markers in place.
            Dim sql As String = "DELETE FROM T_FwkKinoKyokaDispManageInfo WHERE JimushoID = @JimushoID AND UserID = @UserID AND SubSystemID = @SubSystemID" &
                " AND Revision1 = @Revision1 AND Revision2 = @Revision2 AND Revision3 = @Revision3 AND FormNodeID = @FormNodeID AND ControlName = @ControlName"
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

        ''' <summary>
        ''' 一時的に非表示にした行を消す
        ''' </summary>
        Public Function DeleteKinoKyokaDispManageInfoByIchiji(ByVal jimushoID As String, ByVal userID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            ' Only the user's temporarily hidden rows are removed; rows written with the flag
            ' False survive, whatever their subsystem or revision.
            Dim sql As String = "DELETE FROM T_FwkKinoKyokaDispManageInfo WHERE JimushoID = @JimushoID AND UserID = @UserID AND IchijiHihyojiFlg = 1"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

        ''' <summary>
        ''' Builds a new collection on each call, holding the eight key parameters, so a caller can
        ''' add extra values such as the flag without affecting any other call.
        ''' </summary>
        Private Shared Function KeyParameters(ByVal jimushoID As String, ByVal userID As String, ByVal subSystemID As String, ByVal revision1 As Integer, ByVal revision2 As Integer, ByVal revision3 As Integer, ByVal formNodeID As String, ByVal controlName As String) As ParameterCollection
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@UserID", userID)
            pc.Add("@SubSystemID", subSystemID)
            pc.Add("@Revision1", revision1)
            pc.Add("@Revision2", revision2)
            pc.Add("@Revision3", revision3)
            pc.Add("@FormNodeID", formNodeID)
            pc.Add("@ControlName", controlName)
            Return pc
        End Function

    End Class

End Namespace
