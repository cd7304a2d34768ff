' Three routines each draw one page of a ruled table report onto e.Graphics. Each page has a
' title, the string from CL.HeiseiHizuke(), a grey header band filled from PrintHeader, up to 36
' rows of 15 units taken from the parallel PrintA0 onward arrays, vertical column rules, and a
' closing block drawn by DocGraDrvTitle. Every routine calls CL.MarginSet(e) before reading
' MarginLeft and MarginTop. Each stops adding rows once its running entry count reaches the
' form-level PrintLineCount. Static locals hold the page number, running count and entry index:
' AppCode8Print and AppCode9Print clear them before returning and draw a single page, while
' AppCode10Print keeps them across PrintPage events and sets e.HasMorePages until every entry is
' drawn.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one page of at most 36 entries in ten columns and does not set e.HasMorePages. Because
    ''' Page1 stays 0, every call starts from entry 0, so entries past the 36th are not reached by
    ''' this routine.
    ''' </summary>
    Public Sub AppCode8Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Any runtime error below jumps to subError, which shows a message box and returns,
        ' passing over the static resets and the Dispose calls at the end.
        On Error GoTo subError
        'PrintString(n, 0) := 再発行日付
        'PrintString(n, 1) := 支払日付
        'PrintString(n, 2) := 支払先名前
        'PrintString(n, 3) := 予算科目
        'PrintString(n, 4) := 起案書別紙番号
        'PrintString(n, 5) := 執行額（内税）
        'PrintString(n, 6) := 予算現額
        'PrintString(n, 7) := 支払累計
        'PrintString(n, 8) := 計算書番号（分子）
        'PrintString(n, 9) := 計算書番号（分母）

        Dim CL As Cl1 = New Cl1
        Dim LineMax As Integer
        Dim PrintLineHeight As Integer
        Dim LeftMargin As Integer
        Dim TopMargin As Integer
        Dim RightMargin As Integer
        Dim PrintWidth As Integer
        Dim PrintHeight As Integer
        Dim HideLine As Integer
        Dim PrintTitleWidth As Integer
        Dim PrintTitleMargin As Integer
        Dim DivFlg As Boolean
        Dim Ret As Integer
        Dim HideRatio As Integer
        Dim AmountWidth As Integer
        Dim H As Integer
        Dim P As Integer
        ' FW (8 pt) draws the date string and FH (9 pt) the header and row text.
        Dim FW As Drawing.Font = New Drawing.Font("Times New Roman", 8)
        Dim FH As Drawing.Font = New Drawing.Font("Times New Roman", 9)
        Dim FP As Drawing.Font = New Drawing.Font("Times New Roman", 10)

        Dim hblush As Drawing.Drawing2D.HatchBrush = New Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Cross, Color.Black, Color.Black)


        H = 0
        ' Static, but reset to 0 at the end of each call, so every call starts from the first
        ' entry.
        Static HarfLine As Integer = 0

        ' Page1 is never incremented in this routine, so it is 0 on every pass.
        Static Page1 As Integer = 0

        ' Static, but recomputed from Page1 and H on every row and cleared before returning.
        Static PrintLineCount1 As Integer

        Dim CutLine As Integer '1ページあたりの行数

        ' Must run before MarginLeft and MarginTop are read below, because every x and y on the
        ' page is offset from them.
        Call CL.MarginSet(e) '印刷余白の取得

        ' Row pitch of 15 units. The row and header arithmetic below also hard-codes 15, so
        ' changing only this value would move the rows away from their rules.
        PrintLineHeight = 15


        LeftMargin = MarginLeft
        ' The header band sits 50 units below MarginTop, leaving room for the title and date.
        ' TopMargin is later reused as the current row's y inside the loop.
        TopMargin = MarginTop + 50
        CutLine = 36

        '罫線の太さをセット
        Const PenThick1 As Integer = 1 '細い罫線
        Const PenThick3 As Integer = 3 '太い罫線
        Dim LinePen1 As Pen = New Pen(Color.Black, PenThick1)
        Dim LinePen3 As Pen = New Pen(Color.Black, PenThick3)
        Dim FT As Drawing.Font = New Drawing.Font("MS 明朝", 16)


        '''''印刷タイトル
        e.Graphics.DrawString(PrintTitle, _
                FT, _
                Brushes.Black, _
                160, MarginTop, _
                New StringFormat())

        ' The title underline has a fixed span from x 160 to 280, so it does not follow the
        ' title's length.
        e.Graphics.DrawLine(LinePen3, 160, MarginTop + 24, 280, MarginTop + 24)


        ' The date string sits at the right, 24 units below the title top, level with the
        ' underline.
        e.Graphics.DrawString(CL.HeiseiHizuke(), _
            FW, _
            Brushes.Black, _
            LeftMargin + 780, _
            MarginTop + 24, _
            New StringFormat())


        ' The grey band is 15 units high and starts at LeftMargin - 3. The two framing lines run
        ' on to LeftMargin + 910, where the rightmost vertical rule stands.
        e.Graphics.FillRectangle(Brushes.Gainsboro, LeftMargin - 3, TopMargin, 910, 15)
        e.Graphics.DrawLine(LinePen1, LeftMargin - 3, TopMargin, LeftMargin + 910, TopMargin)
        e.Graphics.DrawLine(LinePen1, LeftMargin - 3, TopMargin + 15, LeftMargin + 910, TopMargin + 15)

        ' Header x offsets (0, 30, 180, ...) must stay equal to the row offsets in the loop. They
        ' sit 3 units right of the matching vertical rules (-3, 27, 177, ...) drawn after it.
        e.Graphics.DrawString(PrintHeader(0), FH, Brushes.Black, LeftMargin, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(1), FH, Brushes.Black, LeftMargin + 30, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(2), FH, Brushes.Black, LeftMargin + 180, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(3), FH, Brushes.Black, LeftMargin + 260, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(4), FH, Brushes.Black, LeftMargin + 365, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(5), FH, Brushes.Black, LeftMargin + 450, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(6), FH, Brushes.Black, LeftMargin + 540, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(7), FH, Brushes.Black, LeftMargin + 640, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(8), FH, Brushes.Black, LeftMargin + 720, TopMargin, New StringFormat())
        e.Graphics.DrawString(PrintHeader(9), FH, Brushes.Black, LeftMargin + 800, TopMargin, New StringFormat())

        ' Runs H from 0 to CutLine - 1. H is the row on this page, while HarfLine indexes the
        ' PrintA arrays.
        Do While H <= CutLine - 1

            ' With Page1 at 0, this equals H, the number of entries already placed before this
            ' row.
            PrintLineCount1 = Page1 * CutLine + H

            ' Stops once every entry is drawn. With PrintLineCount = 3, rows 0 to 2 are drawn and
            ' H = 3 ends the loop; with 0, no row is drawn.
            If PrintLineCount1 >= PrintLineCount Then
                HarfLine = 0
                Exit Do
            End If


            ' With H = 0, the first row lands at MarginTop + 65, directly under the header band at
            ' MarginTop + 50; each further row is 15 lower.
            TopMargin = H * 15 + MarginTop + 50 + PrintLineHeight

            ' Each of PrintA0 to PrintA9 is read at HarfLine, so each must hold at least
            ' min(PrintLineCount, 36) entries.
            e.Graphics.DrawString(PrintA0(HarfLine), FH, Brushes.Black, LeftMargin, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA1(HarfLine), FH, Brushes.Black, LeftMargin + 30, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA2(HarfLine), FH, Brushes.Black, LeftMargin + 180, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA3(HarfLine), FH, Brushes.Black, LeftMargin + 260, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA4(HarfLine), FH, Brushes.Black, LeftMargin + 365, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA5(HarfLine), FH, Brushes.Black, LeftMargin + 450, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA6(HarfLine), FH, Brushes.Black, LeftMargin + 540, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA7(HarfLine), FH, Brushes.Black, LeftMargin + 640, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA8(HarfLine), FH, Brushes.Black, LeftMargin + 720, TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA9(HarfLine), FH, Brushes.Black, LeftMargin + 800, TopMargin, New StringFormat())

            ' Bottom rule of this row, 15 below its top, which also serves as the top border of
            ' the next row.
            e.Graphics.DrawLine(LinePen1, LeftMargin - 3, TopMargin + 15, LeftMargin + 910, TopMargin + 15)

            H = H + 1
            ' H and HarfLine advance together; since HarfLine starts at 0, both equal the row
            ' number.
            HarfLine = HarfLine + 1

        Loop


        P = MarginTop + 50
        ' Vertical rules run from the band top to the bottom of the last drawn row. With 3 rows,
        ' LineMax = MarginTop + 3 * 15 + 50 + 15 = MarginTop + 110.
        LineMax = H * 15 + MarginTop + 50 + 15

        ' Eleven rules bound the ten columns, each 3 units left of its column text; the last, at
        ' LeftMargin + 910, closes the table.
        e.Graphics.DrawLine(LinePen1, LeftMargin - 3, P, LeftMargin - 3, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 27, P, LeftMargin + 27, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 177, P, LeftMargin + 177, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 257, P, LeftMargin + 257, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 362, P, LeftMargin + 362, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 447, P, LeftMargin + 447, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 537, P, LeftMargin + 537, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 637, P, LeftMargin + 637, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 717, P, LeftMargin + 717, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 797, P, LeftMargin + 797, LineMax)
        e.Graphics.DrawLine(LinePen1, LeftMargin + 910, P, LeftMargin + 910, LineMax)

        ''''タイトル
        Dim LeftPosi As Integer
        LeftPosi = LeftMargin + 360

        ' Fixed at MarginTop + 37 * 15 + 65 = MarginTop + 620, one row below where a full 36-row
        ' table ends (MarginTop + 605), whatever the number of rows drawn.
        P = MarginTop + (CutLine + 1) * PrintLineHeight + 65
        DocGraDrvTitle(LeftPosi, P, e)
        ' Page1 and PrintLineCount1 are cleared too, so nothing from this page carries into the
        ' next call.
        Page1 = 0
        PrintLineCount1 = 0
        HarfLine = 0
        FW.Dispose()
        FH.Dispose()
        FP.Dispose()
        FT.Dispose()
        hblush.Dispose()
        LinePen1.Dispose()
        LinePen3.Dispose()

        Exit Sub
        'このプロシージャ内でエラーがあった時にはエラーダイヤログボックスを表示して対応の処理を行う
subError:
        ' Shows the error number and text, then returns normally, so the caller sees no exception.
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub


    ''' <summary>
    ''' Single-page layout like AppCode8Print, but with eleven columns (PrintHeader(0) to (10),
    ''' PrintA0 to PrintA10), a subtitle and a page label. Header and row text are drawn 1 unit
    ''' below each band top.
    ''' </summary>
    Public Sub AppCode9Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        On Error GoTo subError
        'PrintString(n, 0) := 再発行日付
        'PrintString(n, 1) := 支払日付
        'PrintString(n, 2) := 支払先名前
        'PrintString(n, 3) := 予算科目
        'PrintString(n, 4) := 起案書別紙番号
        'PrintString(n, 5) := 執行額（内税）
        'PrintString(n, 6) := 予算現額
        'PrintString(n, 7) := 支払累計
        'PrintString(n, 8) := 計算書番号（分子）
        'PrintString(n, 9) := 計算書番号（分母）

        Dim CL As Cl1 = New Cl1
        Dim LineMax As Integer
        Dim MarginAlpha As Integer
        Dim PrintLineHeight As Integer
        Dim LeftMargin As Integer
        Dim TopMargin As Integer
        Dim RightMargin As Integer
        Dim PrintWidth As Integer
        Dim PrintHeight As Integer
        Dim HideLine As Integer
        Dim PrintTitleWidth As Integer
        Dim PrintTitleMargin As Integer
        Dim DivFlg As Boolean
        Dim Ret As Integer
        Dim HideRatio As Integer
        Dim AmountWidth As Integer
        Dim H As Integer
        Dim P As Integer
        Dim FW As Drawing.Font = New Drawing.Font("Times New Roman", 8)
        Dim FH As Drawing.Font = New Drawing.Font("Times New Roman", 9)
        Dim FP As Drawing.Font = New Drawing.Font("Times New Roman", 10)

        Dim hblush As Drawing.Drawing2D.HatchBrush = New Drawing.Drawing2D.HatchBrush(Drawing2D.HatchStyle.Cross, Color.Black, Color.Black)


        H = 0
        Static HarfLine As Integer = 0

        Static Page1 As Integer = 0

        Static PrintLineCount1 As Integer

        Dim CutLine As Integer '1ページあたりの行数

        Call CL.MarginSet(e) '印刷余白の取得

        PrintLineHeight = 15


        LeftMargin = MarginLeft
        TopMargin = MarginTop + 50
        CutLine = 36

        '罫線の太さをセット
        Const PenThick1 As Integer = 1 '細い罫線
        Const PenThick3 As Integer = 3 '太い罫線
        Dim FT As Drawing.Font = New Drawing.Font("MS 明朝", 16)


        '''''印刷タイトル
        e.Graphics.DrawString(PrintTitle, _
                FT, _
                Brushes.Black, _
                120, MarginTop, _
                New StringFormat())

        ' The underline has a fixed span from x 120 to 230 at MarginTop + 25.
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick3), 120, MarginTop + 25, 230, MarginTop + 25)


        ' The subtitle uses the 10-point font, to the right of the title underline.
        e.Graphics.DrawString(PrintSubTitle, FP, Brushes.Black, 260, MarginTop + 10, New StringFormat())


        ' The date sits at LeftMargin + 560, further left than in AppCode8Print because this title
        ' line is shorter.
        e.Graphics.DrawString(CL.HeiseiHizuke(), _
            FW, _
            Brushes.Black, _
            LeftMargin + 560, _
            MarginTop + 24, _
            New StringFormat())


        ' The band starts 1 unit above TopMargin and is 16 high, covering TopMargin - 1 to
        ' TopMargin + 15 between its two framing lines. Width 933 reaches LeftMargin + 930, the
        ' rightmost rule.
        e.Graphics.FillRectangle(Brushes.Gainsboro, LeftMargin - 3, TopMargin - 1, 933, 16)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin - 1, LeftMargin + 930, TopMargin - 1)
        ' Header text is moved 1 unit down inside the band.
        P = TopMargin + 1
        e.Graphics.DrawString(PrintHeader(0), FH, Brushes.Black, LeftMargin, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(1), FH, Brushes.Black, LeftMargin + 30, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(2), FH, Brushes.Black, LeftMargin + 175, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(3), FH, Brushes.Black, LeftMargin + 250, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(4), FH, Brushes.Black, LeftMargin + 335, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(5), FH, Brushes.Black, LeftMargin + 410, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(6), FH, Brushes.Black, LeftMargin + 475, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(7), FH, Brushes.Black, LeftMargin + 580, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(8), FH, Brushes.Black, LeftMargin + 670, P, New StringFormat())
        e.Graphics.DrawString(PrintHeader(9), FH, Brushes.Black, LeftMargin + 770, P, New StringFormat())
        ' This eleventh column exists only in this routine, so PrintHeader must have at least 11
        ' elements.
        e.Graphics.DrawString(PrintHeader(10), FH, Brushes.Black, LeftMargin + 870, P, New StringFormat())
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin + PrintLineHeight, LeftMargin + 930, TopMargin + PrintLineHeight)

        ' Same stopping rule as AppCode8Print: at most 36 rows, ending when the count reaches
        ' PrintLineCount.
        Do While H <= CutLine - 1

            PrintLineCount1 = Page1 * CutLine + H

            If PrintLineCount1 >= PrintLineCount Then
                HarfLine = 0
                Exit Do
            End If


            ' Row top: H = 0 gives MarginTop + 65, the bottom of the band; text is drawn 1 unit
            ' lower at P.
            TopMargin = H * PrintLineHeight + MarginTop + 50 + PrintLineHeight
            P = TopMargin + 1
            e.Graphics.DrawString(PrintA0(HarfLine), FH, Brushes.Black, LeftMargin, P, New StringFormat())
            e.Graphics.DrawString(PrintA1(HarfLine), FH, Brushes.Black, LeftMargin + 30, P, New StringFormat())
            e.Graphics.DrawString(PrintA2(HarfLine), FH, Brushes.Black, LeftMargin + 175, P, New StringFormat())
            e.Graphics.DrawString(PrintA3(HarfLine), FH, Brushes.Black, LeftMargin + 250, P, New StringFormat())
            e.Graphics.DrawString(PrintA4(HarfLine), FH, Brushes.Black, LeftMargin + 335, P, New StringFormat())
            e.Graphics.DrawString(PrintA5(HarfLine), FH, Brushes.Black, LeftMargin + 410, P, New StringFormat())
            e.Graphics.DrawString(PrintA6(HarfLine), FH, Brushes.Black, LeftMargin + 475, P, New StringFormat())
            e.Graphics.DrawString(PrintA7(HarfLine), FH, Brushes.Black, LeftMargin + 580, P, New StringFormat())
            e.Graphics.DrawString(PrintA8(HarfLine), FH, Brushes.Black, LeftMargin + 670, P, New StringFormat())
            e.Graphics.DrawString(PrintA9(HarfLine), FH, Brushes.Black, LeftMargin + 770, P, New StringFormat())
            ' PrintA10 must hold an element for every index HarfLine reaches.
            e.Graphics.DrawString(PrintA10(HarfLine), FH, Brushes.Black, LeftMargin + 870, P, New StringFormat())
            e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin + PrintLineHeight, LeftMargin + 930, TopMargin + PrintLineHeight)

            H = H + 1
            HarfLine = HarfLine + 1

        Loop


        ' Rules start at MarginTop + 48, just above the band top at MarginTop + 49. With 2 rows
        ' they end at LineMax = MarginTop + 2 * 15 + 65 = MarginTop + 95.
        P = MarginTop + 48
        LineMax = H * PrintLineHeight + MarginTop + 50 + PrintLineHeight

        ' Twelve rules, each 3 units left of its column's text x, with the last at LeftMargin +
        ' 930.
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, P, LeftMargin - 3, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 27, P, LeftMargin + 27, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 172, P, LeftMargin + 172, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 247, P, LeftMargin + 247, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 332, P, LeftMargin + 332, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 407, P, LeftMargin + 407, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 472, P, LeftMargin + 472, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 577, P, LeftMargin + 577, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 667, P, LeftMargin + 667, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 767, P, LeftMargin + 767, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 867, P, LeftMargin + 867, LineMax)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin + 930, P, LeftMargin + 930, LineMax)

        ''''タイトル
        Dim LeftPosi As Integer
        LeftPosi = LeftMargin + 200

        ' Placed at MarginTop + 36 * 15 + 65 = MarginTop + 605, the bottom of a full table, and
        ' further left (LeftMargin + 200) than in AppCode8Print.
        P = MarginTop + CutLine * PrintLineHeight + 65
        DocGraDrvTitle(LeftPosi, P, e)
        ' Page1 enters as 0, so the label always reads page 1 before Page1 is cleared below.
        Page1 = Page1 + 1

        ' MarginTop + 540 + 65 + 45 = MarginTop + 650, three rows below the title block.
        P = MarginTop + (36 * PrintLineHeight) + 65 + (3 * PrintLineHeight)

        e.Graphics.DrawString("ページ : " & Page1, FW, Brushes.Black, LeftMargin + 400, P)

        Page1 = 0
        PrintLineCount1 = 0
        HarfLine = 0

        FW.Dispose()
        FH.Dispose()
        FP.Dispose()
        FT.Dispose()
        hblush.Dispose()

        Exit Sub
        'このプロシージャ内でエラーがあった時にはエラーダイヤログボックスを表示して対応の処理を行う
