' Three routines each export a tabular report into a new, visible Excel workbook and then pass it
' to SaveExcel. The report comes from class members: PrintLineCount gives the row count, the
' PrintA0, PrintA1… arrays give the cell values and PrintHeader gives the column captions, and the
' shown code only reads them. Each routine runs in the same order. It starts Excel and adds a
' workbook, removes sheets 2 and 3 and writes the title row. It then writes one row per entry from
' row 5 down, frames and fills B4 through the last row, paints the row-4 headers over that fill,
' adds a footer note and saves. The routines differ only in sheet name, column count (7, 9 or 11
' columns starting at B) and column widths.
Partial Public Class Cl1

#Region "表領域使用者Excel化"
    ''' <summary>
    ''' Fills seven columns from B to H: each row takes PrintA0 to PrintA6 and the headers are
    ''' PrintHeader(0) to PrintHeader(6), with the time placed in G2.
    ''' </summary>
    Public Sub AppCode10Excel()

        Dim MyExcel As New Excel.Application                            'Excelアプリケーション
        Dim MyBooks As Excel.Workbook                                   'ワークブック
        Dim MySheet As Excel.Worksheet                                  'ワークシート
        Dim UpRange As Excel.Range                                      'エクセルセルレンジ
        Dim LineCnt As Integer                                          'ワークシート用カウンタ
        Dim i As Integer                                                'ワーク用カウンタ
        Dim WkCount As String
        Dim WorkE1 As String
        Dim WSName As String


        LineCnt = 4                                                    ' 行位置初期化
        WSName = "表領域使用者"                                      ' Sheetタイトル

        ' From here on any failing statement is skipped and the next one runs. For example, if the
        ' new workbook has fewer than three sheets, the Sheets(2) and Sheets(3) lookups and
        ' deletes do nothing and the export carries on.
        On Error Resume Next

        ' Excel stays on screen while the sheet is filled, and the instance is handed to SaveExcel
        ' at the end rather than closed here.
        MyExcel.Visible = True
        MyBooks = MyExcel.Workbooks.Add()                               'ｴｸｾﾙｻｰﾊﾞｰ起動
        MySheet = MyBooks.Sheets(1)                                     'ワークシートの作成
        Dim Sheet2 As Excel.Worksheet
        Dim Sheet3 As Excel.Worksheet
        Sheet2 = MyBooks.Sheets(2)                                      'ワークシート２
        Sheet3 = MyBooks.Sheets(3)                                      'ワークシート３
        ' Deleting both extra sheets leaves sheet 1 as the only one, and it is then renamed with
        ' the same name later passed to SaveExcel.
        Sheet2.Delete()                                                 'ワークシート２削除
        Sheet3.Delete()                                                 'ワークシート３削除
        MySheet.Name = WSName

        With MySheet
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("E2").Font.Size = 10
            .Range("G2").Font.Size = 9
            .Range("B1").ColumnWidth = 17
            .Range("C1").ColumnWidth = 7
            .Range("D1").ColumnWidth = 15
            .Range("E1").ColumnWidth = 15
            .Range("F1").ColumnWidth = 15
            .Range("G1").ColumnWidth = 15
            .Range("H1").ColumnWidth = 15
            ' Title, subtitle and time go to B2, E2 and G2, the cells whose fonts were set just
            ' above.
            .Cells(2, 2) = PrintTitle
            .Cells(2, 5) = PrintSubTitle
            .Cells(2, 7) = PrintTime
        End With

        ' LineCnt is incremented before each write, so data starts at row 5 and row 4 stays free
        ' for the headers written later.
        LineCnt = 4
        With MySheet
            ' When PrintLineCount is 0 the loop does not run and LineCnt stays 4.
            For i = 0 To PrintLineCount - 1                     ' 行数単位にループ
                LineCnt = LineCnt + 1
                .Cells(LineCnt, 2) = PrintA0(i)            ' 表領域名称
                .Cells(LineCnt, 3) = PrintA1(i)            ' ユーザー名
                .Cells(LineCnt, 4) = PrintA2(i)            ' ブロック数
                .Cells(LineCnt, 5) = PrintA3(i)            ' サイズ
                .Cells(LineCnt, 6) = PrintA4(i)            ' 未使用ブロック数
                .Cells(LineCnt, 7) = PrintA5(i)            ' サイズ
                .Cells(LineCnt, 8) = PrintA6(i)            ' 拡張可能
            Next
        End With

        ' 指定した行までをエクセルシートに罫線と色塗り
        ' ヘッダーの色塗り
        WkCount = LineCnt.ToString
        ' The range spans from header row 4 to the last data row. For example, PrintLineCount 3
        ' fills rows 5 to 7, so LineCnt is 7 and the range is B4:H7; with no rows it shrinks to
        ' B4:H4.
        UpRange = MySheet.Range("B4:H" & WkCount)
        UpRange.Font.Size = 10
        With UpRange
            ' The whole block, header row included, first gets the body fill, thin inner lines and
            ' a medium outer frame.
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Type.Missing)
        End With

        With MySheet
            ' Headers are written after the fill so that their own colour index replaces the body
            ' one on row 4; moving this loop before the fill would leave row 4 in the body colour.
            ' Since the column is 1 + i, PrintHeader(0) lands in B4 and PrintHeader(6) in H4.
            For i = 1 To 7 Step 1
                .Cells(4, 1 + i) = PrintHeader(i - 1)
                .Cells(4, 1 + i).Interior.ColorIndex = 20
            Next
        End With

        WorkE1 = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        ' The footer note goes in column D two rows below the last data row, leaving one blank
        ' row; with LineCnt 7 it is D9.
        MySheet.Range("D" & (LineCnt + 2).ToString).Font.Size = 9
        MySheet.Cells(LineCnt + 2, 4) = WorkE1

        ' The sheet name, workbook and Excel instance are all handed to SaveExcel, which ends the
        ' routine.
        SaveExcel(WSName, MyBooks, MyExcel)

    End Sub
