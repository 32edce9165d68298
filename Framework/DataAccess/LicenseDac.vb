Namespace DataAccess

    ''' <summary>
    ''' ライセンス (T_FwkLicense: 事務所・サブシステム・バージョンごとのライセンスキーと有効期間 FromKigen～ToKigen)
    ''' </summary>
    Public Class LicenseDac
        Inherits DacBase

        ''' <summary>
        ''' Reads, deletes and inserts license rows in T_FwkLicense for one office. Each method
        ''' builds its parameter collection and passes the SQL, with the caller's connection,
        ''' transaction and timeout, to ExecSelect or ExecUpdate. A caller can therefore replace
        ''' keys by calling DeleteLicense and then InsertLicense inside one transaction.
        ''' </summary>
        Public Function GetLicenseInfo(ByVal jimushoID As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As DataSet
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            ' Rows come back sorted by subsystem and then by version, so all versions of one
            ' subsystem sit next to each other in the result.
            Dim sql As String = "SELECT SubSystemID, Version, LicenseKey, FromKigen, ToKigen FROM T_FwkLicense WHERE JimushoID = @JimushoID ORDER BY SubSystemID, Version"
            Return ExecSelect(con, tran, sql, pc, Function() NewDataSet("License"), timeout)
        End Function

        ''' <summary>
        ''' version が Nothing ならサブシステムの全バージョン
        ''' </summary>
        Public Function DeleteLicense(ByVal jimushoID As String, ByVal subSystemID As String, ByVal version As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            Dim sql As String = "DELETE FROM T_FwkLicense WHERE JimushoID = @JimushoID AND SubSystemID = @SubSystemID"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            ' Only Nothing drops the version filter. An empty string still adds the filter, so it
            ' matches only rows whose Version equals that value.
            If version IsNot Nothing Then
                sql &= " AND Version = @Version"
                pc.Add("@Version", version)
            End If
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

        Public Function InsertLicense(ByVal jimushoID As String, ByVal subSystemID As String, ByVal version As String, ByVal licenseKey As String, ByVal fromKigen As Object, ByVal toKigen As Object, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@SubSystemID", subSystemID)
            pc.Add("@Version", version)
            pc.Add("@LicenseKey", licenseKey)
            ' The validity bounds are typed Object and passed through as given, so the caller
            ' decides what value is stored in FromKigen and ToKigen.
            pc.Add("@FromKigen", fromKigen)
            pc.Add("@ToKigen", toKigen)
            Dim sql As String = "INSERT INTO T_FwkLicense (JimushoID, SubSystemID, Version, LicenseKey, FromKigen, ToKigen)" & _
                " VALUES (@JimushoID, @SubSystemID, @Version, @LicenseKey, @FromKigen, @ToKigen)"
            Return ExecUpdate(con, tran, sql, pc, timeout)
        End Function

    End Class

End Namespace
