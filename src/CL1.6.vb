' Builds Excel report workbooks from data that callers first place in the partial class's shared
' members: a title and print time, header arrays, a line count and parallel column arrays (PrintA0
' and up, plus PrintB0 and up for a second sheet). Each public method starts its own Excel
' instance and adds a workbook. It keeps one or two sheets and writes a title in row 2, headers in
' row 4 and one data line per row from row 5. It then colours and borders the table and puts a
' footnote two rows below it. Every method ends by handing the first sheet's name, the workbook
' and the Excel instance to SaveExcel. Option Strict Off lets the untyped Sheets(n) results be
' assigned to Worksheet variables and values be assigned straight to cells.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Public Class Cl1

    '##############################################################################
    Public Sub AppCode1Excel()

        Dim appEXL As Excel.Application
        Dim xlWBook1 As Excel.Workbook
        Dim xlWSheet1 As Excel.Worksheet
        Dim xlWSheet2 As Excel.Worksheet
        Dim xlWSheet3 As Excel.Worksheet
        Dim xlER As Excel.Range
        ' Kyori indexes the data arrays and header slots, and Gyo is the worksheet row being
        ' written.
        Dim Kyori As Integer
        Dim Gyo As Integer
        Dim Wk As String

        Dim strName As String

        ' A new Excel instance is started on every call and is not closed here; it is passed to
        ' SaveExcel at the end.
        appEXL = New Excel.ApplicationClass
        ' Gyo starts at the header row, 4. The loop increments it before writing, so data begins
        ' on row 5 and afterwards Gyo equals 4 + PrintLineCount, the last data row.
        Gyo = 4

        strName = "Oracle基本情報"
        ' From here on, any failing statement is skipped and execution continues with the next
        ' one. A missing sheet or an array shorter than the line count therefore never stops the
        ' export; that one step is simply left undone.
        On Error Resume Next
        appEXL.Visible = True

        '## Workbookの追加
        xlWBook1 = appEXL.Workbooks.Add

        'UPD 20050219 START
        xlWSheet1 = xlWBook1.Sheets(1)
        ' A new workbook is expected to hold at least three sheets. All three references are taken
        ' before either delete, so removing sheet 2 does not change which sheet xlWSheet3 refers
        ' to, and only the report sheet remains.
        xlWSheet2 = xlWBook1.Sheets(2)
        xlWSheet3 = xlWBook1.Sheets(3)
        xlWSheet2.Delete()
        xlWSheet3.Delete()
        'UPD 20050219 END

        xlWSheet1.Name = strName

        With xlWSheet1
            '** フォントを設定 **
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("C2").Font.Size = 9

            .Range("B1").ColumnWidth = 24
            .Range("C1").ColumnWidth = 60

            ' Row 2 is the title block: the title goes in B2 with the large underlined font set
            ' above, and the print time goes in C2 at size 9.
            .Cells(2, 2) = PrintTitle
            .Cells(2, 3) = PrintTime
        End With

        With xlWSheet1
            ' Each iteration writes one report line, PrintA0 to column B and PrintA1 to column C.
            ' With PrintLineCount = 3, rows 5 to 7 are written and Gyo ends at 7; with 0 the body
            ' never runs and Gyo stays 4.
            For Kyori = 0 To PrintLineCount - 1
                Gyo = Gyo + 1
                .Cells(Gyo, 2) = PrintA0(Kyori)
                .Cells(Gyo, 3) = PrintA1(Kyori)
            Next
        End With
        Wk = Gyo.ToString

        ' The table range runs from the header row to the last data row, for example B4:C7 in the
        ' case above. When the loop wrote nothing, it is just B4:C4, and its last column must
        ' match the last column written.
        xlER = xlWSheet1.Range("B4:C" & Wk)
        With xlER
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = 2

            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
        End With

        With xlWSheet1
            For Kyori = 1 To 2
                ' The headers are written and recoloured after the whole range was filled, because
                ' row 4 lies inside that range. In the other order, the header cells would end up
                ' in the body colour. Kyori 1 and 2 put PrintHeader(0) and (1) into columns B and
                ' C.
                .Cells(4, Kyori + 1) = PrintHeader(Kyori - 1)
                .Cells(4, Kyori + 1).Interior.ColorIndex = 20
            Next
        End With

        ' The footnote goes two rows below the last data row, leaving one blank row; with Gyo = 7
        ' it lands in B9. The small font is applied to that same cell.
        Wk = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        xlWSheet1.Range("B" & (Gyo + 2).ToString).Font.Size = 9
        xlWSheet1.Cells(Gyo + 2, 2) = Wk

        ' The sheet name given to SaveExcel is the one assigned to the only remaining sheet.
        SaveExcel(strName, xlWBook1, appEXL)

    End Sub
    '##############################################################################
    '20050219
    Public Sub AppCode2Excel()

        Dim appEXL As Excel.Application
        Dim xlWBook1 As Excel.Workbook
        Dim xlWSheet1 As Excel.Worksheet
        Dim xlWSheet2 As Excel.Worksheet
        Dim xlWSheet3 As Excel.Worksheet
        Dim xlER As Excel.Range
        Dim Kyori As Integer
        Dim Gyo As Integer
        Dim Wk As String

        Dim strName As String

        appEXL = New Excel.ApplicationClass
        Gyo = 4

        strName = "初期パラメータ"
        On Error Resume Next
        appEXL.Visible = True

        '## Workbookの追加
        xlWBook1 = appEXL.Workbooks.Add
        'UPD 20050219 START
        xlWSheet1 = xlWBook1.Sheets(1)
        xlWSheet2 = xlWBook1.Sheets(2)
        xlWSheet3 = xlWBook1.Sheets(3)
        xlWSheet2.Delete()
        xlWSheet3.Delete()
        'UPD 20050219 END

        xlWSheet1.Name = strName

        With xlWSheet1
            '** フォントを設定 **
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("E2").Font.Size = 9

            .Cells(2, 2) = PrintTitle
            ' The print time goes to E2 here because this table is wider, and E2 is the cell given
            ' the small font above.
            .Cells(2, 5) = PrintTime

            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 28
            .Range("D1").ColumnWidth = 42
        End With

        With xlWSheet1
            ' Six parallel arrays, PrintA0 to PrintA5, fill columns B to G, and only column D gets
            ' a leading space. If an array is shorter than PrintLineCount, its later cells are
            ' left empty because the failing assignment is skipped.
            For Kyori = 0 To PrintLineCount - 1
                Gyo = Gyo + 1
                .Cells(Gyo, 2) = PrintA0(Kyori)
                .Cells(Gyo, 3) = PrintA1(Kyori)
                .Cells(Gyo, 4) = " " & PrintA2(Kyori)
                .Cells(Gyo, 5) = PrintA3(Kyori)
                .Cells(Gyo, 6) = PrintA4(Kyori)
                .Cells(Gyo, 7) = PrintA5(Kyori)
            Next
        End With

        Wk = Gyo.ToString

        ' The range ends at column G to cover all six written columns, B through G.
        xlER = xlWSheet1.Range("B4:G" & Wk)
        With xlER
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = 2

            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
        End With

        With xlWSheet1
            ' PrintHeader(0) to PrintHeader(5) go to columns B to G, so PrintHeader needs six
            ' entries for a complete header row.
            For Kyori = 1 To 6
                .Cells(4, Kyori + 1) = PrintHeader(Kyori - 1)
                .Cells(4, Kyori + 1).Interior.ColorIndex = 20
            Next
        End With

        xlER = xlWSheet1.Range("D4:D" & Wk)
        xlER.HorizontalAlignment = True


        Wk = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        xlWSheet1.Range("B" & (Gyo + 2).ToString).Font.Size = 9
        xlWSheet1.Cells(Gyo + 2, 2) = Wk

        SaveExcel(strName, xlWBook1, appEXL)

    End Sub
    '##############################################################################
    '20050219
    Public Sub AppCode3Excel()

        Dim appEXL As Excel.Application
        Dim xlWBook1 As Excel.Workbook
        Dim xlWSheet1 As Excel.Worksheet
        Dim xlWSheet2 As Excel.Worksheet
        Dim xlWSheet3 As Excel.Worksheet
        Dim xlER As Excel.Range
        Dim Kyori As Integer
        Dim Gyo As Integer
        Dim Wk As String

        Dim strName As String

        appEXL = New Excel.ApplicationClass
        Gyo = 4

        strName = "グローバル情報"
        On Error Resume Next
        appEXL.Visible = True

        '## Workbookの追加
        xlWBook1 = appEXL.Workbooks.Add

        'UPD 20050219 START
        xlWSheet1 = xlWBook1.Sheets(1)
        xlWSheet2 = xlWBook1.Sheets(2)
        xlWSheet3 = xlWBook1.Sheets(3)
        xlWSheet2.Delete()
        xlWSheet3.Delete()
        'UPD 20050219 END

        xlWSheet1.Name = strName

        With xlWSheet1
            '** フォントを設定 **
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("E2").Font.Size = 9

            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 28
            ' Columns D and E get equal widths.
            .Range("D1").ColumnWidth = 31
            .Range("E1").ColumnWidth = 31

            .Cells(2, 2) = PrintTitle
            .Cells(2, 5) = PrintTime
        End With

        With xlWSheet1
            For Kyori = 0 To PrintLineCount - 1
                Gyo = Gyo + 1
                .Cells(Gyo, 2) = PrintA0(Kyori)
                ' Columns C to E get a leading space before the value, while column B is written
                ' unchanged.
                .Cells(Gyo, 3) = " " & PrintA1(Kyori)
                .Cells(Gyo, 4) = " " & PrintA2(Kyori)
                .Cells(Gyo, 5) = " " & PrintA3(Kyori)
            Next
        End With

        Wk = Gyo.ToString

        xlER = xlWSheet1.Range("B4:E" & Wk)
        With xlER
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = 2

            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
        End With

        With xlWSheet1
            ' Four headers, PrintHeader(0) to (3), fill columns B to E.
            For Kyori = 1 To 4
                .Cells(4, Kyori + 1) = PrintHeader(Kyori - 1)
                .Cells(4, Kyori + 1).Interior.ColorIndex = 20
            Next
        End With

        Wk = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' Unlike the other exports, the footnote here is placed in column D, still two rows below
        ' the table.
        xlWSheet1.Range("D" & (Gyo + 2).ToString).Font.Size = 9
        xlWSheet1.Cells(Gyo + 2, 4) = Wk

        SaveExcel(strName, xlWBook1, appEXL)

    End Sub
    '##############################################################################
    '20050219
    Public Sub AppCode4Excel()

        Dim appEXL As Excel.Application
        Dim xlWBook1 As Excel.Workbook
        Dim xlWSheet1 As Excel.Worksheet

        Dim xlWSheet2 As Excel.Worksheet
        Dim xlWSheet3 As Excel.Worksheet
        Dim xlER As Excel.Range
        Dim Kyori As Integer
        Dim Gyo As Integer
        Dim Wk As String

        Dim strName As String
        Dim strName2 As String

        appEXL = New Excel.ApplicationClass
        Gyo = 4

        ' The first name is used for the sheet holding the PrintA data and is also the name passed
        ' to SaveExcel. The second name is used for the sheet holding the PrintB data.
        strName = "ﾛｸﾞ,ｺﾝﾄﾛｰﾙ･ﾌｧｲﾙ"
        strName2 = "コントロール・ファイル"
        On Error Resume Next
        appEXL.Visible = True

        '## Workbookの追加
        xlWBook1 = appEXL.Workbooks.Add
        xlWSheet1 = xlWBook1.Sheets(1)
        xlWSheet2 = xlWBook1.Sheets(2)
        xlWSheet3 = xlWBook1.Sheets(3)
        ' Only sheet 3 is removed, because this export fills two sheets.
        xlWSheet3.Delete()

        xlWSheet1.Name = strName
        xlWSheet2.Name = strName2

        ' 1枚目: REDOLOGファイル (PrintA0〜PrintA6)
        With xlWSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("F2").Font.Size = 9

            .Range("B1").ColumnWidth = 8
            .Range("C1").ColumnWidth = 10
            .Range("D1").ColumnWidth = 20
            .Range("E1").ColumnWidth = 40
            .Range("F1").ColumnWidth = 10
            .Range("G1").ColumnWidth = 8
            .Range("H1").ColumnWidth = 12

            .Cells(2, 2) = PrintTitle
            .Cells(2, 6) = PrintTime
        End With

        With xlWSheet1
            ' Seven arrays, PrintA0 to PrintA6, fill columns B to H, and only column C gets a
            ' leading space.
            For Kyori = 0 To PrintLineCount - 1
                Gyo = Gyo + 1
                .Cells(Gyo, 2) = PrintA0(Kyori)
                .Cells(Gyo, 3) = " " & PrintA1(Kyori)
                .Cells(Gyo, 4) = PrintA2(Kyori)
                .Cells(Gyo, 5) = PrintA3(Kyori)
                .Cells(Gyo, 6) = PrintA4(Kyori)
                .Cells(Gyo, 7) = PrintA5(Kyori)
                .Cells(Gyo, 8) = PrintA6(Kyori)
            Next
        End With

        Wk = Gyo.ToString

        ' The range reaches column H, the seventh written column.
        xlER = xlWSheet1.Range("B4:H" & Wk)
        With xlER
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = 2

            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
        End With

        With xlWSheet1
            ' PrintHeader(0) to PrintHeader(6) label columns B to H.
            For Kyori = 1 To 7
                .Cells(4, Kyori + 1) = PrintHeader(Kyori - 1)
                .Cells(4, Kyori + 1).Interior.ColorIndex = 20
            Next
        End With

        Wk = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        xlWSheet1.Range("B" & (Gyo + 2).ToString).Font.Size = 9
        xlWSheet1.Cells(Gyo + 2, 2) = Wk

        ' 2枚目: コントロール・ファイル情報 (PrintB0〜PrintB3)
        Gyo = 4

        ' Gyo was reset to 4 just above because it still held the first table's last row; without
        ' the reset, the second table would start below where the first one ended. This sheet
        ' takes its title from PrintTitle2 and has no print-time cell.
        With xlWSheet2
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True

            .Range("B1").ColumnWidth = 6
            .Range("C1").ColumnWidth = 20
            .Range("D1").ColumnWidth = 40
            .Range("E1").ColumnWidth = 12

            .Cells(2, 2) = PrintTitle2
        End With

        With xlWSheet2
            ' The second table is driven by PrintLineCount2 and PrintB0 to PrintB3, independently
            ' of the first sheet's count. With PrintLineCount2 = 2 it fills rows 5 and 6, and the
            ' range below becomes B4:E6.
            For Kyori = 0 To PrintLineCount2 - 1
                Gyo = Gyo + 1
                .Cells(Gyo, 2) = PrintB0(Kyori)
                .Cells(Gyo, 3) = PrintB1(Kyori)
                .Cells(Gyo, 4) = PrintB2(Kyori)
                .Cells(Gyo, 5) = PrintB3(Kyori)
            Next
        End With

        Wk = Gyo.ToString

        xlER = xlWSheet2.Range("B4:E" & Wk)
        With xlER
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = 2

            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
        End With

        With xlWSheet2
            For Kyori = 1 To 4
                ' This sheet's headers come from PrintHeader2, not PrintHeader.
                .Cells(4, Kyori + 1) = PrintHeader2(Kyori - 1)
                .Cells(4, Kyori + 1).Interior.ColorIndex = 20
            Next
        End With

        Wk = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        xlWSheet2.Range("B" & (Gyo + 2).ToString).Font.Size = 9
        xlWSheet2.Cells(Gyo + 2, 2) = Wk

        ' Both filled sheets belong to the workbook passed here, although only the first sheet's
        ' name is given.
        SaveExcel(strName, xlWBook1, appEXL)

    End Sub
    '##############################################################################
    Public Sub AppCode5Excel()

        Dim appEXL As Excel.Application
        Dim xlWBook1 As Excel.Workbook
        Dim xlWSheet1 As Excel.Worksheet
        Dim xlWSheet2 As Excel.Worksheet
        Dim xlWSheet3 As Excel.Worksheet
        Dim xlER As Excel.Range
        Dim Kyori As Integer
        Dim Gyo As Integer
        Dim Wk As String

        Dim strName As String
        Dim strName2 As String

        appEXL = New Excel.ApplicationClass
        Gyo = 4

        strName = "ＳＧＡ情報"
        strName2 = "共有プール内訳"
        On Error Resume Next
        appEXL.Visible = True

        '## Workbookの追加
        xlWBook1 = appEXL.Workbooks.Add

        xlWSheet1 = xlWBook1.Sheets(1)
        xlWSheet2 = xlWBook1.Sheets(2)
        xlWSheet3 = xlWBook1.Sheets(3)
        xlWSheet3.Delete()

        ' The two kept sheets are renamed before any writing; the first holds the PrintA table and
        ' the second the PrintB table.
        xlWSheet1.Name = strName
        xlWSheet2.Name = strName2

        With xlWSheet1
            '** フォントを設定 **
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("E2").Font.Size = 9

            .Range("B1").ColumnWidth = 30
            .Range("C1").ColumnWidth = 18
            .Range("D1").ColumnWidth = 18
            .Range("E1").ColumnWidth = 18

            .Cells(2, 2) = PrintTitle
            .Cells(2, 5) = PrintTime
        End With

        With xlWSheet1
            For Kyori = 0 To PrintLineCount - 1
                Gyo = Gyo + 1
                .Cells(Gyo, 2) = PrintA0(Kyori)
                ' Columns C to E get a leading space before the value, while column B is written
                ' unchanged.
                .Cells(Gyo, 3) = " " & PrintA1(Kyori)
                .Cells(Gyo, 4) = " " & PrintA2(Kyori)
                .Cells(Gyo, 5) = " " & PrintA3(Kyori)
            Next
        End With

        Wk = Gyo.ToString

        xlER = xlWSheet1.Range("B4:E" & Wk)
        With xlER
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = 2

            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
        End With

        ' As in the other exports, the header colour is applied after the body fill, so row 4
        ' keeps its own colour.
        With xlWSheet1
            For Kyori = 1 To 4
                .Cells(4, Kyori + 1) = PrintHeader(Kyori - 1)
                .Cells(4, Kyori + 1).Interior.ColorIndex = 20
            Next
        End With

        Wk = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        xlWSheet1.Range("B" & (Gyo + 2).ToString).Font.Size = 9
        xlWSheet1.Cells(Gyo + 2, 2) = Wk

        ' Reset to the header row before the second sheet, because Gyo still holds the first
        ' table's last row.
        Gyo = 4

        With xlWSheet2
            '** フォントを設定 **
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("E2").Font.Size = 9

            .Range("B1").ColumnWidth = 6
            .Range("C1").ColumnWidth = 12
            .Range("D1").ColumnWidth = 30
            .Range("E1").ColumnWidth = 18
            .Range("F1").ColumnWidth = 14
            .Range("G1").ColumnWidth = 14

            .Cells(2, 2) = PrintTitle2
        End With

        With xlWSheet2
            ' Six PrintB arrays fill columns B to G, and every column except B gets a leading
            ' space. The row count comes from PrintLineCount2, so this table can differ in length
            ' from the first.
            For Kyori = 0 To PrintLineCount2 - 1
                Gyo = Gyo + 1
                .Cells(Gyo, 2) = PrintB0(Kyori)
                .Cells(Gyo, 3) = " " & PrintB1(Kyori)
                .Cells(Gyo, 4) = " " & PrintB2(Kyori)
                .Cells(Gyo, 5) = " " & PrintB3(Kyori)
                .Cells(Gyo, 6) = " " & PrintB4(Kyori)
                .Cells(Gyo, 7) = " " & PrintB5(Kyori)
            Next
        End With

        Wk = Gyo.ToString

        ' The range ends at column G to match the six columns written on this sheet.
        xlER = xlWSheet2.Range("B4:G" & Wk)
        With xlER
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = 2

            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic)
        End With

        With xlWSheet2
            For Kyori = 1 To 6
                ' PrintHeader2(0) to PrintHeader2(5) label columns B to G on the second sheet.
                .Cells(4, Kyori + 1) = PrintHeader2(Kyori - 1)
                .Cells(4, Kyori + 1).Interior.ColorIndex = 20
            Next
        End With

        Wk = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' On this sheet the footnote goes in column D, two rows below the table.
        xlWSheet2.Range("D" & (Gyo + 2).ToString).Font.Size = 9
        xlWSheet2.Cells(Gyo + 2, 4) = Wk

        ' The first sheet's name is passed even though the workbook now holds two filled sheets.
        SaveExcel(strName, xlWBook1, appEXL)

    End Sub
    '##############################################################################

End Class