#End Region

#Region "ユーザ情報Excel化"
    ''' <summary>
    ''' Follows the same steps for nine columns from B to J: rows take PrintA0 to PrintA8, headers
    ''' are PrintHeader(0) to PrintHeader(8), and the time sits in I2.
    ''' </summary>
    Public Sub AppCode11Excel()

        Dim MyExcel As New Excel.Application                            'Excelアプリケーション
        Dim MyBooks As Excel.Workbook                                   'ワークブック
        Dim MySheet As Excel.Worksheet                                  'ワークシート
        Dim UpRange As Excel.Range                                      'エクセルセルレンジ
        Dim LineCnt As Integer                                          'ワークシート用カウンタ
        Dim i As Integer                                                'ワーク用カウンタ
        Dim WkCount As String
        Dim WorkE1 As String
        Dim WSName As String


        LineCnt = 4                                                    ' 行位置初期化
        WSName = "ユーザ情報"                                          ' Sheetタイトル

        On Error Resume Next

        MyExcel.Visible = True
        MyBooks = MyExcel.Workbooks.Add()                               'ｴｸｾﾙｻｰﾊﾞｰ起動
        MySheet = MyBooks.Sheets(1)                                     'ワークシートの作成
        Dim Sheet2 As Excel.Worksheet
        Dim Sheet3 As Excel.Worksheet
        Sheet2 = MyBooks.Sheets(2)                                      'ワークシート２
        Sheet3 = MyBooks.Sheets(3)                                      'ワークシート３
        Sheet2.Delete()                                                 'ワークシート２削除
        Sheet3.Delete()                                                 'ワークシート３削除
        MySheet.Name = WSName

        With MySheet
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("E2").Font.Size = 10
            .Range("I2").Font.Size = 9
            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 15
            .Range("D1").ColumnWidth = 5
            .Range("E1").ColumnWidth = 20
            .Range("F1").ColumnWidth = 10
            .Range("G1").ColumnWidth = 14
            .Range("H1").ColumnWidth = 13
            .Range("I1").ColumnWidth = 8
            .Range("J1").ColumnWidth = 18
            .Cells(2, 2) = PrintTitle
            .Cells(2, 5) = PrintSubTitle
            ' The time goes to column 9 (I), matching the I2 font size set above.
            .Cells(2, 9) = PrintTime

        End With

        With MySheet
            For i = 0 To PrintLineCount - 1                     ' 行数単位にループ
                LineCnt = LineCnt + 1
                .Cells(LineCnt, 2) = PrintA0(i)            ' ユーザー名
                .Cells(LineCnt, 3) = PrintA1(i)            ' リスト名称
                .Cells(LineCnt, 4) = PrintA2(i)            ' 暗黙カーソル
                .Cells(LineCnt, 5) = PrintA3(i)            ' 保証期限
                .Cells(LineCnt, 6) = PrintA4(i)            ' 作成日時
                .Cells(LineCnt, 7) = PrintA5(i)            ' アカウント状況
                .Cells(LineCnt, 8) = PrintA6(i)            ' プロファイル
                .Cells(LineCnt, 9) = PrintA7(i)            ' デフォルト表領域
                .Cells(LineCnt, 10) = PrintA8(i)           ' テンポラリ表領域
            Next
        End With

        ' 指定した行までをエクセルシートに罫線と色塗り
        ' ヘッダーの色塗り
        WkCount = LineCnt.ToString
        ' J is the ninth column counted from B, the one filled from PrintA8. For example,
        ' PrintLineCount 2 writes rows 5 and 6, giving range B4:J6.
        UpRange = MySheet.Range("B4:J" & WkCount)
        UpRange.Font.Size = 10
        With UpRange
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Type.Missing)
        End With

        With MySheet
            ' The bound of 9 matches the nine columns written per row, so headers cover exactly B
            ' to J under the same frame.
            For i = 1 To 9 Step 1
                .Cells(4, 1 + i) = PrintHeader(i - 1)
                .Cells(4, 1 + i).Interior.ColorIndex = 20
            Next
        End With

        WorkE1 = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        ' The footer is two rows below the data, for example D8 when LineCnt ends at 6.
        MySheet.Range("D" & (LineCnt + 2).ToString).Font.Size = 9
        MySheet.Cells(LineCnt + 2, 4) = WorkE1

        SaveExcel(WSName, MyBooks, MyExcel)

    End Sub
