' Writes a DataTable to a Shift_JIS CSV file and reads such a file back into a DataTable, in a
' plain pair (SaveCsv, LoadCsv) and an escaping-aware pair (SaveCsvEx, LoadCsvEx). Every method
' reports problems by calling SetErr on its result object with a severity from ErrInfo.ErrKbn and
' a row number, and hands that object back. Path checks come first, then file I/O, then per-row
' work whose failures are recorded while the loop goes on. The loaders work in two passes: first
' the whole text is cut into records, joining physical lines while an enclosed field is still
' open, then StartRow and EndRow pick the records copied into result.CsvData. SaveCsvEx doubles
' enclosing characters inside values and LoadCsvEx undoes that, so LoadCsvEx reads the form
' SaveCsvEx writes.
Imports System.Data
Imports System.IO
Imports System.Text


''' <summary>CSV処理ユーティリティクラス</summary>
Public Class CsvUtility

    ''' <summary>CSV保存</summary>
    ''' <param name="format">CSVフォーマット</param>
    ''' <param name="filePath">CSVファイルパス</param>
    ''' <param name="data">CSVに書き込む元データ</param>
    ''' <returns><see cref="CsvSaveResultData">実行結果(エラー・警告情報)</see></returns>
    Public Function SaveCsv(ByVal filePath As String, ByVal format As CsvFormat, ByVal data As DataTable) As CsvSaveResultData
        ' result collects warnings and errors, and the caller receives it on every path, even when
        ' some rows failed.
        Dim result As New CsvSaveResultData()

        Try
            ' VB Trim removes surrounding spaces, so a path made only of spaces counts as empty
            ' and gives a warning rather than an error.
            filePath = Trim(filePath)

            If filePath = "" Then
                result.SetErr(ErrInfo.ErrKbn.WRN, "ファイルパスが指定されていません", 0, 0)
                Return result
            End If

            '格納場所
            Dim dirPath As String = System.IO.Path.GetDirectoryName(filePath)
            ' The folder is created only when the path has a directory part; a bare name such as
            ' out.csv is written relative to the current directory. The folder is created before
            ' the file-name check below runs.
            If Not String.IsNullOrEmpty(dirPath) AndAlso System.IO.Directory.Exists(dirPath) = False Then
                System.IO.Directory.CreateDirectory(dirPath)
            End If

            'CSVファイル名
            Dim fileFullName As String = System.IO.Path.GetFileName(filePath)

            ' A path that ends in a separator, such as C:\work\, has no file name and is rejected
            ' as an error here.
            If fileFullName = "" Then
                result.SetErr(ErrInfo.ErrKbn.ERR, "ファイル名が指定されていません", 0, 0)
                Return result
            End If

            '拡張子確認
            If System.IO.Path.GetExtension(fileFullName) <> ".csv" Then
                ' report.txt becomes report.txt.csv; the comparison is ordinal, so only a
                ' lowercase .csv counts as already present.
                filePath = filePath + ".csv"
            End If
        Catch ex As Exception
            ' Any exception from path parsing or directory creation ends the call before a file is
            ' opened.
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        End Try

        Dim writer As StreamWriter = Nothing

        Try
            ' False overwrites an existing file; the file is created before any row is written, so
            ' a later failure can leave a partly written file.
            writer = New StreamWriter(filePath, False, Encoding.GetEncoding("Shift_JIS"))

            Dim rowCount As Integer = data.Rows.Count
            Dim colCount As Integer = data.Columns.Count

            For rowIdx As Integer = 0 To rowCount - 1
                ' Each row has its own Try, so a row that fails is reported and left out while
                ' later rows are still written.
                Try
                    Dim data4Out As String = ""
                    Dim row As DataRow = data.Rows(rowIdx)

                    For colIdx As Integer = 0 To colCount - 1
                        Dim colData As String
                        ' DBNull becomes an empty field, so a null and an empty string are written
                        ' the same way.
                        If row(colIdx) Is DBNull.Value Then
                            colData = ""
                        Else
                            ' Non-string values go through VB conversion rules; a value that
                            ' cannot be converted throws, and only this row is lost.
                            colData = CType(row(colIdx), String)
                        End If

                        ' Only the delimiter, LF and CR cause enclosing, and enclosing characters
                        ' inside the value are written unchanged. Example with delimiter , and
                        ' enclosing ": a,b becomes "a,b" while abc stays abc.
                        If colData.IndexOf(format.Delimiter) >= 0 _
                                    OrElse colData.IndexOf(ControlChars.Lf) >= 0 _
                                    OrElse colData.IndexOf(ControlChars.Cr) >= 0 Then
                            colData = format.Enclosing & colData & format.Enclosing
                        End If

                        ' Every field gets a trailing delimiter; the last one is cut off after the
                        ' loop.
                        data4Out &= colData & format.Delimiter
                    Next

                    ' Removes the final delimiter: fields 1 and a,b build 1,"a,b", which becomes
                    ' 1,"a,b". With zero columns the buffer is empty, the length becomes negative
                    ' and Substring throws, so each row is reported as an error.
                    data4Out = data4Out.Substring(0, data4Out.Length - format.Delimiter.Length)

                    ' WriteLine ends each record with the writer's NewLine, which defaults to
                    ' Environment.NewLine.
                    writer.WriteLine(data4Out)
                Catch ex As Exception
                    ' rowIdx + 1 gives the 1-based DataTable row number in the report.
                    result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, rowIdx + 1, 0)
                End Try
            Next
            ' Returned even when rows failed; callers must inspect result to tell.
            Return result
        Catch ex As Exception
            ' Reached when opening the file fails or data is Nothing; nothing further is written.
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        Finally
            ' Finally closes the writer on every path, including the Returns above, and closing
            ' flushes buffered rows to the file.
            If Not (writer Is Nothing) Then
                writer.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' CSVファイル読込み
    ''' </summary>
    ''' <param name="filePath">読込みCSVファイルパス</param>
    ''' <param name="chkFlg">True=途中でエラーがあった場合、処理を中断,False:継続</param>
    ''' <param name="format">CSVフォーマット</param>
    Public Function LoadCsv(ByVal filePath As String _
                            , ByVal chkFlg As Boolean _
                            , ByVal format As CsvFormat _
                            ) As CsvLoadResultData

        Dim result As New CsvLoadResultData()

        Dim textData As String

        Try
            ' Unlike SaveCsv the path is not trimmed, and both an empty path and a missing file
            ' are warnings, not errors.
            If filePath = "" Then
                result.SetErr(ErrInfo.ErrKbn.WRN, "ファイルパスが指定されていません", 0, 0)
                Return result
            End If

            If Not File.Exists(filePath) Then
                result.SetErr(ErrInfo.ErrKbn.WRN, "ファイルが存在しません", 0, 0)
                Return result
            End If
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        End Try

        Try
            ' FileShare.ReadWrite lets the file be read while another process still has it open
            ' for writing; disposing the StreamReader in the Using also closes this stream.
            Dim stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using reader As New StreamReader(stream, Encoding.GetEncoding("Shift_JIS"))
                ' The whole file is loaded into memory once, and all parsing below works on this
                ' string.
                textData = reader.ReadToEnd()
            End Using
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, "CSVファイル読込み" & Environment.NewLine & ex.Message, 0, 0)
            Return result
        End Try

        '戻し用
        Dim lstReturn As New ArrayList()

        Dim colLine As String

        Dim lineReader As StringReader
        Dim aryLine() As String
        Dim ccount As Integer
        ' isEnclosed, item, ccount and wCsvColList are kept outside the line loop because an
        ' enclosed field can continue on the next physical line, and the same record keeps growing
        ' across lines.
        Dim isEnclosed As Boolean
        Dim wCsvColList() As String
        Dim item As String
        Dim rowCount As Integer
        Dim rowData() As String

        Try
            ' StringReader.ReadLine treats CR, LF and CRLF alike and drops the terminator, which
            ' is why a line break inside a field is put back as CrLf below.
            lineReader = New StringReader(textData)
            Dim rcount As Integer

            '改行(レコード)毎
            While lineReader.Peek >= 0
                'データを１行ずつ読み込む
                colLine = lineReader.ReadLine
                ' Here rowCount counts physical lines and is the row number reported for parse
                ' errors.
                rowCount = rowCount + 1

                Try
                    '区切り文字で項目分割
                    aryLine = colLine.Split(CChar(format.Delimiter))

                    '項目の値数分
                    For rcount = 0 To aryLine.Length - 1
                        If isEnclosed = False Then '文字で囲まれていない場合
                            ' A piece that starts with the enclosing character opens a field; in
                            ' the example, "a does not end with it, so the field stays open.
                            If aryLine(rcount).StartsWith(format.Enclosing) Then
                                '文字に囲まれたデータ。囲い文字はじめがあり、一つであった場合じゃない
                                If aryLine(rcount).Length > 1 AndAlso aryLine(rcount).EndsWith(format.Enclosing) Then
                                    isEnclosed = False  '前回分値がつながっていない場合、.item(次の項目へ
                                    item = aryLine(rcount)            '１つ前の値を追加
                                Else
                                    isEnclosed = True   '前回分の値と次回分の値を連結
                                    ' If the open piece is the last on the line, the field spans a
                                    ' line break and CrLf is appended; otherwise the split removed
                                    ' a delimiter inside the field, so it is put back. In the
                                    ' example item becomes "a, and waits.
                                    If rcount = aryLine.Length - 1 Then
                                        item = aryLine(rcount) & ControlChars.CrLf
                                    Else
                                        item = aryLine(rcount) & format.Delimiter
                                    End If
                                End If

                            Else
                                isEnclosed = False  '前回分値がつながっていない場合、.item(次の項目へ
                                item = aryLine(rcount)            '１つ前の値を追加
                            End If
                        Else
                            ' While a field is open, any piece that ends with the enclosing
                            ' character closes it: b" makes item "a,b", stored below as a,b.
                            If aryLine(rcount).EndsWith(format.Enclosing) Then
                                isEnclosed = False '前回分の値と次回分の値を連結させない
                                item = item & aryLine(rcount)
                            Else
                                isEnclosed = True '前回分の値と次回分の値を連結
                                If rcount = aryLine.Length - 1 Then
                                    item = item & aryLine(rcount) & ControlChars.CrLf
                                Else
                                    item = item & aryLine(rcount) & format.Delimiter
                                End If
                            End If
                        End If

                        ' A field is stored only once it is closed. ReDim Preserve allocates a
                        ' new, larger array each time, so arrays already added to lstReturn are
                        ' not changed. Replace strips every enclosing character in the field, not
                        ' just the outer pair.
                        If isEnclosed = False Then
                            'csv項目リスト配列の要素数を拡張
                            ReDim Preserve wCsvColList(ccount)
                            'csv項目を配列に追加
                            wCsvColList(ccount) = item.Replace(format.Enclosing, String.Empty)
                            'カウント上げ
                            ccount = ccount + 1
                        End If
                    Next

                    ' A record is finished only when no field is open at the end of a line;
                    ' otherwise the next line adds to the same record. Resetting ccount to 0 makes
                    ' the next ReDim Preserve start a fresh one-element array.
                    If isEnclosed = False Then
                        'ひとレコード分の配列をlstReturnに追加
                        lstReturn.Add(wCsvColList)
                        'カラムカウントリセット
                        ccount = 0
                        '配列を初期化(エラーのないことを想定)
                        wCsvColList.Initialize()
                    End If
                Catch ex As Exception
                    ' The physical line number is reported and reading goes on with the next line,
                    ' and isEnclosed and item keep whatever state they had.
                    result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, rowCount, 0)
                End Try
            End While
        Catch ex As Exception
            ' A failure outside the per-line Try keeps the records gathered so far; the call ends
            ' here only if none were gathered.
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            If lstReturn.Count = 0 Then
                Return result
            End If
        Finally
            If Not (lineReader Is Nothing) Then
                lineReader.Close()
            End If
            If Not (aryLine Is Nothing) Then
                aryLine = Nothing
            End If
            If Not (wCsvColList Is Nothing) Then
                'initialize後参照が残らないよう解放
                wCsvColList = Nothing
            End If
        End Try

        Dim columnCount As Integer

        '行カウントの初期化
        rowCount = 0
        Dim rline As Integer

        Try
            For rline = 0 To lstReturn.Count - 1
                Try
                    ' StartRow and EndRow are 1-based and count records after multi-line fields
                    ' are joined. Example: StartRow 2 and EndRow 3 keep record indexes 1 and 2;
                    ' StartRow 0 or 1 starts at the first record, and EndRow 0 means up to the
                    ' end.
                    If rline < format.StartRow - 1 Then
                        '開始行に満たない場合は何もしない
                    Else
                        If format.EndRow <> 0 AndAlso rline > format.EndRow - 1 Then
                            '終了行を過ぎた場合は何もしない
                        Else
                            ' From here rowCount is the 1-based position among the copied rows and
                            ' is used for column warnings, while exceptions below are reported
                            ' with rline + 1, the record number in the file.
                            rowCount = rowCount + 1

                            'データテーブルの新規行を作成
                            With result.CsvData
                                Dim row As DataRow = .NewRow()
                                'ひとレコード分のデータ（配列）
                                rowData = CType(lstReturn(rline), String())

                                '新規行にひとレコード分をセット
                                If columnCount = 0 Then
                                    ' The first copied record fixes the column count. Columns are
                                    ' added without names, so the DataTable names them Column1,
                                    ' Column2 and so on, with type String.
                                    columnCount = rowData.Length
                                    Const idxOffset As Integer = 1
                                    For idx As Integer = idxOffset To columnCount
                                        .Columns.Add()
                                    Next
                                End If
                                ' Short rows are padded with empty strings and long rows are
                                ' cut to columnCount. Both cases are only warnings.
                                If rowData.Length < columnCount Then
                                    result.SetErr(ErrInfo.ErrKbn.WRN, "カラム数が足りません", rowCount, 0)
                                ElseIf rowData.Length > columnCount Then
                                    result.SetErr(ErrInfo.ErrKbn.WRN, "カラム数が多いです", rowCount, 0)
                                End If
                                ' Example with three columns: record x,y gives x, y and an empty
                                ' third value plus a warning, and record x,y,z,w keeps x, y and z.
                                For idx As Integer = 0 To columnCount - 1
                                    If idx < rowData.Length Then
                                        row.Item(idx) = rowData(idx)
                                    Else
                                        '不足分は空で補完
                                        row.Item(idx) = String.Empty
                                    End If
                                Next
                                '行追加
                                .Rows.Add(row)
                            End With
                        End If
                    End If
                Catch ex As Exception
                    ' A failure here skips only this record.
                    result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, rline + 1, 0)
                End Try
            Next
            ' The Finally below runs after the return value is taken, so clearing lstReturn and
            ' rowData does not touch result.CsvData.
            Return result
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        Finally
            'initialize後参照が残らない様に開放
            If Not (lstReturn Is Nothing) Then
                lstReturn = Nothing
            End If
            If Not (rowData Is Nothing) Then
                rowData = Nothing
            End If
        End Try

    End Function

    ''' <summary>CSV保存</summary>
    ''' <param name="format">CSVフォーマット</param>
    ''' <param name="filePath">CSVファイルパス</param>
    ''' <param name="data">CSVに書き込む元データ</param>
    ''' <returns><see cref="CsvSaveResultData">実行結果(エラー・警告情報)</see></returns>
    Public Function SaveCsvEx(ByVal filePath As String, ByVal format As CsvFormat, ByVal data As DataTable) As CsvSaveResultData
        Dim result As New CsvSaveResultData()

        Try
            filePath = Trim(filePath)

            If filePath = "" Then
                result.SetErr(ErrInfo.ErrKbn.WRN, "ファイルパスが指定されていません", 0, 0)
                Return result
            End If

            '格納場所
            Dim dirPath As String = System.IO.Path.GetDirectoryName(filePath)
            If Not String.IsNullOrEmpty(dirPath) AndAlso System.IO.Directory.Exists(dirPath) = False Then
                System.IO.Directory.CreateDirectory(dirPath)
            End If

            'CSVファイル名
            Dim fileFullName As String = System.IO.Path.GetFileName(filePath)

            ' Unlike SaveCsv, no .csv extension is appended after these checks, so the file is
            ' written exactly at filePath.
            If fileFullName = "" Then
                result.SetErr(ErrInfo.ErrKbn.ERR, "ファイル名が指定されていません", 0, 0)
                Return result
            End If
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        End Try

        Dim writer As StreamWriter = Nothing

        Try
            writer = New StreamWriter(filePath, False, Encoding.GetEncoding("Shift_JIS"))

            Dim rowCount As Integer = data.Rows.Count
            Dim colCount As Integer = data.Columns.Count
            ' A doubled enclosing string is the escaped form of one enclosing character inside an
            ' enclosed field.
            Dim enclosingForEnclosing As String = format.Enclosing & format.Enclosing

            For rowIdx As Integer = 0 To rowCount - 1
                Try
                    Dim data4Out As String = ""
                    Dim row As DataRow = data.Rows(rowIdx)

                    For colIdx As Integer = 0 To colCount - 1
                        Dim colData As String
                        If row(colIdx) Is DBNull.Value Then
                            colData = ""
                        Else
                            colData = CType(row(colIdx), String)
                        End If

                        'ダブルクォートを含む場合
                        If colData.IndexOf(format.Delimiter) >= 0 _
                                    OrElse colData.IndexOf(format.Enclosing) >= 0 _
                                    OrElse colData.IndexOf(ControlChars.Lf) >= 0 _
                                    OrElse colData.IndexOf(ControlChars.Cr) >= 0 Then
                            '文字囲い文字置換
                            colData = colData.Replace(format.Enclosing, enclosingForEnclosing)
                            ' A value that contains the enclosing character is now enclosed as
                            ' well, after each such character is doubled. Example with , and ":
                            ' say "hi" becomes "say ""hi""", a,b becomes "a,b", and abc stays abc.
                            colData = format.Enclosing & colData & format.Enclosing
                        End If

                        data4Out &= colData & format.Delimiter
                    Next

                    data4Out = data4Out.Substring(0, data4Out.Length - format.Delimiter.Length)

                    writer.WriteLine(data4Out)
                Catch ex As Exception
                    result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, rowIdx + 1, 0)
                End Try
            Next
            Return result
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        Finally
            If Not (writer Is Nothing) Then
                writer.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' CSVファイル読込み
    ''' </summary>
    ''' <param name="filePath">読込みCSVファイルパス</param>
    ''' <param name="chkFlg">True=途中でエラーがあった場合、処理を中断,False:継続</param>
    ''' <param name="format">CSVフォーマット</param>
    ''' <param name="isFittingFirstLine">True=先頭行のカラム数をデータテーブルのカラム数とする,False=開始行のカラム数をデータテーブルのカラム数とする</param>
    ''' <returns><see cref="CsvLoadResultData">実行結果(エラー・警告情報及び読み込みデータ)</see></returns>
    Public Function LoadCsvEx(ByVal filePath As String _
                            , ByVal chkFlg As Boolean _
                            , ByVal format As CsvFormat _
                            , Optional ByVal isFittingFirstLine As Boolean = True _
                            ) As CsvLoadResultData

        Dim result As New CsvLoadResultData()

        Dim textData As String

        Try
            If filePath = "" Then
                result.SetErr(ErrInfo.ErrKbn.WRN, "ファイルパスが指定されていません", 0, 0)
                Return result
            End If

            If Not File.Exists(filePath) Then
                result.SetErr(ErrInfo.ErrKbn.WRN, "ファイルが存在しません", 0, 0)
                Return result
            End If
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        End Try

        Try
            Dim stream As New FileStream(filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            Using reader As New StreamReader(stream, Encoding.GetEncoding("Shift_JIS"))
                textData = reader.ReadToEnd()
            End Using
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, "CSVファイル読込み" & Environment.NewLine & ex.Message, 0, 0)
            Return result
        End Try

        '戻し用
        Dim lstReturn As New ArrayList()

        Dim colLine As String

        ' Doubled enclosing sequences are turned back into one enclosing character when a field is
        ' stored.
        Dim enclosingForEnclosing As String = format.Enclosing & format.Enclosing

        Dim lineReader As StringReader
        Dim aryLine() As String
        Dim ccount As Integer
        Dim isEnclosed As Boolean
        Dim wCsvColList() As String
        Dim item As String
        Dim rowCount As Integer
        Dim rowData() As String

        Try
            lineReader = New StringReader(textData)
            Dim rcount As Integer

            '改行(レコード)毎
            While lineReader.Peek >= 0
                'データを１行ずつ読み込む
                colLine = lineReader.ReadLine
                rowCount = rowCount + 1

                Try
                    '区切り文字で項目分割
                    aryLine = colLine.Split(CChar(format.Delimiter))

                    '項目の値数分
                    For rcount = 0 To aryLine.Length - 1
                        If isEnclosed = False Then '文字で囲まれていない場合
                            If aryLine(rcount).StartsWith(format.Enclosing) Then
                                '文字に囲まれたデータ。囲い文字はじめがあり、一つであった場合じゃない
                                If aryLine(rcount).Length > 1 AndAlso aryLine(rcount).EndsWith(format.Enclosing) Then
                                    Dim isClosed As Boolean
                                    ' To tell a closing enclosing character from an escaped pair,
                                    ' the trailing run of enclosing characters is measured:
                                    ' frontCutLength is what is left after trimming the run, and
                                    ' backCutLength is the run's length.
                                    Dim frontCutLength As Integer = aryLine(rcount).TrimEnd(CChar(format.Enclosing)).Length
                                    Dim backCutLength As Integer = aryLine(rcount).Length - frontCutLength
                                    ' When the piece is nothing but enclosing characters, the
                                    ' first one opens the field, so it is closed only for an even
                                    ' run: "" (empty value) and """" (one quote character) close,
                                    ' while """ stays open.
                                    If frontCutLength = 0 Then
                                        If backCutLength Mod 2 = 0 Then
                                            isClosed = True
                                        Else
                                            isClosed = False
                                        End If
                                    Else
                                        ' Otherwise the opening character is not in the run, so
                                        ' one closing character plus escaped pairs gives an odd
                                        ' run: "abc" (run 1) closes, while "abc"" (run 2) ends in
                                        ' an escaped quote and stays open.
                                        If backCutLength Mod 2 = 1 Then
                                            isClosed = True
                                        Else
                                            isClosed = False
                                        End If
                                    End If

                                    If isClosed Then
                                        '前回分値がつながっていない場合、.item(次の項目へ
                                        isEnclosed = False
                                        item = aryLine(rcount)            '１つ前の値を追加
                                    Else
                                        '文字で囲われたデータが続く(改行含んだ場合とも限らない)
                                        isEnclosed = True   '前回分の値と次回分の値を連結
                                        If rcount = aryLine.Length - 1 Then
                                            item = aryLine(rcount) & ControlChars.CrLf
                                        Else
                                            item = aryLine(rcount) & format.Delimiter
                                        End If
                                    End If
                                Else
                                    '文字で囲われたデータが続く(改行含んだ場合とも限らない)
                                    isEnclosed = True   '前回分の値と次回分の値を連結
                                    If rcount = aryLine.Length - 1 Then
                                        item = aryLine(rcount) & ControlChars.CrLf
                                    Else
                                        item = aryLine(rcount) & format.Delimiter
                                    End If
                                End If
                            Else
                                isEnclosed = False  '前回分値がつながっていない場合、.item(次の項目へ
                                item = aryLine(rcount)            '１つ前の値を追加
                            End If
                        Else
                            If aryLine(rcount).EndsWith(format.Enclosing) Then
                                ' While a field is open, an odd trailing run ends with a closing
                                ' character: b" (1) closes, b"" (2) is an escaped character so the
                                ' field goes on, and b""" (3) closes.
                                Dim repeatLength As Integer = aryLine(rcount).Length - aryLine(rcount).TrimEnd(CChar(format.Enclosing)).Length
                                If repeatLength Mod 2 = 1 Then
                                    '前回分の値と次回分の値を連結させない
                                    isEnclosed = False
                                    item = item & aryLine(rcount)
                                Else
                                    '前回分の値と次回分の値を連結
                                    isEnclosed = True
                                    If rcount = aryLine.Length - 1 Then
                                        item = item & aryLine(rcount) & ControlChars.CrLf
                                    Else
                                        item = item & aryLine(rcount) & format.Delimiter
                                    End If
                                End If
                            Else
                                '前回分の値と次回分の値を連結
                                isEnclosed = True
                                ' A piece with no trailing enclosing character always continues
                                ' the open field.
                                If rcount = aryLine.Length - 1 Then
                                    item = item & aryLine(rcount) & ControlChars.CrLf
                                Else
                                    item = item & aryLine(rcount) & format.Delimiter
                                End If
                            End If
                        End If

                        If isEnclosed = False Then
                            'csv項目リスト配列の要素数を拡張
                            ReDim Preserve wCsvColList(ccount)
                            'csv項目を配列に追加

                            '開始かぎ括弧を含む場合は排除
                            If item.StartsWith(format.Enclosing) Then
                                ' Only an enclosed field is unwrapped: the first character is
                                ' removed, then the last, whose index is item.Length - 2 after the
                                ' first removal. This removes one character at each end, matching
                                ' a one-character Enclosing. Example: "a,b" (5 characters) gives
                                ' a,b" and then a,b.
                                item = item.Remove(0, 1).Remove(item.Length - 2, 1)
                            End If
                            ' Escaped pairs are then collapsed, so say ""hi"" becomes say "hi". A
                            ' field that was never enclosed is only collapsed, not unwrapped.
                            wCsvColList(ccount) = item.Replace(enclosingForEnclosing, format.Enclosing)

                            'カウント上げ
                            ccount = ccount + 1
                        End If
                    Next

                    If isEnclosed = False Then
                        'ひとレコード分の配列をlstReturnに追加
                        lstReturn.Add(wCsvColList)
                        'カラムカウントリセット
                        ccount = 0
                        '配列を初期化(エラーのないことを想定)
                        wCsvColList.Initialize()
                    End If
                Catch ex As Exception
                    result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, rowCount, 0)
                End Try
            End While
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            If lstReturn.Count = 0 Then
                Return result
            End If
        Finally
            If Not (lineReader Is Nothing) Then
                lineReader.Close()
            End If
            If Not (aryLine Is Nothing) Then
                aryLine = Nothing
            End If
            If Not (wCsvColList Is Nothing) Then
                'initialize後参照が残らないよう解放
                wCsvColList = Nothing
            End If
        End Try

        Dim columnCount As Integer

        Dim rline As Integer

        'CSV開始行まで見てデータテーブルのカラム数を決定
        If lstReturn.Count <> 0 Then
            ' Columns are fixed before any row is copied. They come from the first record when
            ' isFittingFirstLine is True, when StartRow is below 1, or when there are fewer
            ' records than StartRow; otherwise they come from record StartRow. Example: StartRow 3
            ' and isFittingFirstLine False with five records uses lstReturn(2).
            If isFittingFirstLine Or format.StartRow < 1 Or lstReturn.Count < format.StartRow Then
                rowData = CType(lstReturn(0), String())
            Else
                rowData = CType(lstReturn(format.StartRow - 1), String())
            End If

            ' Each record array's length is its field count, and that count becomes the number of
            ' columns. With no records this block is skipped and the table has no columns or rows.
            columnCount = rowData.Length

            Const idxOffset As Integer = 1
            For idx As Integer = idxOffset To columnCount
                result.CsvData.Columns.Add()
            Next
        End If

        '行カウントの初期化
        rowCount = 0
        Try
            For rline = 0 To lstReturn.Count - 1
                Try
                    If rline < format.StartRow - 1 Then
                        '開始行に満たない場合は何もしない
                    Else
                        If format.EndRow <> 0 AndAlso rline > format.EndRow - 1 Then
                            '終了行を過ぎた場合は何もしない
                        Else
                            rowCount = rowCount + 1

                            'データテーブルの新規行を作成
                            With result.CsvData
                                Dim row As DataRow = .NewRow()
                                'ひとレコード分のデータ（配列）
                                rowData = CType(lstReturn(rline), String())

                                '新規行にひとレコード分をセット
                                If rowData.Length < columnCount Then
                                    ' Short rows are padded below either way, but the warning is
                                    ' given only when isFittingFirstLine is False; with True the
                                    ' padding is silent.
                                    If isFittingFirstLine = False Then
                                        result.SetErr(ErrInfo.ErrKbn.WRN, "カラム数が足りません", rowCount, 0)
                                    End If
                                ElseIf rowData.Length > columnCount Then
                                    ' Longer rows are always warned about and cut to
                                    ' columnCount.
                                    result.SetErr(ErrInfo.ErrKbn.WRN, "カラム数が多いです", rowCount, 0)
                                End If
                                For idx As Integer = 0 To columnCount - 1
                                    If idx < rowData.Length Then
                                        row.Item(idx) = rowData(idx)
                                    Else
                                        '不足分は空で補完
                                        row.Item(idx) = String.Empty
                                    End If
                                Next
                                '行追加
                                .Rows.Add(row)
                            End With
                        End If
                    End If
                Catch ex As Exception
                    result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, rline + 1, 0)
                End Try
            Next
            Return result
        Catch ex As Exception
            result.SetErr(ErrInfo.ErrKbn.ERR, ex.Message, 0, 0)
            Return result
        Finally
            'initialize後参照が残らない様に開放
            If Not (lstReturn Is Nothing) Then
                lstReturn = Nothing
            End If
            If Not (rowData Is Nothing) Then
                rowData = Nothing
            End If
        End Try

    End Function
End Class
