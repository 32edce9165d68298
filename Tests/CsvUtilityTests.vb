Imports System.IO
Imports Framework.Library.CSV

Public Class CsvUtilityTests

    ''' <summary>
    ''' Builds one column per value of the first row, named c0, c1 and so on; a later row with more
    ''' values than the first would not fit the table.
    ''' </summary>
    Private Shared Function NewTable(ParamArray rows As String()()) As DataTable
        Dim t As New DataTable
        For i As Integer = 0 To rows(0).Length - 1
            t.Columns.Add("c" & i)
        Next
        For Each r In rows
            t.Rows.Add(r)
        Next
        Return t
    End Function

    ''' <summary>
    ''' Unique name under the temp folder, so tests never read each other's files; the file is not
    ''' created here, which the missing-file test relies on.
    ''' </summary>
    Private Shared Function TempCsv() As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
    End Function

    <Fact>
    Public Sub SaveAndLoadKeepsDelimiterAndLineBreaksWithinRowLimits()
        Dim util As New CsvUtility
        Dim file = TempCsv()
        ' Values hold a comma, an embedded CRLF and non-ASCII text, the cases that splitting plain
        ' lines on commas would break.
        Dim data = NewTable({"1", "a,b", "x"}, {"2", "line1" & vbCrLf & "line2", "日本語"}, {"3", "c", "y"}, {"4", "d", "z"})
        Dim saved = util.SaveCsv(file, New CsvFormat, data)
        Assert.Equal(0, saved.ErrInfos.Count)

        ' StartRow 1 with EndRow 0 reads every record.
        Dim loaded = util.LoadCsv(file, False, New CsvFormat With {.StartRow = 1, .EndRow = 0})
        Assert.Equal(0, loaded.ErrInfos.Count)
        Assert.Equal(4, loaded.CsvData.Rows.Count)
        Assert.Equal("a,b", loaded.CsvData.Rows(0)(1))
        Assert.Equal("line1" & vbCrLf & "line2", loaded.CsvData.Rows(1)(1))
        Assert.Equal("日本語", loaded.CsvData.Rows(1)(2))

        ' Rows 2 to 3 give the records starting "2" and "3", though record 2 spans two physical
        ' lines, so the limits count records, 1-based, not lines.
        Dim limited = util.LoadCsv(file, False, New CsvFormat With {.StartRow = 2, .EndRow = 3})
        Assert.Equal(2, limited.CsvData.Rows.Count)
        Assert.Equal("2", limited.CsvData.Rows(0)(0))
        Assert.Equal("3", limited.CsvData.Rows(1)(0))
    End Sub

    <Fact>
    Public Sub ExPairRoundTripsDoubledEnclosing()
        Dim util As New CsvUtility
        Dim file = TempCsv()
        ' The second value holds quotes and a comma, the third a lone quote; the saved text must
        ' wrap the value in quotes and double each quote inside it.
        Dim data = NewTable({"1", "say ""hi"", ok", """"})
        Assert.Equal(0, util.SaveCsvEx(file, New CsvFormat, data).ErrInfos.Count)
        Assert.Contains("""say """"hi"""", ok""", System.IO.File.ReadAllText(file))

        Dim loaded = util.LoadCsvEx(file, False, New CsvFormat)
        Assert.Equal(0, loaded.ErrInfos.Count)
        Assert.Equal("say ""hi"", ok", loaded.CsvData.Rows(0)(1))
        Assert.Equal("""", loaded.CsvData.Rows(0)(2))

        ' StartRow 0 begins at the first record, as in LoadCsv.
        Dim fromZero = util.LoadCsvEx(file, False, New CsvFormat With {.StartRow = 0}, False)
        Assert.Equal(0, fromZero.ErrInfos.Count)
        Assert.Equal("say ""hi"", ok", fromZero.CsvData.Rows(0)(1))
    End Sub

    <Fact>
    Public Sub ShortRowGivesWarningAndIsPadded()
        Dim file = TempCsv()
        ' The second line has two fields against three in the first, so the load pads the missing
        ' field with "" and records a warning for row 2 instead of failing.
        System.IO.File.WriteAllText(file, "a,b,c" & vbCrLf & "d,e" & vbCrLf)
        Dim loaded = New CsvUtility().LoadCsv(file, False, New CsvFormat)
        Assert.Equal(1, loaded.ErrInfos.Count)
        Dim info = loaded.ErrInfos(0)
        Assert.Equal(ErrInfo.ErrKbn.WRN, info.Kbn)
        Assert.Equal("カラム数が足りません", info.Msg)
        Assert.Equal(2, info.RowNo)
        Assert.Equal("", loaded.CsvData.Rows(1)(2))
    End Sub

    <Fact>
    Public Sub MissingFileIsAWarningNotAnException()
        ' The temp path is never created, so the load returns a warning and an empty table rather
        ' than throwing.
        Dim loaded = New CsvUtility().LoadCsv(TempCsv(), False, New CsvFormat)
        Assert.Equal(ErrInfo.ErrKbn.WRN, loaded.ErrInfos(0).Kbn)
        Assert.Equal(0, loaded.CsvData.Rows.Count)
    End Sub

End Class
