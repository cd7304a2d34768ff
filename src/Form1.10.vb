' Prints report pages with GDI+ onto the page surface passed in PrintPageEventArgs, using row and
' header text held in form-level arrays (PrintHeader, PrintHeader2, PrintA0–PrintA9,
' PrintB0–PrintB9) and titles that must be filled before printing starts. AppCode63Print lays out
' two fixed 11-row, ten-column tables one below the other and calls AppCode63Sub for each table's
' vertical rules. AppCode64Print picks a layout from the combined row counts. AppCode64PrintA
' draws two tables of up to 20 rows each, placing columns from an offset array, and keeps its row
' and page counters in Static locals across calls. Each print routine sends runtime errors to a
' message box instead of raising them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws a two-table page with no paging: each table has a title with an underline, a grey
    ''' header band, exactly 11 data rows (index 0 to 10) and column rules. It then draws the footer
    ''' title and the page number through DocGraDrvTitle and PagePrintOut. The arrays must hold at
    ''' least 11 entries each.
    ''' </summary>
    Sub AppCode63Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Any runtime error jumps to Err_Renamed, which shows the error and disposes the three
        ' fonts. Whatever was drawn before the failure stays on the page.
        On Error GoTo Err_Renamed
        Dim CL1 As New Cl1
        Dim W_LINE, W_LEFT, W_TOP1, W_TOP2, CurrentX, PrevY As Integer
        Dim f8 As New Font("Times New Roman", 8)
        Dim f9 As New Font("Times New Roman", 9)
        Dim f10 As New Font("Times New Roman", 10)

        ' Runs before any coordinate is taken from MarginLeft or MarginTop below.
        CL1.MarginSet(e)               '//余白設定

        ' W_LINE is the row pitch in page units. The first header sits 50 below the top margin,
        ' which leaves room for the title block.
        W_LINE = 15 : W_LEFT = MarginLeft : W_TOP1 = MarginTop + 50
        Dim W_LOOP As Integer

        ' W_LOOP is used here only to place the footer title further down.
        W_LOOP = 36
        'タイトル取得
        Dim MojiCnt As Integer
        ' The underline length is an estimate of 18 units per character of the title. A
        ' 5-character title gives 90, so the rule runs from x=120 to x=210.
        MojiCnt = PrintTitle.Length * 18
        e.Graphics.DrawString(PrintTitle, New Font("MS 明朝", 16), Brushes.Black, 120, MarginTop, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + MojiCnt, MarginTop + 25)
        e.Graphics.DrawString(PrintSubTitle, f10, Brushes.Black, 470, MarginTop + 6, New StringFormat)


        e.Graphics.DrawString(CL1.HeiseiHizuke(), f8, Brushes.Black, W_LEFT + 800, MarginTop + 24, New StringFormat)         '//和暦日付

        ' The band spans W_LEFT-3 to W_LEFT+830, which is 833 wide and matches the outer vertical
        ' rules in AppCode63Sub. It is 16 tall, filling the gap between the header's top line at
        ' W_TOP1-1 and its bottom line at W_TOP1+15.
        e.Graphics.FillRectangle(Brushes.Gainsboro, W_LEFT - 3, W_TOP1 - 1, 833, 16)            '//ヘッダー薄塗り
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 - 1, W_LEFT + 830, W_TOP1 - 1)                  '//ヘッダー黒線上
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 + 15, W_LEFT + 830, W_TOP1 + 15)   '/ヘッダー黒線下

        ' The header offsets 0, 30, 190, 270 … 750 must stay equal to the data offsets in the loop
        ' below. AppCode63Sub places each rule 3 units to the left of these offsets.
        e.Graphics.DrawString(PrintHeader(0), f9, Brushes.Black, W_LEFT, W_TOP1, New StringFormat)                  '//ヘッダー0
        e.Graphics.DrawString(PrintHeader(1), f9, Brushes.Black, W_LEFT + 30, W_TOP1, New StringFormat)              '//ヘッダー1
        e.Graphics.DrawString(PrintHeader(2), f9, Brushes.Black, W_LEFT + 190, W_TOP1, New StringFormat)             '//ヘッダー2
        e.Graphics.DrawString(PrintHeader(3), f9, Brushes.Black, W_LEFT + 270, W_TOP1, New StringFormat)             '//ヘッダー3
        e.Graphics.DrawString(PrintHeader(4), f9, Brushes.Black, W_LEFT + 350, W_TOP1, New StringFormat)             '//ヘッダー4
        e.Graphics.DrawString(PrintHeader(5), f9, Brushes.Black, W_LEFT + 430, W_TOP1, New StringFormat)             '//ヘッダー5
        e.Graphics.DrawString(PrintHeader(6), f9, Brushes.Black, W_LEFT + 510, W_TOP1, New StringFormat)             '//ヘッダー6
        e.Graphics.DrawString(PrintHeader(7), f9, Brushes.Black, W_LEFT + 590, W_TOP1, New StringFormat)             '//ヘッダー7
        e.Graphics.DrawString(PrintHeader(8), f9, Brushes.Black, W_LEFT + 670, W_TOP1, New StringFormat)             '//ヘッダー8
        e.Graphics.DrawString(PrintHeader(9), f9, Brushes.Black, W_LEFT + 750, W_TOP1, New StringFormat)             '//ヘッダー9

        Dim i As Int32
        ' Fixed 11 rows regardless of how much data exists; empty array entries simply print
        ' blank.
        For i = 0 To 10
            ' Row i sits one row pitch below the header. For i=0, W_TOP1 is MarginTop+65; for
            ' i=10, it is MarginTop+215. Text is drawn 1 unit lower at W_TOP2 so it clears the
            ' line above.
            W_TOP1 = i * W_LINE + MarginTop + 50 + W_LINE                                            '//Ｙ座標１（データ用）y軸１行目から表示
            W_TOP2 = W_TOP1 + 1                                                                         '//Ｙ座標２
            e.Graphics.DrawString(PrintA0(i), f9, Brushes.Black, W_LEFT, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA1(i), f9, Brushes.Black, W_LEFT + 30, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA2(i), f9, Brushes.Black, W_LEFT + 190, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA3(i), f9, Brushes.Black, W_LEFT + 270, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA4(i), f9, Brushes.Black, W_LEFT + 350, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA5(i), f9, Brushes.Black, W_LEFT + 430, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA6(i), f9, Brushes.Black, W_LEFT + 510, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA7(i), f9, Brushes.Black, W_LEFT + 590, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA8(i), f9, Brushes.Black, W_LEFT + 670, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintA9(i), f9, Brushes.Black, W_LEFT + 750, W_TOP2, New StringFormat)
            ' Each row's bottom rule sits at W_TOP1+15. The last one, for i=10, lands at
            ' MarginTop+230.
            e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 + W_LINE, W_LEFT + 830, W_TOP1 + W_LINE)   '/データ下部　横線表示
        Next

        ' The vertical rules start at the header's top so they close the grey band.
        PrevY = MarginTop + 50                                              '/y軸１行目から表示
        ' After the For loop ends, i holds 11. This gives 11*15+MarginTop+65 = MarginTop+230, the
        ' bottom rule of the last row, so the vertical rules end exactly there.
        CurrentX = i * W_LINE + MarginTop + 50 + W_LINE                      '/データ終了後の座標
        AppCode63Sub(e, W_LEFT, PrevY, CurrentX)                '//罫線



        'ここから2件目
        W_TOP1 = MarginTop + 50 + 180 + 50

        ' The second block starts at MarginTop+280, 50 below where the first table ends at
        ' MarginTop+230. The underline is resized to the second title's own length.
        MojiCnt = PrintTitle2.Length * 18

        e.Graphics.DrawString(PrintTitle2, New Font("MS 明朝", 16), Brushes.Black, 120, W_TOP1, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, W_TOP1 + 25, 120 + MojiCnt, W_TOP1 + 25)
        ' The second subtitle sits at x=510 rather than 470, so it is placed independently of the
        ' first.
        e.Graphics.DrawString(PrintSubTitle2, f10, Brushes.Black, 510, W_TOP1 + 6, New StringFormat)

        ' The second header is 50 below its title, at MarginTop+330. This is the same offset that
        ' the data rows and PrevY below rebuild by literal sums, so all three must change
        ' together.
        W_TOP1 = W_TOP1 + 50

        e.Graphics.FillRectangle(Brushes.Gainsboro, W_LEFT - 3, W_TOP1 - 1, 833, 16)            '//ヘッダー薄塗り
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 - 1, W_LEFT + 830, W_TOP1 - 1)                  '//ヘッダー黒線上
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 + 15, W_LEFT + 830, W_TOP1 + 15)   '//ヘッダー黒線下

        e.Graphics.DrawString(PrintHeader2(0), f9, Brushes.Black, W_LEFT, W_TOP1, New StringFormat)                  '//ヘッダー0
        e.Graphics.DrawString(PrintHeader2(1), f9, Brushes.Black, W_LEFT + 30, W_TOP1, New StringFormat)              '//ヘッダー1
        e.Graphics.DrawString(PrintHeader2(2), f9, Brushes.Black, W_LEFT + 190, W_TOP1, New StringFormat)              '//ヘッダー2
        e.Graphics.DrawString(PrintHeader2(3), f9, Brushes.Black, W_LEFT + 270, W_TOP1, New StringFormat)              '//ヘッダー3
        e.Graphics.DrawString(PrintHeader2(4), f9, Brushes.Black, W_LEFT + 350, W_TOP1, New StringFormat)             '//ヘッダー4
        e.Graphics.DrawString(PrintHeader2(5), f9, Brushes.Black, W_LEFT + 430, W_TOP1, New StringFormat)             '//ヘッダー5
        e.Graphics.DrawString(PrintHeader2(6), f9, Brushes.Black, W_LEFT + 510, W_TOP1, New StringFormat)             '//ヘッダー6
        e.Graphics.DrawString(PrintHeader2(7), f9, Brushes.Black, W_LEFT + 590, W_TOP1, New StringFormat)             '//ヘッダー7
        e.Graphics.DrawString(PrintHeader2(8), f9, Brushes.Black, W_LEFT + 670, W_TOP1, New StringFormat)             '//ヘッダー8
        e.Graphics.DrawString(PrintHeader2(9), f9, Brushes.Black, W_LEFT + 750, W_TOP1, New StringFormat)             '//ヘッダー9


        For i = 0 To 10
            ' The first data row is at MarginTop+345, one pitch below the second header.
            W_TOP1 = i * W_LINE + MarginTop + 50 + 180 + 50 + 50 + W_LINE                                            '//データスタート
            W_TOP2 = W_TOP1 + 1
            e.Graphics.DrawString(PrintB0(i), f9, Brushes.Black, W_LEFT, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB1(i), f9, Brushes.Black, W_LEFT + 30, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB2(i), f9, Brushes.Black, W_LEFT + 190, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB3(i), f9, Brushes.Black, W_LEFT + 270, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB4(i), f9, Brushes.Black, W_LEFT + 350, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB5(i), f9, Brushes.Black, W_LEFT + 430, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB6(i), f9, Brushes.Black, W_LEFT + 510, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB7(i), f9, Brushes.Black, W_LEFT + 590, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB8(i), f9, Brushes.Black, W_LEFT + 670, W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB9(i), f9, Brushes.Black, W_LEFT + 750, W_TOP2, New StringFormat)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 + W_LINE, W_LEFT + 830, W_TOP1 + W_LINE)
        Next
        PrevY = MarginTop + 50 + 180 + 50 + 50                              '/ヘッダー上端から表示
        ' As in the first table, i is 11 after the loop, so the rules run from MarginTop+330 to
        ' MarginTop+510.
        CurrentX = i * W_LINE + MarginTop + 50 + 180 + 50 + 50 + W_LINE      '/データ終了後の座標
        AppCode63Sub(e, W_LEFT, PrevY, CurrentX)                '//罫線


        Dim W_Kei_X As Integer
        Dim W_Kei_Y As Integer

        W_Kei_X = W_LEFT + 360
        ' With W_LOOP=36 this gives MarginTop+37*15+80 = MarginTop+635. The footer title goes
        ' there, horizontally 360 in from the left margin.
        W_Kei_Y = MarginTop + (W_LOOP + 1) * W_LINE + 65 + 15
        DocGraDrvTitle(W_Kei_X, W_Kei_Y, e)      '//警報・要領等タイトル
        Dim K_Ken As Integer
        K_Ken = 1
        ' This gives MarginTop+555+65+60 = MarginTop+680, three rows below the footer title.
        ' PagePrintOut receives it along with a count of 1.
        W_TOP1 = MarginTop + 37 * W_LINE + 65 + 4 * W_LINE
        PagePrintOut(e, W_LEFT + 420, W_TOP1, K_Ken)

        ' The three Times New Roman fonts are released only on the normal path here, and again in
        ' the error handler.
        f8.Dispose()
        f9.Dispose()
        f10.Dispose()
        Exit Sub
