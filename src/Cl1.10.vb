' Builds single-sheet report workbooks in a visible Excel instance from report data already held
' in the class's Print fields. Each sheet gets a title block in row 2, a header row in row 4 and
' one data row per entry from row 5, then shading, grid borders, a footnote and a hand-off to
' SaveExcel. AppCode17Excel and both AppCode19 variants size the body from PrintLineCount, while
' AppCode18Excel always writes 28 rows, and AppCode19Excel picks a variant from AppCodeA.
' PrintTitle, PrintTime, PrintHeader and the PrintA arrays (plus PrintSubTitle in three methods)
' are read but never set here, so they must be filled before a call. Option Strict Off lets the
' untyped Sheets and Cells results be assigned directly to worksheets and cells.
Option Strict Off
Option Explicit On

Partial Public Class Cl1

    ''' <summary>
    ''' Writes an 11-column report in columns B to L with PrintLineCount data rows, so PrintHeader
    ''' needs entries 0 to 10 and each of PrintA0 to PrintA10 needs PrintLineCount entries.
    ''' </summary>
    Sub AppCode17Excel()

        Dim oA1 As New Excel.Application
        Dim oBook1 As Excel.Workbook
        Dim oSheet1, oSheet2, oSheet3 As Excel.Worksheet
        Dim ID1, ID2, FN1, msg1, msg2, msg3, msg4 As String 'V1.1.0s
        Dim sAryNo As Integer
        Dim ID3, iMax, Xm As Long                     'V1.1.0k
        Dim i, j, k, LineCount As Integer             'V1.1.0k

        sAryNo = 4
        ID1 = "セッション情報"

        ' Under Resume Next, any failing Excel call or array access is skipped and the method
        ' carries on, so a missing sheet, an out-of-range index or a failed format step leaves a
        ' partial sheet instead of raising an exception.
        On Error Resume Next

        oA1.Visible = True
        oBook1 = oA1.Workbooks.Add
        oSheet1 = oBook1.Sheets(1)
        oSheet2 = oBook1.Sheets(2)
        oSheet3 = oBook1.Sheets(3)
        ' Sheets 2 and 3 are removed so the workbook keeps only the report sheet; if the new
        ' workbook has fewer sheets, these calls fail and are skipped under Resume Next.
        oSheet2.Delete()
        oSheet3.Delete()
        oSheet1.Name = ID1

        With oSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True

            .Range("F2").Font.Size = 10
            .Range("F2").Font.Underline = True
            .Range("J2").Font.Size = 9

            ' Setting ColumnWidth on a row-1 cell sizes the whole column; B to L here match the
            ' eleven data columns.
            .Range("B1").ColumnWidth = 3
            .Range("C1").ColumnWidth = 15
            .Range("D1").ColumnWidth = 6
            .Range("E1").ColumnWidth = 12
            .Range("F1").ColumnWidth = 13
            .Range("G1").ColumnWidth = 11
            .Range("H1").ColumnWidth = 7
            .Range("I1").ColumnWidth = 8
            .Range("J1").ColumnWidth = 16
            .Range("K1").ColumnWidth = 20
            .Range("L1").ColumnWidth = 15

            ' Title, subtitle and time stamp all go in row 2, above the header row, at B2, F2 and
            ' K2.
            .Cells(2, 2) = PrintTitle
            .Cells(2, 6) = PrintSubTitle
            .Cells(2, 11) = PrintTime
        End With

        ' sAryNo restarts at the header row 4 and is incremented before each write, so entry i
        ' lands in row 5 + i and sAryNo ends on the last data row.
        sAryNo = 4

        With oSheet1
            For i = 0 To PrintLineCount - 1
                sAryNo = sAryNo + 1
                .Cells(sAryNo, 2) = PrintA0(i)
                .Cells(sAryNo, 3) = PrintA1(i)
                .Cells(sAryNo, 4) = PrintA2(i)
                .Cells(sAryNo, 5) = PrintA3(i)
                .Cells(sAryNo, 6) = PrintA4(i)
                .Cells(sAryNo, 7) = PrintA5(i)
                .Cells(sAryNo, 8) = PrintA6(i)
                .Cells(sAryNo, 9) = PrintA7(i)
                .Cells(sAryNo, 10) = PrintA8(i)
                .Cells(sAryNo, 11) = PrintA9(i)
                .Cells(sAryNo, 12) = PrintA10(i)
            Next
        End With

        ' Worked example: with PrintLineCount = 3, rows 5 to 7 are written, FN1 is "7" and the
        ' formatted block is B4:L7; with PrintLineCount = 0 no row is written and the block
        ' shrinks to the header row B4:L4.
        FN1 = sAryNo.ToString

        With oSheet1.Range("B4:L" & FN1)
            .Font.Size = 10
            .Interior.ColorIndex = 19
            ' Borders indices 12 and 11 are the inside horizontal and inside vertical lines,
            ' drawing the grid between cells before the outer frame is added.
            .Borders(12).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(6, Excel.XlBorderWeight.xlMedium)
        End With

        ' Headers are written after the body shading so the row-4 fill set here replaces colour
        ' index 19, which the block above also applied to row 4.
        With oSheet1
            For i = 1 To 11
                .Cells(4, i + 1) = PrintHeader(i - 1)
                .Cells(4, i + 1).Interior.ColorIndex = 20
            Next
        End With

        ' ヘッダータイトル情報
        msg1 = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"   'v3.3.0n

        With oSheet1
            ' The footnote sits two rows below the last data row, leaving one blank row, for
            ' example row 9 when there are three entries.
            .Range("D" & (sAryNo + 2).ToString).Font.Size = 9   'c17a
            .Cells(sAryNo + 2, 4) = msg1
        End With

        ' Passes the sheet name, workbook and Excel application to SaveExcel once the sheet is
        ' fully built.
        SaveExcel(ID1, oBook1, oA1)                     'V1.1.0n


    End Sub

    '   SGA-データバッファキャッシュヒット率　V1.1.0r
    Sub AppCode18Excel()

        ' Writes a fixed 7-column report in B to H of exactly 28 data rows regardless of
        ' PrintLineCount, so PrintA0 to PrintA6 need at least 28 entries and PrintHeader at least
        ' 7; the time stamp goes in G2 and there is no subtitle.
        Dim oA1 As New Excel.Application
        Dim oBook1 As Excel.Workbook
        Dim oSheet1, oSheet2, oSheet3 As Excel.Worksheet
        Dim ID1, FN1 As String 'V1.1.0s
        Dim sAryNo As Integer
        Dim i As Integer             'V1.1.0k
        Dim Ob10 As Excel.Range                         'V1.1.0s

        sAryNo = 4
        ID1 = "キャッシュヒット率"

        On Error Resume Next

        oA1.Visible = True
        oBook1 = oA1.Workbooks.Add
        oSheet1 = oBook1.Sheets(1)
        oSheet2 = oBook1.Sheets(2)
        oSheet3 = oBook1.Sheets(3)
        oSheet2.Delete()
        oSheet3.Delete()
        oSheet1.Name = ID1

        With oSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True

            .Range("G2").Font.Size = 9

            .Cells(2, 2) = PrintTitle
            .Cells(2, 7) = PrintTime

            .Range("B1").ColumnWidth = 8
            .Range("C1").ColumnWidth = 20
            .Range("D1").ColumnWidth = 10
            .Range("E1").ColumnWidth = 10
            .Range("F1").ColumnWidth = 10
            .Range("G1").ColumnWidth = 10
            .Range("H1").ColumnWidth = 10

        End With

        With oSheet1
            ' Unlike the other reports, the headers are written before the data. That is fine
            ' because the header colour is applied again after the shading below.
            For i = 1 To 7
                .Cells(sAryNo, i + 1) = PrintHeader(i - 1)
                .Cells(sAryNo, i + 1).Interior.ColorIndex = 20
            Next
        End With

        ' Entries 0 to 27 fill rows 5 to 32; the hard-coded B4:H32 range and the D34 footnote
        ' below depend on this exact count, so changing it means changing both.
        For i = 0 To 27
            sAryNo = sAryNo + 1
            oSheet1.Cells(sAryNo, 2) = PrintA0(i)
            oSheet1.Cells(sAryNo, 3) = PrintA1(i)
            oSheet1.Cells(sAryNo, 4) = PrintA2(i)
            oSheet1.Cells(sAryNo, 5) = PrintA3(i)
            oSheet1.Cells(sAryNo, 6) = PrintA4(i)
            oSheet1.Cells(sAryNo, 7) = PrintA5(i)
            oSheet1.Cells(sAryNo, 8) = PrintA6(i)
        Next


        ' Ob10 covers the header row 4 plus the 28 data rows ending at row 32.
        Ob10 = oSheet1.Range("B4:H32")

        With Ob10
            .Interior.ColorIndex = 19
            oSheet1.Range("B4:H4").Interior.ColorIndex = 20
            .Borders(12).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(6, Excel.XlBorderWeight.xlMedium)
        End With

        Dim msg1 As String

        ' ヘッダータイトル情報
        msg1 = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"   'v3.3.0n

        ' Row 34 is two rows below the last data row 32, the same gap the other reports compute
        ' from sAryNo.
        oSheet1.Range("D34").Font.Size = 9   'c18a
        oSheet1.Cells(34, 4) = msg1

        SaveExcel(ID1, oBook1, oA1)                     'V1.1.0n

    End Sub
    '
    '   AP - ユーザー表詳細 V1.2.0a
    '
    Sub AppCode19Excel()

        ' Dispatches on AppCodeA: 1 builds the table-detail report, 2 the index-detail report, and
        ' any other value does nothing, so no workbook is opened.
        If AppCodeA = 1 Then
            AppCode19ExcelTable()
        ElseIf AppCodeA = 2 Then
            AppCode19ExcelIndex()
        End If


    End Sub

    '
    '   AP - ユーザー表詳細 表  V1.2.0a
    '
    Sub AppCode19ExcelTable()

        ' Same layout as AppCode17Excel but with 13 columns, B to N, fed from PrintA0 to PrintA12
        ' and PrintHeader entries 0 to 12.
        Dim oA1 As New Excel.Application
        Dim oBook1 As Excel.Workbook
        Dim oSheet1, oSheet2, oSheet3 As Excel.Worksheet
        Dim ID1, ID2, FN1 As String
        Dim msg1, msg2, msg3, msg4 As String
        Dim i, j, LineCount As Integer             'V1.1.0k
        Dim sAryNo, iID1 As Integer
        Dim oDr As Object

        sAryNo = 4
        ID1 = "ユーザ表詳細"

        On Error Resume Next

        oA1.Visible = True
        oBook1 = oA1.Workbooks.Add
        oSheet1 = oBook1.Sheets(1)
        oSheet2 = oBook1.Sheets(2)
        oSheet3 = oBook1.Sheets(3)
        '
        oSheet2.Delete()
        oSheet3.Delete()
        oSheet1.Name = ID1

        With oSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True

            .Range("F2").Font.Size = 10
            .Range("F2").Font.Underline = True
            .Range("J2").Font.Size = 9

            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 15
            .Range("D1").ColumnWidth = 15
            .Range("E1").ColumnWidth = 6
            .Range("F1").ColumnWidth = 6
            .Range("G1").ColumnWidth = 9
            .Range("H1").ColumnWidth = 8
            .Range("I1").ColumnWidth = 9
            .Range("J1").ColumnWidth = 9
            .Range("K1").ColumnWidth = 6
            .Range("L1").ColumnWidth = 9
            .Range("M1").ColumnWidth = 8
            .Range("N1").ColumnWidth = 8

            .Cells(2, 2) = PrintTitle
            .Cells(2, 6) = PrintSubTitle
            .Cells(2, 11) = PrintTime
        End With

        sAryNo = 4


        With oSheet1
            For i = 0 To PrintLineCount - 1
                sAryNo = sAryNo + 1
                .Cells(sAryNo, 2) = PrintA0(i)
                .Cells(sAryNo, 3) = PrintA1(i)
                .Cells(sAryNo, 4) = PrintA2(i)
                .Cells(sAryNo, 5) = PrintA3(i)
                .Cells(sAryNo, 6) = PrintA4(i)
                .Cells(sAryNo, 7) = PrintA5(i)
                .Cells(sAryNo, 8) = PrintA6(i)
                .Cells(sAryNo, 9) = PrintA7(i)
                .Cells(sAryNo, 10) = PrintA8(i)
                .Cells(sAryNo, 11) = PrintA9(i)
                .Cells(sAryNo, 12) = PrintA10(i)
                .Cells(sAryNo, 13) = PrintA11(i)
                .Cells(sAryNo, 14) = PrintA12(i)
            Next
        End With

        ' For PrintLineCount = 2, rows 5 and 6 are filled, FN1 is "6", the formatted block is
        ' B4:N6 and the footnote goes to D8.
        FN1 = sAryNo.ToString

        With oSheet1.Range("B4:N" & FN1)
            .Font.Size = 10
            .Interior.ColorIndex = 19
            .Borders(12).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(6, Excel.XlBorderWeight.xlMedium)
        End With

        With oSheet1
            ' Runs after the shading so the header fill overrides index 19 on row 4, as in the
            ' other reports.
            For i = 1 To 13
                .Cells(4, i + 1) = PrintHeader(i - 1)
                .Cells(4, i + 1).Interior.ColorIndex = 20
            Next
        End With

        ' ヘッダータイトル情報
        msg1 = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"   'v3.3.0n

        oSheet1.Range("D" & (sAryNo + 2).ToString).Font.Size = 9   'c17a
        oSheet1.Cells(sAryNo + 2, 4) = msg1

        '

        SaveExcel(ID1, oBook1, oA1)                     'V1.1.0n

    End Sub

    '
    '   AP - ユーザー索引詳細 V1.2.0a
    '
    Sub AppCode19ExcelIndex()

        ' Nine-column variant, B to J, fed from PrintA0 to PrintA8 and PrintHeader entries 0 to 8;
        ' the time stamp moves to I2, inside the narrower sheet.
        Dim oA1 As New Excel.Application
        Dim oBook1 As Excel.Workbook
        Dim oSheet1, oSheet2, oSheet3 As Excel.Worksheet
        Dim ID1, ID2, FN1 As String
        Dim msg1, msg2, msg3, msg4 As String
        Dim i, j, LineCount As Integer             'V1.1.0k
        Dim sAryNo, iID1 As Integer
        Dim oDr As Object

        sAryNo = 4
        ID1 = "ユーザ索引詳細"

        On Error Resume Next

        oA1.Visible = True
        oBook1 = oA1.Workbooks.Add
        oSheet1 = oBook1.Sheets(1)
        oSheet2 = oBook1.Sheets(2)
        oSheet3 = oBook1.Sheets(3)
        '
        oSheet2.Delete()
        oSheet3.Delete()
        oSheet1.Name = ID1

        With oSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True

            .Range("F2").Font.Size = 10
            .Range("F2").Font.Underline = True
            .Range("I2").Font.Size = 9

            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 20
            .Range("D1").ColumnWidth = 9
            .Range("E1").ColumnWidth = 15
            .Range("F1").ColumnWidth = 13
            .Range("G1").ColumnWidth = 10
            .Range("H1").ColumnWidth = 14
            .Range("I1").ColumnWidth = 9
            .Range("J1").ColumnWidth = 8

            .Cells(2, 2) = PrintTitle
            .Cells(2, 6) = PrintSubTitle
            .Cells(2, 9) = PrintTime
        End With


        ' sAryNo is not reset here; it still holds 4 from its initialisation, so data again starts
        ' at row 5.
        With oSheet1
            For i = 0 To PrintLineCount - 1
                sAryNo = sAryNo + 1
                .Cells(sAryNo, 2) = PrintA0(i)
                .Cells(sAryNo, 3) = PrintA1(i)
                .Cells(sAryNo, 4) = PrintA2(i)
                .Cells(sAryNo, 5) = PrintA3(i)
                .Cells(sAryNo, 6) = PrintA4(i)
                .Cells(sAryNo, 7) = PrintA5(i)
                .Cells(sAryNo, 8) = PrintA6(i)
                .Cells(sAryNo, 9) = PrintA7(i)
                .Cells(sAryNo, 10) = PrintA8(i)
            Next
        End With

        FN1 = sAryNo.ToString

        ' With the last data row in FN1, the block spans B4 to column J of that row, for example
        ' B4:J8 for four entries.
        With oSheet1.Range("B4:J" & FN1)
            .Font.Size = 10
            .Interior.ColorIndex = 19
            .Borders(12).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(6, Excel.XlBorderWeight.xlMedium)
        End With

        With oSheet1
            For i = 1 To 9
                .Cells(4, i + 1) = PrintHeader(i - 1)
                .Cells(4, i + 1).Interior.ColorIndex = 20
            Next
        End With

        ' ヘッダータイトル情報
        msg1 = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"   'v3.3.0n

        oSheet1.Range("D" & (sAryNo + 2).ToString).Font.Size = 9   'c17a
        oSheet1.Cells(sAryNo + 2, 4) = msg1

        '

        SaveExcel(ID1, oBook1, oA1)                     'V1.1.0n

    End Sub


End Class
