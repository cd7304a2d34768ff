' Builds a one-sheet Excel report through COM automation from data already held by the class.
' PrintTitle, PrintHeader, PrintLineCount and the PrintA0 to PrintA2 arrays must be filled before
' the call. The title goes to B2, headers to row 4 and one record per row from row 5 in columns B
' to D. The block is then formatted, a note is added below it, and the workbook goes to SaveExcel.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class Cl1

    Sub AppCode100Excel()

        Dim i As Integer
        Dim rngPrint As Excel.Range
        Dim rngTitle As Excel.Range
        Dim strRange As String
        '=== EXCEL ﾌｧｲﾙ名称 ===
        Dim xlBook As Excel.Workbook
        Dim xlsheet1 As Excel.Worksheet
        Dim xlsheet2 As Excel.Worksheet
        Dim xlsheet3 As Excel.Worksheet
        Dim strSAVE As String               ''|ダイアログ初期表示ファイル名称|

        '---Excel Startup----
        Dim objExcel As Excel.Application = New Excel.Application
        Dim LastA As Integer = 4            ''最終行時点の行数バッファ
        strSAVE = "システム権限一覧"            ''|ダイアログ初期表示ファイル名称|
        ' From here on, any failing Excel call is skipped silently, so a bad value leaves the
        ' sheet partly built instead of raising an error.
        On Error Resume Next
        objExcel.Visible = True
        xlBook = objExcel.Workbooks.Add '=== 新book追加 ====
        xlsheet1 = xlBook.Sheets(1) '=== sheet1にｱｸｾｽ ===
        xlsheet2 = xlBook.Sheets(2) '=== sheet2にｱｸｾｽ ===
        xlsheet3 = xlBook.Sheets(3) '=== sheet3にｱｸｾｽ ===
        ' Deleting sheets 2 and 3 leaves the renamed first sheet as the only one.
        xlsheet2.Delete()
        xlsheet3.Delete()
        xlsheet1.Name = strSAVE
        With xlsheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("B1").ColumnWidth = 4  ''"B" COLUMN WIDTH 4
            .Range("C1").ColumnWidth = 27
            .Range("D1").ColumnWidth = 53
            .Cells(2, 2) = PrintTitle 'GRID ﾀｲﾄﾙ出力
        End With
        LastA = 4
        With xlsheet1
            ' With PrintLineCount 3, rows 5 to 7 are filled and LastA ends at 7.
            For i = 0 To PrintLineCount - 1
                LastA = LastA + 1
                .Cells(LastA, 2) = PrintA0(i) 'LINE ID
                .Cells(LastA, 3) = PrintA1(i)
                .Cells(LastA, 4) = PrintA2(i)
            Next
        End With
        strRange = LastA.ToString
        ' The range covers the header and the data, so LastA 7 gives B4:D7, and zero rows gives
        ' only B4:D4.
        rngPrint = xlsheet1.Range("B4:D" & strRange)
        rngPrint.Font.Size = 10
        strRange = LastA.ToString

        With rngPrint
            .Interior.ColorIndex = 19
            .Borders(10).Weight = 2
            .Borders(11).Weight = 2
            .BorderAround(ColorIndex:=6) ' 罫線をつける
        End With
        With xlsheet1
            For i = 1 To 3
                ' PrintHeader needs at least three entries, read at indexes 0 to 2.
                .Cells(4, i + 1) = PrintHeader(i - 1)
                .Cells(4, i + 1).Interior.ColorIndex = 20
            Next
        End With
        Dim Kaigyou As String
        Kaigyou = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        ' The note goes one blank row below the data, for example at C9 when LastA is 7.
        rngTitle = xlsheet1.Range("C" & (LastA + 2).ToString)
        rngTitle.Font.Size = 9
        xlsheet1.Cells(LastA + 2, 3) = Kaigyou
        SaveExcel(strSAVE, xlBook, objExcel) '=== Excel保存メソッドへ ===

    End Sub

End Class
