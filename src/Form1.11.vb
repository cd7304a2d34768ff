' Renders single pages of fixed-layout tables onto the graphics of a print job, with one routine
' per report layout. Each routine calls MarginSet on a new Cl1 before reading MarginLeft and
' MarginTop. It then draws a title with an underline 18 units long per character, a subtitle, the
' HeiseiHizuke text and a gray header band, and fills up to 36 rows from the form's shared PrintA
' and PrintB column arrays. Static counters keep the record position between calls; only
' AppCode67Print sets HasMorePages to True and keeps them for a further page, while the others
' reset them before returning. GeneralLine, DocGraDrvTitle and PagePrintOut from the same form add
' the grid, the document title and the page number.
Option Strict Off
Option Explicit On

Imports Microsoft.Office.Interop
Imports System.Drawing
Imports System.Drawing.Printing

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Prints one page of an 11-column table from PrintA0 to PrintA10, with its header band at
	''' MarginTop + 80. HasMorePages is always set to False and the statics are cleared on exit, so
	''' each call starts again at record 0 and at most the first 36 records ever appear.
	''' </summary>
	Public Sub AppCode65Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		' Any runtime error jumps to ErrHandle, which shows the error number and text, clears the
		' three static counters and disposes the four fonts.
		On Error GoTo ErrHandle

		Dim CL1Class As New Cl1    '日付計算

		Dim AppKeyItems(12) As Integer
		Dim AppFont6 As New Font("Times New Roman", 8)
		Dim AppFont7 As New Font("Times New Roman", 9)
		Dim AppFont10 As New Font("Times New Roman", 10)
		Dim AppFontTitle As New Font("ＭＳ　明朝", 16)

		Dim LinePoint, LinePoint2 As Integer
		Dim CountLine As Integer '１ページは36行
		LinePoint = 0

		Dim YUnder As Integer
		Dim AppWindows65, AppWindows121 As Integer

		' SRec65 is the overall record index of the current row, SRec65A indexes the data arrays
		' and URec65A counts finished pages. Because they are Static, their values persist from
		' one call to the next.
		Static SRec65 As Integer
		Static SRec65A As Integer = 0
		Static URec65A As Integer = 0

		CL1Class.MarginSet(e)

		' Column x offsets relative to MarginLeft: entries 0 to 10 place header and data text, 11
		' is the right edge of the band and of each row rule, and 12 is an extra vertical rule
		' drawn after the grid.
		AppKeyItems(0) = 0
		AppKeyItems(1) = 160
		AppKeyItems(2) = 240
		AppKeyItems(3) = 320
		AppKeyItems(4) = 400
		AppKeyItems(5) = 490
		AppKeyItems(6) = 575
		AppKeyItems(7) = 650
		AppKeyItems(8) = 730

		'run line space
		AppKeyItems(9) = 810
		'Iline
		AppKeyItems(10) = 900

		'run line space
		AppKeyItems(11) = 980
		AppKeyItems(12) = 573
		YUnder = 15
		LinePoint2 = MarginLeft
		' Top of the header band; data rows start one row height (YUnder = 15) below it.
		AppWindows65 = MarginTop + 80
		CountLine = 36

		Dim AppLength124 As Integer
		' Underline length grows with the title: a 10-character title gives a rule 180 units long,
		' starting at the same x as the title.
		AppLength124 = 18 * PrintTitle.Length
		e.Graphics.DrawString(PrintTitle, AppFontTitle, Brushes.Black, CSng(LinePoint2 + 60), CSng(MarginTop), New StringFormat) '表題
		e.Graphics.DrawLine(New Pen(Color.Black, 3), LinePoint2 + 60, MarginTop + 25, LinePoint2 + 60 + AppLength124, MarginTop + 25)

		e.Graphics.DrawString(PrintSubTitle, AppFont10, Brushes.Black, CSng(LinePoint2 + 120), CSng(MarginTop + 45), New StringFormat) ' サブタイトル
		e.Graphics.DrawString(CL1Class.HeiseiHizuke, AppFont6, Brushes.Black, CSng(LinePoint2 + 780), CSng(MarginTop + 24), New StringFormat) '日付設定

		' The band starts 3 units left of the table and is 16 high, so it fills exactly the space
		' between the two header rules at −1 and +15.
		e.Graphics.FillRectangle(Brushes.Gainsboro, LinePoint2 - 3, AppWindows65 - 1, AppKeyItems(11) + 3, 16)
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 - 1, LinePoint2 + AppKeyItems(11), AppWindows65 - 1) 'ヘッダー一行目
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + 15, LinePoint2 + AppKeyItems(11), AppWindows65 + 15) 'ヘッダー二行目

		Dim IS1 As Integer
		For IS1 = 0 To 10
			e.Graphics.DrawString(PrintHeader(IS1), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(IS1)), CSng(AppWindows65 + 1), New StringFormat)
		Next IS1

		Do While LinePoint <= CountLine - 1

			' The record index is completed pages × 36 + row on the page. URec65A is 0 at this
			' point, so the index equals LinePoint. With PrintLineCount = 10, rows 0 to 9 are
			' drawn and the loop exits at LinePoint 10; with 0, no row is drawn.
			SRec65 = URec65A * CountLine + LinePoint '３６行ごとにクリア
			If SRec65 >= PrintLineCount Then
				SRec65A = 0
				Exit Do
			End If

			'①行番号、②コード、③位置No、④電柱No、の順です。
			' ⑧拡張、⑨改３、⑩備考

			AppWindows65 = LinePoint * YUnder + MarginTop + 80 + YUnder
			' AppWindows65 is the row top, LinePoint × 15 + MarginTop + 95 (row 2 → MarginTop +
			' 125). The text sits 1 unit lower so it clears the rule that closes the row above.
			AppWindows121 = AppWindows65 + 1
			e.Graphics.DrawString(PrintA0(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(0)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA1(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(1)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA2(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(2)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA3(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(3)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA4(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(4)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA5(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(5)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA6(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(6)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA7(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(7)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA8(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(8)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA9(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(9)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA10(SRec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(10)), CSng(AppWindows121), New StringFormat)

			' The rule sits at the row's bottom edge, which is also the top of the next row.
			e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + YUnder, LinePoint2 + AppKeyItems(11), AppWindows65 + YUnder)

			LinePoint = LinePoint + 1
			SRec65A = SRec65A + 1
		Loop

		'表を作成する
		AppWindows121 = MarginTop + 78
		Dim AppWindows99 As Integer
		' The grid bottom follows the rows actually drawn. With 10 rows it is 10 × 15 + MarginTop
		' + 95 = MarginTop + 245, while the top at MarginTop + 78 sits just above the header band.
		AppWindows99 = LinePoint * YUnder + MarginTop + 80 + YUnder
		GeneralLine(LinePoint2, AppWindows121, AppWindows99, 12, AppKeyItems, e)
		' An extra vertical rule at offset 573 spans the same height as the grid.
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 + AppKeyItems(12), AppWindows121, LinePoint2 + AppKeyItems(12), AppWindows99)

		'ドキュメントタイトル作成
		Dim AppWindows84 As Integer
		AppWindows84 = LinePoint2 + 360
		' Footer positions do not depend on the row count. The document title goes at MarginTop +
		' 37 × 15 + 65 = MarginTop + 620, and the page number goes at MarginTop + 680.
		AppWindows121 = MarginTop + (CountLine + 1) * YUnder + 65
		DocGraDrvTitle(AppWindows84, AppWindows121, e)

		URec65A = URec65A + 1

		AppWindows121 = MarginTop + 37 * YUnder + 65 + 4 * YUnder
		e.Graphics.DrawString("ページ : " & CStr(URec65A), AppFont6, Brushes.Black, CSng(LinePoint2 + 400), CSng(AppWindows121))
		' Only one page is requested. Resetting the statics makes the next print job begin at the
		' first record again.
		e.HasMorePages = False
		URec65A = 0
		SRec65A = 0
		SRec65 = 0
		AppFont6.Dispose()
		AppFont7.Dispose()
		AppFont10.Dispose()
		AppFontTitle.Dispose()
		Exit Sub
ErrHandle: 
		MsgBox(CStr(Err.Number) & ":" & Err.Description)
		URec65A = 0
		SRec65A = 0
		SRec65 = 0
		If AppFont6 IsNot Nothing Then AppFont6.Dispose()
		If AppFont7 IsNot Nothing Then AppFont7.Dispose()
		If AppFont10 IsNot Nothing Then AppFont10.Dispose()
		If AppFontTitle IsNot Nothing Then AppFontTitle.Dispose()
	End Sub


	''' <summary>
	''' Prints one page of a 13-column table with its header band at MarginTop + 50, using PrintA0
	''' to PrintA9 followed by PrintB3 to PrintB5. It ends the job after this page and clears its
	''' statics when no error occurs.
	''' </summary>
	Public Sub AppCode66Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		On Error GoTo ErrHandle

		Dim CL1Class As New Cl1    '日付計算

		' Offsets 0 to 12 place the text columns, and 13 is the right edge used by the band, the
		' row rules and the grid; GeneralLine receives a count of 14.
		Dim AppKeyItems(13) As Integer
		Dim AppFont61 As New Font("Times New Roman", 8)
		Dim AppFont86 As New Font("Times New Roman", 9)
		Dim AppFont110 As New Font("Times New Roman", 10)
		Dim AppFontTitle As New Font("ＭＳ　明朝", 16)


		Dim LinePoint, LinePoint2, CountLine, YUnder As Integer

		LinePoint = 0

		Dim AppWindows65, AppWindows121 As Integer

		Static SRec66 As Integer
		Static SRec66a As Integer = 0
		Static URec66a As Integer = 0

		CL1Class.MarginSet(e)

		AppKeyItems(0) = 0
		AppKeyItems(1) = 30
		AppKeyItems(2) = 125
		AppKeyItems(3) = 165
		AppKeyItems(4) = 265
		AppKeyItems(5) = 345
		AppKeyItems(6) = 435
		AppKeyItems(7) = 495
		AppKeyItems(8) = 590

		AppKeyItems(9) = 710
		AppKeyItems(10) = 770
		AppKeyItems(11) = 880
		AppKeyItems(12) = 980
		AppKeyItems(13) = 1060
		YUnder = 15
		LinePoint2 = MarginLeft
		AppWindows65 = MarginTop + 50
		CountLine = 36

		Dim AppLength124 As Integer
		AppLength124 = 18 * PrintTitle.Length
		' Title and subtitle use the fixed x positions 120 and 470, not offsets from MarginLeft,
		' in this routine and the two that follow.
		e.Graphics.DrawString(PrintTitle, AppFontTitle, Brushes.Black, 120, CSng(MarginTop), New StringFormat) '表題
		e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + AppLength124, MarginTop + 25)

		e.Graphics.DrawString(PrintSubTitle, AppFont110, Brushes.Black, CSng(470), CSng(MarginTop + 6), New StringFormat) ' サブタイトル
		e.Graphics.DrawString(CL1Class.HeiseiHizuke, AppFont61, Brushes.Black, CSng(LinePoint2 + 680), CSng(MarginTop + 24), New StringFormat) '日付設定

		e.Graphics.FillRectangle(Brushes.Gainsboro, LinePoint2 - 3, AppWindows65 - 1, AppKeyItems(13) + 3, 16)
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 - 1, LinePoint2 + AppKeyItems(13), AppWindows65 - 1) 'ヘッダー一行目
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + 15, LinePoint2 + AppKeyItems(13), AppWindows65 + 15) 'ヘッダー二行目

		Dim IS1 As Integer
		For IS1 = 0 To 9
			e.Graphics.DrawString(PrintHeader(IS1), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(IS1)), CSng(AppWindows65 + 1), New StringFormat)
		Next IS1
		' Header text for columns 10 to 12 comes from PrintHeader2 entries 3 to 5 (IS1 − 7),
		' matching the PrintB3 to PrintB5 data drawn in those columns.
		For IS1 = 10 To 12
			e.Graphics.DrawString(PrintHeader2(IS1 - 7), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(IS1)), CSng(AppWindows65 + 1), New StringFormat)
		Next IS1

		Do While LinePoint <= CountLine - 1

			' As in AppCode65Print, URec66a is 0 here, so only records 0 to 35 can appear.
			SRec66 = URec66a * CountLine + LinePoint '３６行ごとにクリア
			If SRec66 >= PrintLineCount Then
				SRec66a = 0
				Exit Do
			End If

			'①コード、②位置No、③電柱No、の順です。
			'④竪込、⑤高圧、⑥変圧器、⑧、拡張、⑨改造、⑩備考
			' A5,A6,A7,A8,A9,B3,B4,B5,B6
			AppWindows65 = LinePoint * YUnder + MarginTop + 50 + YUnder
			AppWindows121 = AppWindows65 + 1
			e.Graphics.DrawString(PrintA0(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(0)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA1(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(1)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA2(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(2)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA3(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(3)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA4(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(4)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA5(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(5)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA6(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(6)), CSng(AppWindows121), New StringFormat)

			e.Graphics.DrawString(PrintA7(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(7)), CSng(AppWindows65), New StringFormat)
			e.Graphics.DrawString(PrintA8(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(8)), CSng(AppWindows121), New StringFormat)

			e.Graphics.DrawString(PrintA9(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(9)), CSng(AppWindows121), New StringFormat)

			e.Graphics.DrawString(PrintB3(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(10)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintB4(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(11)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintB5(SRec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + AppKeyItems(12)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + YUnder, LinePoint2 + AppKeyItems(13), AppWindows65 + YUnder)
			LinePoint = LinePoint + 1
			SRec66a = SRec66a + 1
		Loop
		'表を作成する
		'AccMemo40と一緒に動かして下さい。
		AppWindows121 = MarginTop + 48
		Dim AppWindows99 As Integer
		' With 36 full rows the grid bottom is 36 × 15 + MarginTop + 65 = MarginTop + 605, 15
		' below the last row's top.
		AppWindows99 = LinePoint * YUnder + MarginTop + 50 + YUnder
		GeneralLine(LinePoint2, AppWindows121, AppWindows99, 14, AppKeyItems, e)

		Dim AppWindows84 As Integer
		AppWindows84 = LinePoint2 + 360

		' The document title and page number use the same fixed footer positions as
		' AppCode65Print.
		AppWindows121 = MarginTop + (CountLine + 1) * YUnder + 65
		DocGraDrvTitle(AppWindows84, AppWindows121, e)

		URec66a = URec66a + 1

		AppWindows121 = MarginTop + 37 * YUnder + 65 + 4 * YUnder
		e.Graphics.DrawString("ページ : " & CStr(URec66a), AppFont61, Brushes.Black, CSng(LinePoint2 + 480), CSng(AppWindows121))
		e.HasMorePages = False
		URec66a = 0
		SRec66a = 0
		SRec66 = 0
		AppFont61.Dispose()
		AppFont86.Dispose()
		AppFont110.Dispose()
		AppFontTitle.Dispose()
		Exit Sub
ErrHandle: 
		MsgBox(CStr(Err.Number) & ":" & Err.Description)
	End Sub

	''' <summary>
	''' Prints a 9-column table that can run over several pages. Each call draws the next 36
	''' records; while records remain, it sets HasMorePages to True and keeps its statics so the
	''' print job calls it again for the following page.
	''' </summary>
	Public Sub AppCode67Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		On Error GoTo ErrHandle

		Dim CL1Class As New Cl1    '日付計算

		Dim AppKeyItems(9) As Integer
		Dim AppFont66 As New Font("Times New Roman", 8)
		Dim AppFont79 As New Font("Times New Roman", 9)
		Dim AppFont102 As New Font("Times New Roman", 10)
		Dim AppFontTitle As New Font("ＭＳ　明朝", 16)

		Dim LinePoint, LinePoint2 As Integer
		Dim CountLine As Integer
		LinePoint = 0

		Dim YUnder As Integer
		Dim AppWindows65, AppWindows121, AppWindows99 As Integer
		' SRec67A grows by one per row and is not reset between pages. It therefore stays equal to
		' SRec67 and indexes the data arrays continuously, so page 2 starts at 36.
		Static SRec67 As Integer
		Static SRec67A As Integer = 0, URec67A As Integer = 0

		CL1Class.MarginSet(e)

		AppKeyItems(0) = 0
		AppKeyItems(1) = 60
		AppKeyItems(2) = 110
		AppKeyItems(3) = 230
		AppKeyItems(4) = 350
		AppKeyItems(5) = 480
		AppKeyItems(6) = 610
		AppKeyItems(7) = 700
		AppKeyItems(8) = 840
		AppKeyItems(9) = 980

		YUnder = 15
		LinePoint2 = MarginLeft
		AppWindows65 = MarginTop + 50
		CountLine = 36

		Dim AppLength124 As Integer
		AppLength124 = 18 * PrintTitle.Length
		e.Graphics.DrawString(PrintTitle, AppFontTitle, Brushes.Black, 120, CSng(MarginTop), New StringFormat) '表題
		e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + AppLength124, MarginTop + 25)

		e.Graphics.DrawString(PrintSubTitle, AppFont102, Brushes.Black, CSng(470), CSng(MarginTop + 6), New StringFormat) '経理用サブタイトル
		e.Graphics.DrawString(CL1Class.HeiseiHizuke, AppFont66, Brushes.Black, CSng(LinePoint2 + 680), CSng(MarginTop + 24), New StringFormat) '日付設定

		e.Graphics.FillRectangle(Brushes.Gainsboro, LinePoint2 - 3, AppWindows65 - 1, AppKeyItems(9) + 3, 16)
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 - 1, LinePoint2 + AppKeyItems(9), AppWindows65 - 1) 'ヘッダー一行目
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + 15, LinePoint2 + AppKeyItems(9), AppWindows65 + 15) 'ヘッダー二行目

		Dim IS1 As Integer
		For IS1 = 0 To 8
			' Headers use the 9 pt font and sit at the band top without the 1-unit drop applied to
			' the data rows.
			e.Graphics.DrawString(PrintHeader(IS1), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(IS1)), CSng(AppWindows65), New StringFormat)
		Next

		Do While LinePoint <= CountLine - 1

			' Worked case with PrintLineCount = 80: page 1 draws records 0–35, page 2 draws 36–71,
			' and page 3 draws 72–79 before record 80 stops the loop.
			SRec67 = URec67A * CountLine + LinePoint
			If SRec67 >= PrintLineCount Then
				SRec67A = 0
				Exit Do
			End If

			'①名称、②基数、③数量、④単位、⑤配棒柱材料費(@)、⑥配棒柱材料費(計)
			'配線材料+金物+柱上変圧器

			AppWindows65 = LinePoint * 15 + MarginTop + 50 + YUnder
			AppWindows121 = AppWindows65 + 1
			e.Graphics.DrawString(PrintA0(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(0)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA1(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(1)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA2(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(2)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA3(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(3)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA4(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(4)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA5(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(5)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA6(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(6)), CSng(AppWindows121), New StringFormat)
			' The last two data columns are drawn 40 units right of their stops; their headers are
			' not shifted.
			e.Graphics.DrawString(PrintA7(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(7) + 40), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintA8(SRec67A), AppFont79, Brushes.Black, CSng(LinePoint2 + AppKeyItems(8) + 40), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + YUnder, LinePoint2 + AppKeyItems(9), AppWindows65 + YUnder)
			LinePoint = LinePoint + 1
			SRec67A = SRec67A + 1
		Loop

		' An early exit leaves SRec67 at or above PrintLineCount, so this branch runs only after
		' all 36 rows were drawn.
		If SRec67 < PrintLineCount Then
			AppWindows121 = MarginTop + 48
			AppWindows99 = LinePoint * YUnder + MarginTop + 50 + YUnder
			GeneralLine(LinePoint2, AppWindows121, AppWindows99, 10, AppKeyItems, e)

			'ドキュメントタイトル作成
			Dim AppWindows84 As Integer
			AppWindows84 = LinePoint2 + 360
			' This footer sits 15 units lower than in the other layouts, and the PrintTime line is
			' drawn one row below the document title.
			AppWindows121 = MarginTop + (CountLine + 1) * YUnder + 65 + 15
			DocGraDrvTitle(AppWindows84, AppWindows121, e)
			e.Graphics.DrawString("実測日時 : " & PrintTime, AppFont66, Brushes.Black, CSng(AppWindows84), CSng(AppWindows121 + YUnder), New StringFormat)

			' The counter is incremented before the number is printed, so the first page shows 1
			' and the next call starts its records at URec67A × 36.
			URec67A = URec67A + 1

			AppWindows121 = MarginTop + 37 * YUnder + 65 + 4 * YUnder
			PagePrintOut(e, LinePoint2 + 420, AppWindows121, URec67A)

			' A full page that ends exactly on the last record (PrintLineCount = 72, page 2 ending
			' at 71) resets every counter and leaves HasMorePages unset; otherwise another page is
			' requested with the counters kept.
			If SRec67 <> PrintLineCount - 1 Then
				e.HasMorePages = True
			Else
				URec67A = 0
				SRec67A = 0
				SRec67 = 0
			End If
		Else
			' Handles a partial or empty last page, reached on page 3 when PrintLineCount = 80 or
			' on page 1 when it is 0. SRec67A was already zeroed when the loop exited, and no
			' PrintTime line is printed on this path.
			AppWindows121 = MarginTop + 48
			AppWindows99 = LinePoint * YUnder + MarginTop + 50 + YUnder
			GeneralLine(LinePoint2, AppWindows121, AppWindows99, 10, AppKeyItems, e)

			'ドキュメントタイトル作成
			Dim AppWindows84 As Integer
			AppWindows84 = LinePoint2 + 360
			AppWindows121 = MarginTop + (CountLine + 1) * YUnder + 65 + 15
			DocGraDrvTitle(AppWindows84, AppWindows121, e)

			URec67A = URec67A + 1

			AppWindows121 = MarginTop + 37 * YUnder + 65 + 4 * YUnder
			PagePrintOut(e, LinePoint2 + 420, AppWindows121, URec67A)
			e.HasMorePages = False
			URec67A = 0
			SRec67 = 0
		End If
		AppFont66.Dispose()
		AppFont79.Dispose()
		AppFont102.Dispose()
		AppFontTitle.Dispose()
		Exit Sub
ErrHandle:
		MsgBox(CStr(Err.Number) & ":" & Err.Description)
	End Sub

	''' <summary>
	''' Prints the first 36 records of PrintB0 to PrintB4 under PrintTitle2. It draws only the title
	''' block, the header band and the row rules, with no grid, document title or page number, and
	''' has no error handler.
	''' </summary>
	Public Sub AppCode68Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		Dim CL1Class As New Cl1    '日付計算

		Dim AppFont6 As New Font("Times New Roman", 8)
		Dim AppFont8 As New Font("Times New Roman", 9)
		Dim AppFont10 As New Font("Times New Roman", 10)
		Dim AppFontTitle As New Font("ＭＳ　明朝", 16)

		Dim AppWindows65, AppWindows121 As Integer
		Static SRec68 As Integer
		Static SRec68A As Integer = 0
		Static URec68A As Integer = 0

		'前処理
		Dim LinePoint, LinePoint2 As Integer
		Dim CountLine As Integer '１ページは36行
		Dim YUnder As Integer

		LinePoint = 0

		Dim AppKeyItems(6) As Integer

		CL1Class.MarginSet(e)

		' Offsets 0 to 4 place the five text columns, and entry 5 = 890 is the right edge of the
		' band and of each row rule.
		AppKeyItems(0) = 0
		AppKeyItems(1) = 40
		AppKeyItems(2) = 110
		AppKeyItems(3) = 180
		AppKeyItems(4) = 250

		'run line space
		AppKeyItems(5) = 890

		YUnder = 15
		LinePoint2 = MarginLeft
		AppWindows65 = MarginTop + 50
		CountLine = 36

		Dim AppLength124 As Integer
		AppLength124 = 18 * PrintTitle2.Length
		e.Graphics.DrawString(PrintTitle2, AppFontTitle, Brushes.Black, 120, CSng(MarginTop), New StringFormat) '表題
		e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, 120 + AppLength124, MarginTop + 25)

		e.Graphics.DrawString(PrintSubTitle, AppFont10, Brushes.Black, CSng(470), CSng(MarginTop + 6), New StringFormat) '経理用サブタイトル
		e.Graphics.DrawString(CL1Class.HeiseiHizuke, AppFont6, Brushes.Black, CSng(LinePoint2 + 680), CSng(MarginTop + 24), New StringFormat) '日付設定

		e.Graphics.FillRectangle(Brushes.Gainsboro, LinePoint2 - 3, AppWindows65 - 1, AppKeyItems(5) + 3, 16)
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 - 1, LinePoint2 + AppKeyItems(5), AppWindows65 - 1) 'ヘッダー一行目
		e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + 15, LinePoint2 + AppKeyItems(5), AppWindows65 + 15) 'ヘッダー二行目

		Dim IS1 As Integer
		For IS1 = 0 To 4
			' Header text comes from PrintHeader2 entries 0 to 4, one for each B column.
			e.Graphics.DrawString(PrintHeader2(IS1), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(IS1)), CSng(AppWindows65 + 1), New StringFormat)
		Next

		Do While LinePoint <= CountLine - 1

			SRec68 = URec68A * CountLine + LinePoint '３６行ごとにクリア
			' The row limit is PrintLineCount2, separate from the PrintLineCount used by the
			' A-column layouts.
			If SRec68 >= PrintLineCount2 Then
				SRec68A = 0
				Exit Do
			End If

			'①(機能名)、②必要量、③基数、④数量、⑤仕入名称
			' A5,A6,A7,A8,A9,B3,B4,B5,B6

			AppWindows65 = LinePoint * YUnder + MarginTop + 50 + YUnder
			AppWindows121 = AppWindows65 + 1

			e.Graphics.DrawString(PrintB0(SRec68A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(0)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintB1(SRec68A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(1)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintB2(SRec68A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(2)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintB3(SRec68A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(3)), CSng(AppWindows121), New StringFormat)
			e.Graphics.DrawString(PrintB4(SRec68A), AppFont6, Brushes.Black, CSng(LinePoint2 + AppKeyItems(4)), CSng(AppWindows121), New StringFormat)

			e.Graphics.DrawLine(New Pen(Color.Black, 1), LinePoint2 - 3, AppWindows65 + YUnder, LinePoint2 + AppKeyItems(5), AppWindows65 + YUnder)
			LinePoint = LinePoint + 1
			SRec68A = SRec68A + 1
		Loop

		' The counters are cleared unconditionally and HasMorePages is never set, so records after
		' the 36th are not reached.
		URec68A = 0
		SRec68A = 0
		SRec68 = 0
		AppFont6.Dispose()
		AppFont8.Dispose()
		AppFont10.Dispose()
		AppFontTitle.Dispose()
	End Sub


End Class
