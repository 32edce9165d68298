' Queries a SQL Server instance through an ADODB connection for the master data folder, one
' database's logical and physical files, and the file list of a backup set, returning DataSets for
' the lists.
Imports Jalnorex.Pap05.Framework.Library

Public Class DBDirectoryInfoDac

    Public Function GetDBDataDirectoryNameMaster(ByVal con As ADODB.Connection) As String
        Dim FilePath, sql As String
        Dim rs As ADODB.Recordset = Nothing
        Try
            sql = "SELECT TOP 1 filename FROM [master].[sys].[sysfiles]  ORDER BY fileid"
            rs = con.Execute(sql)
            FilePath = NStr(rs.Fields(0).Value)
            ' A filename of C:\Data\master.mdf gives C:\Data.
            Return IO.Path.GetDirectoryName(FilePath)
        Catch ex As Exception
            Throw ex
        Finally
            If rs IsNot Nothing AndAlso rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        End Try
    End Function

    Public Function GetDBInfoPAP05(ByVal DBName As String, ByVal con As ADODB.Connection) As DataSet
        Dim sql As String
        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        Dim rs As ADODB.Recordset
        Try
            ' Doubling each ] keeps a name like a]b inside the bracketed identifier.
            sql = "SELECT name, filename FROM [" & Replace(DBName, "]", "]]") & "].[sys].[sysfiles]  ORDER BY fileid"
            rs = con.Execute(sql)
            ' Fill copies the ADODB recordset's rows into a table named DBInfo.
            da.Fill(ds, rs, "DBInfo")
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetbakFileInfo(ByVal FilePath As String, ByVal bkNo As Integer, ByVal con As ADODB.Connection) As DataSet
        Dim sql As String
        Dim da As New OleDb.OleDbDataAdapter
        Dim ds As New DataSet
        Dim rs As ADODB.Recordset
        Try
            ' bkNo picks the backup set within the file; doubled quotes keep the path one literal.
            sql = "RESTORE filelistonly From DISK = '" & Replace(FilePath, "'", "''") & "' with file=" & bkNo
            rs = con.Execute(sql)
            da.Fill(ds, rs, "bakFileInfo")
            Return ds
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
