Imports System.Data.SqlClient

Namespace DataAccess

    ''' <summary>
    ''' 採番 (T_FwkSaiban) とログの採番 (T_FwkLogSaiban)
    ''' </summary>
    Public Class SaibanDac
        Inherits DacBase

        ''' <summary>
        ''' tableName の numberKey の番号を 1 進めて返す (初回は 1)。con が Nothing なら自分の接続とトランザクションで
        ''' </summary>
        Public Function GetNextNumber(ByVal tableName As String, ByVal jimushoID As String, ByVal numberKey As String, ByVal con As SqlConnection, ByVal tran As SqlTransaction, ByVal timeout As Integer) As Integer
            ' With no caller connection, the method opens its own connection, starts a
            ' transaction, calls itself with both and commits. The number is therefore taken in a
            ' unit of work of its own.
            If con Is Nothing Then
                Using ownCon As New SqlConnection(GetConnectionString())
                    ownCon.Open()
                    Using ownTran As SqlTransaction = ownCon.BeginTransaction()
                        Dim number As Integer = GetNextNumber(tableName, jimushoID, numberKey, ownCon, ownTran, timeout)
                        ownTran.Commit()
                        Return number
                    End Using
                End Using
            End If
            Dim pc As New ParameterCollection
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@NumberKey", numberKey)
            Dim where As String = " WHERE JimushoID = @JimushoID AND NumberKey = @NumberKey"
            ' The UPDATE runs first. If it touches no row, the key is new and a row is inserted at
            ' 1. Otherwise the stored number rises by one, so 6 becomes 7. tableName must have the
            ' columns JimushoID, NumberKey and CurrentNumber.
            If ExecUpdate(con, tran, "UPDATE " & tableName & " SET CurrentNumber = CurrentNumber + 1" & where, pc, timeout) = 0 Then
                ExecUpdate(con, tran, "INSERT INTO " & tableName & " (JimushoID, NumberKey, CurrentNumber) VALUES (@JimushoID, @NumberKey, 1)", pc, timeout)
            End If
            ' Reads the number back through the same con and tran, converting the first column of
            ' the first row with CInt.
            Return CInt(ExecSelect(con, tran, "SELECT CurrentNumber FROM " & tableName & where, pc, Function() NewDataSet("Saiban"), timeout).Tables(0).Rows(0)(0))
        End Function

    End Class

End Namespace
