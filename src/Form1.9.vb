' Draws one-page tabular reports onto the graphics surface of a PrintPageEventArgs, using report
' data held on the form. Each routine runs the same steps in order: margin setup, then the title,
' sub-title and date, then a grey header row, up to 36 data rows, vertical column rules, a footer
' from DocGraDrvTitle plus the measured time, and a page number from PagePrintOut. They read
' shared form state: PrintTitle, PrintSubTitle, PrintHeader, the PrintA column arrays,
' PrintLineCount, PrintTime, MarginLeft and MarginTop. These must be filled before the print call.
' The layouts differ in column count (ten, four and eleven) and in their x offsets. Static
' counters in each routine track the row position and are cleared at the end of a successful page.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region "プリント関連"

    ''' <summary>
    ''' Prints a ten-column table with text at pleft offsets 0, 30, 130, 190, 290, 390, 490, 560,
    ''' 650 and 790. Each vertical rule sits 3 units left of its column, so the grid spans pleft - 3
    ''' to pleft + 930.
    ''' </summary>
    Public Sub AppCode60Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Any runtime error jumps to err_, which shows the error number and text in a message box
        ' and disposes the three fonts; whatever was already drawn stays on the page.
        On Error GoTo err_

        Dim p As New ORADOTNET.Cl1

        Dim i As Integer

        ' Holds the absolute row index, page number times 36 plus the row on the page; it is
        ' compared with PrintLineCount to end the row loop.
        Static px As Integer
        Dim srow As Integer, py As Integer, pdy As Integer, pleft As Integer, pleft2 As Integer
        Dim srow2 As Integer, pty As Integer
        Dim PrintRowMax As Integer, PrintRowMax2 As Integer

        Dim font As New Drawing.Font("Times New Roman", 8)
        Dim font10 As New Drawing.Font("Times New Roman", 9)
        Dim font11 As New Drawing.Font("Times New Roman", 10)

        i = 0

        ' Static locals keep their values between calls on this form. PrintCount indexes the
        ' PrintA arrays. Each job is one page, so both counters go back to 0 before a normal
        ' return.
        Static PrintCount As Integer = 0
        Static PrintCount2 As Integer = 0


        '余白設定
        p.MarginSet(e)

        pdy = CInt(font10.GetHeight(e.Graphics))
        pdy = 15

        ' MarginSet runs before this point, and every x and y below is derived from MarginLeft and
        ' MarginTop.
        pleft = MarginLeft
        ' The header band starts 50 units below the top margin, leaving room above it for the
        ' title, sub-title and date.
        py = MarginTop + 50

        '一頁あたり最大行数
        PrintRowMax2 = CInt(e.MarginBounds.Height / font10.GetHeight(e.Graphics))

        'タイトル
        PrintRowMax = 36

        ' The title is drawn at a fixed x of 120 rather than relative to MarginLeft. Its 3-wide
        ' underline always runs from 120 to 380, whatever the title's length.
        e.Graphics.DrawString(PrintTitle, New Font("MS 明朝", 16), Brushes.Black, 120, MarginTop, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 380, MarginTop + 25) '横線


        e.Graphics.DrawString(PrintSubTitle, font11, Brushes.Black, 430, MarginTop + 6, New StringFormat)

        '日付
        e.Graphics.DrawString(p.HeiseiHizuke, font, Brushes.Black, pleft + 800, MarginTop + 24, New StringFormat)

        ' The grey band spans pleft - 3 to pleft + 930, the same span as the horizontal rules, and
        ' is one 15-unit row high.
        e.Graphics.FillRectangle(Brushes.Gainsboro, pleft - 3, py, 933, 15) '名称部背景

        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft - 3, py - 1, pleft + 930, py - 1) '横線1
        e.Graphics.DrawString(PrintHeader(0), font10, Brushes.Black, pleft, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(1), font10, Brushes.Black, pleft + 30, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(2), font10, Brushes.Black, pleft + 130, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(3), font10, Brushes.Black, pleft + 190, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(4), font10, Brushes.Black, pleft + 290, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(5), font10, Brushes.Black, pleft + 390, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(6), font10, Brushes.Black, pleft + 490, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(7), font10, Brushes.Black, pleft + 560, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(8), font10, Brushes.Black, pleft + 650, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(9), font10, Brushes.Black, pleft + 790, py, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft - 3, py + pdy, pleft + 930, py + pdy) '横線


        ' Draws at most 36 rows. PrintCount2 is 0 on entry, so px equals i. With PrintLineCount =
        ' 20, rows 0 to 19 are drawn and the loop leaves with i = 20; with PrintLineCount = 0 only
        ' the header is drawn.
        While i <= PrintRowMax - 1

            px = PrintCount2 * PrintRowMax + i

            If px >= PrintLineCount Then
                PrintCount = 0
                Exit While
            End If

            ' Each row sits one row below the header. With MarginTop = 40, row 0 is at 105 and row
            ' 2 at 135. Text is 1 unit lower, and the rule under each row is at py + 15.
            py = i * 15 + MarginTop + 50 + pdy
            pty = py + 1
            ' PrintCount advances in step with i, so row i reads element i of each PrintA array.
            ' Each array needs at least as many entries as the rows drawn.
            e.Graphics.DrawString(PrintA0(PrintCount), font10, Brushes.Black, pleft, pty, New StringFormat)
            e.Graphics.DrawString(PrintA1(PrintCount), font10, Brushes.Black, pleft + 30, pty, New StringFormat)
            e.Graphics.DrawString(PrintA2(PrintCount), font10, Brushes.Black, pleft + 130, pty, New StringFormat)
            e.Graphics.DrawString(PrintA3(PrintCount), font10, Brushes.Black, pleft + 190, pty, New StringFormat)
            e.Graphics.DrawString(PrintA4(PrintCount), font10, Brushes.Black, pleft + 290, pty, New StringFormat)
            e.Graphics.DrawString(PrintA5(PrintCount), font10, Brushes.Black, pleft + 390, pty, New StringFormat)
            e.Graphics.DrawString(PrintA6(PrintCount), font10, Brushes.Black, pleft + 490, pty, New StringFormat)
            e.Graphics.DrawString(PrintA7(PrintCount), font10, Brushes.Black, pleft + 560, pty, New StringFormat)
            e.Graphics.DrawString(PrintA8(PrintCount), font10, Brushes.Black, pleft + 650, pty, New StringFormat)
            e.Graphics.DrawString(PrintA9(PrintCount), font10, Brushes.Black, pleft + 790, pty, New StringFormat)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft - 3, py + pdy, pleft + 930, py + pdy)

            i += 1
            PrintCount += 1

        End While


        srow = MarginTop + 50
        ' The vertical rules run from the top of the header band down to the rule under the last
        ' drawn row. For example, 20 rows reach MarginTop + 50 + 21 * 15 = MarginTop + 365, and
        ' zero rows stop at the header's bottom rule.
        srow2 = i * pdy + MarginTop + 50 + pdy

        ' Each rule is 3 units left of its column's text x; the last one, at +930, closes the
        ' right edge.
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft - 3, srow, pleft - 3, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 27, srow, pleft + 27, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 127, srow, pleft + 127, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 187, srow, pleft + 187, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 287, srow, pleft + 287, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 387, srow, pleft + 387, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 487, srow, pleft + 487, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 557, srow, pleft + 557, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 647, srow, pleft + 647, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 787, srow, pleft + 787, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft + 930, srow, pleft + 930, srow2) '縦線


        pleft2 = pleft + 360

        ' The footer is placed below the largest possible table, not the one drawn: 37 * 15 + 65
        ' puts it 620 below MarginTop, which is 15 under the bottom rule of a full 36-row table.
        py = MarginTop + (PrintRowMax + 1) * pdy + 65

        DocGraDrvTitle(pleft2, py, e)

        e.Graphics.DrawString("実測日時 : " & PrintTime, font, Brushes.Black, pleft2, py + pdy, New StringFormat)

        ' Counts the page just drawn; this value is handed to PagePrintOut as the page number.
        PrintCount2 += 1

        ' The page number goes 60 units below the footer: MarginTop + 555 + 65 + 60 = MarginTop +
        ' 680.
        py = MarginTop + (37 * pdy) + 65 + (4 * pdy)

        '頁
        PagePrintOut(e, pleft + 400, py, PrintCount2)

        ' One page per job (HasMorePages is never set): the next job starts at row 0, page 1.
        PrintCount2 = 0
        PrintCount = 0
        px = 0

        ' The fonts are disposed here on the normal path and again under err_ on the error path,
        ' because Exit Sub skips the handler.
        font.Dispose()
        font10.Dispose()
        font11.Dispose()

        Exit Sub
err_:
        MsgBox(Err.Number & ":" & Err.Description)
        If font IsNot Nothing Then font.Dispose()
        If font10 IsNot Nothing Then font10.Dispose()
        If font11 IsNot Nothing Then font11.Dispose()

    End Sub

    ''' <summary>
    ''' Prints a four-column table whose x offsets come from xArray, so the header, the rows and the
    ''' vertical rules are all placed from one set of values.
    ''' </summary>
    Public Sub AppCode61Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo err_

        Dim p As New ORADOTNET.Cl1

        Dim i As Integer

        Static px As Integer
        Dim srow As Integer, py As Integer, pdy As Integer, pleft As Integer, pleft2 As Integer, pleft3 As Integer
        Dim srow2 As Integer, pty As Integer
        Dim PrintRowMax As Integer

        Dim font As New Drawing.Font("Times New Roman", 8)
        Dim font10 As New Drawing.Font("Times New Roman", 9)
        Dim font11 As New Drawing.Font("Times New Roman", 10)

        ' Entries 0 to 3 are the columns' x offsets from pleft2, and entry 4 is the table's right
        ' edge. Entry 5 is never assigned and stays 0.
        Dim xArray(0 To 5) As Integer

        i = 0

        Static PrintCount As Integer = 0
        Static PrintCount2 As Integer = 0


        '余白設定
        p.MarginSet(e)

        xArray(0) = 0
        xArray(1) = 55
        xArray(2) = 180
        xArray(3) = 360
        xArray(4) = 890

        pdy = 15

        pleft2 = MarginLeft
        py = MarginTop + 50

        ' The underline grows with the title at 14 units per character, so a 10-character title
        ' gets a 140-unit line starting at pleft2 + 100.
        pleft3 = 14 * PrintTitle.Length

        '一頁あたり最大行数
        PrintRowMax = 36


        'タイトル
        e.Graphics.DrawString(PrintTitle, New Font("MS 明朝", 16), Brushes.Black, pleft2 + 100, MarginTop, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), pleft2 + 100, MarginTop + 25, pleft2 + 100 + pleft3, MarginTop + 25) '横線


        e.Graphics.DrawString(PrintSubTitle, font11, Brushes.Black, pleft2 + 350, MarginTop + 6, New StringFormat)

        '日付
        e.Graphics.DrawString(p.HeiseiHizuke, font, Brushes.Black, pleft2 + 750, MarginTop + 24, New StringFormat)

        ' The band is xArray(4) + 3 = 893 wide and runs from pleft2 - 3 to pleft2 + 890, matching
        ' the horizontal rules.
        e.Graphics.FillRectangle(Brushes.Gainsboro, pleft2 - 3, py - 1, xArray(4) + 3, 16) '名称部背景

        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, py - 1, pleft2 + xArray(4), py - 1) '横線1
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, py + 15, pleft2 + xArray(4), py + 15) '横線

        For i = 0 To 3

            e.Graphics.DrawString(PrintHeader(i), font10, Brushes.Black, pleft2 + xArray(i), py, New StringFormat)

        Next i


        ' The For loop leaves i at 4. Without this reset, the row loop would begin at row position
        ' 4 and draw only 32 rows.
        i = 0

        ' This is the same stopping rule as the other layouts: at most 36 rows, ending once px
        ' reaches PrintLineCount.
        While i <= PrintRowMax - 1

            px = PrintCount2 * PrintRowMax + i

            If px >= PrintLineCount Then
                PrintCount = 0
                Exit While
            End If

            py = i * 15 + MarginTop + 50 + pdy
            pty = py + 1
            e.Graphics.DrawString(PrintA0(PrintCount), font10, Brushes.Black, pleft2 + xArray(0), pty, New StringFormat)
            e.Graphics.DrawString(PrintA1(PrintCount), font10, Brushes.Black, pleft2 + xArray(1), pty, New StringFormat)
            e.Graphics.DrawString(PrintA2(PrintCount), font10, Brushes.Black, pleft2 + xArray(2), pty, New StringFormat)
            e.Graphics.DrawString(PrintA3(PrintCount), font10, Brushes.Black, pleft2 + xArray(3), pty, New StringFormat)

            e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, py + pdy, pleft2 + xArray(4), py + pdy)

            i += 1
            PrintCount += 1

        End While


        srow = MarginTop + 50
        srow2 = i * pdy + MarginTop + 50 + pdy


        ' GeneralLine gets the same vertical span as the inline rules in the other layouts, plus
        ' xArray and 5, the number of filled offsets (four columns and the right edge).
        GeneralLine(pleft2, srow, srow2, 5, xArray, e) '縦線



        ' The footer block starts 230 units right of the table's left edge here, against 360 in
        ' the other two layouts.
        pleft = pleft2 + 230

        py = MarginTop + (PrintRowMax + 1) * pdy + 65

        DocGraDrvTitle(pleft, py, e)

        e.Graphics.DrawString("実測日時 : " & PrintTime, font, Brushes.Black, pleft, py + pdy, New StringFormat)

        PrintCount2 += 1

        ' Using 36 rows instead of 37 puts the page number at MarginTop + 665, which is 15 higher
        ' than in the other two layouts.
        py = MarginTop + (36 * pdy) + 65 + (4 * pdy)

        '頁
        PagePrintOut(e, pleft2 + 430, py, PrintCount2)


        ' The counters are reset for the next job, as in AppCode60Print.
        PrintCount2 = 0
        PrintCount = 0
        px = 0

        font.Dispose()
        font10.Dispose()
        font11.Dispose()

        Exit Sub
err_:
        MsgBox(Err.Number & ":" & Err.Description)
        If font IsNot Nothing Then font.Dispose()
        If font10 IsNot Nothing Then font10.Dispose()
        If font11 IsNot Nothing Then font11.Dispose()

    End Sub

    ''' <summary>
    ''' Prints an eleven-column table spanning pleft2 - 3 to pleft2 + 850, with each vertical rule 3
    ''' units left of its column's text x.
    ''' </summary>
    Public Sub AppCode62Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo err_

        Dim p As New ORADOTNET.Cl1

        Dim i As Integer

        Static px As Integer
        Dim srow As Integer, py As Integer, pdy As Integer, pleft As Integer, pleft2 As Integer, pleft3 As Integer
        Dim srow2 As Integer, pty As Integer
        Dim PrintRowMax As Integer

        Dim font As New Drawing.Font("Times New Roman", 8)
        Dim font10 As New Drawing.Font("Times New Roman", 9)
        Dim font11 As New Drawing.Font("Times New Roman", 10)

        i = 0

        Static PrintCount As Integer = 0
        Static PrintCount2 As Integer = 0


        '余白設定
        p.MarginSet(e)

        pdy = 15

        pleft2 = MarginLeft
        py = MarginTop + 50

        '一頁あたり最大行数
        PrintRowMax = 36

        ' The underline allows 19 units per title character, so a 10-character title gets a
        ' 190-unit line starting at x = 120.
        pleft3 = 19 * PrintTitle.Length
        'タイトル
        e.Graphics.DrawString(PrintTitle, New Font("MS 明朝", 16), Brushes.Black, 120, MarginTop, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + pleft3, MarginTop + 25) '横線


        e.Graphics.DrawString(PrintSubTitle, font11, Brushes.Black, 470, MarginTop + 6, New StringFormat)

        '日付
        e.Graphics.DrawString(p.HeiseiHizuke, font, Brushes.Black, pleft2 + 800, MarginTop + 24, New StringFormat)

        ' The band is 853 wide from pleft2 - 3, ending at pleft2 + 850 like the rules, and 16
        ' high, starting 1 unit above py.
        e.Graphics.FillRectangle(Brushes.Gainsboro, pleft2 - 3, py - 1, 853, 16) '名称部背景

        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, py - 1, pleft2 + 850, py - 1) '横線1
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, py + 15, pleft2 + 850, py + 15) '横線

        e.Graphics.DrawString(PrintHeader(0), font10, Brushes.Black, pleft2, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(1), font10, Brushes.Black, pleft2 + 30, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(2), font10, Brushes.Black, pleft2 + 150, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(3), font10, Brushes.Black, pleft2 + 230, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(4), font10, Brushes.Black, pleft2 + 320, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(5), font10, Brushes.Black, pleft2 + 380, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(6), font10, Brushes.Black, pleft2 + 460, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(7), font10, Brushes.Black, pleft2 + 530, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(8), font10, Brushes.Black, pleft2 + 610, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(9), font10, Brushes.Black, pleft2 + 690, py, New StringFormat)
        e.Graphics.DrawString(PrintHeader(10), font10, Brushes.Black, pleft2 + 770, py, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, py + pdy, pleft2 + 850, py + pdy) '横線


        ' Row stepping and the stop test match AppCode60Print: px equals i on a fresh job, and
        ' rows stop at PrintLineCount or after 36.
        While i <= PrintRowMax - 1

            px = PrintCount2 * PrintRowMax + i

            If px >= PrintLineCount Then
                PrintCount = 0
                Exit While
            End If

            py = i * 15 + MarginTop + 50 + pdy
            pty = py + 1
            e.Graphics.DrawString(PrintA0(PrintCount), font10, Brushes.Black, pleft2, pty, New StringFormat)
            e.Graphics.DrawString(PrintA1(PrintCount), font10, Brushes.Black, pleft2 + 30, pty, New StringFormat)
            e.Graphics.DrawString(PrintA2(PrintCount), font10, Brushes.Black, pleft2 + 150, pty, New StringFormat)
            e.Graphics.DrawString(PrintA3(PrintCount), font10, Brushes.Black, pleft2 + 230, pty, New StringFormat)
            e.Graphics.DrawString(PrintA4(PrintCount), font10, Brushes.Black, pleft2 + 320, pty, New StringFormat)
            e.Graphics.DrawString(PrintA5(PrintCount), font10, Brushes.Black, pleft2 + 380, pty, New StringFormat)
            e.Graphics.DrawString(PrintA6(PrintCount), font10, Brushes.Black, pleft2 + 460, pty, New StringFormat)
            e.Graphics.DrawString(PrintA7(PrintCount), font10, Brushes.Black, pleft2 + 530, pty, New StringFormat)
            e.Graphics.DrawString(PrintA8(PrintCount), font10, Brushes.Black, pleft2 + 610, pty, New StringFormat)
            e.Graphics.DrawString(PrintA9(PrintCount), font10, Brushes.Black, pleft2 + 690, pty, New StringFormat)
            ' Of the three layouts, only this one reads PrintA10, so that array must be filled for
            ' the eleventh column.
            e.Graphics.DrawString(PrintA10(PrintCount), font10, Brushes.Black, pleft2 + 770, pty, New StringFormat)

            e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, py + pdy, pleft2 + 850, py + pdy)

            i += 1
            PrintCount += 1

        End While


        srow = MarginTop + 50
        ' The rules end at the bottom rule of the last drawn row, for example MarginTop + 605 when
        ' all 36 rows are printed.
        srow2 = i * pdy + MarginTop + 50 + pdy

        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 - 3, srow, pleft2 - 3, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 27, srow, pleft2 + 27, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 147, srow, pleft2 + 147, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 227, srow, pleft2 + 227, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 317, srow, pleft2 + 317, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 377, srow, pleft2 + 377, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 457, srow, pleft2 + 457, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 527, srow, pleft2 + 527, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 607, srow, pleft2 + 607, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 687, srow, pleft2 + 687, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 767, srow, pleft2 + 767, srow2) '縦線
        e.Graphics.DrawLine(New Pen(Color.Black, 1), pleft2 + 850, srow, pleft2 + 850, srow2) '縦線

        pleft = pleft2 + 360

        ' The extra 15 puts the footer one row lower than in AppCode60Print, at MarginTop + 635.
        py = MarginTop + (PrintRowMax + 1) * pdy + 65 + 15

        DocGraDrvTitle(pleft, py, e)

        e.Graphics.DrawString("実測日時 : " & PrintTime, font, Brushes.Black, pleft, py + pdy, New StringFormat)

        PrintCount2 += 1

        ' The page number is placed at MarginTop + 680, as in AppCode60Print, which is 45 below
        ' this layout's footer.
        py = MarginTop + (37 * pdy) + 65 + (4 * pdy)

        '頁
        PagePrintOut(e, pleft2 + 420, py, PrintCount2)


        ' All three counters return to 0 so the next job starts again at array index 0 and page 1.
        PrintCount2 = 0
        PrintCount = 0
        px = 0

        font.Dispose()
        font10.Dispose()
        font11.Dispose()

        Exit Sub
err_:
        MsgBox(Err.Number & ":" & Err.Description)
        If font IsNot Nothing Then font.Dispose()
        If font10 IsNot Nothing Then font10.Dispose()
        If font11 IsNot Nothing Then font11.Dispose()

    End Sub

#End Region

End Class
