' Draws one page per call for two tabular reports, taking headers, cell text and the record count
' from form-level members (PrintHeader, PrintA0 onward, PrintLineCount). Each print method keeps
' its record index, page count and absolute line number in Static locals, so each call resumes
' where the previous page stopped. It sets e.HasMorePages to ask for another call and resets the
' counters when the data ends, so the next job starts at record zero. Pages hold up to 36 rows of
' 15 units; vertical rules, a footer from DocGraDrvTitle and a page number are drawn after the
' rows.
Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prints one page of the nine-column list, picking up at the record index kept in the Static
    ''' counters below.
    ''' </summary>
    Public Sub AppCode11Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Any runtime error jumps to E0, which shows the error number and description in a message
        ' box and leaves the method.
        On Error GoTo E0
        ' ////////////////////////////////////////////////
        '  2010.09.29
        '  正式版リスト
        ' ////////////////////////////////////////////////

        Dim asub As New Cl1
        Dim ix, i, ix1, iy, iy2, iy3, page_number, iwareki As Integer

        Dim font1 As New Font("Times New Roman", 8)
        Dim font2 As New Font("Times New Roman", 9)
        Dim font3 As New Font("Times New Roman", 10)

        Dim hatchBrush As New System.Drawing.Drawing2D.HatchBrush( _
        System.Drawing.Drawing2D.HatchStyle.Cross, Drawing.Color.Black, Drawing.Color.Black)
        Dim titleFont As New Font("MS 明朝", 16)
        Dim titlePen As New System.Drawing.Pen(System.Drawing.Color.Black, 3)
        Dim linePen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)

        ' 1ページの最大列数
        Dim total_line As Integer

        i = 0

        ' These Statics survive between PrintPage calls. iRow indexes the PrintA arrays across
        ' pages, ipage counts pages already printed in this job, and iLineCount is the absolute
        ' line of the current slot.
        Static iRow As Integer = 0
        Static ipage As Integer = 0
        Static iLineCount As Integer

        ' Called before MarginLeft and MarginTop are read below.
        asub.MarginSet(e)

        ' 1行の高さ
        iwareki = 15

        ' 左マージン
        ix = MarginLeft

        ' 上マージン
        iy = MarginTop + 50

        ' 1ページ最大行数を取得
        page_number = CInt(e.MarginBounds.Height / font2.GetHeight(e.Graphics))
        ' 1ページ最大列数
        total_line = 36

        e.Graphics.DrawString(PrintTitle, titleFont, System.Drawing.Brushes.Black, 160, MarginTop, New StringFormat)
        e.Graphics.DrawLine(titlePen, 160, MarginTop + 24, 300, MarginTop + 24)
        e.Graphics.DrawString(PrintSubTitle, font3, System.Drawing.Brushes.Black, 330, MarginTop + 6, New StringFormat)
        ' The date string from asub is placed near the right edge, level with the title underline.
        e.Graphics.DrawString(asub.HeiseiHizuke, font1, System.Drawing.Brushes.Black, ix + 760, MarginTop + 24, New StringFormat)

        ' ヘッダー作成
        e.Graphics.FillRectangle(System.Drawing.Brushes.Gainsboro, ix - 3, iy - 1, 873, 16)

        e.Graphics.DrawLine(linePen, ix - 3, iy - 1, ix + 870, iy - 1)

        ' Header offsets 0, 30, 140, 175, 330, 450, 550, 650 and 730 must match the cell offsets
        ' in the loop and sit 2 units right of the rules in AppCode11Sub.
        e.Graphics.DrawString(PrintHeader(0), font2, System.Drawing.Brushes.Black, ix, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(1), font2, System.Drawing.Brushes.Black, ix + 30, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(2), font2, System.Drawing.Brushes.Black, ix + 140, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(3), font2, System.Drawing.Brushes.Black, ix + 175, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(4), font2, System.Drawing.Brushes.Black, ix + 330, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(5), font2, System.Drawing.Brushes.Black, ix + 450, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(6), font2, System.Drawing.Brushes.Black, ix + 550, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(7), font2, System.Drawing.Brushes.Black, ix + 650, iy, New StringFormat)
        e.Graphics.DrawString(PrintHeader(8), font2, System.Drawing.Brushes.Black, ix + 730, iy, New StringFormat)

        e.Graphics.DrawLine(linePen, ix - 3, iy + iwareki, ix + 870, iy + iwareki)

        While i <= (total_line - 1)

            ' 1ページの印刷行を計算
            ' total_line x (page + 1) 
            iLineCount = CInt(ipage * total_line + i)

            ' Stops when the records run out. For example, with PrintLineCount = 50, the second
            ' page (ipage = 1) stops at i = 14 because 36 + 14 = 50, so it prints 14 rows.
            ' Resetting iRow here makes the next job start at record 0.
            If iLineCount >= PrintLineCount Then
                iRow = 0
                Exit While
            End If

            ' Row i starts just below the header band, whose bottom line is at MarginTop+65. For
            ' example, i = 2 gives MarginTop+95.
            iy = i * iwareki + MarginTop + 50 + iwareki
            iy2 = iy + 1

            ' 行設定
            e.Graphics.DrawString(PrintA0(iRow), font2, System.Drawing.Brushes.Black, ix, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA1(iRow), font2, System.Drawing.Brushes.Black, ix + 30, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA2(iRow), font2, System.Drawing.Brushes.Black, ix + 140, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA3(iRow), font2, System.Drawing.Brushes.Black, ix + 175, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA4(iRow), font2, System.Drawing.Brushes.Black, ix + 330, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA5(iRow), font2, System.Drawing.Brushes.Black, ix + 450, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA6(iRow), font2, System.Drawing.Brushes.Black, ix + 550, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA7(iRow), font2, System.Drawing.Brushes.Black, ix + 650, iy2, New StringFormat)
            e.Graphics.DrawString(PrintA8(iRow), font2, System.Drawing.Brushes.Black, ix + 730, iy2, New StringFormat)
            e.Graphics.DrawLine(linePen, ix - 3, iy + iwareki, ix + 870, iy + iwareki)

            ' i counts slots on this page, while iRow keeps advancing across pages.
            i = i + 1
            iRow = iRow + 1

        End While

        ' ページ加算
        If iLineCount < PrintLineCount Then

            ' This branch runs when all 36 slots were filled, so the rules span the whole body
            ' down to 36*15+MarginTop+65, which is MarginTop+605.
            iy2 = MarginTop + 48
            iy3 = 36 * iwareki + MarginTop + 50 + iwareki
            AppCode11Sub(ix, iy2, iy3, e)

            ix1 = ix + 360

            ' The footer sits one row below the body (MarginTop+620), and the page number sits 60
            ' units lower (MarginTop+680).
            iy2 = MarginTop + (total_line + 1) * iwareki + 65
            ' 帳票NOと次頁
            DocGraDrvTitle(ix1, iy2, e)

            ipage = ipage + 1 ' ページをここで加算
            ' ページ数
            iy2 = MarginTop + (37) * iwareki + 65 + 4 * iwareki
            e.Graphics.DrawString("ページ : " & CStr(ipage), font1, System.Drawing.Brushes.Black, ix + 400, iy2)
            ' After a full page, iLineCount is the last line printed. With PrintLineCount = 72,
            ' page two ends at 71, which equals 72-1, so printing stops and the counters reset.
            ' With 73, another page is requested and prints one row.
            If iLineCount <> PrintLineCount - 1 Then
                e.HasMorePages = True
            Else
                ipage = 0
                iRow = 0
                iLineCount = 0
            End If
        Else

            ' The data ended part-way down the page, so the rules stop at the bottom of the last
            ' printed row. With no rows at all (for example PrintLineCount = 0), they span only
            ' MarginTop+48 to MarginTop+65.
            iy2 = MarginTop + 48
            iy3 = i * iwareki + MarginTop + 50 + iwareki
            AppCode11Sub(ix, iy2, iy3, e)

            ix1 = ix + 360

            iy2 = MarginTop + (total_line + 1) * iwareki + 65
            ' 帳票NOと次頁
            DocGraDrvTitle(ix1, iy2, e)

            ipage = ipage + 1 ' ページをここで加算

            ' ページ数
            iy2 = MarginTop + (37) * iwareki + 65 + 4 * iwareki
            e.Graphics.DrawString("ページ : " & CStr(ipage), font1, System.Drawing.Brushes.Black, ix + 400, iy2)
            ' Ends the job. iRow was already reset when the loop exited, so all three counters are
            ' back at zero.
            e.HasMorePages = False
            ipage = 0
            iLineCount = 0

        End If

        ' Releases the GDI objects created at the start of this call.
        font1.Dispose()
        font2.Dispose()
        font3.Dispose()
        hatchBrush.Dispose()
        titleFont.Dispose()
        titlePen.Dispose()
        linePen.Dispose()

        Exit Sub
