' Four public subs each turn the shared print buffers into a one-sheet Excel report. Each one
' starts a visible Excel instance, keeps only the first sheet and renames it, then writes
' PrintTitle and PrintTime in row 2, the PrintHeader entries in row 4 and one row per buffered
' line from row 5. It then frames the table, adds a footer note and passes the sheet title,
' workbook and application to SaveExcel. PrintTitle, PrintTime, PrintLineCount, PrintHeader and
' the PrintA arrays must be filled before a sub is called; each sub reads as many arrays and
' header entries as it has columns (eleven, eight, ten and eleven in turn).
Imports ORADOTNET.Module1
Imports Microsoft.Office.Interop

Partial Public Class Cl1

    '**************************************************************
    '*  サブ名    : AppCode6Excel
    '*  機能      :
    '*  説明      : 印刷対象がLOGシーケンスの時の印刷処理
    '*            : Document書込みと同一のCodeを生成して印刷している
    '**************************************************************
    Public Sub AppCode6Excel()

        Dim objXL As New Excel.Application
        Dim objWB As Excel.Workbook
        Dim objWS As Excel.Worksheet
        Dim wSheetTitle As String
        Dim strcnt As String
        Dim intCnt As Integer
        Dim intJ As Integer
        Dim strPrintBuff As String
        Dim objRange As Excel.Range

        ' intCnt tracks the last sheet row written; it starts on header row 4 and the loop
        ' increments it before writing, so buffer line intJ lands in row intJ + 5 and after the
        ' loop intCnt is the last data row.
        intCnt = 4
        wSheetTitle = "ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ"
        ' From here any failing Excel call is skipped and the next line runs, so if the new
        ' workbook has fewer than three sheets the Sheets lookups and Delete calls simply have no
        ' effect instead of stopping the report.
        On Error Resume Next

        objXL.Visible = True
        objWB = objXL.Workbooks.Add()


        Dim objSheet2 As Excel.Worksheet, objSheet3 As Excel.Worksheet
        objWS = objWB.Sheets(1)
        objSheet2 = objWB.Sheets(2)
        objSheet3 = objWB.Sheets(3)

        ' Removing sheets 2 and 3 leaves the renamed first sheet as the only sheet in the
        ' workbook.
        objSheet2.Delete()
        objSheet3.Delete()
        objWS.Name = wSheetTitle
        '共通初期処理
        With objWS
            ' B2 receives PrintTitle below, so these font settings style the title; J2 gets the
            ' smaller size because PrintTime is written to row 2, column 10.
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("J2").Font.Size = 9
            ' Widths set through row 1 apply to the whole columns B to L, the eleven columns the
            ' data loop fills.
            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 14
            .Range("D1").ColumnWidth = 14
            .Range("E1").ColumnWidth = 8
            .Range("F1").ColumnWidth = 8
            .Range("G1").ColumnWidth = 8
            .Range("H1").ColumnWidth = 8
            .Range("I1").ColumnWidth = 8
            .Range("J1").ColumnWidth = 8
            .Range("K1").ColumnWidth = 8
            .Range("L1").ColumnWidth = 10
            .Cells(2, 2) = PrintTitle
            .Cells(2, 10) = PrintTime
        End With
        ' With PrintLineCount 3 the loop writes rows 5, 6 and 7 and leaves intCnt at 7; with
        ' PrintLineCount 0 the body is skipped and intCnt stays 4.
        For intJ = 0 To PrintLineCount - 1
            intCnt = intCnt + 1
            With objWS
                .Cells(intCnt, 2) = PrintA0(intJ)
                .Cells(intCnt, 3) = PrintA1(intJ)
                .Cells(intCnt, 4) = PrintA2(intJ)
                .Cells(intCnt, 5) = PrintA3(intJ)
                .Cells(intCnt, 6) = PrintA4(intJ)
                .Cells(intCnt, 7) = PrintA5(intJ)
                .Cells(intCnt, 8) = PrintA6(intJ)
                .Cells(intCnt, 9) = PrintA7(intJ)
                .Cells(intCnt, 10) = PrintA8(intJ)
                .Cells(intCnt, 11) = PrintA9(intJ)
                .Cells(intCnt, 12) = PrintA10(intJ)
            End With
        Next
        With objWS
            strcnt = intCnt.ToString
            ' The range spans header and data, e.g. B4:L7 for three lines, or only B4:L4 when
            ' there are no lines.
            objRange = .Range("B4:L" & strcnt)
            With objRange
                .Interior.ColorIndex = 19
                ' Border indexes 12 and 11 are the inside horizontal and inside vertical borders,
                ' giving thin grid lines between cells, while BorderAround draws the outer frame
                ' separately.
                .Borders(12).Weight = 2
                .Borders(11).Weight = 2
                .BorderAround(6, -4138, -4105, )
            End With
            ' The header loop runs after the body fill, so ColorIndex 20 replaces the 19 just
            ' given to row 4 and sets the header apart; PrintHeader(0) to (10) go to columns B to
            ' L.
            For intJ = 1 To 11
                .Cells(4, intJ + 1) = PrintHeader(intJ - 1)
                .Cells(4, intJ + 1).Interior.ColorIndex = 20
            Next
        End With
        strPrintBuff = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' The note goes two rows below the last data row, leaving one empty row; a last data row
        ' of 7 puts it in D9, sized 9 before the text is written.
        objWS.Range("D" & (intCnt + 2).ToString).Font.Size = 9
        objWS.Cells(intCnt + 2, 4) = strPrintBuff
        ' The sheet is complete before SaveExcel receives the title, workbook and running
        ' application.
        SaveExcel(wSheetTitle, objWB, objXL)
    End Sub
    '**************************************************************
    '*  サブ名    : AppCode7Excel
    '*  機能      :
    '*  説明      : 印刷対象がファイル一覧の時の印刷処理
    '*            : Document書込みと同一のCodeを生成して印刷している
    '**************************************************************
    Public Sub AppCode7Excel()
        Dim objXL As New Excel.Application
        Dim objWB As Excel.Workbook
        Dim objWS As Excel.Worksheet
        Dim wSheetTitle As String
        Dim strcnt As String
        Dim intCnt As Integer
        Dim intJ As Integer
        Dim strPrintBuff As String
        Dim objRange As Excel.Range

        ' Same row scheme as above: header on row 4, buffer line intJ on row intJ + 5.
        intCnt = 4
        wSheetTitle = "ﾌｧｲﾙﾘｽﾄ"
        ' Failing Excel calls are skipped from here on, as in the previous sub.
        On Error Resume Next

        objXL.Visible = True
        objWB = objXL.Workbooks.Add()


        Dim objSheet2 As Excel.Worksheet, objSheet3 As Excel.Worksheet
        objWS = objWB.Sheets(1)
        objSheet2 = objWB.Sheets(2)
        objSheet3 = objWB.Sheets(3)

        objSheet2.Delete()
        objSheet3.Delete()
        objWS.Name = wSheetTitle

        '共通初期処理
        With objWS
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            ' H2 matches the Cells(2, 8) that receives PrintTime, so the time prints smaller than
            ' the title.
            .Range("H2").Font.Size = 9
            .Range("B1").ColumnWidth = 3
            .Range("C1").ColumnWidth = 20
            .Range("D1").ColumnWidth = 24
            .Range("E1").ColumnWidth = 17
            .Range("F1").ColumnWidth = 8
            .Range("G1").ColumnWidth = 10
            .Range("H1").ColumnWidth = 8
            .Range("I1").ColumnWidth = 15
            .Cells(2, 2) = PrintTitle
            .Cells(2, 8) = PrintTime
        End With
        ' This report has eight columns, B to I, filled from PrintA0 to PrintA7.
        For intJ = 0 To PrintLineCount - 1
            intCnt = intCnt + 1
            With objWS
                .Cells(intCnt, 2) = PrintA0(intJ)
                .Cells(intCnt, 3) = PrintA1(intJ)
                .Cells(intCnt, 4) = PrintA2(intJ)
                .Cells(intCnt, 5) = PrintA3(intJ)
                .Cells(intCnt, 6) = PrintA4(intJ)
                .Cells(intCnt, 7) = PrintA5(intJ)
                .Cells(intCnt, 8) = PrintA6(intJ)
                .Cells(intCnt, 9) = PrintA7(intJ)
            End With
        Next
        With objWS
            strcnt = intCnt.ToString
            ' With PrintLineCount 4, intCnt is 8 and the framed range is B4:I8.
            objRange = .Range("B4:I" & strcnt)
            ' Only this sub sets a font size on the table; it covers the header row too, since row
            ' 4 is inside the range.
            objRange.Font.Size = 10
            With objRange
                .Interior.ColorIndex = 19
                .Borders(12).Weight = 2
                .Borders(11).Weight = 2
                .BorderAround(6, -4138, -4105, )
            End With
            ' Eight header entries, PrintHeader(0) to (7), for columns B to I; written after the
            ' body fill so ColorIndex 20 replaces 19 on row 4.
            For intJ = 1 To 8
                .Cells(4, intJ + 1) = PrintHeader(intJ - 1)
                .Cells(4, intJ + 1).Interior.ColorIndex = 20
            Next
        End With
        strPrintBuff = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' The footer note starts in column D, two rows below the last data row.
        objWS.Range("D" & (intCnt + 2).ToString).Font.Size = 9
        objWS.Cells(intCnt + 2, 4) = strPrintBuff
        SaveExcel(wSheetTitle, objWB, objXL)

    End Sub
    '**************************************************************
    '*  サブ名    : AppCode8Excel
    '*  機能      :
    '*  説明      : 印刷対象が表領域の時の印刷処理
    '*            : Document書込みと同一のCodeを生成して印刷している
    '**************************************************************
    Public Sub AppCode8Excel()
        Dim objXL As New Excel.Application
        Dim objWB As Excel.Workbook
        Dim objWS As Excel.Worksheet
        Dim wSheetTitle As String
        Dim strcnt As String
        Dim intCnt As Integer
        Dim intJ As Integer
        Dim strPrintBuff As String
        Dim objRange As Excel.Range

        ' Header on row 4; buffer line intJ is written to row intJ + 5.
        intCnt = 4
        wSheetTitle = "表領域情報"
        ' Failing Excel calls are skipped from here on, including the sheet deletions below.
        On Error Resume Next

        objXL.Visible = True
        objWB = objXL.Workbooks.Add()


        Dim objSheet2 As Excel.Worksheet, objSheet3 As Excel.Worksheet
        objWS = objWB.Sheets(1)
        objSheet2 = objWB.Sheets(2)
        objSheet3 = objWB.Sheets(3)

        objSheet2.Delete()
        objSheet3.Delete()
        objWS.Name = wSheetTitle
        '共通初期処理
        With objWS
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            ' I2 matches the Cells(2, 9) that receives PrintTime.
            .Range("I2").Font.Size = 9
            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 15
            .Range("D1").ColumnWidth = 10
            .Range("E1").ColumnWidth = 10
            .Range("F1").ColumnWidth = 10
            .Range("G1").ColumnWidth = 10
            .Range("H1").ColumnWidth = 10
            .Range("I1").ColumnWidth = 10
            .Range("J1").ColumnWidth = 10
            .Range("K1").ColumnWidth = 10
            .Range("L1").ColumnWidth = 14
            .Cells(2, 2) = PrintTitle
            .Cells(2, 9) = PrintTime
        End With
        ' Ten columns, B to K, filled from PrintA0 to PrintA9; widths are set through column L
        ' although nothing is written there.
        For intJ = 0 To PrintLineCount - 1
            intCnt = intCnt + 1
            With objWS
                .Cells(intCnt, 2) = PrintA0(intJ)
                .Cells(intCnt, 3) = PrintA1(intJ)
                .Cells(intCnt, 4) = PrintA2(intJ)
                .Cells(intCnt, 5) = PrintA3(intJ)
                .Cells(intCnt, 6) = PrintA4(intJ)
                .Cells(intCnt, 7) = PrintA5(intJ)
                .Cells(intCnt, 8) = PrintA6(intJ)
                .Cells(intCnt, 9) = PrintA7(intJ)
                .Cells(intCnt, 10) = PrintA8(intJ)
                .Cells(intCnt, 11) = PrintA9(intJ)
            End With
        Next
        With objWS
            strcnt = intCnt.ToString
            ' The table stops at column K, e.g. B4:K6 for two lines.
            objRange = .Range("B4:K" & strcnt)
            With objRange
                .Interior.ColorIndex = 19
                .Borders(12).Weight = 2
                .Borders(11).Weight = 2
                .BorderAround(6, -4138, -4105, )
            End With
            ' PrintHeader(0) to (9) fill header columns B to K, recoloured after the body fill.
            For intJ = 1 To 10
                .Cells(4, intJ + 1) = PrintHeader(intJ - 1)
                .Cells(4, intJ + 1).Interior.ColorIndex = 20
            Next
        End With
        strPrintBuff = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' With a last data row of 6 the note lands in D8.
        objWS.Range("D" & (intCnt + 2).ToString).Font.Size = 9
        objWS.Cells(intCnt + 2, 4) = strPrintBuff
        SaveExcel(wSheetTitle, objWB, objXL)
    End Sub

    '**************************************************************
    '*  サブ名    : AppCode9Excel
    '*  機能      :
    '*  説明      : 印刷対象が領域の時の印刷処理
    '*            : Document書込みと同一のCodeを生成して印刷している
    '**************************************************************
    Public Sub AppCode9Excel()
        Dim objXL As New Excel.Application
        Dim objWB As Excel.Workbook
        Dim objWS As Excel.Worksheet
        Dim wSheetTitle As String
        Dim strcnt As String
        Dim intCnt As Integer
        Dim intJ As Integer
        Dim strPrintBuff As String
        Dim objRange As Excel.Range

        ' Header on row 4; buffer line intJ is written to row intJ + 5.
        intCnt = 4
        wSheetTitle = "領域情報"
        ' Failing Excel calls are skipped from here on.
        On Error Resume Next

        objXL.Visible = True
        objWB = objXL.Workbooks.Add()


        Dim objSheet2 As Excel.Worksheet, objSheet3 As Excel.Worksheet
        objWS = objWB.Sheets(1)
        objSheet2 = objWB.Sheets(2)
        objSheet3 = objWB.Sheets(3)

        objSheet2.Delete()
        objSheet3.Delete()
        objWS.Name = wSheetTitle
        '共通初期処理
        With objWS
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            ' J2 matches the Cells(2, 10) that receives PrintTime.
            .Range("J2").Font.Size = 9
            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 20
            .Range("D1").ColumnWidth = 9
            .Range("E1").ColumnWidth = 11
            .Range("F1").ColumnWidth = 9
            .Range("G1").ColumnWidth = 9
            .Range("H1").ColumnWidth = 10
            .Range("I1").ColumnWidth = 11
            .Range("J1").ColumnWidth = 12
            .Range("K1").ColumnWidth = 12
            .Range("L1").ColumnWidth = 8
            .Cells(2, 2) = PrintTitle
            .Cells(2, 10) = PrintTime
        End With
        ' Eleven columns, B to L, filled from PrintA0 to PrintA10, the same layout as the first
        ' sub with different widths.
        For intJ = 0 To PrintLineCount - 1
            intCnt = intCnt + 1
            With objWS
                .Cells(intCnt, 2) = PrintA0(intJ)
                .Cells(intCnt, 3) = PrintA1(intJ)
                .Cells(intCnt, 4) = PrintA2(intJ)
                .Cells(intCnt, 5) = PrintA3(intJ)
                .Cells(intCnt, 6) = PrintA4(intJ)
                .Cells(intCnt, 7) = PrintA5(intJ)
                .Cells(intCnt, 8) = PrintA6(intJ)
                .Cells(intCnt, 9) = PrintA7(intJ)
                .Cells(intCnt, 10) = PrintA8(intJ)
                .Cells(intCnt, 11) = PrintA9(intJ)
                .Cells(intCnt, 12) = PrintA10(intJ)
            End With
        Next
        With objWS
            strcnt = intCnt.ToString
            ' Framed range covers header and data, e.g. B4:L5 for one line.
            objRange = .Range("B4:L" & strcnt)
            With objRange
                .Interior.ColorIndex = 19
                .Borders(12).Weight = 2
                .Borders(11).Weight = 2
                .BorderAround(6, -4138, -4105, )
            End With
            ' PrintHeader(0) to (10) fill header columns B to L, recoloured after the body fill.
            For intJ = 1 To 11
                .Cells(4, intJ + 1) = PrintHeader(intJ - 1)
                .Cells(4, intJ + 1).Interior.ColorIndex = 20
            Next
        End With
        strPrintBuff = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' Unlike the other three subs, the footer note starts in column F; a last data row of 12
        ' puts it in F14.
        objWS.Range("F" & (intCnt + 2).ToString).Font.Size = 9
        objWS.Cells(intCnt + 2, 6) = strPrintBuff
        SaveExcel(wSheetTitle, objWB, objXL)
    End Sub

End Class
