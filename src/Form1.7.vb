' Prints report pages from PrintPage event arguments. Each AppCodeNNPrint routine draws a title,
' the date, a shaded header band, a fixed number of rows read from the parallel Module1 arrays
' PrintA0, PrintA1 and so on, then vertical column rules and a footer. Page position is kept in
' Static locals, so a routine must be called once per page, in order, within one job: initValue is
' the zero-based page index, slideNo the overall row number and pagecount the array index carried
' from page to page. A routine sets HasMorePages while rows remain and zeroes its statics on the
' last page; AppCode15Print and AppCode16Print reuse AppCode14Print and its counters, and
' GeneralLine draws column rules from an array of positions.
Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.ComponentModel

Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Imports COM = System.Runtime.InteropServices

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Draws one page of a seven-column table with 36 rows per page, taking row values from
    ''' Module1.PrintA0 to PrintA6 at index pagecount, until the overall row number slideNo reaches
    ''' Module1.printLineCount. Example with printLineCount = 40: page 1 draws rows 0 to 35, ends
    ''' with slideNo 35 and asks for another page; page 2 draws rows 36 to 39, leaves the loop with
    ''' slideNo 40 and ends the job.
    ''' </summary>
    Public Sub AppCode14Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)


        On Error GoTo ErrHand
        Dim CC As New Cl1
        Dim hh As Integer
        Dim aa As Integer
        Dim bb As Integer
        Dim intY As Integer
        Dim intX As Integer
        Dim intY1 As Integer
        Dim ix As Integer
        Dim iy1 As Integer
        Dim iy2 As Integer
        Dim ii As Integer
        ' slideNo, pagecount and initValue (the zero-based page index) are Static, so they keep
        ' their values between the PrintPage calls of one job and must be zeroed when it ends.
        Static slideNo As Integer
        Static pagecount As Integer = 0

        Dim pen As System.Drawing.Pen

        Dim fontPrintText As New Font("Times New Roman", 7)
        Dim fontHead As New Font("Times New Roman", 9)
        Dim fontTitle As New Font("Times New Roman", 10)
        Dim fontMsg As New Font("ＭＳ　明朝", 16)


        ' This pen is made dashed below and is used only for rules above rows whose A0 value is "
        ' --".
        pen = New Drawing.Pen(System.Drawing.Color.Black, 1) '線の太さ設定
        hh = 0

        ' イニシャル値の設定
        Static initValue As Integer = 0


        '点線の設定
        pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash

            ' マージンを設定する
            CC.MarginSet(e)

            ' The header band at marginTop + 50 is 16 high, so the first data row begins at
            ' marginTop + 65 and each further row 15 lower.
            bb = 15 '1行の高さ
            ' タイトル用・翌日付用　開始X軸 ・開始Y軸
            aa = Module1.PrintTitle.Length * 20 '印刷するタイトルの長さ
            ix = Module1.marginLeft
            iy1 = Module1.marginTop + 50
            ' Rows per page; it drives both the slideNo arithmetic and the footer position.
            iy2 = 36 '１ページＭＡＸ行数
            'タイトルの書式設定
            e.Graphics.DrawString(Module1.PrintTitle, fontMsg, Brushes.Black, 120, Module1.marginTop, New StringFormat)
            ' The title underline is 3 thick, 25 below the title's top, and 20 long per title
            ' character, so a 10-character title gets a rule from x 120 to 320.
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 3), 120, Module1.marginTop + 25, 120 + aa, Module1.marginTop + 25)
            e.Graphics.DrawString(CC.HeiseiHizuke(), fontPrintText, Brushes.Black, ix + 800, Module1.marginTop + 24, New StringFormat)
            '翌ページ目以降の見出しの色設定
            e.Graphics.FillRectangle(Brushes.Gainsboro, ix - 3, iy1, 993, 16)

            ' These two rules frame the shaded band from ix - 3 to ix + 990, the same left and
            ' right edges as the vertical rules drawn after the loop.
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix - 3, iy1 - 1, ix + 990, iy1 - 1)
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix - 3, iy1 + 15, ix + 990, iy1 + 15)

            ' Header texts start at the same offsets as the row cells (0, 30, 165, 215, 410, 605,
            ' 800); only the last data column is drawn at 805.
            e.Graphics.DrawString(Module1.PrintHeader(0), fontHead, Brushes.Black, ix, iy1, New StringFormat)
            e.Graphics.DrawString(Module1.PrintHeader(1), fontHead, Brushes.Black, ix + 30, iy1, New StringFormat)
            e.Graphics.DrawString(Module1.PrintHeader(2), fontHead, Brushes.Black, ix + 165, iy1, New StringFormat)
            e.Graphics.DrawString(Module1.PrintHeader(3), fontHead, Brushes.Black, ix + 215, iy1, New StringFormat)
            e.Graphics.DrawString(Module1.PrintHeader(4), fontHead, Brushes.Black, ix + 410, iy1, New StringFormat)
            e.Graphics.DrawString(Module1.PrintHeader(5), fontHead, Brushes.Black, ix + 605, iy1, New StringFormat)
            e.Graphics.DrawString(Module1.PrintHeader(6), fontHead, Brushes.Black, ix + 800, iy1, New StringFormat)

            ' 出力本体
            While hh <= iy2 - 1 '36行目まで
                ' Overall row = page index * 36 + row on the page, e.g. the fifth row (hh = 4) of
                ' the second page (initValue = 1) is row 40.
                slideNo = initValue * iy2 + hh  '行数
                ' pagecount is zeroed here when rows run out, and because slideNo is then at least
                ' printLineCount, the code after the loop takes its last-page branch.
                If slideNo >= Module1.printLineCount Then
                    pagecount = 0
                    Exit While
                End If

                ' intY is the row's top, marginTop + 65 + 15 * hh; the text sits 1 below it.
                intY = hh * 15 + Module1.marginTop + 50 + bb
                intY1 = intY + 1
                e.Graphics.DrawString(Module1.PrintA0(pagecount), fontHead, Brushes.Black, ix, intY1, New StringFormat)

                Dim str_print As String = Module1.PrintA1(pagecount)
                aa = str_print.Length

                ' This column spans offsets 30 to 165; values of 15 characters or more switch to
                ' the 7 point font so they fit.
                If aa < 15 Then
                    '標準印刷
                    e.Graphics.DrawString(str_print, fontHead, Brushes.Black, ix + 30, intY1, New StringFormat)


                Else
                    '縮小印刷
                    e.Graphics.DrawString(str_print, fontPrintText, Brushes.Black, ix + 30, intY1, New StringFormat)

                End If


                e.Graphics.DrawString(Module1.PrintA2(pagecount), fontHead, Brushes.Black, ix + 165, intY1, New StringFormat)

                str_print = Module1.PrintA3(pagecount)
                aa = str_print.Length


                ' Columns A3 to A6 switch at 25 characters, and their small-font text is moved
                ' down 1 more.
                If aa < 25 Then
                    e.Graphics.DrawString(str_print, fontHead, Brushes.Black, ix + 215, intY1, New StringFormat)
                Else
                    e.Graphics.DrawString(str_print, fontPrintText, Brushes.Black, ix + 215, intY1 + 1, New StringFormat)
                End If

                str_print = Module1.PrintA4(pagecount)
                aa = str_print.Length

                If aa < 25 Then
                    e.Graphics.DrawString(str_print, fontHead, Brushes.Black, ix + 410, intY1, New StringFormat)
                Else
                    e.Graphics.DrawString(str_print, fontPrintText, Brushes.Black, ix + 410, intY1 + 1, New StringFormat)
                End If

                str_print = Module1.PrintA5(pagecount)
                aa = str_print.Length

                If aa < 25 Then
                    e.Graphics.DrawString(str_print, fontHead, Brushes.Black, ix + 605, intY1, New StringFormat)
                Else
                    e.Graphics.DrawString(str_print, fontPrintText, Brushes.Black, ix + 605, intY1 + 1, New StringFormat)
                End If


                str_print = Module1.PrintA6(pagecount)
                aa = str_print.Length

                If aa < 25 Then
                    e.Graphics.DrawString(str_print, fontHead, Brushes.Black, ix + 805, intY1, New StringFormat)
                Else
                    e.Graphics.DrawString(str_print, fontPrintText, Brushes.Black, ix + 805, intY1 + 1, New StringFormat)
                End If

                ' The rule at the bottom of this row is dashed when the following row's A0 value
                ' is exactly " --", and solid otherwise.
                If Module1.printA0(pagecount + 1) = " --" Then
                    e.Graphics.DrawLine(pen, ix - 3, intY + bb, ix + 990, intY + bb)
                Else
                    Using solidPen As New System.Drawing.Pen(Drawing.Color.Black, 1)
                        e.Graphics.DrawLine(solidPen, ix - 3, intY + bb, ix + 990, intY + bb)
                    End Using
                End If

                ' hh counts rows on this page and pagecount counts rows in the arrays; they
                ' advance together so the next page resumes at the right array index.
                hh += 1
                pagecount = pagecount + 1
            End While

            ' True only when all 36 rows were drawn, because running out of rows leaves slideNo at
            ' printLineCount or above; slideNo is then the last row on this full page.
            If slideNo < Module1.printLineCount Then ' 次の印刷がある時

                ' 行の罫線 始点Y　終点Y
                iy1 = Module1.marginTop + 50 - 1 '  行見出しの縦軸
                ' On a full page the vertical rules end at the bottom of row 36, marginTop + 36 *
                ' 15 + 65 = marginTop + 605.
                intY1 = 36 * bb + Module1.marginTop + 50 + bb

                ' Each vertical rule lies 2 left of its column's text start (3 for the first),
                ' giving eight lines for seven columns.
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix - 3, iy1, ix - 3, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 28, iy1, ix + 28, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 163, iy1, ix + 163, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 213, iy1, ix + 213, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 408, iy1, ix + 408, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 603, iy1, ix + 603, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 798, iy1, ix + 798, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 990, iy1, ix + 990, intY1)


                ' タイトルの書式設定　取消線開始位置
                intX = ix + 360
                ' DocGraDrvTitle is placed one row below a full table, at marginTop + 37 * 15 + 65
                ' = marginTop + 620.
                intY = Module1.marginTop + (iy2 + 1) * bb + 65

                ' 車両・代行会社名称
                Call DocGraDrvTitle(intX, intY, e)
                ' initValue is raised before PagePrintOut, so that call gets the one-based number
                ' of this page, 1 on the first page.
                initValue = initValue + 1

                'クレジット欄のタイトル 見出しX　見出しY　入力X　入力Y  
                intY = Module1.marginTop + 37 * bb + 65 + 4 * bb
                ' 見出し部分
                Call PagePrintOut(e, ix + 450, intY, initValue)

                ' When the last row falls exactly at the end of a full page, e.g. printLineCount =
                ' 36, the counters are zeroed and HasMorePages is not set, so no blank page
                ' follows.
                If slideNo = Module1.printLineCount - 1 Then ' 印刷が行数と同じ時終わり
                    initValue = 0
                    slideNo = 0
                    pagecount = 0
                Else

                    ' The next PrintPage call resumes at overall row 36 * initValue with pagecount
                    ' as this page left it.
                    e.HasMorePages = True '次の印刷がある時 

                End If

            Else
                ' 行の罫線 始点Y　終点Y
                iy1 = Module1.marginTop + 50 - 1 '  行見出しの縦軸
                ' On the last page the vertical rules stop under the last drawn row; with
                ' printLineCount = 0 no row is drawn and they span only the header band.
                intY1 = hh * bb + Module1.marginTop + 50 + bb

                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix - 3, iy1, ix - 3, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 28, iy1, ix + 28, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 163, iy1, ix + 163, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 213, iy1, ix + 213, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 408, iy1, ix + 408, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 603, iy1, ix + 603, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 798, iy1, ix + 798, intY1)
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + 990, iy1, ix + 990, intY1)

                ' タイトルの書式設定　取消線開始位置
                intX = ix + 360
                intY = Module1.marginTop + (iy2 + 1) * bb + 65
                '車両・代行会社名称
                Call DocGraDrvTitle(intX, intY, e)
                'クレジット欄のタイトル 見出しX　見出しY　入力X　入力Y  
                intY = Module1.marginTop + 37 * bb + 65 + 4 * bb   '取消線開始位置
                initValue = initValue + 1
                ' 見出し部分
                Call PagePrintOut(e, ix + 450, intY, initValue)

                ' Zeroing initValue and slideNo here (pagecount was zeroed when the loop stopped)
                ' makes the next job start again on page 1 at row 0.
                e.HasMorePages = False
                initValue = 0   'IX、EXは0～
                slideNo = 0     '行は１～35、36（初回が１となっている）

            End If

            ' 変数の削除
            Call DisposeAll(fontPrintText, fontHead, fontTitle, fontMsg, pen)
            Exit Sub
' Any runtime error shows its number and description, releases the page objects and resets the
' static counters so the next print job starts from the first row.
ErrHand:
        MsgBox(Err.Number & ":" & Err.Description)
        Call DisposeAll(fontPrintText, fontHead, fontTitle, fontMsg, pen)
        initValue = 0
        slideNo = 0
        pagecount = 0

    End Sub
    ''' <summary>
    ''' Uses AppCode14Print's layout and also its Static counters, so pages from this entry continue
    ''' that method's paging state.
    ''' </summary>
    Public Sub AppCode15Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '①または②のタイプの印刷

        Call AppCode14Print(e)
    End Sub

    ''' <summary>
    ''' Prints with AppCode14Print's layout and paging state.
    ''' </summary>
    Public Sub AppCode16Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' 改築工務

        Call AppCode14Print(e)

    End Sub

    ''' <summary>
    ''' Draws one page of an eleven-column table with 36 rows per page, taking column offsets from
    ''' intHeaderPos. Paging, counters and the exact-fit rule match AppCode14Print, but every row
    ''' rule is solid, text is never shrunk, and the footer prints "ページ : n" where AppCode14Print
    ''' calls PagePrintOut.
    ''' </summary>
    Public Sub AppCode17Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' 計上品の欄数6 11行分

        On Error GoTo ErrHand
        Dim CC As New Cl1
        Dim hh As Integer
        Dim aa As Integer
        Dim intY As Integer
        Dim intMarginLeft As Integer
        Dim intY1 As Integer
        Dim intX As Integer
        Dim iy1 As Integer
        Dim iy2 As Integer
        Dim bb As Integer
        Dim i As Integer
        Static slideNo As Integer
        Static pagecount As Integer = 0

        Dim fontPrintText As New Font("Times New Roman", 7)
        Dim fontHead As New Font("Times New Roman", 9)
        Dim fontTitle As New Font("Times New Roman", 10)
        Dim fontMsg As New Font("MS 明朝", 16)
        ' Twelve slots: 0 to 10 are the starts of the columns for PrintA0 to PrintA10, and slot 11
        ' (1030) is the table's right edge, used for the band width, the row rules and the last
        ' vertical line.
        Dim intHeaderPos(11) As Integer    '見出文字の位置配列

        hh = 0

        Static initValue As Integer = 0

            ' マージンを設定する
            CC.MarginSet(e)

            ' ヘッダー見出し横軸位置の設定
            intHeaderPos(0) = 0
            intHeaderPos(1) = 30
            intHeaderPos(2) = 130
            intHeaderPos(3) = 180
            intHeaderPos(4) = 280
            intHeaderPos(5) = 380
            intHeaderPos(6) = 470
            intHeaderPos(7) = 530
            intHeaderPos(8) = 600
            intHeaderPos(9) = 750
            intHeaderPos(10) = 910         'ペースの幅からの調整
            intHeaderPos(11) = 1030         'ペースの幅からの調整

            bb = 15 '1行の高さ

            ' タイトル用開始位置
            aa = Module1.PrintTitle.Length * 20
            intMarginLeft = Module1.MarginLeft
            iy1 = Module1.MarginTop + 50
            iy2 = 36

            e.Graphics.DrawString(Module1.PrintTitle, fontMsg, Brushes.Black, 120, Module1.MarginTop, New StringFormat)
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 3), 120, Module1.MarginTop + 25, 120 + aa, Module1.MarginTop + 25)
            e.Graphics.DrawString(CC.HeiseiHizuke(), fontPrintText, Brushes.Black, intMarginLeft + 800, Module1.MarginTop + 24, New StringFormat)

            '翌ページ目以降の見出しの色設定
            e.Graphics.FillRectangle(Brushes.Gainsboro, intMarginLeft - 3, iy1, intHeaderPos(11) + 3, 16)
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), intMarginLeft - 3, iy1 - 1, intMarginLeft + intHeaderPos(11), iy1 - 1)
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), intMarginLeft - 3, iy1 + 15, intMarginLeft + intHeaderPos(11), iy1 + 15)

            ' ヘッダー見出し開始位置にて書き出し
            For i = 0 To 11
                ' All twelve headers are drawn, including PrintHeader(11) at the right-edge offset
                ' 1030.
                e.Graphics.DrawString(Module1.PrintHeader(i), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(i), iy1, New StringFormat)
            Next

            ' 出力本体
            While hh <= iy2 - 1  '36行目まで
                slideNo = initValue * iy2 + hh  '行数
                If slideNo >= Module1.printLineCount Then  '総数を超えているか？
                    pagecount = 0
                    Exit While
                End If

                ' iy1 is reused as the row's top, marginTop + 65 + 15 * hh, and the cells are
                ' drawn at it directly, with no 1 offset.
                iy1 = hh * bb + Module1.marginTop + 50 + bb
                intY1 = iy1 + 1

                ' 016. 費目
                e.Graphics.DrawString(Module1.PrintA0(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(0), iy1, New StringFormat)
                ' 部位
                e.Graphics.DrawString(Module1.PrintA1(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(1), iy1, New StringFormat)
                ' 品物の名・型・寸法
                e.Graphics.DrawString(Module1.PrintA2(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(2), iy1, New StringFormat)
                ' 数量
                e.Graphics.DrawString(Module1.PrintA3(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(3), iy1, New StringFormat)
                ' 単位
                e.Graphics.DrawString(Module1.PrintA4(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(4), iy1, New StringFormat)
                '単価
                e.Graphics.DrawString(Module1.PrintA5(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(5), iy1, New StringFormat)
                ' 金額
                e.Graphics.DrawString(Module1.PrintA6(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(6), iy1, New StringFormat)
                ' (計上品)
                e.Graphics.DrawString(Module1.PrintA7(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(7), iy1, New StringFormat)
                ' 購入先
                e.Graphics.DrawString(Module1.PrintA8(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(8), iy1, New StringFormat)
                '作業年月日
                e.Graphics.DrawString(Module1.PrintA9(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(9), iy1, New StringFormat)
                '作業者
                e.Graphics.DrawString(Module1.PrintA10(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(10), iy1, New StringFormat)

                ' A solid rule at the row's bottom spans the full width, out to the right edge at
                ' slot 11.
                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), intMarginLeft - 3, iy1 + bb, intMarginLeft + intHeaderPos(11), iy1 + bb)

                ' 行カウント内部変数
                hh += 1
                pagecount = pagecount + 1
            End While

            ' As in AppCode14Print, this branch means all 36 rows were drawn and rows may remain.
            If slideNo < Module1.printLineCount Then ' 次の印刷がある時
                ' 行の罫線 始点Y　終点Y
                iy1 = Module1.MarginTop + 48 '  行見出しの縦軸
                ' On a full page the vertical rules run from marginTop + 48 down to marginTop +
                ' 605.
                intY = 36 * bb + Module1.MarginTop + 50 + bb

                ' 各欄の縦罫線をセット
                Call GeneralLine(intMarginLeft, iy1, intY, 12, intHeaderPos, e)


                ' タイトルの開始位置
                intX = intMarginLeft + 360
                iy1 = Module1.MarginTop + (iy2 + 1) * bb + 65
                ' 車両・代行会社名称
                Call DocGraDrvTitle(intX, iy1, e)
                initValue = initValue + 1
                'ページ数の記載＆見出し部分
                iy1 = Module1.MarginTop + 37 * bb + 65 + 4 * bb
                ' The page number sits one row below DocGraDrvTitle's line plus three rows, at
                ' marginTop + 680.
                e.Graphics.DrawString("ページ : " & CStr(initValue), fontPrintText, Brushes.Black, intMarginLeft + 400, iy1)
                ' Exact fit, e.g. 72 rows ending on page 2: the counters are zeroed and no further
                ' page is requested.
                If slideNo = Module1.printLineCount - 1 Then ' 印刷が行数と同じ時終わり
                    initValue = 0
                    slideNo = 0
                    pagecount = 0
                Else
                    e.HasMorePages = True '次の印刷がある時 
                End If
            Else

                ' 行の罫線 始点Y　終点Y
                iy1 = Module1.MarginTop + 48 '  行見出しの縦軸
                intY = hh * bb + Module1.MarginTop + 50 + bb

                ' 各欄の縦罫線をセット
                Call GeneralLine(intMarginLeft, iy1, intY, 12, intHeaderPos, e)
                ' タイトルの書式設定　取消線開始位置
                intX = intMarginLeft + 360
                iy1 = Module1.MarginTop + (iy2 + 1) * bb + 65
                '車両・代行会社名称
                Call DocGraDrvTitle(intX, iy1, e)

                initValue = initValue + 1
                'ページ数の記載＆見出し部分
                iy1 = Module1.MarginTop + 37 * bb + 65 + 4 * bb '取消線開始位置
                e.Graphics.DrawString("ページ : " & CStr(initValue), fontPrintText, Brushes.Black, intMarginLeft + 400, iy1)
                e.HasMorePages = False
                initValue = 0   'IX、EXは0～
                slideNo = 0     '行は１～35、36（初回が１となっている）
                pagecount = 0
            End If

            ' 変数の削除
            Call DisposeAll(fontPrintText, fontHead, fontTitle, fontMsg)
            Exit Sub
ErrHand:
        MsgBox(Err.Number & ":" & Err.Description)
        Call DisposeAll(fontPrintText, fontHead, fontTitle, fontMsg)
        initValue = 0
        slideNo = 0
        pagecount = 0

    End Sub
    ''' <summary>
    ''' Draws one page of a seven-column table with 60 rows per page; slots 0 to 6 of intHeaderPos
    ''' are the column starts and slot 7 (625) is the right edge. Unlike the two methods above, it
    ''' uses one path after the loop for full and partial pages and decides HasMorePages at the end.
    ''' </summary>
    Public Sub AppCode18Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' AppCode17は計上品欄 10列 18.繰越品 
        '
        ' AppCode18は計上品欄 8列

        ' AppCode17は計上品欄 10列 23.廃品 
        ' AppCode18は計上品欄 8列 23.引渡品
        On Error GoTo ErrHand
        Dim CC As New Cl1
        Dim hh As Integer
        Dim aa As Integer
        Dim intY As Integer
        Dim intMarginLeft As Integer
        Dim intY1 As Integer
        Dim intX As Integer
        Dim iy1 As Integer
        Dim iy2 As Integer
        Dim bb As Integer
        Dim i As Integer
        Static slideNo As Integer
        Static pagecount As Integer = 0

        Dim fontPrintText As New Font("Times New Roman", 7)
        Dim fontHead As New Font("Times New Roman", 9)
        Dim fontTitle As New Font("Times New Roman", 10)
        Dim fontMsg As New Font("MS 明朝", 16)
        ' The array has nine slots, but only 0 to 7 are set and GeneralLine is passed a count of
        ' 8, so slot 8 is not read.
        Dim intHeaderPos(8) As Integer    '見出文字の位置配列

        hh = 0

        ' イニシャル値の設定
        Static initValue As Integer = 0

            ' マージンを設定する
            CC.MarginSet(e)

            ' ヘッダー見出し横軸位置の設定
            intHeaderPos(0) = 0
            '单位
            intHeaderPos(1) = 30
            ' 名称
            intHeaderPos(2) = 200
            ' 時期
            intHeaderPos(3) = 285
            ' 数量
            intHeaderPos(4) = 370
            ' 単価
            intHeaderPos(5) = 455
            ' 金額
            intHeaderPos(6) = 540
            ' 摘　要
            intHeaderPos(7) = 625


            bb = 15 '1行の高さ

            ' タイトル用開始位置
            aa = Module1.PrintTitle.Length * 20
            intMarginLeft = Module1.MarginLeft
            iy1 = Module1.MarginTop + 50  '１、定着工事　とかのタイトル
            ' Sixty rows per page; the footer offsets below use 61 rows, one past a full table.
            iy2 = 60

            e.Graphics.DrawString(Module1.PrintTitle, fontMsg, Brushes.Black, 120, Module1.MarginTop, New StringFormat)  '総合の長さ
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 3), 120, Module1.MarginTop + 25, 120 + aa, Module1.MarginTop + 25)

            ' The date goes at intMarginLeft + 560, inside this narrower table's width.
            e.Graphics.DrawString(CC.HeiseiHizuke(), fontPrintText, Brushes.Black, intMarginLeft + 560, Module1.MarginTop + 24, New StringFormat)

            ' ヘッダー見出し開始位置にて書き出し
            '項目部分
            e.Graphics.FillRectangle(Brushes.Gainsboro, intMarginLeft - 3, iy1 - 1, intHeaderPos(7) + 3, 16)

            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), intMarginLeft - 3, iy1 - 1, intMarginLeft + intHeaderPos(7), iy1 - 1)

            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), intMarginLeft - 3, iy1 + 15, intMarginLeft + intHeaderPos(7), iy1 + 15)

            ' Only PrintHeader(0) to (6) are drawn; the right-edge slot 7 has no header.
            For i = 0 To 6
                ' 欄見出し
                e.Graphics.DrawString(Module1.PrintHeader(i), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(i), iy1, New StringFormat)
            Next

            ' 出力本体
            While hh <= iy2 - 1  '60行目まで
                ' Overall row = 60 * page index + hh, e.g. hh = 0 on the second page is row 60.
                slideNo = initValue * iy2 + hh  '行数
                If slideNo >= Module1.printLineCount Then  '総数を超えているか？
                    pagecount = 0
                    Exit While
                End If

                iy1 = hh * bb + Module1.marginTop + 50 + bb
                intY1 = iy1 + 1

                ' 016. 費目
                e.Graphics.DrawString(Module1.PrintA0(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(0), iy1, New StringFormat)
                ' 部位
                e.Graphics.DrawString(Module1.PrintA1(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(1), iy1, New StringFormat)
                ' 品物の名・型・寸法
                e.Graphics.DrawString(Module1.PrintA2(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(2), iy1, New StringFormat)
                ' 数量
                e.Graphics.DrawString(Module1.PrintA3(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(3), iy1, New StringFormat)
                ' 単位
                e.Graphics.DrawString(Module1.PrintA4(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(4), iy1, New StringFormat)
                '単価
                e.Graphics.DrawString(Module1.PrintA5(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(5), iy1, New StringFormat)
                ' 金額
                e.Graphics.DrawString(Module1.PrintA6(pagecount), fontHead, Brushes.Black, intMarginLeft + intHeaderPos(6), iy1, New StringFormat)

                e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), intMarginLeft - 3, iy1 + bb, intMarginLeft + intHeaderPos(7), iy1 + bb)

                hh += 1     ' カウントを進める
                pagecount = pagecount + 1
            End While


            ' 行の罫線 始点Y　終点Y
            iy1 = Module1.MarginTop + 49 '  行見出しの縦軸
            ' The vertical rules run from marginTop + 49 to the bottom of the last drawn row,
            ' which on a full page is marginTop + 965.
            intY = hh * bb + Module1.MarginTop + 50 + bb

            Call GeneralLine(intMarginLeft, iy1, intY, 8, intHeaderPos, e)

            ' タイトルの書式設定　取消線開始位置
            intX = intMarginLeft + 200
            ' The title is placed one row below a full table whatever the number of rows drawn:
            ' marginTop + 61 * 15 + 65 = marginTop + 980.
            iy1 = Module1.MarginTop + (iy2 + 1) * bb + 65

            ' 車両・代行会社名称
            Call DocGraDrvTitle(intX, iy1, e)

            ' ページ数の記載＆見出し部分
            initValue = initValue + 1
            ' The page number goes three rows below the title line, at marginTop + 1025.
            iy1 = Module1.MarginTop + 61 * bb + 65 + 3 * bb '取消線開始位置
            e.Graphics.DrawString("ページ : " & CStr(initValue), fontPrintText, Brushes.Black, intMarginLeft + 300, iy1)

            ' A full page that did not hold the last row asks for the next one, which goes on from
            ' row 60 * initValue.
            If hh = iy2 And slideNo < Module1.printLineCount - 1 Then
                ' Example: with printLineCount = 61, page 1 ends with hh = 60 and slideNo 59 < 60,
                ' so another page follows; page 2 draws row 60 and stops with hh = 1, ending the
                ' job. With exactly 60 rows, slideNo 59 is not below 59 and the job ends after
                ' page 1.
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                initValue = 0   'IX、EXは0～
                slideNo = 0     '行は１～35、36（初回が１となっている）
                pagecount = 0
            End If

            ' 変数の削除
            fontPrintText.Dispose()
            ' The fonts are disposed one by one here rather than through DisposeAll; no pen is
            ' kept in a variable.
            fontHead.Dispose()
            fontTitle.Dispose()
            fontMsg.Dispose()

            Exit Sub
ErrHand:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub
    '*******************************************************************************
    '機能      : 罫線の引数数を自由に変えられる
    '
    '
    '引数      : ix     - (I) x座標
    '          : iy1    - (I) y座標（始点）
    '          : iy2    - (I) y座標（終点）
    '          : count  - (I) 縦罫線の本数
    '          : Pos()  - (I) Xの配列（座標）
    '戻り値    : なし
    '
    '機能説明  : 各欄の縦罫線を引く

    '備考      : 
    '*******************************************************************************

    Public Sub GeneralLine(ByVal ix As Integer, ByVal iy1 As Integer, ByVal iy2 As Integer, ByVal count As Integer, _
                               ByVal Pos() As Integer, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim ii As Integer
        Dim DotEndPs As Integer = 0
        Dim CorrectDot As Integer
        ' Draws count lines from Pos(0) to Pos(count - 1), so Pos must hold at least count
        ' entries.
        For i = DotEndPs To count - 1

            ' Every line but the last is drawn 3 left of its column start, leaving a gap before
            ' the text and putting the first line on the header band's left edge at ix - 3; the
            ' last line marks the table's right edge and is drawn at its exact position. Example:
            ' ix = 50 with AppCode18Print's positions and count 8 gives lines at 47, 77, 247 and
            ' so on, ending at 675.
            CorrectDot = 3
            ' 最後のループの時
            If i = count - 1 Then
                CorrectDot = 0
            End If
            e.Graphics.DrawLine(New System.Drawing.Pen(Drawing.Color.Black, 1), ix + Pos(i) - CorrectDot, iy1, ix + Pos(i) - CorrectDot, iy2)


        Next i


    End Sub


End Class
