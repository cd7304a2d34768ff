' Prints a paged table in one of two layouts: AppCode19PrintA draws thirteen columns across 1000
' units, and AppCode19PrintB draws nine columns across 910 units. Both read row cells from the
' PrintA0 to PrintA12 arrays (B uses the first nine), along with PrintHeader, PrintTitle and
' PrintLineCount. Each expects one call per PrintPage event. Static counters carry the page number
' and the next row index from one call to the next, and HasMorePages tells the print loop whether
' to call again. A page holds at most 36 rows of 15 units each. After the rows are drawn,
' AppCode19Sub or AppCode19SubB adds the vertical column rules, DocGraDrvTitle draws a block below
' the table, and a page number goes at the foot.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Core
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	Sub AppCode19PrintA(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		'請求書
		On Error GoTo Err_Renamed
		Dim clx As Cl1 = New Cl1
		Dim intI, iJ, wSHeight, wPrintS1 As Integer
		Dim ll As Integer 'カウンター
		Dim intW(12) As Integer
		Dim wPRow, wPCol As Integer 'セル
		Dim PhFont06 As New Font("Times New Roman", 6)
		Dim PhFont07 As New Font("Times New Roman", 7)
		Dim PhFont09 As New Font("Times New Roman", 9)
		Dim PhFont10 As New Font("Times New Roman", 10)
		Dim PhFont16 As New Font("MS 明朝", 16)
		' These statics survive between PrintPage calls. intP is the zero-based page number,
		' IntPage is the next row index into the PrintA arrays, and intPRINT is the absolute row
		' being checked. They are reset once the last row has printed, so the next job starts at
		' row 0.
		Static intP As Integer = 0
		Static IntPage As Integer = 0
		Static intPRINT As Integer
		intI = 0
		Dim intAA As Integer
		Dim intBB As Integer
		Dim intCC As Integer
		Dim intDD As Integer
		Dim intLL As Integer
		Dim intMM As Integer
		Dim intSS As Integer

		' Left text offsets from MarginLeft, aligned with PrintHeader(0) to PrintHeader(12). Each
		' sits 2 units right of its matching rule in AppCode19Sub; for example, 30 pairs with the
		' rule at 28. A column width change must be made in both places.
		intW(0) = 0
		intW(1) = 30
		intW(2) = 190
		intW(3) = 300
		intW(4) = 355
		intW(5) = 410
		intW(6) = 500
		intW(7) = 580
		intW(8) = 660
		intW(9) = 740
		intW(10) = 790
		intW(11) = 860
		intW(12) = 930


		' MarginSet is called before MarginLeft and MarginTop are read below. The title underline
		' is 20 units per character, so a 6-character title gets a 120-unit line starting at x =
		' 120.
		clx.MarginSet(e)
		intMM = 15
		intAA = PrintTitle.Length * 20
		intLL = MarginLeft
		intBB = MarginTop + 50
		intSS = 36
		e.Graphics.DrawString(PrintTitle, PhFont16, Brushes.Black, 120, MarginTop, New StringFormat)
		e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + intAA, MarginTop + 25) 'アンダーライン
		e.Graphics.DrawString(clx.HeiseiHizuke, PhFont07, Brushes.Black, intLL + 800, MarginTop + 24, New StringFormat)

		' The grey header band spans MarginLeft - 3 to MarginLeft + 1000, matching the outer rules
		' drawn by AppCode19Sub.
		e.Graphics.FillRectangle(Brushes.Gainsboro, intLL - 3, intBB - 1, 1003, 17)

		e.Graphics.DrawLine(New Pen(Color.Black, 1), intLL - 3, intBB - 1, intLL + 1000, intBB - 1)
		e.Graphics.DrawLine(New Pen(Color.Black, 1), intLL - 3, intBB + 15, intLL + 1000, intBB + 15)

		For iJ = 0 To 12
			e.Graphics.DrawString(PrintHeader(iJ), PhFont09, Brushes.Black, intLL + intW(iJ), intBB, New StringFormat)
		Next
		' intPRINT is the page number times 36 plus the row on this page. When it reaches
		' PrintLineCount the table ends, and IntPage resets to 0. For example, with 40 rows, page
		' 1 draws rows 0 to 35 and page 2 stops at intI = 4 when intPRINT reaches 40.
		While intI <= intSS - 1
			intPRINT = intP * intSS + intI
			If intPRINT >= PrintLineCount Then
				IntPage = 0
				Exit While
			End If
			'===商品データ================================================
			'ヘッダータイトル行（プラス１の解説）
			intBB = intI * intMM + MarginTop + 50 + intMM
			'ボディデータ
			intCC = intBB + 1
			' IntPage advances with every drawn row, so it tracks intPRINT and carries on across
			' pages.
			e.Graphics.DrawString(PrintA0(IntPage), PhFont09, Brushes.Black, intLL, intCC, New StringFormat)
			'ｂ列
			intAA = PrintA1(IntPage).Length
			' This column is 160 units wide, so its font shrinks with text length. More than 25
			' characters uses 6 pt, drawn one unit lower; 19 to 25 characters uses 7 pt; anything
			' shorter uses 9 pt. A 20-character value therefore gets 7 pt.
			If intAA > 25 Then
				e.Graphics.DrawString(PrintA1(IntPage), PhFont06, Brushes.Black, intLL + 30, intCC + 1, New StringFormat)
			ElseIf intAA > 18 Then
				e.Graphics.DrawString(PrintA1(IntPage), PhFont07, Brushes.Black, intLL + 30, intCC + 1, New StringFormat)

			Else
				e.Graphics.DrawString(PrintA1(IntPage), PhFont09, Brushes.Black, intLL + 30, intCC, New StringFormat)
			End If
			'ｃ列
			intAA = PrintA2(IntPage).Length
			' This column is 110 units wide, so values of 14 or more characters drop to 7 pt.
			If intAA >= 14 Then
				e.Graphics.DrawString(PrintA2(IntPage), PhFont07, Brushes.Black, intLL + 190, intCC, New StringFormat)
			Else
				e.Graphics.DrawString(PrintA2(IntPage), PhFont09, Brushes.Black, intLL + 190, intCC, New StringFormat)
			End If
			'ｄ列
			e.Graphics.DrawString(PrintA3(IntPage), PhFont09, Brushes.Black, intLL + 300, intCC, New StringFormat)
			'ｈ列
			e.Graphics.DrawString(PrintA4(IntPage), PhFont09, Brushes.Black, intLL + 355, intCC, New StringFormat)
			'ｉ列
			e.Graphics.DrawString(PrintA5(IntPage), PhFont09, Brushes.Black, intLL + 410, intCC, New StringFormat)
			'ｊ列
			e.Graphics.DrawString(PrintA6(IntPage), PhFont09, Brushes.Black, intLL + 500, intCC, New StringFormat)
			'ｋ列
			e.Graphics.DrawString(PrintA7(IntPage), PhFont09, Brushes.Black, intLL + 580, intCC, New StringFormat)
			'ｌ列
			e.Graphics.DrawString(PrintA8(IntPage), PhFont09, Brushes.Black, intLL + 660, intCC, New StringFormat)
			'm列
			e.Graphics.DrawString(PrintA9(IntPage), PhFont09, Brushes.Black, intLL + 740, intCC, New StringFormat)
			'n列
			e.Graphics.DrawString(PrintA10(IntPage), PhFont09, Brushes.Black, intLL + 790, intCC, New StringFormat)
			'０列
			e.Graphics.DrawString(PrintA11(IntPage), PhFont09, Brushes.Black, intLL + 860, intCC, New StringFormat)
			'ｐ列
			e.Graphics.DrawString(PrintA12(IntPage), PhFont09, Brushes.Black, intLL + 930, intCC, New StringFormat)
			' The rule sits at the row's bottom edge, intBB + 15, which is also the top of the
			' next row.
			Dim rowPen As New Pen(Color.Black, 1)
			e.Graphics.DrawLine(rowPen, intLL - 3, intBB + intMM, intLL + 1000, intBB + intMM)
			rowPen.Dispose()

			intI += 1
			IntPage += 1
		End While
		' If intPRINT is still below PrintLineCount, all 36 rows were filled, so the rules run to
		' the bottom of row 35 at MarginTop + 605. If that row was also the last data row, as with
		' exactly 36 rows, the statics are reset and HasMorePages is left unset, which ends the
		' job.
		If intPRINT < PrintLineCount Then
			intCC = MarginTop + 49
			intDD = 36 * intMM + MarginTop + 50 + intMM
			AppCode19Sub(intLL, intCC, intDD, e)

			intAA = intLL + 360
			' DocGraDrvTitle is always placed one row below the full table height (MarginTop +
			' 620), whatever the row count. The page number goes 60 units lower, at MarginTop +
			' 680.
			intBB = MarginTop + ((intSS + 1) * intMM) + 65
			DocGraDrvTitle(intAA, intBB, e)

			intP += 1
			intCC = MarginTop + 37 * intMM + 65 + 4 * intMM
			e.Graphics.DrawString("ページ : " & intP, PhFont07, Brushes.Black, intLL + 400, intCC)
			If intPRINT <> PrintLineCount - 1 Then
				e.HasMorePages = True
			Else
				intP = 0
				intPRINT = 0
				IntPage = 0
			End If
		Else
			' Data ran out on this page, so the rules stop at the bottom of the last drawn row.
			' With intI = 4 that is MarginTop + 125; with no rows at all, they cover only the
			' header band. IntPage was already zeroed in the loop, and intP and intPRINT are
			' zeroed here.
			intCC = MarginTop + 49
			intDD = intI * intMM + MarginTop + 50 + intMM
			AppCode19Sub(intLL, intCC, intDD, e)

			intAA = intLL + 360
			intBB = MarginTop + ((intSS + 1) * intMM) + 65
			DocGraDrvTitle(intAA, intBB, e)

			intP += 1
			e.Graphics.DrawString("ページ : " & intP, PhFont07, Brushes.Black, intLL + 400, MarginTop + 37 * intMM + 65 + 4 * intMM)

			e.HasMorePages = False
            intP = 0
            intPRINT = 0
            PhFont06.Dispose()
            PhFont06 = Nothing
            PhFont07.Dispose()
            PhFont07 = Nothing
            PhFont09.Dispose()
            PhFont09 = Nothing
            PhFont10.Dispose()
            PhFont10 = Nothing
            PhFont16.Dispose()
            PhFont16 = Nothing
        End If
		DisposeAll(PhFont06, PhFont07, PhFont09, PhFont10, PhFont16)
		Exit Sub
