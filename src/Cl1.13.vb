' Each public routine builds a one-sheet Excel report from values the class already holds: the
' Print* title, header and per-line arrays and PrintLineCount. Every routine follows the same
' order. It calls ShowStartExcel, then opens a visible Excel instance with a new workbook, keeps
' only the first sheet and lays out a title row. It writes one row per line under a header row,
' boxes and shades the table, and adds a footer note. It then passes the SaveExcel result to
' DeleteExcel and calls ENDExcel. The routines differ only in sheet name, column count and layout;
' AppCode68Excel also wraps long text over several rows.
Imports System.Runtime.InteropServices.Marshal
Imports System.Reflection
Imports Microsoft.Office.Core
Imports System.Data.OleDb
Imports System.Environment
Partial Public Class Cl1

    ''' <summary>
    ''' Builds a 13-column table in B..N: PrintA0..PrintA9 fill B..K and PrintB3..PrintB5 fill L..N,
    ''' with the header in row 4 and data from row 5.
    ''' </summary>
    Public Sub AppCode66Excel()
        Dim xlApp As Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlWorkSheet1 As Excel.Worksheet
        Dim xlWorkSheet2 As Excel.Worksheet
        Dim xlWorkSheet3 As Excel.Worksheet
        Dim xlRange As Excel.Range
        Dim WorkSheetX As Excel.Worksheet
        Dim sRow As Integer
        Dim XcelFilePath As String
        Dim i As Integer
        Dim strRange As String
        Dim fn_return As Boolean
        Call ShowStartExcel()
        xlApp = New Excel.ApplicationClass
        sRow = 4
        ' This string becomes the sheet name and is also the name handed to SaveExcel.
        XcelFilePath = "ﾛｯｸ･ﾓﾆﾀｰ"
        ' From here on, any failing Excel call is skipped and the routine carries on, so a missing
        ' sheet or bad cell write does not stop the report.
        On Error Resume Next
        xlApp.Visible = True
        xlBook = xlApp.Workbooks.Add
        ' Indexes 1 to 3 assume the new workbook has three default sheets; if it has fewer, the
        ' lookups fail silently under Resume Next and the matching Delete calls do nothing.
        xlWorkSheet1 = xlBook.Sheets(1)
        xlWorkSheet2 = xlBook.Sheets(2)
        xlWorkSheet3 = xlBook.Sheets(3)

        '削除する
        xlWorkSheet2.Delete()
        xlWorkSheet3.Delete()

        xlWorkSheet1.Name = XcelFilePath
        With xlWorkSheet1
            'B2:D2 
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True

            .Range("F2").Font.Size = 10
            .Range("F2").Font.Underline = True

            .Range("K2").Font.Size = 9

            ' Only column widths are set here; row 1 itself gets no content.
            .Range("B1").ColumnWidth = 3
            .Range("C1").ColumnWidth = 10
            .Range("D1").ColumnWidth = 4
            .Range("E1").ColumnWidth = 12
            .Range("F1").ColumnWidth = 9
            .Range("G1").ColumnWidth = 12
            .Range("H1").ColumnWidth = 7
            .Range("I1").ColumnWidth = 10
            .Range("J1").ColumnWidth = 14
            .Range("K1").ColumnWidth = 8
            .Range("L1").ColumnWidth = 13
            .Range("M1").ColumnWidth = 13
            .Range("N1").ColumnWidth = 12
            .Cells(2, 2) = PrintTitle
            .Cells(2, 6) = PrintSubTitle
            .Cells(2, 11) = PrintTime
        End With

        '出力第1シート    
        With xlWorkSheet1
            '明細出力 
            sRow = 4
            With xlWorkSheet1
                For i = 0 To PrintLineCount - 1
                    ' sRow is incremented before writing, so with PrintLineCount = 3 the rows go
                    ' to 5, 6 and 7, sRow ends at 7, and row 4 stays free for the header.
                    sRow = sRow + 1
                    .Cells(sRow, 2) = PrintA0(i)
                    .Cells(sRow, 3) = PrintA1(i)
                    .Cells(sRow, 4) = PrintA2(i)
                    .Cells(sRow, 5) = PrintA3(i)
                    .Cells(sRow, 6) = PrintA4(i)
                    .Cells(sRow, 7) = PrintA5(i)
                    .Cells(sRow, 8) = PrintA6(i)
                    .Cells(sRow, 9) = PrintA7(i)
                    .Cells(sRow, 10) = PrintA8(i)
                    .Cells(sRow, 11) = PrintA9(i)
                    .Cells(sRow, 12) = PrintB3(i)
                    .Cells(sRow, 13) = PrintB4(i)
                    .Cells(sRow, 14) = PrintB5(i)

                Next
            End With

            strRange = sRow.ToString
            ' The range spans the header row through the last data row; with PrintLineCount = 0 it
            ' is just B4:N4.
            xlRange = .Range("B4:N" & strRange)
            xlRange.Font.Size = 10
            With xlRange
                ' Body cells get ColorIndex 19; the header loop below sets header cells to 20
                ' afterwards, which overrides this.
                .Interior.ColorIndex = 19
                .Borders.Item(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
                .Borders.Item(Excel.XlBordersIndex.xlInsideVertical).Weight = 2
                .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Missing.Value)
            End With

            '表ヘッダー 
            With xlWorkSheet1
                ' Headers are written after the body styling so that their colour replaces the
                ' body colour in row 4.
                For i = 1 To 10
                    .Cells(4, i + 1) = PrintHeader(i - 1)
                    .Cells(4, i + 1).Interior.ColorIndex = 20
                Next
                For i = 11 To 13
                    ' Columns L..N take PrintHeader2 entries 3..5 (i = 11 gives index 3, i = 13
                    ' gives index 5), so entries 0..2 are not used by this report.
                    .Cells(4, i + 1) = PrintHeader2(i - 8)
                    .Cells(4, i + 1).Interior.ColorIndex = 20
                Next
            End With

        End With

        Dim data As String
        data = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        With xlWorkSheet1
            ' The footer sits two rows below the last data row, in column D: with sRow = 7 it
            ' lands in D9.
            .Range("D" & (sRow + 2).ToString).Font.Size = 9
            .Cells(sRow + 2, 4) = data
        End With

        ' The save result decides what DeleteExcel does, and ENDExcel is called only after both.
        fn_return = SaveExcel(XcelFilePath, xlBook, xlApp)
        Call DeleteExcel(fn_return)

        Call ENDExcel()

        ' Clears the local references to the Excel objects once the report is finished.
        xlWorkSheet1 = Nothing
        xlWorkSheet2 = Nothing
        xlWorkSheet3 = Nothing
        xlBook = Nothing
        xlApp = Nothing
    End Sub

    ''' <summary>
    ''' Same flow as AppCode66Excel, but the table has nine columns, B..J, filled from
    ''' PrintA0..PrintA8, and all headers come from PrintHeader(0..8).
    ''' </summary>
    Public Sub AppCode67Excel()
        Dim xlApp As Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlWorkSheet1 As Excel.Worksheet
        Dim xlWorkSheet2 As Excel.Worksheet
        Dim xlWorkSheet3 As Excel.Worksheet
        Dim xlRange As Excel.Range
        Dim WorkSheetX As Excel.Worksheet

        Dim sRow As Integer
        Dim XcelFilePath As String
        Dim i As Integer
        Dim strRange As String
        Dim fn_return As Boolean
        Call ShowStartExcel()
        xlApp = New Excel.ApplicationClass
        sRow = 4
        ' This string is both the sheet name and the name given to SaveExcel.
        XcelFilePath = "ﾌﾟﾛｾｽ･ﾓﾆﾀｰ"
        On Error Resume Next
        xlApp.Visible = True
        xlBook = xlApp.Workbooks.Add
        xlWorkSheet1 = xlBook.Sheets(1)
        xlWorkSheet2 = xlBook.Sheets(2)
        xlWorkSheet3 = xlBook.Sheets(3)

        '削除する
        xlWorkSheet2.Delete()
        xlWorkSheet3.Delete()

        xlWorkSheet1.Name = XcelFilePath
        With xlWorkSheet1
            'B2:D2 
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True

            ' The subtitle goes in G2 and the time in I2, so the title row matches this narrower
            ' table.
            .Range("G2").Font.Size = 10
            .Range("G2").Font.Underline = True

            .Range("I2").Font.Size = 9

            .Range("B1").ColumnWidth = 7
            .Range("C1").ColumnWidth = 4
            .Range("D1").ColumnWidth = 12
            .Range("E1").ColumnWidth = 12
            .Range("F1").ColumnWidth = 12
            .Range("G1").ColumnWidth = 13
            .Range("H1").ColumnWidth = 12
            .Range("I1").ColumnWidth = 16
            .Range("J1").ColumnWidth = 16

            .Cells(2, 2) = PrintTitle
            .Cells(2, 7) = PrintSubTitle
            .Cells(2, 9) = PrintTime
        End With

        '出力第1シート    
        With xlWorkSheet1
            '明細出力 
            For i = 0 To PrintLineCount - 1
                ' Pre-increment puts the first data row at 5, under the header in row 4.
                sRow = sRow + 1
                .Cells(sRow, 2) = PrintA0(i)
                .Cells(sRow, 3) = PrintA1(i)
                .Cells(sRow, 4) = PrintA2(i)
                .Cells(sRow, 5) = PrintA3(i)
                .Cells(sRow, 6) = PrintA4(i)
                .Cells(sRow, 7) = PrintA5(i)
                .Cells(sRow, 8) = PrintA6(i)
                .Cells(sRow, 9) = PrintA7(i)
                .Cells(sRow, 10) = PrintA8(i)
            Next

            strRange = sRow.ToString
            ' Covers the header plus every data row; it falls back to B4:J4 when there are no
            ' lines.
            xlRange = .Range("B4:J" & strRange)
            xlRange.Font.Size = 10
            With xlRange
                .Interior.ColorIndex = 19
                .Borders.Item(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
                .Borders.Item(Excel.XlBordersIndex.xlInsideVertical).Weight = 2
                .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Missing.Value)
            End With

            '表ヘッダー 
            With xlWorkSheet1
                ' Writes PrintHeader(0..8) to B4..J4 after the body fill, so the header colour 20
                ' wins over the body colour 19.
                For i = 1 To 9
                    .Cells(4, i + 1) = PrintHeader(i - 1)
                    .Cells(4, i + 1).Interior.ColorIndex = 20
                Next
            End With

        End With

        Dim data As String
        data = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        With xlWorkSheet1
            .Range("D" & (sRow + 2).ToString).Font.Size = 9
            .Cells(sRow + 2, 4) = data
        End With

        fn_return = SaveExcel(XcelFilePath, xlBook, xlApp)
        Call DeleteExcel(fn_return)


        Call ENDExcel()

        xlWorkSheet1 = Nothing
        xlWorkSheet2 = Nothing
        xlWorkSheet3 = Nothing
        xlBook = Nothing
        xlApp = Nothing
    End Sub


    ''' <summary>
    ''' Writes four short fields per record to B..E and splits the long PrintB4 text into
    ''' 100-character pieces, one per row in column F. A record can therefore use several rows, and
    ''' sRow tracks the true next row.
    ''' </summary>
    Public Sub AppCode68Excel()
        ' Only failures raised before the Resume Next switch below reach ERR_RTN, such as in
        ' ShowStartExcel or when creating the Excel application.
        On Error GoTo ERR_RTN
        Dim xlApp As Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlWorkSheet1 As Excel.Worksheet
        Dim xlWorkSheet2 As Excel.Worksheet
        Dim xlWorkSheet3 As Excel.Worksheet
        Dim xlRange As Excel.Range
        Dim WorkSheetX As Excel.Worksheet

        Dim sRow As Integer
        Dim XcelFilePath As String

        Dim i As Integer
        Dim j As Integer

        Dim spLen As Integer
        Dim spSet As Integer
        Dim analSPos As Integer
        Dim analPLen As Integer
        Dim selLen As Integer
        Dim spcnt As Integer
        Dim strAns As String

        Dim strRange As String
        Dim fn_return As Boolean
        Call ShowStartExcel()
        xlApp = New Excel.ApplicationClass
        ' Starting at 5 puts the header in row 5 and the first data row at 6, leaving rows 2 and 3
        ' for the title lines.
        sRow = 5
        XcelFilePath = "SQLﾄﾚｰｻｰ"
        On Error Resume Next
        xlApp.Visible = True
        xlBook = xlApp.Workbooks.Add
        xlWorkSheet1 = xlBook.Sheets(1)
        xlWorkSheet2 = xlBook.Sheets(2)
        xlWorkSheet3 = xlBook.Sheets(3)

        '削除する
        xlWorkSheet2.Delete()
        xlWorkSheet3.Delete()

        xlWorkSheet1.Name = XcelFilePath
        ' spSet is the piece length used to split PrintB4 text; it matches the width of 100 given
        ' to column F.
        spSet = 100
        With xlWorkSheet1
            'F2:K2
            .Range("F2").Font.Name = "ＭＳ 明朝"
            .Range("F2").Font.Size = 13
            .Range("F2").Font.Bold = True
            .Range("F2").Font.Underline = True

            .Range("F3").Font.Name = "ＭＳ 明朝"
            .Range("F3").Font.Size = 10
            .Range("F3").Font.Underline = True

            .Range("G2").Font.Size = 10
            .Range("G2").Font.Underline = True

            .Range("I2").Font.Size = 9

            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 8
            .Range("D1").ColumnWidth = 8
            .Range("E1").ColumnWidth = 8
            .Range("F1").ColumnWidth = 100

            .Cells(2, 6) = "ＳＱＬトレース情報"
            ' The second title line joins PrintSubTitle2 with the run-time timestamp from Now.
            .Cells(3, 6) = PrintSubTitle2 & "     実施日時　： " & Now
        End With

        '出力第1シート    
        With xlWorkSheet1
            '明細出力 

            For i = 0 To PrintLineCount - 1
                sRow = sRow + 1

                ' B..E are written only on the first row of a record; continuation rows leave them
                ' empty.
                .Cells(sRow, 2) = PrintB0(i)
                .Cells(sRow, 3) = PrintB1(i)
                .Cells(sRow, 4) = PrintB2(i)
                .Cells(sRow, 5) = PrintB3(i)

                spLen = PrintB4(i).Length
                ' Piece count is the length divided by 100, rounded up: length 250 gives 2
                ' remainder 50, so 3 pieces; length 200 gives exactly 2; length 0 gives 0, so F
                ' stays empty.
                selLen = spLen \ spSet
                analSPos = spLen Mod spSet

                If analSPos > 0 Then
                    selLen = selLen + 1
                End If

                ' Each piece j starts at character j*100+1 (1, 101, 201, ...), since Mid is
                ' 1-based.
                For j = 0 To selLen - 1
                    analSPos = j * spSet + 1
                    ' The last piece takes the rest of the string with no length limit, so it
                    ' holds 1 to 100 characters, and sRow is not advanced; the outer loop's
                    ' increment moves to the next record.
                    If j = selLen - 1 Then
                        strAns = Mid(PrintB4(i), analSPos)
                        .Cells(sRow, 6) = strAns
                    Else
                        strAns = Mid(PrintB4(i), analSPos, spSet)
                        .Cells(sRow, 6) = strAns
                        ' Earlier pieces move down one row, so for length 250 the pieces fill
                        ' three consecutive rows in F.
                        sRow = sRow + 1
                    End If
                Next
            Next

            strRange = sRow.ToString
            ' The boxed range starts at the header row 5 and runs to the last continuation row
            ' written.
            xlRange = .Range("B5:F" & strRange)
            xlRange.Font.Size = 10
            With xlRange
                .Interior.ColorIndex = 19
                .Borders.Item(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
                .Borders.Item(Excel.XlBordersIndex.xlInsideVertical).Weight = 2
                .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Missing.Value)
            End With

            '表ヘッダー 
            With xlWorkSheet1
                ' PrintHeader2(0..4) label B5..F5 and are coloured after the body, which overrides
                ' its colour.
                For i = 1 To 5
                    .Cells(5, i + 1) = PrintHeader2(i - 1)
                    .Cells(5, i + 1).Interior.ColorIndex = 20
                Next
            End With

        End With

        Dim data As String
        data = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        With xlWorkSheet1
            ' The footer note goes two rows below the last continuation row.
            .Range("D" & (sRow + 2).ToString).Font.Size = 9
            .Cells(sRow + 2, 4) = data
        End With


        fn_return = SaveExcel(XcelFilePath, xlBook, xlApp)
        Call DeleteExcel(fn_return)

        Call ENDExcel()

        xlWorkSheet1 = Nothing
        xlWorkSheet2 = Nothing
        xlWorkSheet3 = Nothing
        xlBook = Nothing
        xlApp = Nothing
        Exit Sub
' Shows the error number and description; this path skips the save and cleanup steps above.
ERR_RTN:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

    ''' <summary>
    ''' Same flow as AppCode66Excel for a six-column table, B..G, from PrintA0..PrintA5 and
    ''' PrintHeader(0..5), with the title in C2, subtitle in E2 and a run-time timestamp in F2.
    ''' </summary>
    Public Sub AppCode69Excel()
        ' As in AppCode68Excel, only failures raised before the Resume Next switch below reach
        ' ERR_RTN.
        On Error GoTo ERR_RTN
        Dim xlApp As Excel.Application
        Dim xlBook As Excel.Workbook
        Dim xlWorkSheet1 As Excel.Worksheet
        Dim xlWorkSheet2 As Excel.Worksheet
        Dim xlWorkSheet3 As Excel.Worksheet
        Dim xlRange As Excel.Range
        Dim WorkSheetX As Excel.Worksheet
        Dim sRow As Integer
        Dim XcelFilePath As String
        Dim i As Integer
        Dim strRange As String
        Dim fn_return As Boolean
        Call ShowStartExcel()
        xlApp = New Excel.ApplicationClass
        sRow = 4
        XcelFilePath = "ﾘｿｰｽ･ﾓﾆﾀｰ"
        On Error Resume Next
        xlApp.Visible = True
        xlBook = xlApp.Workbooks.Add
        xlWorkSheet1 = xlBook.Sheets(1)
        xlWorkSheet2 = xlBook.Sheets(2)
        xlWorkSheet3 = xlBook.Sheets(3)

        '削除する
        xlWorkSheet2.Delete()
        xlWorkSheet3.Delete()

        xlWorkSheet1.Name = XcelFilePath
        With xlWorkSheet1
            'C2:E2
            .Range("C2").Font.Name = "ＭＳ 明朝"
            .Range("C2").Font.Size = 13
            .Range("C2").Font.Bold = True
            .Range("C2").Font.Underline = True

            .Range("E2").Font.Size = 9
            .Range("E2").Font.Underline = True

            .Range("F2").Font.Size = 9

            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 20
            .Range("D1").ColumnWidth = 12
            .Range("E1").ColumnWidth = 12
            .Range("F1").ColumnWidth = 12
            .Range("G1").ColumnWidth = 12

            .Cells(2, 3) = PrintTitle
            .Cells(2, 5) = PrintSubTitle
            ' Unlike the other reports, the time cell is built from Now here rather than read from
            ' PrintTime.
            .Cells(2, 6) = "実施日時　： " & Now
        End With

        '出力第1シート    
        With xlWorkSheet1
            '明細出力 

            For i = 0 To PrintLineCount - 1
                ' The header is kept in row 4, so data starts at row 5 and sRow ends on the last
                ' data row.
                sRow = sRow + 1
                .Cells(sRow, 2) = PrintA0(i)
                .Cells(sRow, 3) = PrintA1(i)
                .Cells(sRow, 4) = PrintA2(i)
                .Cells(sRow, 5) = PrintA3(i)
                .Cells(sRow, 6) = PrintA4(i)
                .Cells(sRow, 7) = PrintA5(i)
            Next

            strRange = sRow.ToString
            ' The table range runs from the header row to sRow; with no lines it is only B4:G4.
            xlRange = .Range("B4:G" & strRange)
            xlRange.Font.Size = 10
            With xlRange
                .Interior.ColorIndex = 19
                .Borders.Item(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
                .Borders.Item(Excel.XlBordersIndex.xlInsideVertical).Weight = 2
                .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Missing.Value)
            End With

            '表ヘッダー 
            With xlWorkSheet1
                ' Six header cells, B4..G4, take PrintHeader(0..5).
                For i = 1 To 6
                    .Cells(4, i + 1) = PrintHeader(i - 1)
                    .Cells(4, i + 1).Interior.ColorIndex = 20
                Next
            End With

        End With

        Dim data As String
        data = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        With xlWorkSheet1
            ' The footer is placed two rows below the table, for example in D10 when the last data
            ' row is 8.
            .Range("D" & (sRow + 2).ToString).Font.Size = 9
            .Cells(sRow + 2, 4) = data
        End With

        fn_return = SaveExcel(XcelFilePath, xlBook, xlApp)
        Call DeleteExcel(fn_return)

        Call ENDExcel()

        xlWorkSheet1 = Nothing
        xlWorkSheet2 = Nothing
        xlWorkSheet3 = Nothing
        xlBook = Nothing
        xlApp = Nothing
        Exit Sub
ERR_RTN:
        ' Reports the error number and description; this path skips SaveExcel, DeleteExcel and
        ' ENDExcel.
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub


End Class