subError:
        ' Shows the error and returns without rethrowing.
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

    ''' <summary>
    ''' Multi-page version with seven columns placed by Part. Page2, PrintLineCount2 and HarfLine
    ''' persist between PrintPage events, so each call resumes where the previous page stopped, and
    ''' e.HasMorePages asks for another call.
    ''' </summary>
    Public Sub AppCode10Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        On Error GoTo subError
        'PrintString(n, 0) := 再発行日付
        'PrintString(n, 1) := 支払日付
        'PrintString(n, 2) := 支払先名前
        'PrintString(n, 3) := 予算科目
        'PrintString(n, 4) := 起案書別紙番号
        'PrintString(n, 5) := 執行額（内税）
        'PrintString(n, 6) := 予算現額
        'PrintString(n, 7) := 支払累計

        Dim CL As Cl1 = New Cl1
        Dim LeftMargin As Integer
        Dim TopMargin As Integer
        Dim RightMargin As Integer
        Dim PrintLineHeight As Integer
        Dim LineMax As Integer
        Dim PrintTitleMargin As Integer
        Dim H As Integer
        Dim P As Integer
        Dim A As Integer
        Dim CutLine As Integer '1ページあたりの行数
        Dim PrintTitleWidth As Integer
        Dim FW As Drawing.Font = New Drawing.Font("Times New Roman", 8)
        Dim FH As Drawing.Font = New Drawing.Font("Times New Roman", 9)
        Dim FP As Drawing.Font = New Drawing.Font("Times New Roman", 10)
        Dim FT As Drawing.Font = New Drawing.Font("MS 明朝", 16)
        ' Part has nine slots, but only 0 to 7 are set, so Part(8) stays 0. Part(0) to Part(6) are
        ' column text offsets and Part(7) = 920 is the table's right edge.
        Dim Part(8) As Integer
        H = 0
        Static HarfLine As Integer = 0
        Static Page2 As Integer = 0
        Static PrintLineCount2 As Integer

        Call CL.MarginSet(e) '印刷余白の取得

        ''''カラムの設定
        Part(0) = 0
        Part(1) = 150
        Part(2) = 220
        Part(3) = 360
        Part(4) = 500
        Part(5) = 640
        Part(6) = 780
        Part(7) = 920

        PrintLineHeight = 15
        ' 23 units per character: a 6-character title gets a 138-unit underline, from LeftMargin +
        ' 80 to LeftMargin + 218.
        PrintTitleWidth = PrintTitle.Length * 23
        LeftMargin = MarginLeft
        TopMargin = MarginTop + 50
        CutLine = 36

        '罫線の太さをセット
        Const PenThick1 As Integer = 1 '細い罫線
        Const PenThick3 As Integer = 3 '太い罫線


        '''''印刷タイトル
        e.Graphics.DrawString(PrintTitle, _
                FT, _
                Brushes.Black, _
                LeftMargin + 80, MarginTop, _
                New StringFormat())

        e.Graphics.DrawLine(New Pen(Color.Black, PenThick3), LeftMargin + 80, MarginTop + 25, LeftMargin + 80 + PrintTitleWidth, MarginTop + 25)


        ''''副題の設定
        e.Graphics.DrawString(PrintSubTitle, FP, Brushes.Black, LeftMargin + 330, MarginTop + 6, New StringFormat())
        e.Graphics.DrawString(CL.HeiseiHizuke(), _
                FW, _
                Brushes.Black, _
                LeftMargin + 800, _
                MarginTop + 24, _
                New StringFormat())


        ' Starting at LeftMargin - 3 with width Part(7) + 3, the band ends exactly at LeftMargin +
        ' Part(7), where the row rules end.
        e.Graphics.FillRectangle(Brushes.Gainsboro, _
                                LeftMargin - 3, TopMargin, Part(7) + 3, 16)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin - 1, LeftMargin + Part(7), TopMargin - 1)

        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin + 15, LeftMargin + Part(7), TopMargin + 15)

        ' Draws seven headers, PrintHeader(0) to (6), one at each offset Part(0) to Part(6).
        P = 0
        Do ''ヘッダーの表示
            e.Graphics.DrawString(PrintHeader(P), FH, Brushes.Black, LeftMargin + Part(P), TopMargin, New StringFormat())
            P = P + 1
        Loop Until P > 6

        ' HarfLine is not reset between pages, so it keeps indexing the PrintA arrays from where
        ' the previous page stopped.
        Do While H <= CutLine - 1

            ' Entry number across pages: on the second page (Page2 = 1), H = 0 gives 36.
            PrintLineCount2 = Page2 * CutLine + H

            ''LineCountはプリントアウト件数
            If PrintLineCount2 >= PrintLineCount Then
                ' All entries are drawn, so HarfLine returns to 0 and the next job starts at the
                ' first entry.
                HarfLine = 0
                Exit Do
            End If

            ''該当頁のprintout数をtopmargin+50に加える
            TopMargin = H * PrintLineHeight + MarginTop + 50 + PrintLineHeight
            A = TopMargin + 1

            ' Here the text sits at TopMargin itself, with no 1-unit offset.
            e.Graphics.DrawString(PrintA0(HarfLine), FH, Brushes.Black, LeftMargin + Part(0), TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA1(HarfLine), FH, Brushes.Black, LeftMargin + Part(1), TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA2(HarfLine), FH, Brushes.Black, LeftMargin + Part(2), TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA3(HarfLine), FH, Brushes.Black, LeftMargin + Part(3), TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA4(HarfLine), FH, Brushes.Black, LeftMargin + Part(4), TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA5(HarfLine), FH, Brushes.Black, LeftMargin + Part(5), TopMargin, New StringFormat())
            e.Graphics.DrawString(PrintA6(HarfLine), FH, Brushes.Black, LeftMargin + Part(6), TopMargin, New StringFormat())
            e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin + PrintLineHeight, LeftMargin + Part(7), TopMargin + PrintLineHeight)

            H = H + 1
            HarfLine = HarfLine + 1

        Loop
        ' PrintLineCount2 keeps its last value. After a full 36-row loop it is the last drawn
        ' entry, below PrintLineCount; after Exit Do it is at or above it. So this branch handles
        ' a full page and Else handles the final partial page.
        If PrintLineCount2 < PrintLineCount Then

            A = MarginTop + 48
            ' A full page always rules the whole 36-row height, down to MarginTop + 605.
            LineMax = (36 * PrintLineHeight) + MarginTop + 50 + PrintLineHeight


            ' GeneralLine receives the left edge, the top and bottom y, the count 8 and the column
            ' offsets in Part.
            GeneralLine(LeftMargin, A, LineMax, 8, Part, e)


            ''''タイトル
            Dim LeftPosi As Integer
            LeftPosi = LeftMargin + 360

            ' MarginTop + 37 * 15 + 65 = MarginTop + 620.
            A = MarginTop + ((CutLine + 1) * PrintLineHeight) + 65

            DocGraDrvTitle(LeftPosi, A, e)
            Page2 = Page2 + 1

            ' MarginTop + 555 + 65 + 60 = MarginTop + 680.
            A = MarginTop + (37 * PrintLineHeight) + 65 + (4 * PrintLineHeight)

            e.Graphics.DrawString("ページ : " & Page2, FW, Brushes.Black, LeftMargin + 400, A)

            ''ページ切替中のため改ページ
            If PrintLineCount2 <> PrintLineCount - 1 Then
                ' Entries remain. For PrintLineCount = 40, page one ends at entry 35, not 39, so
                ' another page is requested and the next call draws entries 36 to 39.
                e.HasMorePages = True
            Else
                ''全ページ印刷完了
                Page2 = 0
                ' Exactly full last page, e.g. PrintLineCount = 36: the last entry is 35 = 36 - 1,
                ' so no page is requested and the statics are cleared.
                PrintLineCount2 = 0
                HarfLine = 0
            End If
            FW.Dispose()
            FH.Dispose()
            FP.Dispose()
            FT.Dispose()

        Else

            A = MarginTop + 48
            ' Rules stop at the last drawn row. The second page of a 40-entry job has H = 4, so
            ' LineMax = MarginTop + 60 + 65. With PrintLineCount = 0, the rules cover only the
            ' header band.
            LineMax = (H * PrintLineHeight) + MarginTop + 50 + PrintLineHeight

            GeneralLine(LeftMargin, A, LineMax, 8, Part, e)


            ''''タイトル
            Dim LeftPosi As Integer
            LeftPosi = LeftMargin + 360

            A = MarginTop + ((CutLine + 1) * PrintLineHeight) + 65

            DocGraDrvTitle(LeftPosi, A, e)
            ' Page2 counts across calls, so the last page of a 40-entry job reads 2.
            Page2 = Page2 + 1

            A = MarginTop + (37 * PrintLineHeight) + 65 + (4 * PrintLineHeight)

            e.Graphics.DrawString("ページ : " & Page2, FW, Brushes.Black, LeftMargin + 400, A)

            ' Ends the job. HarfLine was already zeroed when the loop exited, and Page2 and
            ' PrintLineCount2 are cleared below.
            e.HasMorePages = False

            ''全ページ印刷完了
            Page2 = 0

            PrintLineCount2 = 0

            FW.Dispose()
            FH.Dispose()
            FP.Dispose()
            FT.Dispose()

        End If

        Exit Sub
        'このプロシージャ内でエラーがあった時にはエラーダイヤログボックスを表示して対応の処理を行う
subError:
        ' Any error is reported here and the page ends without rethrowing.
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub
End Class
