' Builds Excel reports by automation, each in a new visible Excel instance with a workbook cut
' down to one sheet. Each method reads the title, subtitle, time, headers and row arrays held in
' class members. It writes them as a shaded, bordered table whose header is row 4 and whose first
' column is B, then adds a note two rows below the last row. Each hands the workbook to SaveExcel
' under the same name it gave the sheet. The three methods follow the same sequence and differ in
' column count, widths, where the subtitle and time go, and, in AppCode61Excel, an optional second
' table. The members must be filled before a call, since these methods only read them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class Cl1

    ''' <summary>
    ''' Writes a ten-column table (B to K) from PrintA0 to PrintA9, with headers from PrintHeader(0)
    ''' to PrintHeader(9).
    ''' </summary>
    Public Sub AppCode60Excel()

        'EXCEL オブジェクトの変数定義

        Dim xlApp As New Excel.Application
        Dim xlBook As Excel.Workbook        'ワークブック
        ' In VB.NET all three names take the Worksheet type.
        Dim xlSheet1, xlSheet2, xlSheet3 As Excel.Worksheet      'ワークシート
        Dim xlRange As Excel.Range       'セル範囲
        Dim G_ExcelFile As String      'セーブするファイル名
        Dim G_Comments As String
        Dim R_Cnt As Integer
        Dim I As Integer, S_cnt As String

        'カウンタの初期化

        R_Cnt = 4

        G_ExcelFile = "セッション・モニター"

        ' From here on a failing statement is skipped and execution goes on with the next one. An
        ' out-of-range array index or a failed Excel call therefore leaves a gap in the sheet
        ' instead of stopping the method, and nothing reports the error.
        On Error Resume Next     'エラートラップの設定

        'Excel表示状態に変更
        xlApp.Visible = True

        'ブック追加
        xlBook = xlApp.Workbooks.Add()

        ' The workbook is reduced to its first sheet; if a new workbook has fewer than three
        ' sheets, these calls fail and the error trap skips them.
        xlSheet1 = xlBook.Sheets(1) : xlSheet2 = xlBook.Sheets(2) : xlSheet3 = xlBook.Sheets(3)

        xlSheet2.Delete() : xlSheet3.Delete()

        'シート名称
        xlSheet1.Name = G_ExcelFile

        ' Row 2 carries the title in B2 (large, bold, underlined), the subtitle in F2 and the time
        ' in J2; the fonts are set first and the values written later.
        xlSheet1.Range("B2").Font.Name() = "ＭＳ 明朝"
        xlSheet1.Range("B2").Font.Size = 13
        xlSheet1.Range("B2").Font.Bold = True
        xlSheet1.Range("B2").Font.Underline = True

        xlSheet1.Range("F2").Font.Size = 10
        xlSheet1.Range("F2").Font.Underline = True

        xlSheet1.Range("J2").Font.Size = 9

        '列幅の調整
        xlSheet1.Range("B1").ColumnWidth = 3
        xlSheet1.Range("C1").ColumnWidth = 15
        xlSheet1.Range("D1").ColumnWidth = 6
        xlSheet1.Range("E1").ColumnWidth = 12
        xlSheet1.Range("F1").ColumnWidth = 13
        xlSheet1.Range("G1").ColumnWidth = 11
        xlSheet1.Range("H1").ColumnWidth = 7
        xlSheet1.Range("I1").ColumnWidth = 8
        xlSheet1.Range("J1").ColumnWidth = 16
        xlSheet1.Range("K1").ColumnWidth = 20

        '対象の場所に文字列データを格納する
        xlSheet1.Cells(2, 2) = PrintTitle
        xlSheet1.Cells(2, 6) = PrintSubTitle
        xlSheet1.Cells(2, 10) = PrintTime

        'テーブルスタイリング

        'ヘッダー以外
        With xlSheet1

            ' Data rows start at row 5, right under header row 4, and R_Cnt ends on the last
            ' written row: PrintLineCount = 3 writes rows 5, 6 and 7 and leaves R_Cnt = 7. With
            ' PrintLineCount = 0 nothing is written and R_Cnt stays 4.
            For I = 0 To PrintLineCount - 1
                R_Cnt = R_Cnt + 1
                .Cells(R_Cnt, 2) = PrintA0(I)
                .Cells(R_Cnt, 3) = PrintA1(I)
                .Cells(R_Cnt, 4) = PrintA2(I)
                .Cells(R_Cnt, 5) = PrintA3(I)
                .Cells(R_Cnt, 6) = PrintA4(I)
                .Cells(R_Cnt, 7) = PrintA5(I)
                .Cells(R_Cnt, 8) = PrintA6(I)
                .Cells(R_Cnt, 9) = PrintA7(I)
                .Cells(R_Cnt, 10) = PrintA8(I)
                .Cells(R_Cnt, 11) = PrintA9(I)
            Next I

        End With

        ' The last row as text, used to build A1-style addresses such as "B4:K7".
        S_cnt = R_Cnt.ToString

        'テーブルスタイリング(ボーダー番外色つき)
        xlRange = xlSheet1.Range("B4:K" & S_cnt)

        ' Shading and borders cover the header and data rows together; with no data rows the range
        ' is just B4:K4.
        With xlRange
            .Interior.ColorIndex = 19
            .Borders(12).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(6, -4138)
        End With

        'ヘッダー
        With xlSheet1

            ' Headers are written after the table fill so that ColorIndex 20 replaces the 19 set
            ' on the whole range for row 4.
            For I = 1 To 10
                .Cells(4, I + 1) = PrintHeader(I - 1)
                .Cells(4, I + 1).Interior.ColorIndex = 20
            Next I

        End With

        ' Font size 10 starts at row 5 here, so the header row is left out, unlike in the other
        ' two methods.
        xlRange = xlSheet1.Range("B5:K" & S_cnt)
        xlRange.Font.Size = 10

        G_Comments = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        'コメント
        xlSheet1.Range("D" & R_Cnt + 2).Font.Size = 9
        ' The note sits one blank row below the table in column D: last row 7 puts it in D9.
        xlSheet1.Cells(R_Cnt + 2, 4) = G_Comments

        'ファイル保存
        SaveExcel(G_ExcelFile, xlBook, xlApp)

    End Sub

    ''' <summary>
    ''' Writes a five-column table (B to F) from PrintA0 to PrintA4, and, only when PrintLineCount2
    ''' is positive, a second table below it from PrintB0 to PrintB3 with PrintTitle2 and
    ''' PrintHeader2.
    ''' </summary>
    Public Sub AppCode61Excel()

        'EXCEL オブジェクトの変数定義

        Dim xlApp As New Excel.Application
        Dim xlBook As Excel.Workbook        'ワークブック
        Dim xlSheet1, xlSheet2, xlSheet3 As Excel.Worksheet      'ワークシート
        Dim xlRange As Excel.Range       'セル範囲
        Dim G_ExcelFile As String      'セーブするファイル名
        Dim G_Comments As String
        Dim R_Cnt As Integer, R_Cnt2 As Integer
        Dim I As Integer, S_cnt, S_cnt2 As String

        'カウンタの初期化

        R_Cnt = 4

        G_ExcelFile = "ＳＱＬ・モニター"

        On Error Resume Next     'エラートラップの設定

        'Excel表示状態に変更
        xlApp.Visible = True

        'ブック追加
        xlBook = xlApp.Workbooks.Add()

        xlSheet1 = xlBook.Sheets(1) : xlSheet2 = xlBook.Sheets(2) : xlSheet3 = xlBook.Sheets(3)

        xlSheet2.Delete() : xlSheet3.Delete()

        'シート名称
        xlSheet1.Name = G_ExcelFile

        xlSheet1.Range("B2").Font.Name() = "ＭＳ 明朝"
        xlSheet1.Range("B2").Font.Size = 13
        xlSheet1.Range("B2").Font.Bold = True
        xlSheet1.Range("B2").Font.Underline = True

        xlSheet1.Range("D2").Font.Size = 10
        xlSheet1.Range("D2").Font.Underline = True

        xlSheet1.Range("F2").Font.Size = 9

        '列幅の調整
        xlSheet1.Range("B1").ColumnWidth = 6
        xlSheet1.Range("C1").ColumnWidth = 8
        xlSheet1.Range("D1").ColumnWidth = 15
        xlSheet1.Range("E1").ColumnWidth = 20
        xlSheet1.Range("F1").ColumnWidth = 70

        '対象の場所に文字列データを格納する
        xlSheet1.Cells(2, 2) = PrintTitle
        xlSheet1.Cells(2, 4) = PrintSubTitle
        xlSheet1.Cells(2, 6) = PrintTime

        'テーブルスタイリング

        'ヘッダー以外
        With xlSheet1

            For I = 0 To PrintLineCount - 1
                R_Cnt = R_Cnt + 1
                .Cells(R_Cnt, 2) = PrintA0(I)
                .Cells(R_Cnt, 3) = PrintA1(I)
                .Cells(R_Cnt, 4) = PrintA2(I)
                .Cells(R_Cnt, 5) = PrintA3(I)
                .Cells(R_Cnt, 6) = PrintA4(I)
            Next I

        End With

        S_cnt = R_Cnt.ToString

        'テーブルスタイリング(ボーダー番外色つき)
        xlRange = xlSheet1.Range("B4:F" & S_cnt)

        ' Here font size 10 includes header row 4.
        With xlRange
            .Font.Size = 10
            .Interior.ColorIndex = 19
            .Borders(12).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(6, -4138)
        End With

        'ヘッダー
        With xlSheet1

            For I = 1 To 5
                .Cells(4, I + 1) = PrintHeader(I - 1)
                .Cells(4, I + 1).Interior.ColorIndex = 20
            Next I

        End With

        ' R_Cnt is moved past the second table only inside this block, so the note follows
        ' whichever table comes last.
        If PrintLineCount2 > 0 Then
            'タイトル
            R_Cnt = R_Cnt + 3
            With xlSheet1
                .Range("B" & R_Cnt.ToString).Font.Name() = "ＭＳ 明朝"
                .Range("B" & R_Cnt.ToString).Font.Size = 13
                .Range("B" & R_Cnt.ToString).Font.Bold = True
                .Range("B" & R_Cnt.ToString).Font.Underline = True
                .Cells(R_Cnt, 2) = PrintTitle2
            End With

            ' The second header row is one blank row below the title (row 11 in the example).
            ' R_Cnt2 keeps that row for the range start and the header loop while R_Cnt moves on.
            R_Cnt = R_Cnt + 2
            R_Cnt2 = R_Cnt
            S_cnt = R_Cnt.ToString

            With xlSheet1
                ' E and F are merged on the header row and on each data row, so the fourth column
                ' spans the wide F column.
                .Range("E" & S_cnt & ":" & "F" & S_cnt).Merge
            End With

            'ヘッダー以外
            With xlSheet1

                ' S_cnt is refreshed each pass because the merge address is built from it. With
                ' PrintLineCount2 = 3 and header row 11, the rows are 12 to 14, leaving R_Cnt =
                ' 14.
                For I = 0 To PrintLineCount2 - 1
                    R_Cnt = R_Cnt + 1
                    S_cnt = R_Cnt.ToString
                    .Cells(R_Cnt, 2) = PrintB0(I)
                    .Cells(R_Cnt, 3) = PrintB1(I)
                    .Cells(R_Cnt, 4) = PrintB2(I)
                    .Cells(R_Cnt, 5) = PrintB3(I)
                    .Range("E" & S_cnt & ":" & "F" & S_cnt).Merge
                Next I

            End With

            S_cnt = R_Cnt2.ToString
            S_cnt2 = R_Cnt.ToString

            'テーブルスタイリング(ボーダー番外色つき)
            xlRange = xlSheet1.Range("B" & S_cnt & ":" & "F" & S_cnt2)

            With xlRange
                .Font.Size = 10
                .Interior.ColorIndex = 19
                .Borders(12).Weight = 2
                .Borders(11).Weight = 2
                .BorderAround(6, -4138)
            End With

            'ヘッダー
            With xlSheet1

                ' Only B to E get header text; E is the merged E:F cell.
                For I = 1 To 4
                    .Cells(R_Cnt2, I + 1) = PrintHeader2(I - 1)
                    .Cells(R_Cnt2, I + 1).Interior.ColorIndex = 20
                Next I

            End With
        End If

        G_Comments = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        'コメント
        xlSheet1.Range("D" & R_Cnt + 2).Font.Size = 9
        ' With a second table, R_Cnt is its last row (D16 in the example); without one, it is the
        ' first table's last row.
        xlSheet1.Cells(R_Cnt + 2, 4) = G_Comments

        'ファイル保存
        SaveExcel(G_ExcelFile, xlBook, xlApp)

    End Sub

    ''' <summary>
    ''' Writes an eleven-column table (B to L) from PrintA0 to PrintA10, with headers from
    ''' PrintHeader(0) to PrintHeader(10).
    ''' </summary>
    Public Sub AppCode62Excel()

        'EXCEL オブジェクトの変数定義

        Dim xlApp As New Excel.Application
        Dim xlBook As Excel.Workbook        'ワークブック
        Dim xlSheet1, xlSheet2, xlSheet3 As Excel.Worksheet      'ワークシート
        Dim xlRange As Excel.Range       'セル範囲
        Dim G_ExcelFile As String      'セーブするファイル名
        Dim G_Comments As String
        Dim R_Cnt As Integer
        Dim I As Integer, S_cnt As String

        'カウンタの初期化

        R_Cnt = 4

        ' This string becomes both the sheet name and the name passed to SaveExcel.
        G_ExcelFile = "ﾛｰﾙﾊﾞｯｸ･ﾓﾆﾀｰ"

        On Error Resume Next     'エラートラップの設定

        'Excel表示状態に変更
        xlApp.Visible = True

        'ブック追加
        xlBook = xlApp.Workbooks.Add()

        xlSheet1 = xlBook.Sheets(1) : xlSheet2 = xlBook.Sheets(2) : xlSheet3 = xlBook.Sheets(3)

        xlSheet2.Delete() : xlSheet3.Delete()

        'シート名称
        xlSheet1.Name = G_ExcelFile

        xlSheet1.Range("B2").Font.Name() = "ＭＳ 明朝"
        xlSheet1.Range("B2").Font.Size = 13
        xlSheet1.Range("B2").Font.Bold = True
        xlSheet1.Range("B2").Font.Underline = True

        xlSheet1.Range("G2").Font.Size = 10
        xlSheet1.Range("G2").Font.Underline = True

        xlSheet1.Range("J2").Font.Size = 9

        '列幅の調整
        xlSheet1.Range("B1").ColumnWidth = 4
        xlSheet1.Range("C1").ColumnWidth = 15
        xlSheet1.Range("D1").ColumnWidth = 7
        xlSheet1.Range("E1").ColumnWidth = 11
        xlSheet1.Range("F1").ColumnWidth = 6
        xlSheet1.Range("G1").ColumnWidth = 9
        xlSheet1.Range("H1").ColumnWidth = 10
        xlSheet1.Range("I1").ColumnWidth = 9
        xlSheet1.Range("J1").ColumnWidth = 9
        xlSheet1.Range("K1").ColumnWidth = 8
        xlSheet1.Range("L1").ColumnWidth = 8

        '対象の場所に文字列データを格納する
        xlSheet1.Cells(2, 2) = PrintTitle
        xlSheet1.Cells(2, 7) = PrintSubTitle
        xlSheet1.Cells(2, 10) = PrintTime

        'テーブルスタイリング
        R_Cnt = 4
        'ヘッダー以外
        With xlSheet1

            ' Same row rule as above: data starts at row 5, and R_Cnt ends at 4 + PrintLineCount.
            For I = 0 To PrintLineCount - 1
                R_Cnt = R_Cnt + 1
                .Cells(R_Cnt, 2) = PrintA0(I)
                .Cells(R_Cnt, 3) = PrintA1(I)
                .Cells(R_Cnt, 4) = PrintA2(I)
                .Cells(R_Cnt, 5) = PrintA3(I)
                .Cells(R_Cnt, 6) = PrintA4(I)
                .Cells(R_Cnt, 7) = PrintA5(I)
                .Cells(R_Cnt, 8) = PrintA6(I)
                .Cells(R_Cnt, 9) = PrintA7(I)
                .Cells(R_Cnt, 10) = PrintA8(I)
                .Cells(R_Cnt, 11) = PrintA9(I)
                .Cells(R_Cnt, 12) = PrintA10(I)

            Next I

        End With

        S_cnt = R_Cnt.ToString

        'テーブルスタイリング(ボーダー番外色つき)
        xlRange = xlSheet1.Range("B4:L" & S_cnt)

        With xlRange
            .Font.Size = 10
            .Interior.ColorIndex = 19
            .Borders(12).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(6, -4138)
        End With

        'ヘッダー
        With xlSheet1

            For I = 1 To 11
                .Cells(4, I + 1) = PrintHeader(I - 1)
                .Cells(4, I + 1).Interior.ColorIndex = 20
            Next I

        End With

        G_Comments = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        'コメント
        xlSheet1.Range("D" & R_Cnt + 2).Font.Size = 9
        ' Ten data rows end at row 14, so the note goes to D16.
        xlSheet1.Cells(R_Cnt + 2, 4) = G_Comments

        'ファイル保存
        SaveExcel(G_ExcelFile, xlBook, xlApp)

    End Sub

End Class