#End Region

#Region "ユーザー別使用量Excel化"
    ''' <summary>
    ''' Follows the same steps for eleven columns from B to L: rows take PrintA0 to PrintA10 and
    ''' headers are PrintHeader(0) to PrintHeader(10). Only the title and time are written on row 2,
    ''' with no subtitle cell.
    ''' </summary>
    Public Sub AppCode12Excel()

        Dim MyExcel As New Excel.Application                            'Excelアプリケーション
        Dim MyBooks As Excel.Workbook                                   'ワークブック
        Dim MySheet As Excel.Worksheet                                  'ワークシート
        Dim UpRange As Excel.Range                                      'エクセルセルレンジ
        Dim LineCnt As Integer                                          'ワークシート用カウンタ
        Dim i As Integer                                                'ワーク用カウンタ
        Dim WkCount As String
        Dim WorkE1 As String
        Dim WSName As String


        LineCnt = 4                                                    ' 行位置初期化
        WSName = "ユーザ別使用量"                                       ' Sheetタイトル

        On Error Resume Next

        MyExcel.Visible = True
        MyBooks = MyExcel.Workbooks.Add()                               'ｴｸｾﾙｻｰﾊﾞｰ起動
        MySheet = MyBooks.Sheets(1)                                     'ワークシートの作成
        Dim Sheet2 As Excel.Worksheet
        Dim Sheet3 As Excel.Worksheet
        Sheet2 = MyBooks.Sheets(2)                                      'ワークシート２
        Sheet3 = MyBooks.Sheets(3)                                      'ワークシート３
        Sheet2.Delete()                                                 'ワークシート２削除
        Sheet3.Delete()                                                 'ワークシート３削除
        MySheet.Name = WSName

        With MySheet
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13
            .Range("B2").Font.Bold = True
            .Range("B2").Font.Underline = True
            .Range("E2").Font.Size = 10
            .Range("J2").Font.Size = 9
            .Range("B1").ColumnWidth = 12
            .Range("C1").ColumnWidth = 14
            .Range("D1").ColumnWidth = 7
            .Range("E1").ColumnWidth = 8
            .Range("F1").ColumnWidth = 8
            .Range("G1").ColumnWidth = 8
            .Range("H1").ColumnWidth = 8
            .Range("I1").ColumnWidth = 8
            .Range("J1").ColumnWidth = 8
            .Range("K1").ColumnWidth = 8
            .Range("L1").ColumnWidth = 9
            .Cells(2, 2) = PrintTitle
            ' The time goes to column 10 (J), matching the J2 font size set above.
            .Cells(2, 10) = PrintTime
        End With

        With MySheet
            For i = 0 To PrintLineCount - 1                     ' 行数単位にループ
                LineCnt = LineCnt + 1
                .Cells(LineCnt, 2) = PrintA0(i)            ' ユーザー名
                .Cells(LineCnt, 3) = PrintA1(i)
                .Cells(LineCnt, 4) = PrintA2(i)
                .Cells(LineCnt, 5) = PrintA3(i)
                .Cells(LineCnt, 6) = PrintA4(i)
                .Cells(LineCnt, 7) = PrintA5(i)
                .Cells(LineCnt, 8) = PrintA6(i)
                .Cells(LineCnt, 9) = PrintA7(i)
                .Cells(LineCnt, 10) = PrintA8(i)
                .Cells(LineCnt, 11) = PrintA9(i)
                .Cells(LineCnt, 12) = PrintA10(i)

            Next
        End With

        ' 指定した行までをエクセルシートに罫線と色塗り
        ' ヘッダーの色塗り
        WkCount = LineCnt.ToString
        ' L is column 12, the last one filled (from PrintA10). For example, PrintLineCount 10 ends
        ' LineCnt at 14, giving range B4:L14.
        UpRange = MySheet.Range("B4:L" & WkCount)
        UpRange.Font.Size = 10
        With UpRange
            .Interior.ColorIndex = 19
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            .BorderAround(6, Excel.XlBorderWeight.xlMedium, Excel.XlColorIndex.xlColorIndexAutomatic, Type.Missing)
        End With

        With MySheet
            ' Eleven headers are written into columns 2 to 12, the same span as the data columns
            ' and the framed range.
            For i = 1 To 11 Step 1
                .Cells(4, 1 + i) = PrintHeader(i - 1)
                .Cells(4, 1 + i).Interior.ColorIndex = 20
            Next
        End With

        WorkE1 = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"

        ' The footer row is LineCnt + 2; with no data rows LineCnt is 4, so the note lands in D6.
        MySheet.Range("D" & (LineCnt + 2).ToString).Font.Size = 9
        MySheet.Cells(LineCnt + 2, 4) = WorkE1

        ' As in the other routines, saving is left to SaveExcel with this sheet's name, workbook
        ' and Excel instance.
        SaveExcel(WSName, MyBooks, MyExcel)

    End Sub
#End Region
End Class
