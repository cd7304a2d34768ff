' Builds one-sheet Excel reports from row data that the class already holds. Each builder starts a
' visible Excel instance, writes a title line in row 2, data rows from row 5 and column headers in
' row 4, and puts a footer note two rows below the last data row. It then passes the sheet name,
' workbook and application to SaveExcel. Before any builder runs, PrintLineCount and the
' PrintTitle, PrintTime, PrintHeader and PrintXx members must already be filled. AppCode15Excel
' and AppCode16Excel differ only in the sheet name they hand to AppCode1516Excel.
Partial Public Class Cl1

    ''' <summary>
    ''' Writes a 28-column report (B to AC). Column S onward is filled from the PrintB and
    ''' PrintHeader2 members, and columns B to R come from the PrintA and PrintHeader members.
    ''' </summary>
    Public Sub AppCode13Excel()

        Dim Row As Integer
        Dim Col As Integer
        Dim RowIndex As Integer
        Dim ErrMes As String

        ' Each call starts its own Excel instance. The instance is not closed here.
        Dim objApp As New Excel.ApplicationClass
        Dim objBook As Excel.Workbook
        Dim objSheet1 As Excel.Worksheet
        Dim objSheet2 As Excel.Worksheet
        Dim objSheet3 As Excel.Worksheet
        Dim objRange As Excel.Range

        Dim SaveFileName As String
        Dim SaveRowCount As String

        RowIndex = 4
        SaveFileName = "ﾕｰｻﾞ別ｵﾌﾞｼﾞｪｸﾄ"
        ' From here on a failing Excel call or data read raises to the caller.
        objApp.Visible = True
        ' Sheets(2) and Sheets(3) must exist in the new workbook, or these lookups raise before
        ' anything is written.
        objBook = objApp.Workbooks.Add
        objSheet1 = objBook.Sheets(1)
        objSheet2 = objBook.Sheets(2)
        objSheet3 = objBook.Sheets(3)
        objSheet2.Delete()
        objSheet3.Delete()
        ' If Excel rejects the name, the sheet keeps its default name and the report still runs.
        ' The same name is still passed on to SaveExcel.
        Try
            objSheet1.Name = SaveFileName
        Catch ex As System.Runtime.InteropServices.COMException
        End Try

        With objSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13          'フォントサイズ指定
            .Range("B2").Font.Bold = True        '太字
            .Range("B2").Font.Underline = True   '下線
            .Range("F2").Font.Size = 10          'フォントサイズ指定
            .Range("F2").Font.Underline = True   '下線
            .Range("L2").Font.Size = 9           'フォントサイズ指定

            ' Setting a width on a row-1 cell sizes the whole column.
            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 16
            .Range("D1").ColumnWidth = 7
            .Range("E1").ColumnWidth = 7
            .Range("F1").ColumnWidth = 7
            .Range("G1").ColumnWidth = 7
            .Range("H1").ColumnWidth = 7
            .Range("I1").ColumnWidth = 7
            .Range("J1").ColumnWidth = 7
            .Range("K1").ColumnWidth = 8
            .Range("L1").ColumnWidth = 8
            .Range("M1").ColumnWidth = 7
            .Range("N1").ColumnWidth = 7
            .Range("O1").ColumnWidth = 7
            .Range("P1").ColumnWidth = 7
            .Range("Q1").ColumnWidth = 7
            .Range("R1").ColumnWidth = 7
            .Range("S1").ColumnWidth = 7
            .Range("T1").ColumnWidth = 7
            .Range("U1").ColumnWidth = 7
            .Range("V1").ColumnWidth = 7
            .Range("W1").ColumnWidth = 8
            .Range("X1").ColumnWidth = 9
            .Range("Y1").ColumnWidth = 10
            .Range("Z1").ColumnWidth = 9
            .Range("AA1").ColumnWidth = 9
            .Range("AB1").ColumnWidth = 12
            .Range("AC1").ColumnWidth = 10
            ' The title, subtitle and time share row 2, in columns B, F and L. Row 3 stays empty.
            .Cells(2, 2) = PrintTitle
            .Cells(2, 6) = PrintSubTitle
            .Cells(2, 12) = PrintTime
        End With

        RowIndex = 4

        With objSheet1
            ' Every PrintXx member must yield a value for Row 0 to PrintLineCount - 1; a failing
            ' read raises to the caller.
            For Row = 0 To PrintLineCount - 1
                ' The counter is raised before the write, so data starts at row 5 and leaves row 4
                ' for the headers. With PrintLineCount = 3, rows 5 to 7 are filled and RowIndex
                ' ends at 7. With PrintLineCount = 0, RowIndex stays 4.
                RowIndex = RowIndex + 1
                .Cells(RowIndex, 2) = PrintA0(Row)
                .Cells(RowIndex, 3) = PrintA1(Row)
                .Cells(RowIndex, 4) = PrintA2(Row)
                .Cells(RowIndex, 5) = PrintA3(Row)
                .Cells(RowIndex, 6) = PrintA4(Row)
                .Cells(RowIndex, 7) = PrintA5(Row)
                .Cells(RowIndex, 8) = PrintA6(Row)
                .Cells(RowIndex, 9) = PrintA7(Row)
                .Cells(RowIndex, 10) = PrintA8(Row)
                .Cells(RowIndex, 11) = PrintA9(Row)
                .Cells(RowIndex, 12) = PrintA10(Row)
                .Cells(RowIndex, 13) = PrintA11(Row)
                .Cells(RowIndex, 14) = PrintA12(Row)
                .Cells(RowIndex, 15) = PrintA13(Row)
                .Cells(RowIndex, 16) = PrintA14(Row)
                .Cells(RowIndex, 17) = PrintA15(Row)
                .Cells(RowIndex, 18) = PrintA16(Row)
                .Cells(RowIndex, 19) = PrintB2(Row)
                .Cells(RowIndex, 20) = PrintB3(Row)
                .Cells(RowIndex, 21) = PrintB4(Row)
                .Cells(RowIndex, 22) = PrintB5(Row)
                .Cells(RowIndex, 23) = PrintB6(Row)
                .Cells(RowIndex, 24) = PrintB7(Row)
                .Cells(RowIndex, 25) = PrintB8(Row)
                .Cells(RowIndex, 26) = PrintB9(Row)
                .Cells(RowIndex, 27) = PrintB10(Row)
                .Cells(RowIndex, 28) = PrintB11(Row)
                .Cells(RowIndex, 29) = PrintB12(Row)
            Next
        End With

        ' RowIndex is now 4 + PrintLineCount. That is the last row written, or the header row when
        ' there is no data.
        SaveRowCount = RowIndex.ToString
        ' The range covers the header row as well as the data, so one outer border encloses both.
        ' For example, with 3 lines the range is B4:AC7.
        objRange = objSheet1.Range("B4:AC" & SaveRowCount)
        objRange.Font.Size = 10
        ' This fill applies to every row, header included. The header loop below overrides it with
        ' index 20.
        With objRange
            .Interior.ColorIndex = 19   'セルの色
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            .BorderAround(6, Excel.XlBorderWeight.xlMedium)
        End With

        With objSheet1
            ' Col 1 writes column 2 (B), so PrintHeader(0) to PrintHeader(16) land in B to R,
            ' above PrintA0 to PrintA16.
            For Col = 1 To 17
                .Cells(4, Col + 1) = PrintHeader(Col - 1)
                .Cells(4, Col + 1).Interior.ColorIndex = 20   'セルの色
            Next
            ' Col 18 writes column 19 (S) with PrintHeader2(2), and Col 28 writes column 29 (AC)
            ' with PrintHeader2(12). These indices 2 to 12 match the PrintB2 to PrintB12 data
            ' below each header.
            For Col = 18 To 28
                .Cells(4, Col + 1) = PrintHeader2(Col - 16)
                .Cells(4, Col + 1).Interior.ColorIndex = 20   'セルの色
            Next
        End With

        ' Despite its name, ErrMes holds the footer note, not an error.
        ErrMes = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        ' The note goes two rows below the last data row, leaving one blank row. With 3 lines it
        ' lands in D9, and with no data in D6.
        objSheet1.Range("D" & (RowIndex + 2).ToString).Font.Size = 9         'フォントサイズ指定
        objSheet1.Cells(RowIndex + 2, 4) = ErrMes

        ' The workbook and application are handed off with the sheet name. Nothing here closes
        ' Excel or the workbook afterward.
        SaveExcel(SaveFileName, objBook, objApp)

    End Sub
    ''' <summary>
    ''' Writes a 7-column report (B to H) from PrintA0 to PrintA6, with the time in G2 and no
    ''' subtitle.
    ''' </summary>
    Public Sub AppCode14Excel()

        Dim Row As Integer
        Dim Col As Integer
        Dim RowIndex As Integer
        Dim ErrMes As String

        Dim objApp As New Excel.ApplicationClass
        Dim objBook As Excel.Workbook
        Dim objSheet1 As Excel.Worksheet
        Dim objSheet2 As Excel.Worksheet
        Dim objSheet3 As Excel.Worksheet
        Dim objRange As Excel.Range

        Dim SaveFileName As String
        Dim SaveRowCount As String

        RowIndex = 4
        SaveFileName = "ユーザロール"
        objApp.Visible = True
        objBook = objApp.Workbooks.Add
        objSheet1 = objBook.Sheets(1)
        objSheet2 = objBook.Sheets(2)
        objSheet3 = objBook.Sheets(3)
        objSheet2.Delete()
        objSheet3.Delete()
        ' Unlike the other builders, this rename is not wrapped. A rejected name raises to the
        ' caller before any content is written.
        objSheet1.Name = SaveFileName

        With objSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13          'フォントサイズ指定
            .Range("B2").Font.Bold = True        '太字
            .Range("B2").Font.Underline = True   '下線
            .Range("G2").Font.Size = 9           'フォントサイズ指定

            ' The four wide columns E to H are sized at 24 here.
            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 12
            .Range("D1").ColumnWidth = 5
            .Range("E1").ColumnWidth = 24
            .Range("F1").ColumnWidth = 24
            .Range("G1").ColumnWidth = 24
            .Range("H1").ColumnWidth = 24
            .Cells(2, 2) = PrintTitle
            .Cells(2, 7) = PrintTime
        End With

        With objSheet1
            For Row = 0 To PrintLineCount - 1
                ' Data starts at row 5, as in the other builders, and RowIndex ends at 4 +
                ' PrintLineCount.
                RowIndex = RowIndex + 1
                .Cells(RowIndex, 2) = PrintA0(Row)
                .Cells(RowIndex, 3) = PrintA1(Row)
                .Cells(RowIndex, 4) = PrintA2(Row)
                .Cells(RowIndex, 5) = PrintA3(Row)
                .Cells(RowIndex, 6) = PrintA4(Row)
                .Cells(RowIndex, 7) = PrintA5(Row)
                .Cells(RowIndex, 8) = PrintA6(Row)
            Next
        End With

        SaveRowCount = RowIndex.ToString
        ' The range spans the header row through the last data row, for example B4:H6 for two
        ' lines.
        objRange = objSheet1.Range("B4:H" & SaveRowCount)
        objRange.Font.Size = 10
        With objRange
            .Interior.ColorIndex = 19   'セルの色
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            .BorderAround(6, Excel.XlBorderWeight.xlMedium)
        End With

        With objSheet1
            ' PrintHeader(0) to PrintHeader(6) land in columns B to H, one header per data column.
            For Col = 1 To 7
                .Cells(4, Col + 1) = PrintHeader(Col - 1)
                .Cells(4, Col + 1).Interior.ColorIndex = 20   'セルの色
            Next
        End With

        ErrMes = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        objSheet1.Range("D" & (RowIndex + 2).ToString).Font.Size = 9         'フォントサイズ指定
        ' The footer note sits in column D, two rows below the last data row.
        objSheet1.Cells(RowIndex + 2, 4) = ErrMes

        SaveExcel(SaveFileName, objBook, objApp)

    End Sub
    ''' <summary>
    ''' The same 7-column layout as AppCode1516Excel, using the first sheet name.
    ''' </summary>
    Public Sub AppCode15Excel()
        AppCode1516Excel("ﾕｰｻﾞ･ｼｽﾃﾑ権限")
    End Sub
    ''' <summary>
    ''' The same layout as AppCode15Excel. Only the sheet name and save name differ.
    ''' </summary>
    Public Sub AppCode16Excel()
        AppCode1516Excel("ﾛｰﾙ･ｼｽﾃﾑ権限")
    End Sub

    ''' <summary>
    ''' Same layout as AppCode14Excel, but with the sheet name taken from Title, columns E to H at
    ''' 28 wide, and a guarded rename.
    ''' </summary>
    Public Sub AppCode1516Excel(ByVal Title As String)

        Dim Row As Integer
        Dim Col As Integer
        Dim RowIndex As Integer
        Dim ErrMes As String

        Dim objApp As New Excel.ApplicationClass
        Dim objBook As Excel.Workbook
        Dim objSheet1 As Excel.Worksheet
        Dim objSheet2 As Excel.Worksheet
        Dim objSheet3 As Excel.Worksheet
        Dim objRange As Excel.Range

        Dim SaveFileName As String
        Dim SaveRowCount As String

        RowIndex = 4
        ' Title sets only the sheet name and the name given to SaveExcel. Cell B2 still shows
        ' PrintTitle.
        SaveFileName = Title
        objApp.Visible = True
        objBook = objApp.Workbooks.Add
        objSheet1 = objBook.Sheets(1)
        objSheet2 = objBook.Sheets(2)
        objSheet3 = objBook.Sheets(3)
        objSheet2.Delete()
        objSheet3.Delete()
        ' A rejected Title leaves the default sheet name in place, and the report continues.
        Try
            objSheet1.Name = SaveFileName
        Catch ex As System.Runtime.InteropServices.COMException
        End Try

        With objSheet1
            .Range("B2").Font.Name = "ＭＳ 明朝"
            .Range("B2").Font.Size = 13          'フォントサイズ指定
            .Range("B2").Font.Bold = True        '太字
            .Range("B2").Font.Underline = True   '下線
            .Range("G2").Font.Size = 9           'フォントサイズ指定

            .Range("B1").ColumnWidth = 4
            .Range("C1").ColumnWidth = 12
            .Range("D1").ColumnWidth = 5
            .Range("E1").ColumnWidth = 28
            .Range("F1").ColumnWidth = 28
            .Range("G1").ColumnWidth = 28
            .Range("H1").ColumnWidth = 28
            .Cells(2, 2) = PrintTitle
            .Cells(2, 7) = PrintTime
        End With

        ' RowIndex already holds 4 at this point, so data still begins at row 5.
        RowIndex = 4

        With objSheet1
            For Row = 0 To PrintLineCount - 1
                RowIndex = RowIndex + 1
                .Cells(RowIndex, 2) = PrintA0(Row)
                .Cells(RowIndex, 3) = PrintA1(Row)
                .Cells(RowIndex, 4) = PrintA2(Row)
                .Cells(RowIndex, 5) = PrintA3(Row)
                .Cells(RowIndex, 6) = PrintA4(Row)
                .Cells(RowIndex, 7) = PrintA5(Row)
                .Cells(RowIndex, 8) = PrintA6(Row)
            Next
        End With

        SaveRowCount = RowIndex.ToString
        ' The range covers rows 4 through 4 + PrintLineCount, that is, the header plus every data
        ' row.
        objRange = objSheet1.Range("B4:H" & SaveRowCount)
        objRange.Font.Size = 10
        With objRange
            .Interior.ColorIndex = 19   'セルの色
            .Borders(Excel.XlBordersIndex.xlInsideHorizontal).Weight = Excel.XlBorderWeight.xlThin
            .Borders(Excel.XlBordersIndex.xlInsideVertical).Weight = Excel.XlBorderWeight.xlThin
            .BorderAround(6, Excel.XlBorderWeight.xlMedium)
        End With

        With objSheet1
            ' The header loop fills only B to H, matching the seven PrintA columns written above.
            For Col = 1 To 7
                .Cells(4, Col + 1) = PrintHeader(Col - 1)
                .Cells(4, Col + 1).Interior.ColorIndex = 20   'セルの色
            Next
        End With

        ErrMes = "このﾃﾞｰﾀは,OraDotNet.exeのDocument Excel転送ﾄﾞﾗｲﾊﾞｰで自動作成したものです。"
        objSheet1.Range("D" & (RowIndex + 2).ToString).Font.Size = 9         'フォントサイズ指定
        objSheet1.Cells(RowIndex + 2, 4) = ErrMes

        ' Title reaches SaveExcel unchanged, even when the rename above was rejected.
        SaveExcel(SaveFileName, objBook, objApp)

    End Sub

End Class