Err_Renamed:
        ' Err.Number and Err.Description come from the VB runtime error raised anywhere in the
        ' routine.
        MsgBox(Err.Number & ":" & Err.Description)
        If f8 IsNot Nothing Then f8.Dispose()
        If f9 IsNot Nothing Then f9.Dispose()
        If f10 IsNot Nothing Then f10.Dispose()
    End Sub
    ''' <summary>
    ''' Draws 11 vertical rules from iy1 to iy2 at offsets from ix. Ten of them sit 3 units left of
    ''' each column's text start, and the last sits at ix+830, the right edge of the header lines.
    ''' Changing a column offset in AppCode63Print means changing the matching rule here.
    ''' </summary>
    Sub AppCode63Sub(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal ix As Integer, ByVal iy1 As Integer, ByVal iy2 As Integer)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1, ix - 3, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 27, iy1, ix + 27, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 187, iy1, ix + 187, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 267, iy1, ix + 267, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 347, iy1, ix + 347, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 427, iy1, ix + 427, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 507, iy1, ix + 507, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 587, iy1, ix + 587, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 667, iy1, ix + 667, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 747, iy1, ix + 747, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 830, iy1, ix + 830, iy2)

    End Sub


    '要領
    Sub AppCode64Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim W_LOOP As Integer
        ' The choice depends on the sum of both tables' row counts. When the sum is 28 or less,
        ' the two-table single page is used; otherwise AppCode64PrintB handles the page.
        W_LOOP = PrintLineCount + PrintLineCount2
        If W_LOOP <= 28 Then
            AppCode64PrintA(e)
        Else
            AppCode64PrintB(e)
        End If

    End Sub

    ''' <summary>
    ''' Prints the two-table layout on one page. The second table is positioned relative to wherever
    ''' the first one ended. Each table draws at most W_LOOP (20) rows, stopping early once the
    ''' running count reaches PrintLineCount or PrintLineCount2. Because the counters are Static,
    ''' they survive between print events; the end of the routine resets them and sets HasMorePages
    ''' to False.
    ''' </summary>
    Sub AppCode64PrintA(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        On Error GoTo Err_Renamed
        Dim CL1 As New Cl1

        Dim W_LINE, W_LEFT, W_TOP1, W_TOP2, CurrentX, PrevY, B_TOP As Integer
        ' AP holds the column x offsets from W_LEFT, with AP(9)=940 as the right edge. The same
        ' array drives the header text, the row text, the row rules and GeneralLine.
        Dim AP(10) As Integer
        Dim f8 As New Font("Times New Roman", 8)
        Dim f9 As New Font("Times New Roman", 9)
        Dim f10 As New Font("Times New Roman", 10)
        Dim f16 As New Font("ＭＳ　明朝", 16)

        Dim i As Int32
        Dim intLoop1 As Int32 = 0

        ' Static_KOUMOKU_ns is the array index of the next row to print. Static_KENSU1 is the
        ' row's absolute number across pages, and Static_PAGE1 is the page counter.
        Static Static_KOUMOKU_ns As Integer = 0
        Static Static_KENSU1 As Int32
        Static Static_PAGE1 As Int32 = 0

        CL1.MarginSet(e)               '//余白設定

        AP(0) = 0 : AP(1) = 30 : AP(2) = 200 : AP(3) = 370 : AP(4) = 460 : AP(5) = 550 : AP(6) = 660 : AP(7) = 780 : AP(8) = 860
        AP(9) = 940                                         '//位置

        W_LINE = 15 : W_LEFT = MarginLeft : W_TOP1 = MarginTop + 50
        Dim W_LOOP As Integer

        W_LOOP = 20


        'タイトル取得
        Dim MojiCnt As Integer
        MojiCnt = PrintTitle.Length * 17
        '表題
        e.Graphics.DrawString(PrintTitle, f16, Brushes.Black, 120, MarginTop, New StringFormat)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + MojiCnt, MarginTop + 25)
        e.Graphics.DrawString(CL1.HeiseiHizuke(), f8, Brushes.Black, W_LEFT + 780, MarginTop + 24, New StringFormat)     '//和暦日付
        ' The band starts at W_TOP1 rather than W_TOP1-1, and its width AP(9)+3 runs from W_LEFT-3
        ' to the right edge at W_LEFT+AP(9).
        e.Graphics.FillRectangle(Brushes.Gainsboro, W_LEFT - 3, W_TOP1, AP(9) + 3, 16)                      '// 濃い場合は最後の16の値を大きくする
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 - 1, W_LEFT + AP(9), W_TOP1 - 1)                  '//ヘッダー黒線上
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 + 15, W_LEFT + AP(9), W_TOP1 + 15)   '//ヘッダー黒線下
        ' Only columns 0–8 carry text; AP(9) serves solely as the right edge.
        For i = 0 To 8
            e.Graphics.DrawString(PrintHeader(i), f9, Brushes.Black, W_LEFT + AP(i), W_TOP1, New StringFormat)    '//　ヘッダー
        Next i


        Dim intLoopK9 As Integer
        Dim strDB3 As String

        Do While intLoop1 <= (W_LOOP - 1)

            ' The absolute row number is page*20 plus the row on this page. With PrintLineCount=7,
            ' rows 0–6 are drawn and the loop exits at intLoop1=7, resetting the data index to 0.
            Static_KENSU1 = Static_PAGE1 * W_LOOP + intLoop1             '//１ページ目
            If Static_KENSU1 >= PrintLineCount Then
                Static_KOUMOKU_ns = 0
                Exit Do
            End If

            W_TOP1 = intLoop1 * W_LINE + MarginTop + 50 + W_LINE                                            '//データスタート
            W_TOP2 = W_TOP1 + 1
            '項番
            e.Graphics.DrawString(PrintA0(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(0), W_TOP1, New StringFormat)
            strDB3 = PrintA1(Static_KOUMOKU_ns)
            intLoopK9 = strDB3.Length
            ' Item text longer than 20 characters switches to the 8-point font and drops 1 unit to
            ' W_TOP2 so it fits the column. Shorter text uses 9-point at W_TOP1.
            If intLoopK9 > 20 Then
                e.Graphics.DrawString(PrintA1(Static_KOUMOKU_ns), f8, Brushes.Black, W_LEFT + AP(1), W_TOP2, New StringFormat)
            Else
                e.Graphics.DrawString(PrintA1(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(1), W_TOP1, New StringFormat)
            End If
            '齢
            e.Graphics.DrawString(PrintA2(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(2), W_TOP1, New StringFormat)
            '所属
            e.Graphics.DrawString(PrintA3(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(3), W_TOP1, New StringFormat)
            '管理課
            e.Graphics.DrawString(PrintA4(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(4), W_TOP1, New StringFormat)
            '氏名
            e.Graphics.DrawString(PrintA5(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(5), W_TOP1, New StringFormat)
            e.Graphics.DrawString(PrintA6(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(6), W_TOP1, New StringFormat)
            e.Graphics.DrawString(PrintA7(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(7), W_TOP1, New StringFormat)
            e.Graphics.DrawString(PrintA8(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(8), W_TOP1, New StringFormat)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP1 + W_LINE, W_LEFT + AP(9), W_TOP1 + W_LINE)
            intLoop1 = intLoop1 + 1
            Static_KOUMOKU_ns = Static_KOUMOKU_ns + 1
        Loop

        ' The rules start at MarginTop+48, which is 1 above the header's top line at MarginTop+49.
        PrevY = MarginTop + 48                                              '/y軸１行目から表示
        ' intLoop1 is the number of rows actually drawn. With 7 rows, the rules end at
        ' 7*15+MarginTop+65 = MarginTop+170, the last row's bottom line.
        CurrentX = intLoop1 * W_LINE + MarginTop + 50 + W_LINE              '/データ終了後の座標
        ' The span, the column count of 10 and the AP offsets are handed to GeneralLine for the
        ' vertical rules.
        GeneralLine(W_LEFT, PrevY, CurrentX, 10, AP, e)    '//罫線

        Dim W_Kei_X As Integer

        W_Kei_X = W_LEFT + 360

        ' Both counters restart so the second table indexes its own arrays from 0, whether or not
        ' the first loop exited early.
        intLoop1 = 0
        Static_KOUMOKU_ns = 0

        W_LEFT = MarginLeft
        ' The second table floats: its title sits 30 below the first table's last rule instead of
        ' at a fixed position.
        W_TOP1 = CurrentX + 30

        e.Graphics.DrawString(PrintTitle2, f16, Brushes.Black, W_LEFT + 50, W_TOP1, New StringFormat)
        ' MojiCnt is recalculated, so this underline and the subtitle position below follow
        ' the length of PrintTitle2.
        MojiCnt = PrintTitle2.Length * 17
        e.Graphics.DrawLine(New Pen(Color.Black, 3), W_LEFT + 50, W_TOP1 + 25, W_LEFT + 50 + MojiCnt, W_TOP1 + 25)
        ' The subtitle follows the underline's end. For a 6-character title, MojiCnt is 102, so
        ' the subtitle starts at W_LEFT+252.
        e.Graphics.DrawString(PrintSubTitle2, f10, Brushes.Black, W_LEFT + MojiCnt + 150, W_TOP1 + 5, New StringFormat)

        ' B_TOP is the second header's y position. All of the second table's rows are offset from
        ' it.
        B_TOP = W_TOP1 + 50
        e.Graphics.FillRectangle(Brushes.Gainsboro, W_LEFT - 3, B_TOP - 1, AP(9) + 3, 16)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, B_TOP - 1, W_LEFT + AP(9), B_TOP - 1)                  '//ヘッダー黒線上
        e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, B_TOP + 15, W_LEFT + AP(9), B_TOP + 15)   '//ヘッダー黒線下

        For i = 0 To 8
            e.Graphics.DrawString(PrintHeader(i), f9, Brushes.Black, W_LEFT + AP(i), B_TOP, New StringFormat)    '//　ヘッダー
        Next i

        Do While intLoop1 <= (W_LOOP - 1)

            ' This uses the same page-based numbering as the first table, checked against
            ' PrintLineCount2 instead.
            Static_KENSU1 = Static_PAGE1 * W_LOOP + intLoop1

            If Static_KENSU1 >= PrintLineCount2 Then
                Static_KOUMOKU_ns = 0
                Exit Do
            End If

            ' W_TOP1 here is only the offset within the table. W_TOP2 adds B_TOP and 1, so row 0
            ' text sits at B_TOP+16.
            W_TOP1 = intLoop1 * W_LINE + W_LINE                                           '//データスタート
            W_TOP2 = W_TOP1 + 1 + B_TOP


            '項番
            e.Graphics.DrawString(PrintB0(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(0), W_TOP2, New StringFormat)
            '項目
            e.Graphics.DrawString(PrintB1(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(1), W_TOP2, New StringFormat)
            '齢
            e.Graphics.DrawString(PrintB2(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(2), W_TOP2, New StringFormat)
            '所属
            e.Graphics.DrawString(PrintB3(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(3), W_TOP2, New StringFormat)
            '管理課
            e.Graphics.DrawString(PrintB4(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(4), W_TOP2, New StringFormat)
            '氏名
            e.Graphics.DrawString(PrintB5(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(5), W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB6(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(6), W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB7(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(7), W_TOP2, New StringFormat)
            e.Graphics.DrawString(PrintB8(Static_KOUMOKU_ns), f9, Brushes.Black, W_LEFT + AP(8), W_TOP2, New StringFormat)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), W_LEFT - 3, W_TOP2 + W_LINE, W_LEFT + AP(9), W_TOP2 + W_LINE)
            intLoop1 = intLoop1 + 1
            Static_KOUMOKU_ns = Static_KOUMOKU_ns + 1
        Loop

        PrevY = B_TOP                                                      '/ヘッダー上端から表示
        ' The rules run from B_TOP down to the last drawn row's bottom line. For 3 rows that is
        ' B_TOP+60.
        CurrentX = intLoop1 * W_LINE + B_TOP + W_LINE                      '/データ終了後の座標

        GeneralLine(W_LEFT, PrevY, CurrentX, 10, AP, e)

        Dim S_TOP As Integer
        ' This gives MarginTop+620, a fixed footer position that does not depend on how long
        ' either table ran.
        S_TOP = MarginTop + 37 * W_LINE + 65
        DocGraDrvTitle(W_Kei_X, S_TOP, e)      '//警報・要領等タイトル

        'ページ数記載
        'ページカウントをインクリメント
        Static_PAGE1 = Static_PAGE1 + 1
        S_TOP = MarginTop + 37 * W_LINE + 65 + 3 * W_LINE

        e.Graphics.DrawString("ページ : " & Static_PAGE1, f8, Brushes.Black, W_LEFT + 400, S_TOP)

        'ページをまたがらないようにする...ここから
        e.HasMorePages = False
        'ページカウントをリセット
        Static_PAGE1 = 0
        'カウント変数を初期化（念のため）
        Static_KENSU1 = 0
        'ここまで

        f8.Dispose()
        f9.Dispose()
        f10.Dispose()
        f16.Dispose()


        Exit Sub
Err_Renamed:
        ' Errors only show a message. The fonts are not disposed on this path, and the Static
        ' counters keep whatever values they had.
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

    ''' <summary>
    ''' Sets the margins, zeroes this routine's page and count statics and releases its fonts. As
    ''' written, it draws nothing to the page and leaves HasMorePages as it was received.
    ''' </summary>
    Sub AppCode64PrintB(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        On Error GoTo Err_Renamed
        Dim CL1 As New Cl1

        Dim f8 As New Font("Times New Roman", 8)
        Dim f9 As New Font("Times New Roman", 9)
        Dim f10 As New Font("Times New Roman", 10)
        Dim i As Int32 = 0

        Static Static_KOUMOKU_ns2 As Integer = 0
        Static Static_KENSU2 As Int32
        Static Static_PAGE2 As Int32 = 0

        CL1.MarginSet(e)               '//余白設定

        Static_PAGE2 = 0
        Static_KENSU2 = 0
        f8.Dispose()
        f9.Dispose()
        f10.Dispose()

        Exit Sub
Err_Renamed:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub
End Class
