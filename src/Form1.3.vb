Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Document for the report codes dispatched in PrintDocument2_PrintPage; PrintDia2 is the
    ''' routine here that starts a job on it.
    ''' </summary>
    Friend WithEvents PrintDocument2 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Re-bound to PrintDocument2 on every PrintDia2 call, so the printer, copies and page range
    ''' picked in the dialog are written into that document's PrinterSettings.
    ''' </summary>
    Friend WithEvents PrintDialog2 As System.Windows.Forms.PrintDialog

    ''' <summary>
    ''' Print() runs the whole job before returning and raises PrintDocument2.PrintPage once per
    ''' page while a handler sets HasMorePages. The report drawn depends on AppCode at that moment,
    ''' and on AppCodeA for code 19, so both must be set before calling.
    ''' </summary>
    Public Sub PrintDia2()
        ' A failure while configuring, showing the dialog or printing ends the routine with a
        ' message box of error number and description; nothing is rethrown to the caller.
        On Error GoTo Error_Renamed
        'プリントダイアログの動作設定
        PrintDialog2.Document = PrintDocument2
        '"Print to file"ボタンを表示する
        PrintDialog2.AllowPrintToFile = True
        '印字範囲を選択可能にする
        PrintDialog2.AllowSelection = True
        '印字範囲の指定を有効にする
        PrintDialog2.AllowSomePages = True
        '部数の初期設定
        PrintDialog2.PrinterSettings.Copies = 1
        'ダイアログの表示
        Dim result As System.Windows.Forms.DialogResult = PrintDialog2.ShowDialog()
        ' Only OK and Cancel are handled; any other dialog result falls through and nothing is
        ' printed or shown.
        Select Case result
            '印字ボタンが押されたときの動作
            Case Windows.Forms.DialogResult.OK
                ' A print preview leaves its own controller on the document: print to the printer.
                ' Raises PrintDocument2.PrintPage, which picks the report by AppCode.
                PrintDocument2.PrintController = New StandardPrintController
                PrintDocument2.Print()
                '印字中止ボタンを押されたときの動作
            Case Windows.Forms.DialogResult.Cancel
                ' Label4 is only made visible on this path; this routine never hides it again.
                Label4.Text = "プリントはキャンセルされました。"
                Label4.Visible = True
        End Select
        Exit Sub
Error_Renamed:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub

#Region "AppCode#1Print"

    ''' <summary>
    ''' Each call draws exactly one page for the report selected by AppCode. A report that needs
    ''' more pages sets e.HasMorePages itself. A code not listed here draws nothing and leaves
    ''' HasMorePages at its default False, so the job ends with one blank page.
    ''' </summary>
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, _
                                         ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles _
                                         PrintDocument1.PrintPage

        On Error GoTo Error_Renamed
        ' A new PrnDrv is built on every PrintPage call, even when AppCode selects one of the
        ' form's own routines.
        Dim NewPrn As New PrnDrv
        ' 文末「*このファイルは、*.* のPrintデータです。」

        If AppCode = 1 Then
            ' Code 1 is the only report here drawn by PrnDrv; every other branch calls a method on
            ' this form.
            NewPrn.AppCode1Print(e)

        ElseIf AppCode = 2 Then
            AppCode2Print(e)

        ElseIf AppCode = 3 Then
            AppCode3Print(e)

        ElseIf AppCode = 5 Then
            AppCode5Print(e)

        ElseIf AppCode = 9 Then
            AppCode9Print(e)

        ElseIf AppCode = 18 Then
            AppCode18Print(e)

        ElseIf AppCode = 61 Then
            AppCode61Print(e)

        ElseIf AppCode = 69 Then
            AppCode69Print(e)

        ElseIf AppCode = 100 Then
            AppCode100Print(e)

        End If

        Exit Sub
Error_Renamed:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub

#End Region

