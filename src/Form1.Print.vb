Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "AppCode#5PrintDocument1"

    ''' <summary>
    ''' Prints the SGA情報 view (AppCode 5) on A4 portrait. Page 1 holds the SGA table (PrintA0 to
    ''' PrintA3, PrintLineCount rows) and then the shared pool list under PrintTitle2 (PrintB0 to
    ''' PrintB5, PrintLineCount2 rows including the totals row). The pool list runs on over as many
    ''' pages as it needs: 48 rows on page 1 and 60 rows on each later page. Counter and PrintCount
    ''' are Static, so each PrintPage event continues where the previous one stopped.
    ''' </summary>
    Public Sub AppCode5Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        On Error GoTo Err_Handler
        Dim ccModuleStr As New Cl1 'クラスのインスタンスを作成
        Dim i, j, intH, W As Integer
        Dim PosX, PosY, TopB As Integer
        Dim startPY, endePY, Leftender As Integer
        Dim LineCounter As Integer
        Dim PageWidth(4) As Integer
        Dim PageWidth2(6) As Integer
        Dim objFont9 As New Font("Times New Roman", 8)
        Dim objFont14 As New Font("Times New Roman", 9)
        Dim objFont18 As New Font("Times New Roman", 10)
        Dim objFontTitle As New Font("MS 明朝", 16)

        i = 0

        'ページ印刷済行数(static変数はプロシージャが起動する毎にカウンターがOFFにならない）
        Static Counter As Integer = 0       '共有プール内訳のインデックス
        Static PrintCount As Integer = 0    '印刷済ページ数

        '//////////////////////////////////////////////////////////////////////////////////////////
        '固定項目処理
        ccModuleStr.MarginSet(e)        'マージンの設定を取り込む

        ' SGAの構成: PageWidth(0..3) are the four column offsets and PageWidth(4) the right edge.
        PageWidth(0) = 0
        PageWidth(1) = 250
        PageWidth(2) = 400
        PageWidth(3) = 520
        PageWidth(4) = 650

        ' 共有プールの内訳: PageWidth2(0..5) are the six column offsets and PageWidth2(6) the right
        ' edge.
        PageWidth2(0) = 0
        PageWidth2(1) = 35
        PageWidth2(2) = 135
        PageWidth2(3) = 335
        PageWidth2(4) = 465
        PageWidth2(5) = 555
        PageWidth2(6) = 650

        intH = 15
        PosX = MarginLeft
        PosY = MarginTop + 50

        '//////////////////////////////////////////////////////////////////////////////////////////
        'タイトル印刷(各ページ)
        W = PrintTitle.Length * 22
        e.Graphics.DrawString(PrintTitle, objFontTitle, Brushes.Black, 300, MarginTop, New StringFormat())
        'アンダーライン
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 300, MarginTop + 25, 300 + W, MarginTop + 25)
        '実行時間
        e.Graphics.DrawString(PrintTime, objFont9, Brushes.Black, PosX, MarginTop + 30, New StringFormat())
        '発行日
        e.Graphics.DrawString(ccModuleStr.HeiseiHizuke, objFont9, Brushes.Black, _
                         PosX + 550, MarginTop + 30, New StringFormat())

        If PrintCount = 0 Then
            '//////////////////////////////////////////////////////////////////////////////////////
            ' 1ページ目 : SGAの構成
            e.Graphics.FillRectangle(Brushes.Gainsboro, PosX - 3, PosY, PageWidth(4) + 3, 16)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY - 1, PosX + PageWidth(4), PosY - 1)
            e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY + 15, PosX + PageWidth(4), PosY + 15)
            For j = 0 To 3
                e.Graphics.DrawString(PrintHeader(j), objFont14, Brushes.Black, _
                                PosX + PageWidth(j), PosY, New StringFormat())
            Next

            For j = 0 To PrintLineCount - 1
                PosY = j * intH + MarginTop + 50 + intH     ' ベースライン
                e.Graphics.DrawString(PrintA0(j), objFont14, Brushes.Black, PosX + PageWidth(0), PosY + 1, New StringFormat())
                e.Graphics.DrawString(PrintA1(j), objFont14, Brushes.Black, PosX + PageWidth(1), PosY + 1, New StringFormat())
                e.Graphics.DrawString(PrintA2(j), objFont14, Brushes.Black, PosX + PageWidth(2), PosY + 1, New StringFormat())
                e.Graphics.DrawString(PrintA3(j), objFont14, Brushes.Black, PosX + PageWidth(3), PosY + 1, New StringFormat())
                e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY + intH, PosX + PageWidth(4), PosY + intH)
            Next

            ' 5 rows end at MarginTop + 140.
            startPY = MarginTop + 48
            endePY = PrintLineCount * intH + MarginTop + 50 + intH
            GeneralLine(PosX, startPY, endePY, 5, PageWidth, e)

            ' 共有プールの内訳のタイトル : 30 below the SGA table
            W = PrintTitle2.Length * 20
            e.Graphics.DrawString(PrintTitle2, objFontTitle, Brushes.Black, PosX, endePY + 30, New StringFormat())
            e.Graphics.DrawLine(New Pen(Color.Black, 3), PosX, endePY + 55, PosX + W, endePY + 55)

            ' The pool header goes 80 below the SGA table (MarginTop + 220 for 5 rows), and page 1
            ' keeps the same table bottom as the later pages, MarginTop + 965: 48 rows.
            TopB = endePY + 80
            LineCounter = (MarginTop + 50 + 60 * intH - TopB) \ intH
        Else
            ' 2ページ目以降 : 内訳の続きだけを印刷する
            e.Graphics.DrawString(PrintTitle2, objFont18, Brushes.Black, PosX, MarginTop + 6, New StringFormat())
            TopB = MarginTop + 50
            LineCounter = 60    '１ページの最大行数
        End If

        '//////////////////////////////////////////////////////////////////////////////////////////
        ' 共有プールの内訳 : 項目名行表示
        e.Graphics.FillRectangle(Brushes.Gainsboro, PosX - 3, TopB, PageWidth2(6) + 3, 16)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, TopB - 1, PosX + PageWidth2(6), TopB - 1)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, TopB + 15, PosX + PageWidth2(6), TopB + 15)
        For j = 0 To 5
            e.Graphics.DrawString(PrintHeader2(j), objFont14, Brushes.Black, _
                            PosX + PageWidth2(j), TopB, New StringFormat())
        Next

        '明細行出力
        While i <= LineCounter - 1

            ' Counter is the next pool row across pages; reaching PrintLineCount2 ends the list.
            If Counter >= PrintLineCount2 Then
                Exit While
            End If

            PosY = i * intH + TopB + intH     ' ベースライン

            e.Graphics.DrawString(PrintB0(Counter), objFont14, Brushes.Black, PosX + PageWidth2(0), PosY + 1, New StringFormat())
            e.Graphics.DrawString(PrintB1(Counter), objFont14, Brushes.Black, PosX + PageWidth2(1), PosY + 1, New StringFormat())
            e.Graphics.DrawString(PrintB2(Counter), objFont14, Brushes.Black, PosX + PageWidth2(2), PosY + 1, New StringFormat())
            e.Graphics.DrawString(PrintB3(Counter), objFont14, Brushes.Black, PosX + PageWidth2(3), PosY + 1, New StringFormat())
            e.Graphics.DrawString(PrintB4(Counter), objFont14, Brushes.Black, PosX + PageWidth2(4), PosY + 1, New StringFormat())
            e.Graphics.DrawString(PrintB5(Counter), objFont14, Brushes.Black, PosX + PageWidth2(5), PosY + 1, New StringFormat())

            e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY + intH, PosX + PageWidth2(6), PosY + intH)

            i += 1
            Counter += 1

        End While

        ' 表示領域罫線と一般的罫線処理 : the rules stop under the last row drawn on this page.
        startPY = TopB - 2
        endePY = i * intH + TopB + intH
        GeneralLine(PosX, startPY, endePY, 7, PageWidth2, e)

        Leftender = PosX + 200
        startPY = MarginTop + (60 + 1) * intH + 65
        DocGraDrvTitle(Leftender, startPY, e)

        'Pagebreak　処理
        PrintCount += 1
        startPY = MarginTop + (60 * intH) + 65 + (4 * intH)
        e.Graphics.DrawString("ページ : " & PrintCount, objFont9, Brushes.Black, PosX + 300, startPY)

        If Counter < PrintLineCount2 Then                   ' 次のページが存在するとき
            e.HasMorePages = True                           ' プリントページが残っている事を通知
        Else                                                ' 最終行まで印刷したとき
            e.HasMorePages = False                          ' プリントを終わらせる
            PrintCount = 0                                  ' 再印刷時にはデータのインデックスをゼロにリセット
            Counter = 0
        End If

        '確保した資源の開放
        objFont9.Dispose()
        objFont14.Dispose()
        objFont18.Dispose()
        objFontTitle.Dispose()
        Exit Sub

Err_Handler:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

#End Region

#Region "AppCode#6PrintDocument2"

    ''' <summary>
    ''' Prints the ロールバック領域情報 view (AppCode 6) on A4 landscape: eleven columns from
    ''' PrintA0 to PrintA10, with the number of tablespaces as its subtitle.
    ''' </summary>
    Public Sub AppCode6Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' カラムの設定: Part(11) = 970 is the right edge of the table.
        PrintYokoTable(e, New Integer() {0, 30, 180, 255, 323, 379, 493, 607, 709, 811, 913, 970}, PrintSubTitle)
    End Sub

#End Region

#Region "AppCode#7PrintDocument2"

    ''' <summary>
    ''' Prints the ファイル・リスト view (AppCode 7) on A4 landscape: eight columns from PrintA0 to
    ''' PrintA7. FileList sets no subtitle, so the run time is shown in its place.
    ''' </summary>
    Public Sub AppCode7Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' カラムの設定: Part(8) = 970 is the right edge of the table.
        PrintYokoTable(e, New Integer() {0, 30, 175, 465, 580, 655, 740, 840, 970}, Nothing)
    End Sub

#End Region

#Region "A4横の表"

    ''' <summary>
    ''' Draws one A4 landscape page of a table: a column from PrintA0 onward at each left edge in
    ''' Part (its last entry is the table's right edge), under PrintHeader, 36 rows per page, over as
    ''' many pages as PrintLineCount needs. SubTitle, when given, goes before the run time.
    ''' </summary>
    Private Sub PrintYokoTable(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Part() As Integer, ByVal SubTitle As String)
        On Error GoTo subError

        Dim CL As Cl1 = New Cl1
        Dim LeftMargin As Integer
        Dim TopMargin As Integer
        Dim PrintLineHeight As Integer
        Dim LineMax As Integer
        Dim H As Integer
        Dim P As Integer
        Dim A As Integer
        Dim CutLine As Integer '1ページあたりの行数
        Dim PrintTitleWidth As Integer
        Dim FW As Drawing.Font = New Drawing.Font("Times New Roman", 8)
        Dim FH As Drawing.Font = New Drawing.Font("Times New Roman", 9)
        Dim FP As Drawing.Font = New Drawing.Font("Times New Roman", 10)
        Dim FT As Drawing.Font = New Drawing.Font("MS 明朝", 16)
        Dim Columns As String()() = {PrintA0, PrintA1, PrintA2, PrintA3, PrintA4, PrintA5, PrintA6, PrintA7, PrintA8, PrintA9, PrintA10}
        Dim LastColumn As Integer = Part.Length - 2
        Dim RightEdge As Integer = Part(Part.Length - 1)
        H = 0
        ' The next PrintA index and the pages printed so far; both go back to 0 after the last page.
        Static HarfLine As Integer = 0
        Static PageNo As Integer = 0

        Call CL.MarginSet(e) '印刷余白の取得

        PrintLineHeight = 15
        PrintTitleWidth = PrintTitle.Length * 23
        LeftMargin = MarginLeft
        TopMargin = MarginTop + 50
        CutLine = 36

        '罫線の太さをセット
        Const PenThick1 As Integer = 1 '細い罫線
        Const PenThick3 As Integer = 3 '太い罫線

        '''''印刷タイトル
        e.Graphics.DrawString(PrintTitle, FT, Brushes.Black, LeftMargin + 80, MarginTop, New StringFormat())
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick3), LeftMargin + 80, MarginTop + 25, LeftMargin + 80 + PrintTitleWidth, MarginTop + 25)

        ''''副題と実行時間の設定
        If SubTitle Is Nothing Then
            e.Graphics.DrawString(PrintTime, FP, Brushes.Black, LeftMargin + 330, MarginTop + 6, New StringFormat())
        Else
            e.Graphics.DrawString(SubTitle, FP, Brushes.Black, LeftMargin + 330, MarginTop + 6, New StringFormat())
            e.Graphics.DrawString(PrintTime, FP, Brushes.Black, LeftMargin + 480, MarginTop + 6, New StringFormat())
        End If
        e.Graphics.DrawString(CL.HeiseiHizuke(), FW, Brushes.Black, LeftMargin + 850, MarginTop + 24, New StringFormat())

        e.Graphics.FillRectangle(Brushes.Gainsboro, LeftMargin - 3, TopMargin, RightEdge + 3, 16)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin - 1, LeftMargin + RightEdge, TopMargin - 1)
        e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin + 15, LeftMargin + RightEdge, TopMargin + 15)

        For P = 0 To LastColumn ''ヘッダーの表示
            e.Graphics.DrawString(PrintHeader(P), FH, Brushes.Black, LeftMargin + Part(P), TopMargin, New StringFormat())
        Next

        Do While H <= CutLine - 1

            ''LineCountはプリントアウト件数
            If HarfLine >= PrintLineCount Then
                Exit Do
            End If

            TopMargin = H * PrintLineHeight + MarginTop + 50 + PrintLineHeight
            A = TopMargin + 1

            For P = 0 To LastColumn
                e.Graphics.DrawString(Columns(P)(HarfLine), FH, Brushes.Black, LeftMargin + Part(P), A, New StringFormat())
            Next
            e.Graphics.DrawLine(New Pen(Color.Black, PenThick1), LeftMargin - 3, TopMargin + PrintLineHeight, LeftMargin + RightEdge, TopMargin + PrintLineHeight)

            H = H + 1
            HarfLine = HarfLine + 1

        Loop

        ' The vertical rules stop under the last row drawn on this page.
        A = MarginTop + 48
        LineMax = (H * PrintLineHeight) + MarginTop + 50 + PrintLineHeight
        GeneralLine(LeftMargin, A, LineMax, Part.Length, Part, e)

        ''''タイトル
        Dim LeftPosi As Integer
        LeftPosi = LeftMargin + 360

        ' The footer title stays below a full 36-row table: MarginTop + 620.
        A = MarginTop + ((CutLine + 1) * PrintLineHeight) + 65
        DocGraDrvTitle(LeftPosi, A, e)
        PageNo = PageNo + 1

        A = MarginTop + (37 * PrintLineHeight) + 65 + (4 * PrintLineHeight)
        e.Graphics.DrawString("ページ : " & PageNo, FW, Brushes.Black, LeftMargin + 400, A)

        If HarfLine < PrintLineCount Then
            ''ページ切替中のため改ページ
            e.HasMorePages = True
        Else
            ''全ページ印刷完了
            e.HasMorePages = False
            PageNo = 0
            HarfLine = 0
        End If

        FW.Dispose()
        FH.Dispose()
        FP.Dispose()
        FT.Dispose()

        Exit Sub
        'このプロシージャ内でエラーがあった時にはエラーダイヤログボックスを表示して対応の処理を行う
subError:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

#End Region

End Class
