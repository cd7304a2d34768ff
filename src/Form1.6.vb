' Prints two tables, one page per call from a print-page event, and keeps its place between calls
' in Static locals. While SW is 0, each page draws PrintTitle, PrintHeader and up to 36 rows from
' the PrintA0–PrintA16 arrays. Once those rows run out, SW becomes 1 and later pages draw
' PrintTitle2, PrintHeader2 and rows from PrintB0–PrintB12. Both tables take their row total from
' PrintLineCount, and ClassNO1 indexes the arrays across pages, restarting at zero when the table
' switches. AppCode13Sub1 and AppCode13Sub2 draw each table's vertical column rules, and page
' numbers in the second table continue from the first.
Option Strict On
Option Explicit On
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop 'Excelを操作するときに必要。
Imports System.Security.Cryptography
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called once per printed page. The caller's page loop is driven by e.HasMorePages, so each
    ''' call must leave the Static counters ready for the next page, and the last call must return
    ''' them to zero for the next print job.
    ''' </summary>
    Public Sub AppCode13Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Any runtime error, such as an index past the end of a PrintA or PrintB array, jumps to
        ' PrintErr and ends this page with HasMorePages as it was set so far.
        On Error GoTo PrintErr
        Dim Cl1 As New Cl1
        Dim i As Integer
        Dim PrintFont8 As New System.Drawing.Font("Times New Roman", 8)
        Dim PrintFont9 As New System.Drawing.Font("Times New Roman", 9)
        Dim PrintFont10 As New System.Drawing.Font("Times New Roman", 10)
        Dim iDataMax As Integer
        Dim iy1 As Integer
        Dim iy2 As Integer
        Dim ix As Integer
        Dim iTitle As Integer
        Dim Hairetu As Integer
        Dim iy4 As Integer
        Dim iy5 As Integer

        ' i counts the rows drawn on this page. It is a plain local, so it restarts at 0 on every
        ' call; only the Static values below carry over.
        i = 0

        ' ClassNO1 is the array index of the next row to draw and is shared by both tables. It
        ' keeps counting across pages of one table and is reset when a table ends.
        Static ClassNO1 As Integer = 0
        ' These are the page counts of the first and second table. Each count times 36 gives the
        ' first overall row of the next page, and their sum is the page number printed in the
        ' second table.
        Static PrintAppCnt_AppCode13 As Integer = 0
        Static PrintAppCnt_AppCode70 As Integer = 0
        ' SW selects what this page prints: 0 for the PrintA table, 1 for the PrintB table.
        Static SW As Integer = 0
        ' PrintCount1 and PrintCount2 hold the overall row number last tested. After the loop they
        ' tell a full page from the final partial one.
        Static PrintCount1 As Integer
        Static PrintCount2 As Integer
        '▼印刷処理

        Cl1.MarginSet(e)
        '▼タイトル

        If SW = 0 Then
            ''' 出力対象No 23
            iDataMax = 15
            ' For example, a 10-character title gives iTitle = 200, so the 3-wide underline at
            ' MarginTop + 25 runs from x 120 to x 320.
            iTitle = PrintTitle.Length * 20 '全てタイトルは２０ずつ幅をもたせる。
            ix = MarginLeft
            iy1 = MarginTop + 50
            ' Hairetu is the number of rows per page. It is also the multiplier that turns a page
            ' count into an overall row number.
            Hairetu = 36
            e.Graphics.DrawString(PrintTitle, New Font("MS 明朝", 16), Brushes.Black, 120, MarginTop, New StringFormat)
            e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + iTitle, MarginTop + 25)
            ' The string returned by Cl1.HeiseiHizuke is placed near the right edge, just under
            ' the title underline.
            e.Graphics.DrawString(Cl1.HeiseiHizuke(), PrintFont8, Brushes.Black, ix + 860, MarginTop + 24, New StringFormat())
            '▼線枠

            e.Graphics.FillRectangle(Brushes.Gainsboro, ix - 3, iy1 - 1, 993, 16)

            ' The grey band and these two rules frame the header row from ix - 3 to ix + 990, the
            ' same outer edges AppCode13Sub1 uses for its verticals.
            e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1 - 1, ix + 990, iy1 - 1)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1 + 15, ix + 990, iy1 + 15)
            '▼項目

            e.Graphics.DrawString(PrintHeader(0), PrintFont10, Brushes.Black, ix, iy1, New StringFormat())
            ' Each header x offset is the matching rule in AppCode13Sub1 plus 3. Moving a column
            ' means changing the header, the PrintA row call and the rule together.
            e.Graphics.DrawString(PrintHeader(1), PrintFont10, Brushes.Black, ix + 25, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(2), PrintFont10, Brushes.Black, ix + 130, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(3), PrintFont10, Brushes.Black, ix + 180, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(4), PrintFont10, Brushes.Black, ix + 230, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(5), PrintFont10, Brushes.Black, ix + 280, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(6), PrintFont10, Brushes.Black, ix + 340, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(7), PrintFont10, Brushes.Black, ix + 390, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(8), PrintFont10, Brushes.Black, ix + 450, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(9), PrintFont10, Brushes.Black, ix + 510, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(10), PrintFont10, Brushes.Black, ix + 570, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(11), PrintFont10, Brushes.Black, ix + 640, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(12), PrintFont10, Brushes.Black, ix + 710, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(13), PrintFont10, Brushes.Black, ix + 750, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(14), PrintFont10, Brushes.Black, ix + 810, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(15), PrintFont10, Brushes.Black, ix + 880, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader(16), PrintFont10, Brushes.Black, ix + 940, iy1, New StringFormat())

            While i <= Hairetu - 1
                ' The overall row is the page count times 36 plus the row on this page. On the
                ' third page (count 2), i = 5 is overall row 77.
                PrintCount1 = PrintAppCnt_AppCode13 * Hairetu + i
                ' Reaching PrintLineCount ends the table, and ClassNO1 goes back to 0 so the next
                ' table starts at element 0. With PrintLineCount = 0 this happens at once and the
                ' page holds only the header.
                If PrintCount1 >= PrintLineCount Then
                    ClassNO1 = 0
                    Exit While
                End If
                '▼表データ行        

                iy1 = i * 15 + MarginTop + 50 + iDataMax
                iy2 = iy1 + 1

                ' The first column is drawn here at iy2, one unit lower, and again at iy1 on the
                ' next line, so its text overlaps itself.
                e.Graphics.DrawString(PrintA0(ClassNO1), PrintFont10, Brushes.Black, ix, iy2, New StringFormat())

                e.Graphics.DrawString(PrintA0(ClassNO1), PrintFont10, Brushes.Black, ix, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA1(ClassNO1), PrintFont10, Brushes.Black, ix + 25, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA2(ClassNO1), PrintFont10, Brushes.Black, ix + 130, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA3(ClassNO1), PrintFont10, Brushes.Black, ix + 180, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA4(ClassNO1), PrintFont10, Brushes.Black, ix + 230, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA5(ClassNO1), PrintFont10, Brushes.Black, ix + 280, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA6(ClassNO1), PrintFont10, Brushes.Black, ix + 340, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA7(ClassNO1), PrintFont10, Brushes.Black, ix + 390, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA8(ClassNO1), PrintFont10, Brushes.Black, ix + 450, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA9(ClassNO1), PrintFont10, Brushes.Black, ix + 510, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA10(ClassNO1), PrintFont10, Brushes.Black, ix + 570, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA11(ClassNO1), PrintFont10, Brushes.Black, ix + 640, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA12(ClassNO1), PrintFont10, Brushes.Black, ix + 710, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA13(ClassNO1), PrintFont10, Brushes.Black, ix + 750, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA14(ClassNO1), PrintFont10, Brushes.Black, ix + 810, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA15(ClassNO1), PrintFont10, Brushes.Black, ix + 880, iy1, New StringFormat())
                e.Graphics.DrawString(PrintA16(ClassNO1), PrintFont10, Brushes.Black, ix + 940, iy1, New StringFormat())
                ' The horizontal rule under each row closes that row's cell.
                e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1 + 15, ix + 990, iy1 + 15)
                i = i + 1
                ' ClassNO1 is not reset per page, so the second page of a table starts at element
                ' 36.
                ClassNO1 = ClassNO1 + 1
            End While
            '▼罫線
            If PrintCount1 < PrintLineCount Then
                iy2 = MarginTop + 50 - 1
                ' On a full page the verticals run from MarginTop + 49, just above the header
                ' band, to MarginTop + 605, the bottom rule of row 35.
                iy1 = Hairetu * iDataMax + MarginTop + 50 + iDataMax

                ' The arguments go top then bottom, so AppCode13Sub1's iy1 receives this method's
                ' iy2.
                Call AppCode13Sub1(ix, iy2, iy1, e)
                ' This gives MarginTop + 620, one row height below a full table, as the position
                ' for DocGraDrvTitle.
                iy4 = MarginTop + (Hairetu + 1) * iDataMax + 65
                Call DocGraDrvTitle(ix + 360, iy4, e)

                ' The counter is raised before the page number is drawn, so the first page shows 1
                ' and the next page's rows start 36 further on.
                PrintAppCnt_AppCode13 = PrintAppCnt_AppCode13 + 1

                ' This gives MarginTop + 680 in both tables, so the page number sits at the same
                ' spot whether or not the page is full.
                iy5 = MarginTop + 37 * iDataMax + 65 + 4 * iDataMax
                e.Graphics.DrawString("ページ : " & PrintAppCnt_AppCode13, PrintFont8, Brushes.Black, ix + 450, iy5)
                ' Another page is requested. When this full page held the final row, the next
                ' call prints the second list.
                If PrintCount1 <> PrintLineCount - 1 Then
                    e.HasMorePages = True
                Else
                    ' Zeroing these lets the next call begin the second table at element 0 and
                    ' overall row 0.
                    SW = 1
                    PrintCount1 = 0
                    ClassNO1 = 0
                    e.HasMorePages = True
                End If
            Else

                iy2 = MarginTop + 50 - 1
                ' On a partial page the verticals stop at the last drawn row. With PrintLineCount
                ' = 40, page one holds rows 0–35 and page two rows 36–39, so i = 4 and the rules
                ' end at MarginTop + 125.
                iy1 = i * iDataMax + MarginTop + 50 + iDataMax

                Call AppCode13Sub1(ix, iy2, iy1, e)
                iy4 = MarginTop + (Hairetu + 1) * iDataMax + 65
                Call DocGraDrvTitle(ix + 360, iy4, e)
                iy5 = MarginTop + 37 * iDataMax + 65 + 4 * iDataMax

                PrintAppCnt_AppCode13 = PrintAppCnt_AppCode13 + 1
                e.Graphics.DrawString("ページ : " & PrintAppCnt_AppCode13, PrintFont8, Brushes.Black, ix + 450, iy5)
                ' Another page is always requested here because the second table still has to
                ' print.
                e.HasMorePages = True
                SW = 1
                PrintCount1 = 0
                i = 0
            End If
        Else
            ' ▼タイトル

            iDataMax = 15
            ' This uses the same layout constants as the first table but 13 columns, with the
            ' right edge at ix + 940.
            iTitle = PrintTitle2.Length * 20 '全てタイトルは２０ずつ幅をもたせる。
            ix = MarginLeft
            iy1 = MarginTop + 50
            Hairetu = 36
            e.Graphics.DrawString(PrintTitle2, New Font("MS 明朝", 16), Brushes.Black, 120, MarginTop, New StringFormat)
            e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + iTitle, MarginTop + 25)
            e.Graphics.DrawString(Cl1.HeiseiHizuke(), PrintFont8, Brushes.Black, ix + 860, MarginTop + 24, New StringFormat())
            e.Graphics.FillRectangle(Brushes.Gainsboro, ix - 3, iy1 - 1, 943, 16)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1 - 1, ix + 940, iy1 - 1)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1 + 15, ix + 940, iy1 + 15)
            ' These offsets are AppCode13Sub2's rules plus 3, so the two must change together.
            e.Graphics.DrawString(PrintHeader2(0), PrintFont10, Brushes.Black, ix, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(1), PrintFont10, Brushes.Black, ix + 25, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(2), PrintFont10, Brushes.Black, ix + 130, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(3), PrintFont10, Brushes.Black, ix + 210, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(4), PrintFont10, Brushes.Black, ix + 270, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(5), PrintFont10, Brushes.Black, ix + 330, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(6), PrintFont10, Brushes.Black, ix + 390, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(7), PrintFont10, Brushes.Black, ix + 450, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(8), PrintFont10, Brushes.Black, ix + 520, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(9), PrintFont10, Brushes.Black, ix + 610, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(10), PrintFont10, Brushes.Black, ix + 690, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(11), PrintFont10, Brushes.Black, ix + 760, iy1, New StringFormat())
            e.Graphics.DrawString(PrintHeader2(12), PrintFont10, Brushes.Black, ix + 860, iy1, New StringFormat())

            While i <= Hairetu - 1
                ' The second table counts overall rows from its own page count. It also takes
                ' PrintLineCount as its row total.
                PrintCount2 = PrintAppCnt_AppCode70 * Hairetu + i
                If PrintCount2 >= PrintLineCount Then
                    ClassNO1 = 0
                    Exit While
                End If
                ' Row positions use the same formula as the first table, so with MarginTop = 40
                ' row 0 is again at 105.
                iy1 = i * 15 + MarginTop + 50 + iDataMax
                iy2 = iy1 + 1
                e.Graphics.DrawString(PrintB0(ClassNO1), PrintFont10, Brushes.Black, ix, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB1(ClassNO1), PrintFont10, Brushes.Black, ix + 25, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB2(ClassNO1), PrintFont10, Brushes.Black, ix + 130, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB3(ClassNO1), PrintFont10, Brushes.Black, ix + 210, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB4(ClassNO1), PrintFont10, Brushes.Black, ix + 270, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB5(ClassNO1), PrintFont10, Brushes.Black, ix + 330, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB6(ClassNO1), PrintFont10, Brushes.Black, ix + 390, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB7(ClassNO1), PrintFont10, Brushes.Black, ix + 450, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB8(ClassNO1), PrintFont10, Brushes.Black, ix + 520, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB9(ClassNO1), PrintFont10, Brushes.Black, ix + 610, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB10(ClassNO1), PrintFont10, Brushes.Black, ix + 690, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB11(ClassNO1), PrintFont10, Brushes.Black, ix + 760, iy1, New StringFormat())
                e.Graphics.DrawString(PrintB12(ClassNO1), PrintFont10, Brushes.Black, ix + 860, iy1, New StringFormat())
                e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1 + 15, ix + 940, iy1 + 15)
                i = i + 1
                ClassNO1 = ClassNO1 + 1
            End While

            ' This is the same full-page test as in the first table: true only if all 36 rows were
            ' drawn.
            If PrintCount2 < PrintLineCount Then
                iy2 = MarginTop + 50 - 1
                iy1 = Hairetu * iDataMax + MarginTop + 50 + iDataMax
                Call AppCode13Sub2(ix, iy2, iy1, e)
                iy4 = MarginTop + (Hairetu + 1) * iDataMax + 65
                Call DocGraDrvTitle(ix + 360, iy4, e)
                PrintAppCnt_AppCode70 = PrintAppCnt_AppCode70 + 1
                iy5 = MarginTop + 37 * iDataMax + 65 + 4 * iDataMax
                ' Numbering continues from the first table. After two pages of it, the second
                ' table's first page shows 3, because + binds tighter than & and the two counts
                ' are added before joining.
                e.Graphics.DrawString("ページ : " & PrintAppCnt_AppCode13 + PrintAppCnt_AppCode70, PrintFont8, _
                      Brushes.Black, ix + 450, iy5)
                ' More pages are requested unless this full page ended on the table's last row.
                If PrintCount2 <> PrintLineCount - 1 Then
                    e.HasMorePages = True
                Else
                    ' This full page held the final row: the next run starts again at page one.
                    SW = 0
                    ClassNO1 = 0
                    PrintAppCnt_AppCode13 = 0
                    PrintAppCnt_AppCode70 = 0
                    ' HasMorePages is not set in this branch, so it keeps its default of False and
                    ' the job ends after this page.
                    PrintCount2 = 0
                End If
            Else

                iy2 = MarginTop + 50 - 1
                ' This partial page is the last page of the whole job, and the rules stop at its
                ' last drawn row.
                iy1 = i * iDataMax + MarginTop + 50 + iDataMax

                Call AppCode13Sub2(ix, iy2, iy1, e)
                iy4 = MarginTop + (Hairetu + 1) * iDataMax + 65
                Call DocGraDrvTitle(ix + 360, iy4, e)
                iy5 = MarginTop + 37 * iDataMax + 65 + 4 * iDataMax

                PrintAppCnt_AppCode70 = PrintAppCnt_AppCode70 + 1
                e.Graphics.DrawString("ページ : " & PrintAppCnt_AppCode13 + PrintAppCnt_AppCode70, PrintFont8, _
                      Brushes.Black, ix + 450, iy5)


                ' The later assignment of False is the one that counts, so printing stops here.
                ' The Static values go back to 0 so the next job begins with the first table on
                ' page 1.
                e.HasMorePages = True
                SW = 0
                i = 0
                e.HasMorePages = False
                PrintAppCnt_AppCode13 = 0
                PrintAppCnt_AppCode70 = 0
                PrintCount2 = 0
                ' The fonts are disposed only after their last use on this page.
                PrintFont8.Dispose()
                PrintFont9.Dispose()
                PrintFont10.Dispose()

            End If
        End If
        Exit Sub
