Imports Jalnorex.Pap05.Framework.Library

Namespace DataAccess

    ''' <summary>
    ''' 事務所マスタ (M_CmmJimushoInfo)
    ''' </summary>
    Public Class CmmJimushoInfoDac
        Inherits DacBase

        ''' <summary>
        ''' 事務所の列 columnName の値。行が無ければ空文字
        ''' </summary>
        Public Function GetColumnValue(ByVal jimushoID As String, ByVal columnName As String) As String
            Dim pc As New ParameterCollection
            ' A column name cannot be passed as a parameter. QuoteColumn checks it against the
            ' table and brackets it before it is concatenated, and it throws before this query
            ' runs if the column is unknown.
            Dim sql As String = "SELECT " & QuoteColumn(columnName) & " AS ColumnValue FROM M_CmmJimushoInfo WHERE JimushoID = @JimushoID"
            pc.Add("@JimushoID", jimushoID)
            Dim ds As DataSet = ExecSelect(sql, pc, Function() NewDataSet("M_CmmJimushoInfo"), 0)
            ' If no row exists for jimushoID, the method returns an empty string instead of
            ' throwing.
            If ds.Tables(0).Rows.Count = 0 Then
                Return String.Empty
            End If
            Return NullReplace.NStr(ds.Tables(0).Rows(0)("ColumnValue"))
        End Function

        ''' <summary>
        ''' 事務所の列 columnName を value にする
        ''' </summary>
        Public Function SetColumnValue(ByVal jimushoID As String, ByVal columnName As String, ByVal value As String) As Integer
            Dim pc As New ParameterCollection
            Dim sql As String = "UPDATE M_CmmJimushoInfo SET " & QuoteColumn(columnName) & " = @Value WHERE JimushoID = @JimushoID"
            pc.Add("@JimushoID", jimushoID)
            pc.Add("@Value", value)
            ' The return value is the number of rows updated. It is 0 when jimushoID has no row,
            ' and no row is inserted in that case.
            Return ExecUpdate(sql, pc, 0)
        End Function

        ''' <summary>
        ''' M_CmmJimushoInfo にある列だけを、角かっこで囲んで返す
        ''' </summary>
        Private Function QuoteColumn(ByVal columnName As String) As String
            ' The query WHERE 1 = 0 returns no rows but still brings back the column schema. It
            ' runs on every call, so GetColumnValue and SetColumnValue each make an extra round
            ' trip.
            Dim columns As DataColumnCollection = ExecSelect("SELECT * FROM M_CmmJimushoInfo WHERE 1 = 0", Nothing, Function() NewDataSet("M_CmmJimushoInfo"), 0).Tables(0).Columns
            ' A Nothing name or a name not among the table's columns throws
            ' Pap05ArgumentException.
            If columnName Is Nothing OrElse Not columns.Contains(columnName) Then
                Throw New Pap05ArgumentException("M_CmmJimushoInfo に列 " & columnName & " はありません。")
            End If
            ' The table's own spelling of the name is taken from the schema, not the caller's. A
            ' ']' is doubled so the name stays one identifier, for example a]b becomes [a]]b].
            Return "[" & columns(columnName).ColumnName.Replace("]", "]]") & "]"
        End Function

    End Class

End Namespace