E0:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' Draws vertical rules from iy1 down to iy2: the left border at ix-3, the right border at
    ''' ix+870, and one rule 2 units left of each text column used by AppCode11Print. Each rule gets
    ''' its own new pen.
    ''' </summary>
    Public Sub AppCode11Sub(ByVal ix As Integer, iy1 As Integer, iy2 As Integer, _
    ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix - 3, iy1, ix - 3, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 28, iy1, ix + 28, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 138, iy1, ix + 138, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 173, iy1, ix + 173, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 328, iy1, ix + 328, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 448, iy1, ix + 448, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 548, iy1, ix + 548, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 648, iy1, ix + 648, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 728, iy1, ix + 728, iy2)
        e.Graphics.DrawLine(New System.Drawing.Pen(System.Drawing.Color.Black, 1), ix + 870, iy1, ix + 870, iy2)
    End Sub

    ''' <summary>
    ''' Prints one page of the eleven-column list, using the same 36-row paging and Static counters
    ''' as AppCode11Print, but with its own separate copies of those counters.
    ''' </summary>
    Public Sub AppCode12Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo E0
        ' ////////////////////////////////////////////////
        '  2010.09.10
        '　出庫指示リスト
        ' ////////////////////////////////////////////////

        Dim iWareki As Integer
        Dim asub As New Cl1
        Dim ix, i, ix1, iy, iy1, iy2, page_number, ix2, iHalf As Integer
        Dim font1 As New Font("Times New Roman", 8)
        Dim font2 As New Font("Times New Roman", 9)
        Dim font3 As New Font("Times New Roman", 10)

        ' Dashed pen for the separator below even-numbered records. Odd-numbered records get the
        ' solid linePen.
        Dim pen1 As New Pen(System.Drawing.Color.Black, 1)
        Dim titleFont As New Font("MS 明朝", 16)
        Dim titlePen As New Pen(System.Drawing.Color.Black, 3)
        Dim linePen As New Pen(System.Drawing.Color.Black, 1)
        ' Indexes 0 to 12 exist. Only 0 to 11 are filled; 12 keeps its default of 0.
        Dim itbl(12) As Integer

        'パターンを点線にする
        pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash

        ' 1ページの最大行数（行単位）
        Dim total_line As Integer

        i = 0

        Static iRow As Integer = 0
        Static ipage As Integer = 0
        Static iLineCount As Integer

        asub.MarginSet(e)

        ' Entries 0 to 10 are the text offsets of columns 0 to 10, and entry 11 (970) is the right
        ' edge shared by the header band and the separators. The literal offsets in the row loop
        ' repeat these values and must be kept in step.
        itbl(0) = 0
        itbl(1) = 130
        itbl(2) = 290
        itbl(3) = 360
        itbl(4) = 440
        itbl(5) = 520
        itbl(6) = 600
        itbl(7) = 680
        itbl(8) = 750
        itbl(9) = 820
        itbl(10) = 890
        itbl(11) = 970

        ' 1行の高さ
        iWareki = 15

        ' マージン
        ' 左マージン
        ix = MarginLeft

        iy = MarginTop + 50

        ' 行数を算出
        page_number = CInt(e.MarginBounds.Height / font2.GetHeight(e.Graphics))

        ' 1ページの最大行数
        total_line = 36

        e.Graphics.DrawString(PrintTitle, titleFont, System.Drawing.Brushes.Black, 120, MarginTop, New StringFormat)
        e.Graphics.DrawLine(titlePen, 120, MarginTop + 25, 300, MarginTop + 25)
        e.Graphics.DrawString(PrintSubTitle, font3, System.Drawing.Brushes.Black, 430, MarginTop + 6, New StringFormat)
        e.Graphics.DrawString(asub.HeiseiHizuke, font1, System.Drawing.Brushes.Black, ix + 800, MarginTop + 24, New StringFormat)

        ' ヘッダー作成
        e.Graphics.FillRectangle(System.Drawing.Brushes.Gainsboro, ix - 3, iy - 1, 973, 16)

        e.Graphics.DrawLine(linePen, ix - 3, iy - 1, ix + 970, iy - 1)
        ' Header bottom line, 15 units below the header top, where the first data row begins.
        e.Graphics.DrawLine(linePen, ix - 3, iy + 15, ix + 970, iy + 15)

        Dim iCol As Integer = 0

        ' Draws headers 0 to 10, one per text column in itbl.
        While iCol <= 10
            e.Graphics.DrawString(PrintHeader(iCol), font2, System.Drawing.Brushes.Black, ix + itbl(iCol), iy, New StringFormat)
            iCol = iCol + 1
        End While

        While i <= (total_line - 1)

            ' 1ページの印刷行を計算
            ' total_line x (page + 1)
            iLineCount = ipage * total_line + i

            ' Same stop rule as in AppCode11Print: once the absolute line reaches PrintLineCount,
            ' iRow is reset and the loop ends.
            If iLineCount >= PrintLineCount Then
                iRow = 0
                Exit While
            End If

            ' 行設定
            iy = i * 15 + MarginTop + 50 + iWareki
            ' Text is drawn 1 unit below the row's top.
            iy1 = iy + 1

            ' 行設定
            e.Graphics.DrawString(PrintA0(iRow), font2, System.Drawing.Brushes.Black, ix, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA1(iRow), font2, System.Drawing.Brushes.Black, ix + 130, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA2(iRow), font2, System.Drawing.Brushes.Black, ix + 290, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA3(iRow), font2, System.Drawing.Brushes.Black, ix + 360, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA4(iRow), font2, System.Drawing.Brushes.Black, ix + 440, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA5(iRow), font2, System.Drawing.Brushes.Black, ix + 520, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA6(iRow), font2, System.Drawing.Brushes.Black, ix + 600, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA7(iRow), font2, System.Drawing.Brushes.Black, ix + 680, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA8(iRow), font2, System.Drawing.Brushes.Black, ix + 750, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA9(iRow), font2, System.Drawing.Brushes.Black, ix + 820, iy1, New StringFormat)
            e.Graphics.DrawString(PrintA10(iRow), font2, System.Drawing.Brushes.Black, ix + 890, iy1, New StringFormat)

            ' Mod
            iHalf = iRow \ 2
            ' あまり
            ix2 = iRow - (2 * iHalf)

            ' ix2 is iRow mod 2. For example, iRow = 5 gives iHalf = 2 and ix2 = 1, so a solid
            ' line is drawn; iRow = 4 gives a dashed line. Records are therefore grouped in pairs.
            ' Because 36 is even and iRow starts at 0, each page begins with an even record.
            If ix2 = 1 Then
                e.Graphics.DrawLine(linePen, ix - 3, iy + iWareki, ix + 970, iy + iWareki)
            Else
                e.Graphics.DrawLine(pen1, ix - 3, iy + iWareki, ix + 970, iy + iWareki)
            End If

            i = i + 1
            iRow = iRow + 1

        End While

        If iLineCount < PrintLineCount Then

            iy1 = MarginTop + 48
            iy2 = 36 * iWareki + MarginTop + 50 + iWareki

            ' Passes the body span, the count 12 and the same itbl used for header and cell
            ' positions.
            GeneralLine(ix, iy1, iy2, 12, itbl, e)
            ix1 = ix + 360

            iy1 = MarginTop + (total_line + 1) * iWareki + 65

            ' 帳票NOと次頁
            DocGraDrvTitle(ix1, iy1, e)

            ipage = ipage + 1 ' ページをここで加算

            iy1 = MarginTop + (37) * iWareki + 65 + 4 * iWareki
            ' ページ数
            e.Graphics.DrawString("ページ : " & CStr(ipage), font1, System.Drawing.Brushes.Black, ix + 400, iy1)

            ' Same rule as in AppCode11Print: if the full page ended exactly on the last record,
            ' the counters reset; otherwise another page is requested.
            If iLineCount <> PrintLineCount - 1 Then
                e.HasMorePages = True
            Else
                ipage = 0
                iRow = 0
                iLineCount = 0
            End If
        Else

            ' The data ran out on this page, so the span stops at the bottom of the last printed
            ' row.
            iy1 = MarginTop + 48
            iy2 = i * iWareki + MarginTop + 50 + iWareki
            GeneralLine(ix, iy1, iy2, 12, itbl, e)

            ix1 = ix + 360

            iy1 = MarginTop + (total_line + 1) * iWareki + 65
            ' 帳票NOと次頁
            DocGraDrvTitle(ix1, iy1, e)

            ipage = ipage + 1 ' ページをここで加算

            ' ページ数
            iy1 = MarginTop + (37) * iWareki + 65 + 4 * iWareki
            e.Graphics.DrawString("ページ : " & CStr(ipage), font1, System.Drawing.Brushes.Black, ix + 400, iy1)

            e.HasMorePages = False
            ipage = 0
            iLineCount = 0

        End If

        ' Releases the fonts and pens created at the start of this call.
        font1.Dispose()
        font2.Dispose()
        font3.Dispose()
        pen1.Dispose()
        titleFont.Dispose()
        titlePen.Dispose()
        linePen.Dispose()

        Exit Sub
E0:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

End Class