' Any runtime error jumps here and shows its number and description. HasMorePages is not set on
' this path, and the static counters keep their values.
Err_Renamed:
		MsgBox(Err.Number & ":" & Err.Description)
		DisposeAll(PhFont06, PhFont07, PhFont09, PhFont10, PhFont16)

	End Sub
	''' <summary>
	''' Draws the vertical rules from iy1 to iy2, with outer edges at ix - 3 and ix + 1000. The
	''' inner rules sit 2 units left of each intW offset used by AppCode19PrintA.
	''' </summary>
	Sub AppCode19Sub(ByVal ix As Integer, ByVal iy1 As Integer, ByVal iy2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		Dim sepPen As New Pen(Color.Black, 1)
		e.Graphics.DrawLine(sepPen, ix - 3, iy1, ix - 3, iy2)
		e.Graphics.DrawLine(sepPen, ix + 28, iy1, ix + 28, iy2)
		e.Graphics.DrawLine(sepPen, ix + 188, iy1, ix + 188, iy2)
		e.Graphics.DrawLine(sepPen, ix + 298, iy1, ix + 298, iy2)

		e.Graphics.DrawLine(sepPen, ix + 353, iy1, ix + 353, iy2)
		e.Graphics.DrawLine(sepPen, ix + 408, iy1, ix + 408, iy2)
		e.Graphics.DrawLine(sepPen, ix + 498, iy1, ix + 498, iy2)
		e.Graphics.DrawLine(sepPen, ix + 578, iy1, ix + 578, iy2)
		e.Graphics.DrawLine(sepPen, ix + 658, iy1, ix + 658, iy2)
		e.Graphics.DrawLine(sepPen, ix + 738, iy1, ix + 738, iy2)
		e.Graphics.DrawLine(sepPen, ix + 788, iy1, ix + 788, iy2)
		e.Graphics.DrawLine(sepPen, ix + 858, iy1, ix + 858, iy2)
		e.Graphics.DrawLine(sepPen, ix + 928, iy1, ix + 928, iy2)
		e.Graphics.DrawLine(sepPen, ix + 1000, iy1, ix + 1000, iy2)
		sepPen.Dispose()
	End Sub
	''' <summary>
	''' Nine-column counterpart of AppCode19PrintA, with the same 36-row paging but statics of its
	''' own. Its table is 910 units wide, its header offsets are written inline, and AppCode19SubB
	''' draws its rules.
	''' </summary>
	Sub AppCode19PrintB(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		'請求書
		On Error GoTo Err_Renamed
		Dim clx As Cl1 = New Cl1
		Dim intI, iJ, wSHeight, wPrintS1 As Integer
		Dim ll As Integer 'カウンター
		Dim wPRow, wPCol As Integer 'セル
		Dim PhFont06 As New Font("Times New Roman", 6)
		Dim PhFont07 As New Font("Times New Roman", 7)
		Dim PhFont09 As New Font("Times New Roman", 9)
		Dim PhFont10 As New Font("Times New Roman", 10)
		Dim PhFont16 As New Font("MS 明朝", 16)
		Static intP As Integer = 0
		Static IntPage As Integer = 0
		Static intPRINT As Integer
		intI = 0
		Dim intAA As Integer
		Dim intBB As Integer
		Dim intCC As Integer
		Dim intDD As Integer
		Dim intLL As Integer
		Dim intMM As Integer
		Dim intSS As Integer


		clx.MarginSet(e)
		intMM = 15
		intAA = PrintTitle.Length * 20
		intLL = MarginLeft
		intBB = MarginTop + 50
		intSS = 36
		e.Graphics.DrawString(PrintTitle, PhFont16, Brushes.Black, 120, MarginTop, New StringFormat)
		e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + intAA, MarginTop + 25) 'アンダーライン
		e.Graphics.DrawString(clx.HeiseiHizuke, PhFont07, Brushes.Black, intLL + 800, MarginTop + 24, New StringFormat)

		' In this layout the grey band starts at intBB, one unit below the top line. The vertical
		' rules start at MarginTop + 48.
		e.Graphics.FillRectangle(Brushes.Gainsboro, intLL - 3, intBB, 913, 16)
		e.Graphics.DrawLine(New Pen(Color.Black, 1), intLL - 3, intBB - 1, intLL + 910, intBB - 1)
		e.Graphics.DrawLine(New Pen(Color.Black, 1), intLL - 3, intBB + 15, intLL + 910, intBB + 15)
		e.Graphics.DrawString(PrintHeader(0), PhFont09, Brushes.Black, intLL, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(1), PhFont09, Brushes.Black, intLL + 30, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(2), PhFont09, Brushes.Black, intLL + 230, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(3), PhFont09, Brushes.Black, intLL + 310, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(4), PhFont09, Brushes.Black, intLL + 490, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(5), PhFont09, Brushes.Black, intLL + 580, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(6), PhFont09, Brushes.Black, intLL + 670, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(7), PhFont09, Brushes.Black, intLL + 760, intBB, New StringFormat)
		e.Graphics.DrawString(PrintHeader(8), PhFont09, Brushes.Black, intLL + 840, intBB, New StringFormat)

		While intI <= intSS - 1
			intPRINT = intP * intSS + intI
			If intPRINT >= PrintLineCount Then
				IntPage = 0
				Exit While
			End If
			'===商品データ================================================
			'ヘッダータイトル行（プラス１の解説）
			intBB = intI * intMM + MarginTop + 50 + intMM
			'ボディデータ
			intCC = intBB + 1
			e.Graphics.DrawString(PrintA0(IntPage), PhFont09, Brushes.Black, intLL, intCC, New StringFormat)
			'ｂ列
			intAA = PrintA1(IntPage).Length
			' This column is 200 units wide; text longer than 21 characters switches to 7 pt.
			If intAA > 21 Then
				e.Graphics.DrawString(PrintA1(IntPage), PhFont07, Brushes.Black, intLL + 30, intCC, New StringFormat)
			Else
				e.Graphics.DrawString(PrintA1(IntPage), PhFont09, Brushes.Black, intLL + 30, intCC, New StringFormat)
			End If

			'ｃ列
			e.Graphics.DrawString(PrintA2(IntPage), PhFont09, Brushes.Black, intLL + 230, intCC, New StringFormat)
			'ｄ列
			intAA = PrintA3(IntPage).Length
			' The column at 310 is 180 units wide; text over 18 characters uses 7 pt.
			If intAA > 18 Then
				e.Graphics.DrawString(PrintA3(IntPage), PhFont07, Brushes.Black, intLL + 310, intCC, New StringFormat)
			Else
				e.Graphics.DrawString(PrintA3(IntPage), PhFont09, Brushes.Black, intLL + 310, intCC, New StringFormat)
			End If
			'ｈ列
			e.Graphics.DrawString(PrintA4(IntPage), PhFont09, Brushes.Black, intLL + 490, intCC, New StringFormat)
			'ｉ列
			e.Graphics.DrawString(PrintA5(IntPage), PhFont09, Brushes.Black, intLL + 580, intCC, New StringFormat)
			'ｊ列
			e.Graphics.DrawString(PrintA6(IntPage), PhFont09, Brushes.Black, intLL + 670, intCC, New StringFormat)
			'ｋ列
			e.Graphics.DrawString(PrintA7(IntPage), PhFont09, Brushes.Black, intLL + 760, intCC, New StringFormat)
			'ｌ列
			e.Graphics.DrawString(PrintA8(IntPage), PhFont09, Brushes.Black, intLL + 840, intCC, New StringFormat)

			Dim rowPen As New Pen(Color.Black, 1)
			e.Graphics.DrawLine(rowPen, intLL - 3, intBB + intMM, intLL + 910, intBB + intMM)
			rowPen.Dispose()

			intI += 1
			IntPage += 1
		End While
		' The end-of-page logic matches AppCode19PrintA: a filled page requests another unless its
		' last row was the final one, and the final page resets the counters.
		If intPRINT < PrintLineCount Then
			intCC = MarginTop + 48
			intDD = 36 * intMM + MarginTop + 50 + intMM
			AppCode19SubB(intLL, intCC, intDD, e)

			intAA = intLL + 360
			intBB = MarginTop + ((intSS + 1) * intMM) + 65
			DocGraDrvTitle(intAA, intBB, e)

			intP += 1
			intCC = MarginTop + 37 * intMM + 65 + 4 * intMM
			e.Graphics.DrawString("ページ : " & intP, PhFont07, Brushes.Black, intLL + 400, intCC)
			If intPRINT <> PrintLineCount - 1 Then
				e.HasMorePages = True
			Else
				intP = 0
				intPRINT = 0
				IntPage = 0
			End If
		Else
			intCC = MarginTop + 48
			intDD = intI * intMM + MarginTop + 50 + intMM
			AppCode19SubB(intLL, intCC, intDD, e)

			intAA = intLL + 360
			intBB = MarginTop + ((intSS + 1) * intMM) + 65
			DocGraDrvTitle(intAA, intBB, e)

			intP += 1
			e.Graphics.DrawString("ページ : " & intP, PhFont07, Brushes.Black, intLL + 400, MarginTop + 37 * intMM + 65 + 4 * intMM)
			e.HasMorePages = False
			intP = 0
			intPRINT = 0
			PhFont06.Dispose()
			PhFont06 = Nothing
			PhFont07.Dispose()
			PhFont07 = Nothing
			PhFont09.Dispose()
			PhFont09 = Nothing
			PhFont10.Dispose()
			PhFont10 = Nothing
			PhFont16.Dispose()
			PhFont16 = Nothing
		End If
		DisposeAll(PhFont06, PhFont07, PhFont09, PhFont10, PhFont16)
		Exit Sub
Err_Renamed:
		MsgBox(Err.Number & ":" & Err.Description)
		DisposeAll(PhFont06, PhFont07, PhFont09, PhFont10, PhFont16)

	End Sub
	''' <summary>
	''' Vertical rules for the nine-column layout, with outer edges at ix - 3 and ix + 910. The
	''' inner rules sit 2 units left of the header offsets in AppCode19PrintB, so the two must
	''' change together.
	''' </summary>
	Sub AppCode19SubB(ByVal ix As Integer, ByVal iy1 As Integer, ByVal iy2 As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		Dim sepPen As New Pen(Color.Black, 1)
		e.Graphics.DrawLine(sepPen, ix - 3, iy1, ix - 3, iy2)
		e.Graphics.DrawLine(sepPen, ix + 28, iy1, ix + 28, iy2)
		e.Graphics.DrawLine(sepPen, ix + 228, iy1, ix + 228, iy2)
		e.Graphics.DrawLine(sepPen, ix + 308, iy1, ix + 308, iy2)

		e.Graphics.DrawLine(sepPen, ix + 488, iy1, ix + 488, iy2)
		e.Graphics.DrawLine(sepPen, ix + 578, iy1, ix + 578, iy2)
		e.Graphics.DrawLine(sepPen, ix + 668, iy1, ix + 668, iy2)
		e.Graphics.DrawLine(sepPen, ix + 758, iy1, ix + 758, iy2)
		e.Graphics.DrawLine(sepPen, ix + 838, iy1, ix + 838, iy2)

		e.Graphics.DrawLine(sepPen, ix + 910, iy1, ix + 910, iy2)
		sepPen.Dispose()
	End Sub

End Class