#Region "AppCode#2Print"

    ''' <summary>
    ''' Same one-page-per-call contract as PrintDocument1_PrintPage, for a different set of codes.
    ''' For code 19 the variant comes from AppCodeA, and any AppCodeA other than 1 or 2 draws an
    ''' empty page.
    ''' </summary>
    Private Sub PrintDocument2_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
        Handles PrintDocument2.PrintPage

        On Error GoTo Error_Renamed
        If AppCode = 4 Then                     ' 文末「*このファイルは、*.* のPrintデータです。」
            AppCode4Print(e)

        ElseIf AppCode = 6 Then
            AppCode6Print(e)

        ElseIf AppCode = 7 Then
            AppCode7Print(e)

        ElseIf AppCode = 8 Then
            AppCode8Print(e)

        ElseIf AppCode = 10 Then
            AppCode10Print(e)

        ElseIf AppCode = 11 Then
            AppCode11Print(e)

        ElseIf AppCode = 12 Then
            AppCode12Print(e)

        ElseIf AppCode = 13 Then
            AppCode13Print(e)

        ElseIf AppCode = 14 Then
            AppCode14Print(e)

        ElseIf AppCode = 15 Then
            AppCode15Print(e)

        ElseIf AppCode = 16 Then
            AppCode16Print(e)

        ElseIf AppCode = 17 Then
            AppCode17Print(e)

            ' 文末「*このファイルは、*.* のPrintデータです。」
        ElseIf AppCode = 19 And AppCodeA = 1 Then
            ' VB's And evaluates both comparisons, which is harmless here since neither has side
            ' effects.
            AppCode19PrintA(e)

        ElseIf AppCode = 19 And AppCodeA = 2 Then
            AppCode19PrintB(e)

        ElseIf AppCode = 60 Then
            AppCode60Print(e)

        ElseIf AppCode = 62 Then
            AppCode62Print(e)

        ElseIf AppCode = 63 Then
            AppCode63Print(e)

        ElseIf AppCode = 64 Then
            AppCode64Print(e)

        ElseIf AppCode = 65 Then
            AppCode65Print(e)

        ElseIf AppCode = 66 Then
            AppCode66Print(e)

        ElseIf AppCode = 67 Then
            AppCode67Print(e)

        ElseIf AppCode = 68 Then
            AppCode68Print(e)

        End If
        Exit Sub
Error_Renamed:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub

#End Region

#Region "Document Graphics Driver"

    ' Document Graphics Driver Title out (Typeface - Fontstyle- Fontsize)
    Sub DocGraDrvTitle(ByVal ix As Integer, _
                       ByVal iy As Integer, _
                       ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The font is created per call and disposed after the single DrawString.
        Dim fnt As New System.Drawing.Font("Times New Roman", 8)
        Dim temp As String
        ' The notice is built in two concatenated pieces and drawn from (ix, iy) with no layout
        ' width, so it prints as one unwrapped line. Print Graphics default to hundredths of an
        ' inch, so (300, 1075) is 3 in from the left and 10.75 in from the top.
        temp = "*このデータは OraDotNet.exe の Document Graphics Driverに"
        temp = temp & "よって自動的出力したものです。"
        'By Text
        e.Graphics.DrawString(temp, fnt, Brushes.Black, ix, iy, New StringFormat)
        fnt.Dispose()
    End Sub
#End Region

#Region "PagePrintOut"

    ''' <summary>
    ''' The caller supplies the page number and is responsible for counting pages. PageNo 3 is drawn
    ''' as "ページ 3".
    ''' </summary>
    Sub PagePrintOut(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                     ByVal ix As Integer, _
                     ByVal iy As Integer, _
                     ByVal PageNo As Integer)

        Dim fnt As New System.Drawing.Font("Times New Roman", 8)
        'By Text
        e.Graphics.DrawString("ページ " & PageNo, fnt, Brushes.Black, ix, iy, New StringFormat)
        fnt.Dispose()

    End Sub
#End Region

#Region "AppCode#2PrintDocument2"


    ''' <summary>
    ''' Prints a table of 60 rows per page from PrintA0..PrintA5, one page per PrintPage call.
    ''' Progress between calls lives in the Static locals, which keep their values across calls on
    ''' this form. The last page adds the footnotes and KeisokuJikan and clears that state for the
    ''' next job.
    ''' </summary>
    Sub AppCode2Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo Error_Renamed
        ' cla supplies the margins, the date string and the timing string drawn on this report.
        Dim cla As New Cl1
        Dim row, PrintLine, kk, ka, kb, kc, kd As Integer
        Dim lin As Integer
        Dim tempstr As String
        ' The footer helpers are called through CurrentPage, which refers to this form.
        Dim CurrentPage As Form1 = Me
        Dim fnt As New System.Drawing.Font("Times New Roman", 8)
        Dim fntp As New System.Drawing.Font("Times New Roman", 9)
        Dim bg As New System.Drawing.Font("Times New Roman", 10)
        Dim hbLine As New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Max, Color.Black, Color.Black)
        Dim bR As Drawing2D.HatchBrush

        bR = hbLine
        row = 0
        ' PrintLineStart is the index in the PrintA arrays of the next row to draw, carried across
        ' pages. PrintLinePageStart counts finished pages. Both return to 0 only once the final
        ' page has been drawn.
        Static PrintLineStart As Integer = 0
        Static PrintLinePageStart As Integer = 0
        Static iRecNo As Integer

        ' Despite its name, this holds the overall row index (finished pages × 60 + row), not a
        ' page number.
        Static intPageNo As Integer
        ' Margin
        cla.MarginSet(e)

        ' Left
        kk = MarginLeft
        'Print  Count
        lin = e.MarginBounds.Height / fntp.GetHeight(e.Graphics)
        ' Rows per page is fixed at 60, and 60 rows × 15 units = 900, which is where the full-page
        ' vertical rules end.
        PrintLine = 60
        'Print Title
        Dim fntTitle As New System.Drawing.Font("MS 明朝", 16)
        ' Title, underline and date are redrawn on every page of the job.
        e.Graphics.DrawString(PrintTitle, fntTitle, Brushes.Black, _
            300, kk, New StringFormat)
        fntTitle.Dispose()
        'Line1(Title Underline)
        Dim penTitle As New Pen(Color.Black, 3)
        e.Graphics.DrawLine(penTitle, 300, kk + 25, 500, kk + 25)
        penTitle.Dispose()
        'Seireki (Today)
        e.Graphics.DrawString(cla.HeiseiHizuke, fnt, Brushes.Black, 650, kk + 25, New StringFormat)

        ' Top
        ka = MarginTop + 49
        ' Header text sits 1 unit below the top of the 16-unit grey band.
        kb = ka + 1

        'ヘッダーのみ（一度だけプリントする項目）
        '1.Headerの背景をグレーに塗る。x,y,w,h
        e.Graphics.FillRectangle(Brushes.Gainsboro, kk - 3, ka, 688, 16)

        'Printheaderの1行目をプリント
        e.Graphics.DrawString(PrintHeader(0), fnt, Brushes.Black, kk, kb, New StringFormat)

        'Printheaderの2行目をプリント
        e.Graphics.DrawString(PrintHeader(1), fnt, Brushes.Black, kk + 80, kb, New StringFormat)

        'Printheaderの3行目をプリント
        e.Graphics.DrawString(PrintHeader(2), fnt, Brushes.Black, kk + 320, kb, New StringFormat)
        'Printheaderの4行目をプリント
        e.Graphics.DrawString(PrintHeader(3), fnt, Brushes.Black, kk + 550, kb, New StringFormat)
        'Printheaderの5行目をプリント
        e.Graphics.DrawString(PrintHeader(4), fnt, Brushes.Black, kk + 590, kb, New StringFormat)
        'Printheaderの6行目をプリント
        e.Graphics.DrawString(PrintHeader(5), fnt, Brushes.Black, kk + 630, kb, New StringFormat)
        'Headerの文字と表の罫線とのスペースを開ける
        e.Graphics.DrawLine(New Pen(Color.Black, 1), kk - 3, ka, kk + 685, ka)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), kk - 3, ka + 16, kk + 685, ka + 16)

        ' Draws up to 60 rows and stops early as soon as the overall row index reaches
        ' PrintLineCount.
        Do While row <= PrintLine - 1

            ' With PrintLineCount 130, the third page (PrintLinePageStart 2) starts at index 120
            ' and stops when row 10 gives 130.
            intPageNo = PrintLinePageStart * PrintLine + row
            If intPageNo >= PrintLineCount Then
                PrintLineStart = 0
                Exit Do
            End If

            ' Row 0 sits at MarginTop+65, directly under the header band (MarginTop+49 to +65).
            ' Each row is 15 units high, with its rule 14 below its top.
            ka = (row * 15) + MarginTop + 65
            e.Graphics.DrawString(PrintA0(PrintLineStart), fnt, Brushes.Black, kk, ka, New StringFormat)
            e.Graphics.DrawString(PrintA1(PrintLineStart), fnt, Brushes.Black, kk + 27, ka, New StringFormat)
            e.Graphics.DrawString(PrintA2(PrintLineStart), fnt, Brushes.Black, kk + 210, ka, New StringFormat)
            e.Graphics.DrawString(PrintA3(PrintLineStart), fnt, Brushes.Black, kk + 550, ka, New StringFormat)
            e.Graphics.DrawString(PrintA4(PrintLineStart), fnt, Brushes.Black, kk + 590, ka, New StringFormat)
            e.Graphics.DrawString(PrintA5(PrintLineStart), fnt, Brushes.Black, kk + 630, ka, New StringFormat)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk - 3, ka + 14, kk + 685, ka + 14)


            row = row + 1
            PrintLineStart = PrintLineStart + 1
        Loop

        ' This is true only when all 60 rows were drawn without reaching the end, i.e. a full
        ' page. A partial last page, or PrintLineCount 0, takes the Else branch instead.
        If intPageNo < PrintLineCount Then

            kb = MarginTop + 49
            ' Full pages take their vertical rules to the bottom of the 60th row.
            kd = 900 + MarginTop + 65
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk - 3, kb, kk - 3, kd)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 25, kb, kk + 25, kd)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 208, kb, kk + 208, kd)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 548, kb, kk + 548, kd)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 588, kb, kk + 588, kd)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 628, kb, kk + 628, kd)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 685, kb, kk + 685, kd)

            'PAGE NO.を作る
            PrintLinePageStart = PrintLinePageStart + 1
            ' The counter is incremented before printing, so the first page shows 1.
            CurrentPage.PagePrintOut(e, kk + 330, 1100, PrintLinePageStart)
            CurrentPage.DocGraDrvTitle(300, 1075, e)
            ' If the data ends exactly on the 60th row (index 119 with PrintLineCount 120), the
            ' statics are cleared here and the job ends. The footnotes and timing of the Else
            ' branch are then not printed.
            If intPageNo <> PrintLineCount - 1 Then
                e.HasMorePages = True
            Else
                PrintLineStart = 0
                PrintLinePageStart = 0
            End If
            fnt.Dispose()
            fntp.Dispose()
            bg.Dispose()
        Else
            'Bottom
            kb = MarginTop + 49
            ' This is the top of the first unused row. With 10 rows on the page it is
            ' MarginTop+215, which closes the vertical rules at the last row's rule.
            ka = (row * 15) + MarginTop + 65
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk - 3, kb, kk - 3, ka)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 25, kb, kk + 25, ka)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 208, kb, kk + 208, ka)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 548, kb, kk + 548, ka)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 588, kb, kk + 588, ka)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 628, kb, kk + 628, ka)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), kk + 685, kb, kk + 685, ka)
            ' Bottom Comment
            tempstr = "［註］"
            ' The bracketed label at x=100 and the first note at x=130 share the same line, 30
            ' below the table.
            e.Graphics.DrawString(tempstr, fnt, Brushes.Black, 100, ka + 30, New StringFormat)
            ' 1行目
            tempstr = "変更１ : Alter session でパラメータを変更できます。"
            e.Graphics.DrawString(tempstr, fnt, Brushes.Black, 130, ka + 30, New StringFormat)
            ' 2行目
            tempstr = "変更２ : Alter system でパラメータを変更できます。"
            e.Graphics.DrawString(tempstr, fnt, Brushes.Black, 130, ka + 50, New StringFormat)
            ' Document Graphics Driver
            CurrentPage.DocGraDrvTitle(330, 1075, e)
            ' Page
            CurrentPage.PagePrintOut(e, kk + 300, 1100, PrintLinePageStart + 1)
            ' MultiLine
            e.Graphics.DrawString(cla.KeisokuJikan, fnt, _
                    Brushes.Black, 460, 1060, New StringFormat)
            ' All page state is cleared and HasMorePages is False, so the job ends and the next
            ' job starts again at row 0, page 1.
            PrintLinePageStart = 0 ' Page
            e.HasMorePages = False
            PrintLinePageStart = 0
            intPageNo = 0
            fnt.Dispose()
            fntp.Dispose()
            bg.Dispose()
        End If
        ' The hatch brush is disposed on both branches; the fonts are disposed inside each branch.
        hbLine.Dispose()
        Exit Sub
Error_Renamed:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub

#End Region

#Region "AppCode#3PrintDocument1"


    ''' <summary>
    ''' Prints every row of PrintA0..PrintA3 on a single page. HasMorePages is never set, so rows
    ''' past the printable area are not continued on another page, and the page number is always 1.
    ''' </summary>
    Sub AppCode3Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo Error_Renamed
        Dim cla As New Cl1
        Dim by, toptitle, xp, ty, kb2, kc, kd As Integer
        Dim y2, y3 As Integer
        Dim fnt As New System.Drawing.Font("Times New Roman", 8)
        Dim fntp As New System.Drawing.Font("Times New Roman", 9)
        Dim bg As New System.Drawing.Font("Times New Roman", 10)

        ' Margin
        cla.MarginSet(e)

        ' Left
        xp = MarginLeft
        ty = 680
        toptitle = 15
        ' The underline length scales with the title: a 10-character title gives 220, running from
        ' x=300 to x=520.
        kd = PrintTitle.Length() * 22

        'Print Title
        e.Graphics.DrawString(PrintTitle, New System.Drawing.Font("MS 明朝", 16), Brushes.Black, _
                 300, 50, New StringFormat)

        'Line1(Title Underline)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 300, 75, 300 + kd, 75)

        'Seireki 
        e.Graphics.DrawString(cla.HeiseiHizuke, fnt, Brushes.Black, 650, 75, New StringFormat)

        ' Top
        kc = MarginTop + 65
        ' The grey header band spans xp-3 to xp+670, matching the outer vertical rules.
        e.Graphics.FillRectangle(Brushes.Gainsboro, xp - 3, kc - 1, 673, 16)

        'Line2(TopBdLine Top)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc - 1, xp + 670, kc - 1)

        'Line3(TopBdLine Top)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + 16, xp + 670, kc + 16)

        'Printheader
        e.Graphics.DrawString(PrintHeader(0), fnt, Brushes.Black, xp, kc, New StringFormat)
        ' Header and body share the column offsets 0, 30, 230 and 460. The vertical rules at 27,
        ' 227 and 457 fall 3 units left of each column.
        e.Graphics.DrawString(PrintHeader(1), fnt, Brushes.Black, xp + 30, kc, New StringFormat)
        e.Graphics.DrawString(PrintHeader(2), fnt, Brushes.Black, xp + 230, kc, New StringFormat)
        e.Graphics.DrawString(PrintHeader(3), fnt, Brushes.Black, xp + 460, kc, New StringFormat)

        ' Body
        For by = 0 To PrintLineCount - 1

            ' toptitle adds 15, so row 0 starts at MarginTop+80, right below the band at
            ' MarginTop+64 to +80.
            kc = by * 15 + MarginTop + 65 + toptitle
            e.Graphics.DrawString(PrintA0(by), fntp, Brushes.Black, xp, kc, New StringFormat)
            e.Graphics.DrawString(PrintA1(by), fntp, Brushes.Black, xp + 30, kc, New StringFormat)
            e.Graphics.DrawString(PrintA2(by), fntp, Brushes.Black, xp + 230, kc, New StringFormat)
            e.Graphics.DrawString(PrintA3(by), fntp, Brushes.Black, xp + 460, kc, New StringFormat)

            'Line(Body line)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + 15, xp + 670, kc + 15)

        Next by

        kb2 = MarginTop + 65 - 1
        ' This equals the rule under the last row. For 4 rows the last row starts at MarginTop+125
        ' and its rule, like y2, is at MarginTop+140.
        y2 = (PrintLineCount * 15) + MarginTop + 65 + 15
        'vertical line
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kb2, xp - 3, y2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp + 27, kb2, xp + 27, y2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp + 227, kb2, xp + 227, y2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp + 457, kb2, xp + 457, y2)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp + 670, kb2, xp + 670, y2)

        ' The footer uses fixed page positions regardless of how many rows were drawn.
        DocGraDrvTitle(300, 1075, e)

        PagePrintOut(e, 380, 1100, 1) ' Page

        fnt.Dispose()
        fntp.Dispose()
        bg.Dispose()

        Exit Sub
Error_Renamed:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub

#End Region

#Region "AppCode#4PrintDocument2"


    ''' <summary>
    ''' Prints two stacked tables on one page. The first comes from PrintA0..PrintA6 and is capped
    ''' at 36 rows. Below it, titled PrintTitle2, is a second table of all PrintLineCount2 rows from
    ''' PrintB0..PrintB3. The Static counters are cleared at the end of every call, so each call
    ''' starts at row 0 and prints page 1; HasMorePages is never set.
    ''' </summary>
    Sub AppCode4Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        On Error GoTo Error_Renamed
        Dim cla As New Cl1
        Dim by, col, kk, kc, kd, xp, xp2, kd1, kb2, PrintLine As Integer
        Dim y2 As Integer
        Dim fnt As New System.Drawing.Font("Times New Roman", 8)
        Dim fntp As New System.Drawing.Font("Times New Roman", 9)
        Dim bg As New System.Drawing.Font("Times New Roman", 10)
        Dim fnttitle As New System.Drawing.Font("MS 明朝", 16)

        ' Holds column x offsets from xp. For the first table, entries 0 to 6 place the columns
        ' and entry 7 (830) is the right edge.
        Dim aPos(8) As Integer

        by = 0
        Static PrintLineStart As Integer = 0
        Static PrintLinePageStart As Integer = 0
        Static intPageNo As Integer

        ' Margin
        cla.MarginSet(e)

        '初期座標を設定

        aPos(0) = 0       'AA
        aPos(1) = 60      'BB
        aPos(2) = 130     'CC
        aPos(3) = 280     'DD
        aPos(4) = 560     'EE
        aPos(5) = 650     'FF
        aPos(6) = 740     'GG
        aPos(7) = 830     'HH

        ' Here PrintLine is the row height in units, not a row count as in AppCode2Print.
        PrintLine = 15   '行の高さ
        ' The underline grows 20 units per title character.
        kd1 = PrintTitle.Length() * 20

        ' Left
        xp = MarginLeft

        ' Top
        kc = MarginTop + 60
        ' kb2 caps the first table at 36 rows.
        kb2 = 36

        'Print Title
        e.Graphics.DrawString(PrintTitle, fnttitle, Brushes.Black, xp + 80, MarginTop, New StringFormat)

        'Line1(Title Underline)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), xp + 80, MarginTop + 25, xp + 80 + kd1, MarginTop + 25)

        'Seireki 
        e.Graphics.DrawString(cla.HeiseiHizuke, fnt, Brushes.Black, xp + 740, MarginTop + 24, New StringFormat)

        ' Top
        e.Graphics.FillRectangle(Brushes.Gainsboro, xp - 3, kc - 1, aPos(7) + 3, 16)

        'Line2(TopBdLine Top)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc - 1, xp + aPos(7), kc - 1)

        'Line3(TopBdLine Top)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + 15, xp + aPos(7), kc + 15)

        'Printheader
        For col = 0 To 6
            ' Seven header columns are drawn in the 9-point font, the same size as the body.
            e.Graphics.DrawString(PrintHeader(col), fntp, Brushes.Black, xp + aPos(col), kc, New StringFormat)
        Next col

        ' Body
        Do While by <= kb2 - 1

            ' PrintLinePageStart is 0 at the start of every call, so this equals by. The loop
            ' therefore draws min(36, PrintLineCount) rows starting from index 0.
            intPageNo = PrintLinePageStart * kb2 + by
            If intPageNo >= PrintLineCount Then
                PrintLineStart = 0
                Exit Do
            End If

            ' Row 0 starts at MarginTop+75, right under the header band at MarginTop+59 to +75.
            kc = by * PrintLine + MarginTop + 60 + PrintLine
            kd = kc + 1

            e.Graphics.DrawString(PrintA0(PrintLineStart), fntp, Brushes.Black, xp + aPos(0), kc, New StringFormat)
            e.Graphics.DrawString(PrintA1(PrintLineStart), fntp, Brushes.Black, xp + aPos(1), kc, New StringFormat)
            e.Graphics.DrawString(PrintA2(PrintLineStart), fntp, Brushes.Black, xp + aPos(2), kc, New StringFormat)
            e.Graphics.DrawString(PrintA3(PrintLineStart), fntp, Brushes.Black, xp + aPos(3), kc, New StringFormat)
            e.Graphics.DrawString(PrintA4(PrintLineStart), fntp, Brushes.Black, xp + aPos(4), kc, New StringFormat)
            e.Graphics.DrawString(PrintA5(PrintLineStart), fntp, Brushes.Black, xp + aPos(5), kc, New StringFormat)
            e.Graphics.DrawString(PrintA6(PrintLineStart), fntp, Brushes.Black, xp + aPos(6), kc, New StringFormat)

            e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + PrintLine, xp + aPos(7), kc + PrintLine)

            by = by + 1
            PrintLineStart = PrintLineStart + 1
        Loop

        kd = MarginTop + 59
        ' This is the rule under the last drawn row; with 36 rows it is MarginTop+615.
        y2 = by * PrintLine + MarginTop + 60 + PrintLine

        '1Page目の縦の罫線を引く
        GeneralLine(xp, kd, y2, 8, aPos, e)

        '最初の座標

        aPos(0) = 0      'AA
        ' Only entries 0 to 4 are reset for the second table; entries 5 to 8 keep their earlier
        ' values, and the GeneralLine call for this table is passed 5.
        aPos(1) = 60     'BB
        aPos(2) = 210    'CC
        aPos(3) = 480     'DD
        aPos(4) = 580     'EE

        'ブロック2 タイトル幅
        kd1 = 250

        'ブロック2のタイトル座標(計算式 = 最初の座標 + 前ブロック1の行数(PrintLine)と上余白)
        kk = MarginTop + 120 + (by * PrintLine)
        ' The second title follows the first table's length. With 36 rows it is at MarginTop+660,
        ' 45 below that table's bottom rule; with no rows it is at MarginTop+120.
        e.Graphics.DrawString(PrintTitle2, fnttitle, Brushes.Black, xp + 80, kk, New StringFormat)

        'Line1(Title Underline)
        e.Graphics.DrawLine(New Pen(Color.Black, 3), xp + 80, kk + 25, xp + 80 + kd1, kk + 25)

        ' Top
        kc = kk + 60

        '最上部の背景（グレー）

        e.Graphics.FillRectangle(Brushes.Gainsboro, xp - 3, kc - 1, aPos(4) + 3, 16)

        'Line2(TopBdLine Top)

        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc - 1, xp + aPos(4), kc - 1)

        'Line3(TopBdLine Top)

        e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + 15, xp + aPos(4), kc + 15)

        'Printheader

        For col = 0 To 3
            ' Four headers come from PrintHeader2, and aPos(4)=580 serves as the right edge.
            e.Graphics.DrawString(PrintHeader2(col), fntp, Brushes.Black, xp + aPos(col), kc, New StringFormat)
        Next col

        'ブロック2の行数
        by = 0
        ' Body   
        Do While by < PrintLineCount2

            ' Rows start 75 below the second title. There is no row cap or page break, so all
            ' PrintLineCount2 rows go on this page.
            kc = by * PrintLine + kk + 60 + PrintLine
            kd = kc + 1

            ' 座標 = 最初の座標 + 範囲(最初の座標プロパティを配列化して範囲を入れる)

            e.Graphics.DrawString(PrintB0(by), fntp, Brushes.Black, xp + aPos(0), kc, New StringFormat)
            e.Graphics.DrawString(PrintB1(by), fntp, Brushes.Black, xp + aPos(1), kc, New StringFormat)
            e.Graphics.DrawString(PrintB2(by), fntp, Brushes.Black, xp + aPos(2), kc, New StringFormat)
            e.Graphics.DrawString(PrintB3(by), fntp, Brushes.Black, xp + aPos(3), kc, New StringFormat)

            e.Graphics.DrawLine(New Pen(Color.Black, 1), xp - 3, kc + PrintLine, xp + aPos(4), kc + PrintLine)

            by = by + 1

        Loop
        kd = kk + 60
        ' This is the rule under the second table's last row and is also the lower end of its
        ' vertical rules.
        y2 = by * PrintLine + kk + 60 + PrintLine

        'VerticalLine
        GeneralLine(xp, kd, y2, 5, aPos, e)

        ' Document Graphics Driver
        xp2 = xp + 350
        ' At least MarginTop + 37 * 15 + 65 = MarginTop + 620, and one line below the end of block
        ' 2 when that reaches further.
        kd = Math.Max(MarginTop + ((kb2 + 1) * PrintLine) + 65, y2 + PrintLine)
        ' The generator notice sits at x = xp+350, below whichever of the two table bounds reaches
        ' further.
        DocGraDrvTitle(xp2, kd, e)

        ' Page
        PrintLinePageStart = PrintLinePageStart + 1
        ' At least MarginTop + 555 + 65 + 60 = MarginTop + 680, 60 below the generator line.
        kd = kd + (4 * PrintLine)
        ' The page number is drawn here directly, in the "ページ : n" form rather than through
        ' PagePrintOut. PrintLinePageStart is always 1 at this point.
        e.Graphics.DrawString("ページ : " & CStr(PrintLinePageStart), fnt, Brushes.Black, xp + 430, kd)

        ' Every counter is cleared on every call, so no progress carries over to the next
        ' PrintPage.
        PrintLineStart = 0
        PrintLinePageStart = 0 ' Page
        intPageNo = 0
        fnt.Dispose()
        fntp.Dispose()
        bg.Dispose()
        fnttitle.Dispose()
        Exit Sub
Error_Renamed:
        ' Any error in drawing this report is reported in a message box, and the page ends as far
        ' as it was drawn.
        MsgBox(CStr(Err.Number) & ":" & Err.Description)

    End Sub
#End Region

End Class
