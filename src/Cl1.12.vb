' Builds up to three report sheets, each in a new, visible Excel instance through COM interop. The
' three subs differ in sheet name, column widths and how many columns they write. Each sub creates
' a workbook, keeps only its first sheet, and writes the title, subtitle and time near the top. It
' then copies PrintLineCount rows from the PrintA arrays below a header row taken from
' PrintHeader, and fills and borders that block. AppCode63Excel and AppCode64Excel add a second
' titled block from the PrintB arrays three rows lower. Each sub ends with a note line under the
' last data row and passes the sheet name, workbook and application to SaveExcel.
Option Explicit On

Imports Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Partial Public Class Cl1

    ''' <summary>
    ''' Lays out two stacked tables on one sheet, with formatting and headers across columns B to K.
    ''' PrintLineCount and PrintLineCount2 must already say how many entries of the PrintA and
    ''' PrintB arrays to read, and those arrays must hold at least that many items.
    ''' </summary>
    Sub AppCode63Excel()
        Dim c63Sheet1 As Worksheet
        Dim c63Sheet2 As Worksheet
        Dim c63Sheet3 As Worksheet
        Dim c63Range As Range
        Dim c63Row As Integer
        Dim c63i As Integer
        ' Visual Basic names are not case-sensitive, so c63row1 is the same variable as c63Row1
        ' below, and c63row later in this sub is the same variable as c63Row.
        Dim c63row1 As Integer
        Dim c63Target As String
        Dim c63SheetName As String
        Dim c63RowLine As String
        Dim c63Row1Line As String

        '空のExcelブックを開く
        Dim Excel_app63 As New Excel.Application
        Dim Book63 As Workbook
        '行数を求める
        c63Row = 4
        c63SheetName = "ﾗｲﾌﾞﾗﾘｷｬｯｼｭ･ﾓﾆﾀｰ"
        'EXCEL表示
        On Error Resume Next

        ' From here on, a failing call is skipped and the next statement runs. For example, if the
        ' new workbook has fewer than three sheets, the missing sheet variables stay Nothing and
        ' the sub carries on instead of stopping.
        Excel_app63.Visible = True
        ' Workbooks.Add gives a workbook with the application's default sheet count; only the
        ' first sheet is kept and renamed.
        Book63 = Excel_app63.Workbooks.Add
        '操作対象のWorksheetオブジェクトを取得
        c63Sheet1 = Book63.Sheets(1)
        c63Sheet2 = Book63.Sheets(2)
        c63Sheet3 = Book63.Sheets(3)
        '不要なシートを削除
        c63Sheet2.Delete()
        c63Sheet3.Delete()
        'シートに名前をつける
        c63Sheet1.Name = c63SheetName

        '書込(ﾀｲﾄﾙ部)
        With c63Sheet1
            '行幅、文字体、サイズを設定する
            '見出し部0個

            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("G2").Font.Size = 10
            .Range("G2").Font.Underline = True
            .Range("J2").Font.Size = 9
            '列幅を設定する
            .Range("B1", System.Reflection.Missing.Value).ColumnWidth = 4
            .Range("C1", System.Reflection.Missing.Value).ColumnWidth = 17
            .Range("D1", System.Reflection.Missing.Value).ColumnWidth = 9
            .Range("E1", System.Reflection.Missing.Value).ColumnWidth = 9
            .Range("F1", System.Reflection.Missing.Value).ColumnWidth = 9
            .Range("G1", System.Reflection.Missing.Value).ColumnWidth = 9
            .Range("H1", System.Reflection.Missing.Value).ColumnWidth = 9
            .Range("I1", System.Reflection.Missing.Value).ColumnWidth = 9
            .Range("J1", System.Reflection.Missing.Value).ColumnWidth = 8
            .Range("K1", System.Reflection.Missing.Value).ColumnWidth = 8

            ' Row 2 takes the title in B, the subtitle in G and the time in J, which match the
            ' fonts set on those cells above.
            .Cells(2, 2) = PrintTitle
            .Cells(2, 7) = PrintSubTitle
            '時間の入力
            .Cells(2, 10) = PrintTime
        End With


        '印刷データー　仮格納(PrintA) (ヘッダー)
        c63Row = 4

        '印刷データーの格納(ヘッダー)
        With c63Sheet1
            '見出し行数
            For c63i = 0 To PrintLineCount - 1
                ' c63Row starts at 4, the header row, and is increased before each write, so entry
                ' i lands on row 5 + i. With PrintLineCount = 3 the data fills rows 5 to 7 and
                ' c63Row ends at 7.
                c63Row = c63Row + 1
                .Cells(c63Row, 2) = PrintA0(c63i)
                .Cells(c63Row, 3) = PrintA1(c63i)
                .Cells(c63Row, 4) = PrintA2(c63i)
                .Cells(c63Row, 5) = PrintA3(c63i)
                .Cells(c63Row, 6) = PrintA4(c63i)
                .Cells(c63Row, 7) = PrintA5(c63i)
                .Cells(c63Row, 8) = PrintA6(c63i)
                .Cells(c63Row, 9) = PrintA7(c63i)
                .Cells(c63Row, 10) = PrintA8(c63i)
                .Cells(c63Row, 11) = PrintA9(c63i)
                '仮にヘッダー最大10列
            Next
        End With

        '書式　罫線(行の高さ)、格子(店名、チェック)、見出し行(ヘッダー)
        c63Row1Line = c63Row.ToString '行数を文字化
        ' The block spans header row 4 through the last data row. If PrintLineCount is 0 the loop
        ' never runs and the range is just B4:K4.
        c63Range = c63Sheet1.Range("B4:K" & c63Row1Line)
        c63Range.Font.Size = 10
        With c63Range
            ' The whole block gets one fill colour first. The header loop below must come after
            ' this step, because it gives the header cells a different colour index that this fill
            ' would otherwise cover.
            .Interior.ColorIndex = 19
            .Borders(XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(XlBordersIndex.xlInsideVertical).Weight = 2
            '罫線ひく
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, _
        Excel.XlColorIndex.xlColorIndexAutomatic, _
        System.Reflection.Missing.Value)
        End With
        '見出しに色をつける(青色)
        With c63Sheet1
            For c63i = 1 To 10
                ' PrintHeader(0) to PrintHeader(9) go into B4 to K4, one per formatted column.
                .Cells(4, c63i + 1) = PrintHeader(c63i - 1)
                .Cells(4, c63i + 1).Interior.ColorIndex = 20
            Next
        End With


        '印刷データー　仮格納(B) (著者)
        c63Row1 = c63Row + 3
        ' The second table's title row sits three rows below the last data row. With c63Row = 7
        ' this is row 10, which leaves two empty rows between the tables.
        c63Row1Line = c63Row1.ToString '行数を文字化

        ' Because c63row is c63Row, this replaces the first table's end row. That value is no
        ' longer needed once the first table is formatted.
        c63row = c63Row1
        With c63Sheet1
            .Range("B" & c63Row1Line).Font.Name = "ＭＳ 明朝"
            .Range("B" & c63Row1Line).Font.Size = 13
            .Range("B" & c63Row1Line).Font.Bold = True
            .Range("B" & c63Row1Line).Font.Underline = True
            .Range("G" & c63Row1Line).Font.Size = 9
            .Range("G" & c63Row1Line).Font.Underline = True
            ' The second title and subtitle use columns B and G, like row 2 for the first table.
            .Cells(c63Row1, 2) = PrintTitle2
            .Cells(c63Row1, 7) = PrintSubTitle2
        End With

        '印刷データーの格納(B)
        c63row = c63Row1 + 2
        With c63Sheet1
            '見出し行数
            For c63i = 0 To PrintLineCount2 - 1
                ' The second header row is c63Row1 + 2, and data starts one row below it. With
                ' c63Row1 = 10 and PrintLineCount2 = 2, headers go to row 12 and data to rows 13
                ' and 14.
                c63row = c63row + 1
                .Cells(c63row, 2) = PrintB0(c63i)
                .Cells(c63row, 3) = PrintB1(c63i)
                .Cells(c63row, 4) = PrintB2(c63i)
                .Cells(c63row, 5) = PrintB3(c63i)
                .Cells(c63row, 6) = PrintB4(c63i)
                .Cells(c63row, 7) = PrintB5(c63i)
                .Cells(c63row, 8) = PrintB6(c63i)
                .Cells(c63row, 9) = PrintB7(c63i)
                .Cells(c63row, 10) = PrintB8(c63i)
                .Cells(c63row, 11) = PrintB9(c63i)
                .Cells(c63row, 12) = PrintB10(c63i)
            Next
        End With
        '書式　罫線(行の高さ)、格子(店名、チェック)、見出し行(ヘッダー)

        c63RowLine = c63row.ToString '行数をString化

        ' + binds tighter than &, so c63Row1 + 2 is added before it is joined into the address.
        ' With the numbers above this gives B12:K14.
        c63Range = c63Sheet1.Range("B" & c63Row1 + 2 & ":K" & c63RowLine)
        c63Range.Font.Size = 10
        With c63Range
            .Interior.ColorIndex = 19
            .Borders(XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(XlBordersIndex.xlInsideVertical).Weight = 2
            '罫線ひく
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, _
        Excel.XlColorIndex.xlColorIndexAutomatic, _
        System.Reflection.Missing.Value)
        End With

        '見出しに色をつける(青色)
        With c63Sheet1
            For c63i = 1 To 10
                ' The same PrintHeader entries as the first table are reused, so both tables share
                ' their column titles.
                .Cells(c63Row1 + 2, c63i + 1) = PrintHeader(c63i - 1)
                .Cells(c63Row1 + 2, c63i + 1).Interior.ColorIndex = 20
            Next
        End With

        '一行コメント追加
        c63Target = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        ' The note goes in column D two rows below the last row written by the second loop,
        ' leaving one empty row between them. With c63row = 14 it lands in D16; with
        ' PrintLineCount2 = 0 it lands at c63Row1 + 4.
        c63Sheet1.Range("D" & (c63row + 2).ToString).Font.Size = 9
        c63Sheet1.Cells(c63row + 2, 4) = c63Target

        'ファイルを保存

        Call SaveExcel(c63SheetName, Book63, Excel_app63)
    End Sub


    ''' <summary>
    ''' Follows the same order of steps as AppCode63Excel. Here the formatted ranges and headers
    ''' cover nine columns, B to J, and the column widths differ.
    ''' </summary>
    Sub AppCode64Excel()
        Dim c64Sheet1 As Worksheet
        Dim c64Sheet2 As Worksheet
        Dim c64Sheet3 As Worksheet
        Dim c64Range As Range
        Dim c64Row As Integer
        Dim c64i As Integer
        Dim c64row1 As Integer
        Dim c64Target As String
        Dim c64SheetName As String
        Dim c64RowLine As String
        Dim c64Row1Line As String

        '空のExcelブックを開く
        Dim Excel_app64 As New Excel.Application
        Dim Book64 As Workbook
        '行数を求める
        c64Row = 4
        c64SheetName = "ﾌｧｲﾙIO･ﾓﾆﾀｰ"
        'EXCEL表示
        On Error Resume Next

        Excel_app64.Visible = True

        Book64 = Excel_app64.Workbooks.Add
        '操作対象のWorksheetオブジェクトを取得
        c64Sheet1 = Book64.Sheets(1)
        c64Sheet2 = Book64.Sheets(2)
        c64Sheet3 = Book64.Sheets(3)
        '不要なシートを削除
        c64Sheet2.Delete()
        c64Sheet3.Delete()
        'シートに名前をつける
        c64Sheet1.Name = c64SheetName

        '書込(ﾀｲﾄﾙ部)
        With c64Sheet1
            '行幅、文字体、サイズを設定する
            '見出し部0個
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("G2").Font.Size = 10
            .Range("G2").Font.Underline = True
            .Range("I2").Font.Size = 9
            '列幅を設定する
            .Range("B1", System.Reflection.Missing.Value).ColumnWidth = 4
            .Range("C1", System.Reflection.Missing.Value).ColumnWidth = 17
            .Range("D1", System.Reflection.Missing.Value).ColumnWidth = 16
            .Range("E1", System.Reflection.Missing.Value).ColumnWidth = 11
            .Range("F1", System.Reflection.Missing.Value).ColumnWidth = 11
            .Range("G1", System.Reflection.Missing.Value).ColumnWidth = 12
            .Range("H1", System.Reflection.Missing.Value).ColumnWidth = 12
            .Range("I1", System.Reflection.Missing.Value).ColumnWidth = 9
            .Range("J1", System.Reflection.Missing.Value).ColumnWidth = 9


            ' The time goes to I2 in this sheet, matching the smaller font set on I2 above.
            .Cells(2, 2) = PrintTitle
            .Cells(2, 7) = PrintSubTitle
            '時間の入力
            .Cells(2, 9) = PrintTime
        End With

        '印刷データー　仮格納(PrintA) (ヘッダー)
        c64Row = 4

        '印刷データーの格納(ヘッダー)
        With c64Sheet1
            '見出し行数
            For c64i = 0 To PrintLineCount - 1
                ' Data rows start at row 5, and c64Row ends on the last row written; the range
                ' below is built from that value.
                c64Row = c64Row + 1
                .Cells(c64Row, 2) = PrintA0(c64i)
                .Cells(c64Row, 3) = PrintA1(c64i)
                .Cells(c64Row, 4) = PrintA2(c64i)
                .Cells(c64Row, 5) = PrintA3(c64i)
                .Cells(c64Row, 6) = PrintA4(c64i)
                .Cells(c64Row, 7) = PrintA5(c64i)
                .Cells(c64Row, 8) = PrintA6(c64i)
                .Cells(c64Row, 9) = PrintA7(c64i)
                .Cells(c64Row, 10) = PrintA8(c64i)
                .Cells(c64Row, 11) = PrintA9(c64i)
                '仮にヘッダー最大10列
            Next
        End With

        '書式　罫線(行の高さ)、格子(店名、チェック)、見出し行(ヘッダー)
        c64Row1Line = c64Row.ToString '行数をString化

        ' Borders and fill cover header row 4 through the last data row across B to J. With
        ' PrintLineCount = 0 this is only B4:J4.
        c64Range = c64Sheet1.Range("B4:J" & c64Row1Line)
        c64Range.Font.Size = 10
        With c64Range
            .Interior.ColorIndex = 19
            .Borders(XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(XlBordersIndex.xlInsideVertical).Weight = 2
            '罫線ひく
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, _
        Excel.XlColorIndex.xlColorIndexAutomatic, _
        System.Reflection.Missing.Value)
        End With

        '見出しに色をつける(青色)
        With c64Sheet1
            ' Nine headers, PrintHeader(0) to PrintHeader(8), fill B4 to J4 after the block fill
            ' above, so their own colour is kept.
            For c64i = 1 To 9
                .Cells(4, c64i + 1) = PrintHeader(c64i - 1)
                .Cells(4, c64i + 1).Interior.ColorIndex = 20
            Next
        End With


        '印刷データー　仮格納(B) (著者)
        c64Row1 = c64Row + 3
        ' The second title row is three rows below the first table's last row; with c64Row = 7 it
        ' is row 10.
        c64Row1Line = c64Row1.ToString

        ' c64row is the same variable as c64Row, so the first table's end row is replaced here.
        c64row = c64Row1
        With c64Sheet1
            .Range("B" & c64Row1Line).Font.Name = "ＭＳ 明朝"
            .Range("B" & c64Row1Line).Font.Size = 13
            .Range("B" & c64Row1Line).Font.Bold = True
            .Range("B" & c64Row1Line).Font.Underline = True
            .Range("F" & c64Row1Line).Font.Size = 9
            .Range("F" & c64Row1Line).Font.Underline = True
            .Range("J2", System.Reflection.Missing.Value).Font.Size = 8
            ' In this sheet the second subtitle goes to column F, matching the font set on F for
            ' that row.
            .Cells(c64Row1, 2) = PrintTitle2
            .Cells(c64Row1, 6) = PrintSubTitle2
        End With

        '印刷データーの格納(B)
        c64row = c64Row1 + 2
        With c64Sheet1
            '見出し行数
            For c64i = 0 To PrintLineCount2 - 1
                ' The second header row is c64Row1 + 2 and data starts on the row after it. Ten
                ' PrintB arrays, PrintB0 to PrintB9, are read for each row.
                c64row = c64row + 1
                .Cells(c64row, 2) = PrintB0(c64i)
                .Cells(c64row, 3) = PrintB1(c64i)
                .Cells(c64row, 4) = PrintB2(c64i)
                .Cells(c64row, 5) = PrintB3(c64i)
                .Cells(c64row, 6) = PrintB4(c64i)
                .Cells(c64row, 7) = PrintB5(c64i)
                .Cells(c64row, 8) = PrintB6(c64i)
                .Cells(c64row, 9) = PrintB7(c64i)
                .Cells(c64row, 10) = PrintB8(c64i)
                .Cells(c64row, 11) = PrintB9(c64i)
            Next
        End With

        '書式　罫線(行の高さ)、格子(店名、チェック)、見出し行(ヘッダー)
        c64RowLine = c64row.ToString '行数をString化

        ' With c64Row1 = 10 and two PrintB entries, this address becomes B12:J14.
        c64Range = c64Sheet1.Range("B" & c64Row1 + 2 & ":J" & c64RowLine)
        c64Range.Font.Size = 10
        With c64Range
            .Interior.ColorIndex = 19
            .Borders(XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(XlBordersIndex.xlInsideVertical).Weight = 2
            '罫線ひく
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, _
        Excel.XlColorIndex.xlColorIndexAutomatic, _
        System.Reflection.Missing.Value)
        End With

        '見出しに色をつける(青色)
        With c64Sheet1
            For c64i = 1 To 9
                .Cells(c64Row1 + 2, c64i + 1) = PrintHeader(c64i - 1)
                .Cells(c64Row1 + 2, c64i + 1).Interior.ColorIndex = 20
            Next
        End With

        '一行コメント追加
        c64Target = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        ' The note is placed two rows under the last PrintB row, or at c64Row1 + 4 when
        ' PrintLineCount2 is 0.
        c64Sheet1.Range("D" & (c64row + 2).ToString).Font.Size = 9
        c64Sheet1.Cells(c64row + 2, 4) = c64Target

        'ファイルを保存

        Call SaveExcel(c64SheetName, Book64, Excel_app64)
    End Sub

    ''' <summary>
    ''' Single-table variant: a title row, a subtitle on row 3 and one table whose header is row 5.
    ''' No second table is built from the PrintB arrays.
    ''' </summary>
    Sub AppCode65Excel()
        Dim c65Sheet1 As Worksheet
        Dim c65Sheet2 As Worksheet
        Dim c65Sheet3 As Worksheet
        Dim c65Range As Range
        Dim c65Row As Integer
        Dim c65i As Integer
        Dim c65Target As String
        Dim c65SheetName As String
        Dim c65RowLine As String

        '空のExcelブックを開く
        Dim Excel_app65 As New Excel.Application
        Dim book65 As Workbook
        '行数を求める
        c65Row = 5
        c65SheetName = "ｷｬｯｼｭﾋｯﾄ･ﾓﾆﾀｰ"
        'EXCEL表示
        On Error Resume Next
        Excel_app65.Visible = True
        book65 = Excel_app65.Workbooks.Add
        '操作対象のWorksheetオブジェクトを取得
        c65Sheet1 = book65.Sheets(1)
        c65Sheet2 = book65.Sheets(2)
        c65Sheet3 = book65.Sheets(3)
        '不要なシートを削除
        c65Sheet2.Delete()
        c65Sheet3.Delete()
        'シートに名前をつける
        c65Sheet1.Name = c65SheetName
        '書込(ﾀｲﾄﾙ部)
        With c65Sheet1
            '行幅、文字体、サイズを設定する
            '見出し部1個
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            ' The subtitle sits in E3, on its own row, which is why the table starts one row lower
            ' than in the other two subs.
            .Range("E3").Font.Size = 10
            .Range("E3").Font.Underline = True
            .Range("K2").Font.Size = 9
            '列幅を設定する
            .Range("B1").ColumnWidth = 18
            .Range("C1").ColumnWidth = 8
            .Range("D1").ColumnWidth = 8
            .Range("E1").ColumnWidth = 8
            .Range("F1").ColumnWidth = 8
            .Range("G1").ColumnWidth = 8
            .Range("H1").ColumnWidth = 8
            .Range("I1").ColumnWidth = 8
            .Range("J1").ColumnWidth = 8
            .Range("K1").ColumnWidth = 8
            .Range("L1").ColumnWidth = 8
            .Cells(2, 2) = PrintTitle
            .Cells(3, 5) = PrintSubTitle
            '時間の入力
            .Cells(2, 11) = PrintTime
        End With

        '印刷データーの格納
        'かりスタートを6行目にした
        c65Row = 5
        With c65Sheet1
            For c65i = 0 To PrintLineCount - 1
                ' Entry i goes to row 6 + i. Twelve PrintA arrays, PrintA0 to PrintA11, are read
                ' for each row, into columns B to M.
                c65Row = c65Row + 1
                .Cells(c65Row, 2) = PrintA0(c65i)
                .Cells(c65Row, 3) = PrintA1(c65i)
                .Cells(c65Row, 4) = PrintA2(c65i)
                .Cells(c65Row, 5) = PrintA3(c65i)
                .Cells(c65Row, 6) = PrintA4(c65i)
                .Cells(c65Row, 7) = PrintA5(c65i)
                .Cells(c65Row, 8) = PrintA6(c65i)
                .Cells(c65Row, 9) = PrintA7(c65i)
                .Cells(c65Row, 10) = PrintA8(c65i)
                .Cells(c65Row, 11) = PrintA9(c65i)
                .Cells(c65Row, 12) = PrintA10(c65i)
                .Cells(c65Row, 13) = PrintA11(c65i)
            Next
        End With

        '書式　罫線(行の高さ)、格子(店名、チェック)、見出し行(ヘッダー)
        c65RowLine = c65Row.ToString '行数をString化
        ' With PrintLineCount = 3 the data fills rows 6 to 8 and the range is B5:L8; with 0 rows
        ' it is only B5:L5.
        c65Range = c65Sheet1.Range("B5:L" & c65RowLine)
        c65Range.Font.Size = 10
        With c65Range
            .Interior.ColorIndex = 19
            .Borders(XlBordersIndex.xlInsideHorizontal).Weight = 2
            .Borders(XlBordersIndex.xlInsideVertical).Weight = 2
            '罫線ひく
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, _
            Excel.XlColorIndex.xlColorIndexAutomatic, _
            System.Reflection.Missing.Value)
        End With
        '見出しに色をつける(青色)
        With c65Sheet1
            ' Eleven headers, PrintHeader(0) to PrintHeader(10), go to B5 to L5, coloured after
            ' the block fill so that their colour is kept.
            For c65i = 1 To 11
                .Cells(5, c65i + 1) = PrintHeader(c65i - 1)
                .Cells(5, c65i + 1).Interior.ColorIndex = 20
            Next
        End With
        '一行コメント追加
        c65Target = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' The note lands two rows below the last data row; with c65Row = 8 that is D10.
        c65Sheet1.Range("D" & (c65Row + 2).ToString).Font.Size = 9
        c65Sheet1.Cells(c65Row + 2, 4) = c65Target

        'ファイルを保存

        Call SaveExcel(c65SheetName, book65, Excel_app65)
    End Sub


End Class
