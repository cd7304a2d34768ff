Imports System.Drawing.Printing

''' <summary>
''' Draws the Oracle基本情報 page (AppCode 1) for PrintDocument1_PrintPage. KihonInf always fills
''' 22 rows of PrintA0/PrintA1, so the report is one A4 portrait page and the page number is 1.
''' </summary>
Public Class PrnDrv

#Region "AppCode#1PrintDocument1"

    Public Sub AppCode1Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo Error_Renamed
        Dim cla As New Cl1
        Dim by, xp, kc, kd, kb2, y2 As Integer
        Dim toptitle As Integer
        ' PrnDrv is not a form, so the footer line is drawn through a separate Form1 instance, as
        ' AppCode2Print does with its CurrentPage.
        Dim CurrentPage As New Form1
        Dim fnt As New System.Drawing.Font("Times New Roman", 8)
        Dim fntp As New System.Drawing.Font("Times New Roman", 9)
        Dim fnttitle As New System.Drawing.Font("MS 明朝", 16)
        ' Column 0 (データの種類) starts at 0 and column 1 (設定データ) at 200; 670 is the right
        ' edge of the table.
        Dim aPos(2) As Integer

        ' Margin
        cla.MarginSet(e)

        aPos(0) = 0
        aPos(1) = 200
        aPos(2) = 670

        ' Left
        xp = MarginLeft
        toptitle = 15
        ' Title underline width is 22 per character, as in AppCode3Print.
        kd = PrintTitle.Length() * 22

        'Print Title
        e.Graphics.DrawString(PrintTitle, fnttitle, Brushes.Black, 300, MarginTop, New StringFormat)

        'Line1(Title Underline)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 300, MarginTop + 25, 300 + kd, MarginTop + 25)

        '実行時間 (ProcessTimeDisp が PrintTime に入れた文字列)
        e.Graphics.DrawString(PrintTime, fnt, Brushes.Black, xp, MarginTop + 30, New StringFormat)

        'Seireki
        e.Graphics.DrawString(cla.HeiseiHizuke, fnt, Brushes.Black, xp + 550, MarginTop + 30, New StringFormat)

        ' Top
        kc = MarginTop + 50
        e.Graphics.FillRectangle(Brushes.Gainsboro, xp - 3, kc, aPos(2) + 3, 16)

        'Line2(TopBdLine Top)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc - 1, xp + aPos(2), kc - 1)

        'Line3(TopBdLine Bottom)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + 15, xp + aPos(2), kc + 15)

        'Printheader
        e.Graphics.DrawString(PrintHeader(0), fntp, Brushes.Black, xp + aPos(0), kc, New StringFormat)
        e.Graphics.DrawString(PrintHeader(1), fntp, Brushes.Black, xp + aPos(1), kc, New StringFormat)

        ' Body
        For by = 0 To PrintLineCount - 1

            ' toptitle (15) puts the first row just under the header row at MarginTop + 50.
            kc = by * 15 + MarginTop + 50 + toptitle
            e.Graphics.DrawString(PrintA0(by), fntp, Brushes.Black, xp + aPos(0), kc + 1, New StringFormat)
            e.Graphics.DrawString(PrintA1(by), fntp, Brushes.Black, xp + aPos(1), kc + 1, New StringFormat)

            'Line(Body line)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + 15, xp + aPos(2), kc + 15)

        Next by

        kb2 = MarginTop + 48
        ' The column rules reach the rule under the last row: 22 rows end at MarginTop + 395.
        y2 = (PrintLineCount * 15) + MarginTop + 50 + toptitle

        'vertical line
        CurrentPage.GeneralLine(xp, kb2, y2, 3, aPos, e)

        ' Document Graphics Driver
        ' The footer sits where the portrait lists put it below 60 rows: MarginTop + 61 * 15 + 65.
        CurrentPage.DocGraDrvTitle(xp + 200, MarginTop + (60 + 1) * 15 + 65, e)

        ' Page
        e.Graphics.DrawString("ページ : 1", fnt, Brushes.Black, xp + 300, MarginTop + (60 * 15) + 65 + (4 * 15))

        CurrentPage.Dispose()
        fnt.Dispose()
        fntp.Dispose()
        fnttitle.Dispose()

        Exit Sub
Error_Renamed:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub

#End Region

End Class
