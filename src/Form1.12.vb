' Form1 draws two kinds of tabular print pages from shared report data and fills that data with
' details of an Oracle instance. KihonInf reads the instance through a series of OleDb queries on
' the shared connection and loads PrintTitle, PrintHeader, PrintA0 and PrintA1. It also sets
' PrintLineCount to 22, fills ListView1 and shows print-related buttons through SectionButton1.
' The page handlers AppCode69Print (six columns) and AppCode100Print (three columns) read those
' arrays once per PrintPageEventArgs, and keep their row and page position in Static locals
' between calls. Only AppCode100Print sets HasMorePages. The SectionButton routines only change
' captions and visibility of Button8 to Button16.
Imports System.Drawing.Printing
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' KihonInf shows this list, sizes it and fills it with 22 two-column rows built from PrintA0
    ''' and PrintA1.
    ''' </summary>
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    ''' <summary>
    ''' KihonInf hides this second list while ListView1 holds the instance information.
    ''' </summary>
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    ''' <summary>
    ''' Button8 to Button11 get captions from SectionButton1, SectionButton2_1 and SectionButton3_1,
    ''' so their meaning depends on which of these ran last.
    ''' </summary>
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button

    ''' <summary>
    ''' Draws one page of a six-column table from PrintA0 to PrintA5, up to 60 rows of 15 units each
    ''' under a grey header band. All Static counters are set back to zero at the end of every call
    ''' and HasMorePages is never set, so each call starts again at data row 0. Only the first 60
    ''' rows are ever reached.
    ''' </summary>
    Public Sub AppCode69Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ccModuleStr As New Cl1 'クラスのインスタンスを作成 
        Dim i, j, intH As Integer
        Dim PosX, Leftender, PosY, startPY, endePY, W As Integer
        Dim LineCounter1 As Integer
        Dim PageWidth() As Integer
        Dim objFont9 As New Font("Times New Roman", 8)
        Dim objFont As New Font("Times New Roman", 9)
        Dim objFont14 As New Font("Times New Roman", 10)
        Dim objFontTitle As New Font("ＭＳ　明朝", 16)

        ' Entries 0 to 5 are left offsets of the columns from PosX; entry 6 is the table's right
        ' edge, used for every full-width rule and handed to GeneralLine.
        ReDim PageWidth(6)                             '印刷幅配列定義
        i = 0                                          'カウンタ初期化
        Static Counter As Integer = 0                  '明細データのインデックス
        Static LineCount As Integer = 0                'ページ数
        Static Counter2 As Integer

        '//////////////////////////////////////////////////////////////////////////////////////////

        '前処理（一度だけ処理）
        ccModuleStr.MarginSet(e)        'マージンの設定を取り込む

        '印字範囲の設定
        PageWidth(0) = 0    'Field0の印字左座標
        ' With these offsets the first column is 40 wide, the second 140 and the rest 100 each,
        ' ending at 580.
        PageWidth(1) = 40   'Field1の印字左座標
        PageWidth(2) = 180  'Field2の印字左座標
        PageWidth(3) = 280  'Field3の印字左座標
        PageWidth(4) = 380  'Field4の印字左座標
        PageWidth(5) = 480  'Field5の印字左座標
        PageWidth(6) = 580  'テーブルの右端表示座標
        ' The header band is drawn 16 high, one more than a row, so its lower rule at PosY+15
        ' coincides with the top of the first data row.
        intH = 15           '１行の高さ

        'ベースライン補正
        PosX = MarginLeft
        ' The header row sits 50 below the top margin, leaving room for the title, its underline
        ' and the issue date above it.
        PosY = MarginTop + 50
        ' 60 rows of 15 give a 900-unit body, which the footer positions below are computed from.
        LineCounter1 = 60    '１ページの最大行数

        '////////////////////////////////////////////////////////////////////////////////////

        'タイトル表示座標ｙ・ベース座標補正（全ページ分繰り返し）
        W = PrintTitle.Length * 18

        '印字処理
        e.Graphics.DrawString(PrintTitle, objFontTitle, Brushes.Black, _
                    120, MarginTop, New StringFormat())
        'アンダーライン
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, _
                            120 + W, MarginTop + 25)
        'サブタイトル
        e.Graphics.DrawString(PrintSubTitle, objFont14, Brushes.Black, _
                    370, MarginTop + 6, New StringFormat())
        '発行日
        e.Graphics.DrawString(ccModuleStr.HeiseiHizuke, objFont9, Brushes.Black, _
                        PosX + 580, MarginTop + 24, New StringFormat())
        '////////////////////////////////////////////////////////////////////////////////////

        '項目行
        e.Graphics.FillRectangle(Brushes.Gainsboro, PosX - 3, PosY - 1, PageWidth(6) + 3, 16)
        ' The rules sit just outside the band, one above it and one at its bottom edge.
        e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY - 1, _
            PosX + PageWidth(6), PosY - 1)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY + 15, _
            PosX + PageWidth(6), PosY + 15)
        ' Headers 0 to 5 are placed at the same offsets as the data columns so they line up.
        For j = 0 To 5
            e.Graphics.DrawString(PrintHeader(j), objFont9, Brushes.Black, _
                            PosX + PageWidth(j), PosY + 1, New StringFormat())
        Next

        '//////////////////////////////////////////////////////////////////////////////////////////
        '明細行
        While i <= LineCounter1 - 1
            ' Absolute row number is page number times 60 plus the row on the page; because
            ' LineCount is zero on entry, this equals i, and the loop stops once it reaches
            ' PrintLineCount. With PrintLineCount 22, rows 0 to 21 are drawn and the loop exits at
            ' i = 22.
            Counter2 = LineCount * LineCounter1 + i
            '全行数を超えたらループを抜け出す
            If Counter2 >= PrintLineCount Then
                ' Counter goes back to the first data row once the data runs out.
                Counter = 0
                Exit While
            End If

            ' Row i lies at MarginTop + 50 + 15 × (i + 1), so row 0 starts at MarginTop + 65,
            ' directly under the header band.
            PosY = i * intH + MarginTop + 50 + intH        'ベースライン
            startPY = PosY + 1
            e.Graphics.DrawString(PrintA0(Counter), objFont9, Brushes.Black, _
                            PosX + PageWidth(0), startPY, New StringFormat())
            e.Graphics.DrawString(PrintA1(Counter), objFont9, Brushes.Black, _
                             PosX + PageWidth(1), startPY, New StringFormat())
            e.Graphics.DrawString(PrintA2(Counter), objFont9, Brushes.Black, _
                             PosX + PageWidth(2), startPY, New StringFormat())
            e.Graphics.DrawString(PrintA3(Counter), objFont9, Brushes.Black, _
                            PosX + PageWidth(3), startPY, New StringFormat())
            e.Graphics.DrawString(PrintA4(Counter), objFont9, Brushes.Black, _
                            PosX + PageWidth(4), startPY, New StringFormat())
            e.Graphics.DrawString(PrintA5(Counter), objFont9, Brushes.Black, _
                             PosX + PageWidth(5), startPY, New StringFormat())

            ' Each row gets a rule along its bottom edge, which also forms the top of the next
            ' row.
            e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY + intH, _
                PosX + PageWidth(6), PosY + intH)

            ' i counts rows placed on this page, while Counter indexes the PrintA arrays.
            i += 1 'レコードカウンターアップ

            ' Both advance together, so the same row index is read from every PrintA array.
            Counter += 1 'Fieldカウンタアップ

        End While
        '//////////////////////////////////////////////////////////////////////////////////////////
        '表示領域罫線と一般的罫線表示
        startPY = MarginTop + 48
        ' Bottom of the last drawn row; with 22 rows it is MarginTop + 50 + 15 × 23 = MarginTop +
        ' 395. GeneralLine gets this span from just above the header, and 7 matches the number of
        ' PageWidth entries.
        endePY = i * intH + MarginTop + 50 + intH
        GeneralLine(PosX, startPY, endePY, 7, PageWidth, e)
        Leftender = PosX + 200
        ' The footer title block is placed below a full 60-row body (MarginTop + 980) whatever
        ' number of rows was actually drawn.
        startPY = MarginTop + (LineCounter1 + 1) * intH + 65
        '一般的な罫線処理
        DocGraDrvTitle(Leftender, startPY, e)
        '#### ページBreak 処理 ###############################################################################

        LineCount += 1
        ' The page label goes four rows below the body end: MarginTop + 900 + 65 + 60 = MarginTop
        ' + 1025.
        startPY = MarginTop + LineCounter1 * intH + 65 + (4 * intH)
        ' LineCount was just raised from zero, so the label always reads page 1.
        e.Graphics.DrawString("ページ : " & LineCount, objFont9, Brushes.Black, _
                        PosX + 260, startPY)
        ' Resetting all counters here makes every call draw the same first page again.
        LineCount = 0
        Counter2 = 0
        Counter = 0

        '確保した資源の開放
        objFont9.Dispose()
        objFont.Dispose()
        objFont14.Dispose()
        objFontTitle.Dispose()

    End Sub
    ''' <summary>
    ''' Draws one page of a three-column table from PrintA0 to PrintA2 and paginates through
    ''' HasMorePages. Counter and PrintCount persist between calls, so Counter continues as the
    ''' absolute data index across pages. For 130 rows, pages 1 and 2 draw rows 0 to 59 and 60 to
    ''' 119. Page 3 stops after row 129, takes the Else branch and ends the job.
    ''' </summary>
    Public Sub AppCode100Print(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The handler shows the error number and text and releases the fonts; it leaves the Static
        ' counters as they are.
        On Error GoTo Err_Handler
        Dim ccModuleStr As New Cl1 'クラスのインスタンスを作成
        ' Kept between calls because the check after the loop reads the last absolute row value it
        ' computed.
        Static LineCount3 As Integer      'Staticは値返還の場合に値を返すときに用いる
        Dim i, j, intH As Integer
        Dim PosX, Leftender, PageWidth() As Integer
        Dim startPY, endePY, W As Integer
        Dim PosY As Integer       'ベースライン
        Dim LineCounter As Integer
        Dim objFont9 As New Font("Times New Roman", 8)
        Dim objFont14 As New Font("Times New Roman", 9)
        Dim objFont18 As New Font("Times New Roman", 10)
        Dim objFontTitle As New Font("ＭＳ　明朝", 16)

        ' Entries 0 to 2 are column offsets and entry 3 is the right edge at 650.
        ReDim PageWidth(4)
        i = 0

        'ページ印刷済行数(static変数はプロシージャが起動する毎にカウンターがOFFにならない）
        Static Counter As Integer = 0       '明細データのインデックス
        ' Counts pages already printed; it seeds the absolute row number and the page label.
        Static PrintCount As Integer = 0    ' 最初のページ
        '//////////////////////////////////////////////////////////////////////////////////////////
        '固定項目処理
        '前処理（一度だけ処理）
        '印字範囲の設定
        ccModuleStr.MarginSet(e)        'マージンの設定を取り込む
        PageWidth(0) = 0    'Field0の印字左座標
        PageWidth(1) = 30   'Field1の印字左座標
        PageWidth(2) = 240  'Field2の印字左座標
        PageWidth(3) = 650  'テーブルの右端表示座標
        intH = 15

        'ベースライン補正
        W = PrintTitle.Length * 22
        PosX = MarginLeft
        PosY = MarginTop + 50
        LineCounter = 60    '１ページの最大行数


        '//////////////////////////////////////////////////////////////////////////////////////////
        'タイトル印刷
        e.Graphics.DrawString(PrintTitle, objFontTitle, Brushes.Black, _
                    120, MarginTop, New StringFormat())
        'アンダーライン
        e.Graphics.DrawLine(New Pen(Color.Black, 3), 120, MarginTop + 25, _
                            120 + W, MarginTop + 25)
        '発行日
        e.Graphics.DrawString(ccModuleStr.HeiseiHizuke, objFont9, Brushes.Black, _
                         PosX + 500, MarginTop + 24, New StringFormat())
        'データ項目処理
        '項目名行表示
        e.Graphics.FillRectangle(Brushes.Gainsboro, PosX - 3, PosY, PageWidth(3) + 3, 16)
        ' These rules frame the 16-high header band at PosY - 1 and PosY + 15.
        e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY - 1, PosX + PageWidth(3), PosY - 1)
        e.Graphics.DrawLine(New Pen(Color.Black, 1), PosX - 3, PosY + 15, PosX + PageWidth(3), PosY + 15)
        For j = 0 To 2
            e.Graphics.DrawString(PrintHeader(j), objFont14, Brushes.Black, _
                            PosX + PageWidth(j), PosY, New StringFormat())
        Next

        '//////////////////////////////////////////////////////////////////////////////////////////
        '明細行出力
        While i <= LineCounter - 1
            ' Absolute data row for this position: pages printed × 60 + row on page; 0 to 59 on
            ' the first page, 60 to 119 on the second.
            LineCount3 = PrintCount * LineCounter + i  ' 印刷済行数+画面上行数

            ' Reaching PrintLineCount means the data ended inside this page; Counter is cleared so
            ' a new print run starts from row 0.
            If LineCount3 >= PrintLineCount Then   ' 全行数を超えた時
                Counter = 0
                Exit While
            End If

            ' Row text is drawn at the row's top edge, MarginTop + 65 + 15 × i.
            PosY = i * intH + MarginTop + 50 + intH     ' ベースライン
            startPY = PosY + 1                          '表示領域罫線の始点座標

            e.Graphics.DrawString(PrintA0(Counter), objFont14, Brushes.Black, _
                                  PosX + PageWidth(0), PosY, New StringFormat())
            e.Graphics.DrawString(PrintA1(Counter), objFont14, Brushes.Black, _
                                  PosX + PageWidth(1), PosY, New StringFormat())
            e.Graphics.DrawString(PrintA2(Counter), objFont14, Brushes.Black, _
                                  PosX + PageWidth(2), PosY, New StringFormat())

            ' The shared Pens.Black is used here, so nothing needs releasing per row.
            e.Graphics.DrawLine(Pens.Black, PosX - 3, PosY + intH, PosX + PageWidth(3), PosY + intH)

            i += 1
            Counter += 1

        End While
        '//////////////////////////////////////////////////////////////////////////////////////////
        If LineCount3 < PrintLineCount Then
            ' 表示領域罫線と一般的罫線処理
            startPY = MarginTop + 48
            ' A full page always spans 60 rows, so the bottom is fixed at MarginTop + 965.
            endePY = 60 * intH + MarginTop + 50 + intH
            GeneralLine(PosX, startPY, endePY, 4, PageWidth, e)
            Leftender = PosX + 200
            startPY = MarginTop + (LineCounter + 1) * intH + 65
            DocGraDrvTitle(Leftender, startPY, e)
            'Pagebreak　処理
            PrintCount += 1                                     ' 次ページの始まりインデックスをセット
            startPY = MarginTop + (LineCounter * intH) + 65 + (4 * intH)
            e.Graphics.DrawString("ページ : " & PrintCount, objFont9, Brushes.Black, _
                            PosX + 300, startPY)
            ' LineCount3 holds the last printed row here; if it is the final data row, the data
            ' fitted exactly into whole pages. With 60 rows the first page ends at 59 = 60 - 1,
            ' and printing stops with all counters reset.
            If LineCount3 <> PrintLineCount - 1 Then       ' 次のページが存在するとき
                e.HasMorePages = True                       ' プリントページが残っている事を通知
            Else                                            ' 最終行でページが終わったとき
                ' Counter is not cleared by the loop in this case, so it must be reset here for
                ' the next print run.
                PrintCount = 0                              ' 再印刷時にはデータのインデックスをゼロにリセット
                LineCount3 = 0
                Counter = 0
            End If

            '確保した資源の開放
            objFont9.Dispose()
            objFont14.Dispose()
            objFont18.Dispose()
            objFontTitle.Dispose()
        Else        ' 全行数と実際に印刷された行数が等しい時
            ' 表示領域罫線と一般的罫線処理
            startPY = MarginTop + 48
            ' Partial page: the frame ends under the last drawn row; with 10 rows it is MarginTop
            ' + 50 + 165 = MarginTop + 215.
            endePY = i * intH + MarginTop + 50 + intH
            GeneralLine(PosX, startPY, endePY, 4, PageWidth, e)
            Leftender = PosX + 200
            startPY = MarginTop + (LineCounter + 1) * intH + 65
            DocGraDrvTitle(Leftender, startPY, e)
            'Pagebreak　処理
            PrintCount += 1
            startPY = MarginTop + (LineCounter * intH) + 65 + (4 * intH)
            e.Graphics.DrawString("ページ : " & PrintCount, objFont9, Brushes.Black, _
                                  PosX + 300, startPY)
            ' Counter was already cleared inside the loop when the data ran out, so only the page
            ' and row counters are reset here.
            e.HasMorePages = False      ' プリントを終わらせる
            PrintCount = 0              ' 再印刷時にはデータのインデックスをゼロにリセット
            LineCount3 = 0

            '確保した資源の開放
            objFont9.Dispose()
            objFont14.Dispose()
            objFont18.Dispose()
            objFontTitle.Dispose()

        End If
        Exit Sub

' Reached from any runtime error after On Error; fonts are checked for Nothing before release.
Err_Handler:
        MsgBox(Err.Number & ":" & Err.Description)
        If Not objFont9 Is Nothing Then objFont9.Dispose()
        If Not objFont14 Is Nothing Then objFont14.Dispose()
        If Not objFont18 Is Nothing Then objFont18.Dispose()
        If Not objFontTitle Is Nothing Then objFontTitle.Dispose()
    End Sub

    ''' <summary>
    ''' Sets captions on Button8 to Button11 and makes them visible; other buttons are left as they
    ''' are.
    ''' </summary>
    Sub SectionButton1()
        Button8.Text = "prtﾌﾟﾚﾋﾞｭｰ" : Button8.Visible = True
        Button9.Text = "ページ設定" : Button9.Visible = True
        Button10.Text = "ﾌﾟﾘﾝﾄｱｳﾄ" : Button10.Visible = True
        Button11.Text = "Excel作成" : Button11.Visible = True
    End Sub
    ''' <summary>
    ''' Same four captions as SectionButton1, placed on Button12 to Button15.
    ''' </summary>
    Sub SectionButton2()
        Button12.Text = "prtﾌﾟﾚﾋﾞｭｰ" : Button12.Visible = True
        Button13.Text = "ページ設定" : Button13.Visible = True
        Button14.Text = "ﾌﾟﾘﾝﾄｱｳﾄ" : Button14.Visible = True
        Button15.Text = "Excel作成" : Button15.Visible = True
    End Sub

    ''' <summary>
    ''' Reuses Button8 to Button11 for timer-related captions, replacing any print captions set
    ''' earlier.
    ''' </summary>
    Sub SectionButton2_1()
        Button8.Text = "計測開始" : Button8.Visible = True
        Button9.Text = "処理停止" : Button9.Visible = True
        Button10.Text = "処理再開" : Button10.Visible = True
        Button11.Text = "ﾀｲﾏｰ変更" : Button11.Visible = True

    End Sub

    ''' <summary>
    ''' Print captions shifted one button along, onto Button13 to Button16.
    ''' </summary>
    Sub SectionButton2_2()
        Button13.Text = "prtﾌﾟﾚﾋﾞｭｰ" : Button13.Visible = True
        Button14.Text = "ページ設定" : Button14.Visible = True
        Button15.Text = "ﾌﾟﾘﾝﾄｱｳﾄ" : Button15.Visible = True
        Button16.Text = "Excel作成" : Button16.Visible = True

    End Sub
    ''' <summary>
    ''' Same four buttons as SectionButton2_1 with different captions; visibility is set after all
    ''' texts are assigned.
    ''' </summary>
    Sub SectionButton3_1()
        '３ボタン
        Button8.Text = "ﾃﾞｰﾀ更新"
        Button9.Text = "ﾀｲﾏｰ設定"
        Button10.Text = "ﾀｲﾏｰ停止"
        Button11.Text = "ﾀｲﾏｰ開始"
        Button8.Visible = True
        Button9.Visible = True
        Button10.Visible = True
        Button11.Visible = True
    End Sub

    ''' <summary>
    ''' Runs a fixed sequence of queries on oleCn, fills rows 0 to 21 of PrintA0 (labels) and
    ''' PrintA1 (values), and mirrors them into ListView1. flgReader is 1 exactly while oleReader is
    ''' open, so the handler knows whether to close it. Any failed query or missing row jumps to the
    ''' handler and leaves the list with labels only.
    ''' </summary>
    Sub KihonInf()
        '/////////////////////////////////////////////////////////////////////////////////////
        '//  機能:  インスタンス情報一覧処理
        '//
        '//  作成日      :   2005/05/20             新規作成
        '/////////////////////////////////////////////////////////////////////////////////////

        Dim rStr As Integer
        Dim StartDate As DateTime
        On Error GoTo Err_Handler
        Dim ccModule As New Cl1                             'クラスのインスタンスを作成
        Dim gName As String
        Dim i, rr As Integer
        Dim jdbc, jdbc1, prtcl, prtcl1 As String
        Dim jdbc2 As String
        Dim flgReader As Integer
        Dim fld0() As String
        Dim datalen As Integer
        Dim ccSQL As New SQLClass
        Dim nls_cd As String
        Dim UndoMng As String
        '前処理（一度だけ処理）
        'カウンタ初期化 
        flgReader = 0
        ReDim fld0(2)                                   'レコード幅を動的定義
        Dim CodeMode As String = ""
        ' A zero from LoginCheck ends the routine before anything on the form changes.
        If ccModule.LoginCheck = 0 Then                 'ログインしているか ?
            Exit Sub
        End If

        ' Drives the list height: CInt(143 × 24 / 10 + 3) = CInt(346.2) = 346.
        datalen = 143
        '########################### Head部の処理 ###############################################
        ccModule.HeadClear(1)                                    'ヘッダー情報をクリア

        ' Label rows 0 to 21 match value rows 0 to 21 of PrintA1 below; row 17 is a blank spacer
        ' and row 18 a section heading.
        PrintTitle = "Oracle基本情報"
        PrintHeader(0) = " データの種類 "
        PrintHeader(1) = " 設定データ"

        PrintA0(0) = " ＯＳの種類"
        PrintA0(1) = " プラットホームの名前"
        PrintA0(2) = " ホスト名"
        PrintA0(3) = " Oracleのフルネーム"
        PrintA0(4) = " Oracleのバージョン"
        PrintA0(5) = " グローバルネーム"
        PrintA0(6) = " データベースの名称"
        PrintA0(7) = " データベース作成日"
        PrintA0(8) = " データベース作成時間"
        PrintA0(9) = " インスタンス名"
        PrintA0(10) = " インスタンス起動日"
        PrintA0(11) = " インスタンス起動時間"
        PrintA0(12) = " インスタンスの状態"
        PrintA0(13) = " キャラクターセット・モード"
        PrintA0(14) = " DBブロックサイズの大きさ"
        PrintA0(15) = " インスタンス起動方法"
        PrintA0(16) = " ロールバック管理方法"
        PrintA0(17) = " "
        PrintA0(18) = "  [[ JAVA JDBC 接続情報 ]] "
        PrintA0(19) = " JDBC URL 基本形"
        PrintA0(20) = " このオラクルのJDBC URL"
        PrintA0(21) = " JDBC URL 別の型"

        'ヘッダー
        Label1.Text = PrintTitle
        Label2.Visible = False
        Panel1.Height = Panel1Hi


        'ListView表示処理
        ListView1.Visible = True
        ListView2.Visible = False
        ListView1.Left = 40
        ListView1.Top = 56
        ListView1.Width = 790
        ' Column widths 250 and 530 add up to 780, inside the 790-wide list.
        ListView1.Height = CInt(datalen * 24 / 10 + 3)
        ListView1.Columns.Clear()
        ListView1.Columns.Add(PrintHeader(0), 250, HorizontalAlignment.Center)
        ListView1.Columns.Add(PrintHeader(1), 530, HorizontalAlignment.Left)

        ListView1.Items.Clear()

        ' Each label becomes an item, and its index is also passed as the item's image index; the
        ' values are appended later as subitems, so items must exist before that loop.
        For i = 0 To 21
            ListView1.Items.Add(PrintA0(i), i)
        Next

        ' StartDate is assigned nowhere else in this routine, so the start date and time shown
        ' later depend on what this call leaves in it.
        rr = ccSQL.BasicInf(ins_nam, hostname, Version, StartDate, CodeMode)

        '############################################################################################################################
        '   プラットホームの名称取得
        '############################################################################################################################

        oleCmd = New OleDbCommand(SQL(2), oleCn)    '新しい処理オブジェクトを生成,実行
        oleReader = oleCmd.ExecuteReader()          'dataReader の生成
        oleReader.Read()
        flgReader = 1                               'テーブル open フラグ

        Dim holly_day, holly_day1, holly_day2, UndoMngDummy, gtStr As String
        Dim plName As String
        plName = oleReader.GetString(0)             'フィールドの値を代入

        ' クリーンアップ
        oleReader.Close()
        oleCmd.Dispose()

        flgReader = 0
        '############################################################################################################################
        '   グローバルネームの取得
        '############################################################################################################################

        oleCmd = New OleDbCommand(SQL(3), oleCn)    '新しい処理オブジェクトを生成,実行
        oleReader = oleCmd.ExecuteReader()          'dataReader の生成
        oleReader.Read()
        flgReader = 1                               'テーブル open フラグ

        gName = oleReader.GetString(0)              'フィールドの値を代入

        ' クリーンアップ
        oleReader.Close()
        oleCmd.Dispose()

        flgReader = 0
        '############################################################################################################################
        '   データベース名・ブロックサイズ・起動ファイルの取得
        '############################################################################################################################

        oleCmd = New OleDbCommand(SQL(4), oleCn)    '新しい処理オブジェクトを生成,実行
        oleReader = oleCmd.ExecuteReader()          'dataReader の生成
        flgReader = 1

        oleReader.Read()                            'フィールドの値を代入
        Dim wgName As String
        wgName = oleReader.GetString(0)
        gtStr = oleReader.GetString(1)
        If wgName = "db_name" Then                  ' 変数wgNameが"db_name" の時
            oraname = gtStr                         ' グローバル変数 oraname に代入
        ElseIf wgName = "db_block_size" Then        ' 変数wgNameが"db_block_size" の時
            block = gtStr                           ' グローバル変数 block に代入
        Else
            spfile = gtStr                          ' グローバル変数 SPFILE に代入
        End If

        oleReader.Read()                            'フィールドの値を代入
        wgName = oleReader.GetString(0)
        gtStr = oleReader.GetString(1)
        If wgName = "db_name" Then                  ' 変数wgNameが"db_name" の時
            oraname = gtStr                         ' グローバル変数 oraname に代入
        ElseIf wgName = "db_block_size" Then        ' 変数wgNameが"db_block_size" の時
            block = gtStr                           ' グローバル変数 block に代入
        Else
            spfile = gtStr                          ' グローバル変数 SPFILE に代入
        End If

        oleReader.Read()                            'フィールドの値を代入
        wgName = oleReader.GetString(0)
        gtStr = oleReader.GetString(1)
        If wgName = "db_name" Then                  ' 変数wgNameが"db_name" の時
            oraname = gtStr                         ' グローバル変数 oraname に代入
        ElseIf wgName = "db_block_size" Then        ' 変数wgNameが"db_block_size" の時
            block = gtStr                           ' グローバル変数 block に代入
        Else
            spfile = gtStr                          ' グローバル変数 SPFILE に代入
        End If

        ' Only the exact value UNDEF is reported as a text-parameter start; any other value is
        ' reported as a binary-parameter start.
        If spfile = "UNDEF" Then
            spfile = "pfile (テキスト・ファイル) によって起動しています。"
        Else
            spfile = "spfile (バイナリー・ファイル) によって起動しています。"
        End If

        ' block holds the size value read above, followed by a note that it is the default and
        ' table spaces should be checked.
        block &= " 単位はバイト(これはデフォルト値です。) "
        block &= "各表領域の値も参照の事"

        ' クリーンアップ
        oleReader.Close()
        oleCmd.Dispose()

        flgReader = 0

        '############################################################################################################################
        '   データベースの作成日取得
        '############################################################################################################################

        oleCmd = New OleDbCommand(SQL(5), oleCn)    '新しい処理オブジェクトを生成,実行
        oleReader = oleCmd.ExecuteReader()          'dataReader の生成
        flgReader = 1                               'テーブル open フラグ

        ' Expected fields: creation timestamp, log mode, a second timestamp stored in cn_date, and
        ' a fourth value converted with CStr.
        oleReader.Read()                            'データをOleReaderに読み込む
        Dim tempday As DateTime
        tempday = oleReader.GetDateTime(0)   '作成日の取得
        ' Long-date text uses the current culture; weekday and AM/PM time are added separately so
        ' they can be placed in rows 7 and 8.
        strmsg1 = Format(tempday, "Long date")
        strmsg2 = WeekdayName(Weekday(tempday), False, FirstDayOfWeek.System)
        strmsg3 = Format(tempday, "tt hh時mm分ss秒")

        Dim temps As String
        temps = oleReader.GetString(1)
        ' Anything other than ARCHIVELOG, including an empty value, is shown as no-archive mode.
        If temps = "ARCHIVELOG" Then
            temps = "アーカイブ・モード"
        Else
            temps = "ノーアーカイブ・モード"
        End If

        cn_date = oleReader.GetDateTime(2)
        Dim myinst As String
        myinst = CStr(oleReader.GetValue(3))

        ' クリーンアップ
        oleReader.Close()
        oleCmd.Dispose()

        flgReader = 0
        ' Instance start is split the same way as the creation date: date plus weekday for row 10,
        ' time for row 11.
        holly_day = Format(StartDate, "Long date")
        holly_day1 = WeekdayName(Weekday(StartDate), False, FirstDayOfWeek.System)

        holly_day2 = Format(StartDate, "tt hh時mm分ss秒")
        '############################################################################################################################
        '   キャラクターセット・モードの取得
        '############################################################################################################################

        oleCmd = New OleDbCommand(SQL(12), oleCn) '新しい処理オブジェクトを生成,実行
        oleReader = oleCmd.ExecuteReader()  'dataReader の生成
        flgReader = 1                       'テーブル open フラグ

        oleReader.Read()                    'データをOleReaderに読み込む
        nls_cd = oleReader.GetString(0)

        oleReader.Close()
        oleCmd.Dispose()
        flgReader = 0
        Dim tmpstr As String
        ' The looked-up name is appended in parentheses to the code, giving "code (name )".
        tmpstr = ccModule.GetNlsName(nls_cd)

        nls_cd &= " (" & tmpstr & " )"


        UndoMng = ccSQL.UndoManagement()
        '############################################################################################################################
        'JAVA JDBC 接続情報
        os_name = ccSQL.UnixOrWindows(rStr)
        ' Generic URL pattern shown as a reference row.
        jdbc = "jdbc:oracle:thin:[<user>]/<password>]@//<host>[:port]/<service>"
        prtcl = "jdbc:oracle:thin:"
        ' Service-name form with port 1521 fixed; for host db1 and database orcl this gives
        ' jdbc:oracle:thin:user/passw@//db1:1521/orcl.
        prtcl1 = "@//" & hostname & ":1521/" & oraname
        jdbc1 = prtcl & "user/passw" & prtcl1

        ' SID form without credentials, e.g. jdbc:oracle:thin:@db1:1521:orcl.
        prtcl1 = "@" & hostname & ":1521:" & oraname
        jdbc2 = prtcl & prtcl1
        '############################################################################################################################
        PrintA1(0) = os_name
        PrintA1(1) = myinst
        PrintA1(2) = hostname

        PrintA1(3) = plName
        PrintA1(4) = Version
        PrintA1(5) = gName
        PrintA1(6) = oraname

        PrintA1(7) = strmsg1 & " " & strmsg2
        PrintA1(8) = strmsg3
        PrintA1(9) = ins_nam
        PrintA1(10) = holly_day & " " & holly_day1
        PrintA1(11) = holly_day2

        PrintA1(12) = temps
        PrintA1(13) = nls_cd

        PrintA1(14) = block
        PrintA1(15) = spfile
        PrintA1(16) = UndoMng
        PrintA1(17) = ""
        PrintA1(18) = ""
        PrintA1(19) = jdbc
        PrintA1(20) = jdbc1
        PrintA1(21) = jdbc2

        ' Adds the value column to the 22 items created earlier; adding more labels without
        ' matching items would fail here.
        For i = 0 To 21
            ListView1.Items(i).SubItems.Add(PrintA1(i))
        Next

        ProcessTimeDisp()

        ' The print handlers compare against this count; 22 rows fit on one 60-row page.
        PrintLineCount = 22                                 'トータルライン数をセット
        SectionButton1()                                    'ボタン処理１
        Label4.Left = 850                                   'プリントレイアウトの変更 
        Label4.Text = "このデータのプリントは [A4縦] です。"
        Label4.Visible = True

        Exit Sub

' Shows the error, then closes the reader and command only if a reader was left open.
Err_Handler:
        MsgBox(Err.Number & ":" & Err.Description)
        If flgReader = 1 Then

            ' クリーンアップ
            oleReader.Close()
            oleCmd.Dispose()
            flgReader = 0

        End If

    End Sub

End Class