PrintErr:
        ' The error number and text are shown together, then the sub ends without drawing the rest
        ' of the page.
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub
    ''' <summary>
    ''' Draws the first table's 18 vertical rules from iy1 down to iy2, bounding 17 columns. Each x
    ''' is 3 left of its column's text offset, and the outer rules at ix - 3 and ix + 990 meet the
    ''' header band's edges.
    ''' </summary>
    Public Sub AppCode13Sub1(ByVal ix As Integer, ByVal iy1 As Integer, ByVal iy2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1, ix - 3, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 22, iy1, ix + 22, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 127, iy1, ix + 127, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 177, iy1, ix + 177, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 227, iy1, ix + 227, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 277, iy1, ix + 277, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 337, iy1, ix + 337, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 387, iy1, ix + 387, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 447, iy1, ix + 447, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 507, iy1, ix + 507, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 567, iy1, ix + 567, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 637, iy1, ix + 637, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 707, iy1, ix + 707, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 747, iy1, ix + 747, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 807, iy1, ix + 807, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 877, iy1, ix + 877, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 937, iy1, ix + 937, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 990, iy1, ix + 990, iy2)

    End Sub
    ''' <summary>
    ''' Draws the second table's 14 vertical rules from iy1 down to iy2, bounding 13 columns. Each x
    ''' is 3 left of the PrintHeader2 and PrintB offsets, and the right edge at ix + 940 matches
    ''' that table's narrower header band.
    ''' </summary>
    Public Sub AppCode13Sub2(ByVal ix As Integer, ByVal iy1 As Integer, ByVal iy2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix - 3, iy1, ix - 3, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 22, iy1, ix + 22, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 127, iy1, ix + 127, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 207, iy1, ix + 207, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 267, iy1, ix + 267, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 327, iy1, ix + 327, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 387, iy1, ix + 387, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 447, iy1, ix + 447, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 517, iy1, ix + 517, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 607, iy1, ix + 607, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 687, iy1, ix + 687, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 757, iy1, ix + 757, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 857, iy1, ix + 857, iy2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), ix + 940, iy1, ix + 940, iy2)
    End Sub

End Class
