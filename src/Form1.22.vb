' Builds two database monitor screens on the form: a library-cache monitor and a file I/O monitor.
' Each screen shows cumulative counters in ListView3 and counters relative to a baseline in
' ListView4. Each entry routine checks the login, lays out both list views and their headers, then
' runs a fixed sequence: query and fill the cumulative view, record InitialTime, copy the
' cumulative arrays into the base arrays, subtract to get the deltas, and render them. Because the
' base is copied from that same snapshot, the first relative display starts from zero, and Timer1
' is set to 3000 ms for later refreshes. The counter arrays, Print* row buffers, header arrays and
' times are form-level state shared by these routines.
Imports System.Data.OleDb
Imports Microsoft.Office.Core
Imports Microsoft.Vbe.Interop
Imports Microsoft.Office.Interop.Excel
Imports ORADOTNET.Module1.Cl1
Imports System.Text.StringBuilder
Imports System.Threading

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets up the library-cache screen and shows an initial snapshot, and returns without touching
    ''' the form when LoginCheck gives 0. The call order at the end matters: SubLibraryCacheMoni
    ''' must fill the cumulative arrays before TransferBase copies them, and GetCurrentLib must fill
    ''' the *Current arrays before CurrentLibCacheMoni reads them.
    ''' </summary>
    Public Sub LibraryCacheMoni()   '105
        ' Any runtime error jumps to L0, which only shows the error number and text, and every
        ' step after the failing one is skipped.
        On Error GoTo L0

        Dim Checkcl As New Cl1          'ログインCL1モジュール
        If Checkcl.LoginCheck = 0 Then
            Exit Sub
        End If


        PrintTitle = "ライブラリキャッシュ・モニター(累積値)"
        PrintHeader(0) = "No"
        PrintHeader(1) = "ネームスペース"
        PrintHeader(2) = "要求数"
        PrintHeader(3) = "ヒット数"
        PrintHeader(4) = "ヒット率"
        PrintHeader(5) = "ﾋﾟﾝ発行数"
        PrintHeader(6) = "ﾋﾟﾝﾋｯﾄ数"
        PrintHeader(7) = "ﾋﾟﾝﾋｯﾄ率"
        PrintHeader(8) = "再ロード数"
        PrintHeader(9) = "無効化数"
        Label1.Text = PrintTitle
        Label1.Left = 40
        ' ListView1 and ListView2 belong to other screens; this screen uses ListView3 for
        ' cumulative values and ListView4 for relative values.
        ListView1.Visible = False
        ListView2.Visible = False
        Panel1.Height = Panel1Hi
        ListView3.Visible = False
        ListView3.Left = 30     'L-30　ライブラリキャッシュ1表示位置
        ListView3.Top = 50
        ListView3.Width = 810
        ' A height of 22 leaves room only for the header; SubLibraryCacheMoni resizes the view
        ' once it knows the row count.
        ListView3.Height = 22
        ListView3.Visible = True

        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ' The ten columns match the ten cells built per row: index, namespace, requests, hits, hit
        ' ratio, pins, pin hits, pin hit ratio, reloads and invalidations.
        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 80, HorizontalAlignment.Left)

        '相対値のライブラリキャッシュ・モニター用ヘッダー
        PrintTitle2 = "ライブラリキャッシュ・モニター(相対値)"
        PrintHeader2(0) = "No"
        PrintHeader2(1) = "ネームスペース"
        PrintHeader2(2) = "要求数"
        PrintHeader2(3) = "ヒット数"
        PrintHeader2(4) = "ヒット率"
        PrintHeader2(5) = "ﾋﾟﾝ発行数"
        PrintHeader2(6) = "ﾋﾟﾝﾋｯﾄ数"
        PrintHeader2(7) = "ﾋﾟﾝﾋｯﾄ率"
        PrintHeader2(8) = "再ロード数"
        PrintHeader2(9) = "無効化数"

        Label6.Left = 40
        Label6.Top = 425
        Label6.Text = PrintTitle2
        Label6.Visible = True
        ListView4.Visible = True
        ListView4.Left = 30     'L-30　ライブラリキャッシュ1表示位置
        ListView4.Top = 460
        ListView4.Width = 810
        ListView4.Height = 22

        ListView4.Columns.Clear()
        ListView4.Items.Clear()
        ListView4.Columns.Add(PrintHeader2(0), 30, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(1), 120, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(2), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(3), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(4), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(5), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(6), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(7), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(8), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(9), 80, HorizontalAlignment.Left)

        SectionButton2_1()   '複数グラフを表示する場合
        Button12.Text = "再計測開始"
        Button12.Visible = True

        ' Timer1Interval is only the seconds figure written into Label2; the real tick period is
        ' Timer1.Interval in milliseconds below, so 3 and 3000 must be kept in step.
        Timer1Interval = 3
        SubLibraryCacheMoni()
        ' InitialTime is taken after the query, so the elapsed time counts from the baseline
        ' snapshot.
        InitialTime = Date.Now          '動的モニタ用 初期時間設定
        ProcessTime = InitialTime       ' 現在値初期設定　初期時間設定印字用
        ' The baseline equals the snapshot just read, so every delta is 0 and both relative ratios
        ' show the NA text.
        TransferBase()
        GetCurrentLib()
        CurrentLibCacheMoni()

        SectionButton2_2()
        Timer1.Interval = 3000    'L-1065 タイマーは3秒
        Label4.Left = 850
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄ。ﾀｲﾏは3秒です。"
        Label4.Visible = True
        '-------------------------------
        Exit Sub

L0:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub


    ''' <summary>
    ''' Runs SQL(59) and, for each row in result order, stores seven raw columns at index nc. It
    ''' derives two ratios and formats ten cells into the PrintA* buffers and ListView3. Row i of
    ''' the arrays is row i of the result set, and TransferBase and GetCurrentLib pair values by
    ''' that index.
    ''' </summary>
    Public Sub SubLibraryCacheMoni()
        On Error GoTo L0    'L-30　ライブラリキャッシュ工0 8.1



        Dim Checkcl As New Cl1          'ログインCL1モジュール

        ' flag3 is 1 only while the reader is open, so the L0 handler closes the reader and
        ' disposes the command only after ExecuteReader succeeded.
        Dim flag3 As Integer = 0

        Dim nc As Integer = 0
        Dim lhits As Double
        Dim pthits As Double

        ' Limit is a row-height factor in tenths of a pixel: the view height is Limit*(rows+1)/10
        ' + 6.
        Dim Limit As Integer = 133      ' L-30　ライブラリキャッシュ工1 変更
        Dim Hit_Format As String
        Dim NA As String            'ライブラリキャッシュ工2 NA定数

        ' Gives four decimals and drops the leading zero, so 0.95 becomes ".9500".
        Hit_Format = "##.0000"      'ライブラリキャッシュ工2 ヒット率定数
        ' Shown instead of a ratio whose denominator is zero; it is nine characters, the same
        ' width as the padded cells.
        NA = "   ------"

        Label2.Visible = True       'ライブラリキャッシュ工5　ここの条件
        ListView3.Items.Clear()

        '-------------------------------------------------------
        '　おぺーレーション

        Dim StrSQL1 As String = SQL(59)
        '-------------------------------------------------------
        oleCmd = New OleDbCommand(StrSQL1, oleCn)
        oleReader = oleCmd.ExecuteReader()
        flag3 = 1

        Do While oleReader.Read()

            ' The column order of SQL(59) is fixed: 0 namespace, 1 requests, 2 hits, 3 pins, 4 pin
            ' hits, 5 reloads, 6 invalidations.
            namespaceL(nc) = oleReader.GetValue(0)
            gets(nc) = oleReader.GetValue(1)
            gethits(nc) = oleReader.GetValue(2)

            pins(nc) = oleReader.GetValue(3)
            pinhits(nc) = oleReader.GetValue(4)


            reloads(nc) = oleReader.GetValue(5)
            invali(nc) = oleReader.GetValue(6)


            ' -999 marks an undefined ratio. With non-negative counts a real ratio is never
            ' negative, so it cannot be confused with one. Example: 1000 requests and 950 hits
            ' give 0.95.
            If gets(nc) = 0 Then
                lhits = -999    ' EXCEL表示文字変換の数値
            Else
                lhits = gethits(nc) / gets(nc)   ' 累積最新値-ベース値={ヒット率等-値}カレント値
            End If

            If pins(nc) = 0 Then
                pthits = -999
            Else
                pthits = pinhits(nc) / pins(nc) ' 累積最新値-ベース値={ヒット率等-値}カレント値
            End If

            Dim A0 As String = (nc + 1).ToString
            ' RSet right-aligns the text in a field of fixed width so the columns line up, for
            ' example "7" becomes "  7".
            A0 = RSet(A0, 3)

            Dim A2 As String = gets(nc).ToString
            A2 = RSet(A2, 9)

            Dim A3 As String = gethits(nc).ToString
            A3 = RSet(A3, 9)

            Dim A4 As String
            If lhits = -999 Then
                A4 = NA
            Else
                A4 = Format(lhits, Hit_Format)
                A4 = RSet(A4, 9)
            End If

            Dim A5 As String = pins(nc).ToString
            A5 = RSet(A5, 9)

            Dim A6 As String = pinhits(nc).ToString
            A6 = RSet(A6, 9)

            Dim A7 As String
            If pthits = -999 Then
                A7 = NA
            Else
                A7 = Format(pthits, Hit_Format)
                A7 = RSet(A7, 9)
            End If


            Dim A8 As String = reloads(nc).ToString
            A8 = RSet(A8, 9)

            Dim A9 As String = invali(nc).ToString
            A9 = RSet(A9, 9)


            PrintA0(nc) = A0
            PrintA1(nc) = namespaceL(nc)
            PrintA2(nc) = A2
            PrintA3(nc) = A3
            PrintA4(nc) = A4
            PrintA5(nc) = A5
            PrintA6(nc) = A6
            PrintA7(nc) = A7
            PrintA8(nc) = A8
            PrintA9(nc) = A9

            ' The second argument is an image index, not a position. Because the list was cleared
            ' and rows are only appended, Items(nc) is the row just added.
            ListView3.Items.Add(PrintA0(nc), nc)
            ListView3.Items(nc).SubItems.Add(PrintA1(nc))
            ListView3.Items(nc).SubItems.Add(PrintA2(nc))
            ListView3.Items(nc).SubItems.Add(PrintA3(nc))
            ListView3.Items(nc).SubItems.Add(PrintA4(nc))
            ListView3.Items(nc).SubItems.Add(PrintA5(nc))
            ListView3.Items(nc).SubItems.Add(PrintA6(nc))
            ListView3.Items(nc).SubItems.Add(PrintA7(nc))
            ListView3.Items(nc).SubItems.Add(PrintA8(nc))
            ListView3.Items(nc).SubItems.Add(PrintA9(nc))

            ' nc both counts rows and indexes the arrays, so the arrays must hold every row the
            ' query returns.
            nc = nc + 1

        Loop
        '-----------------------------------------------------------------
        oleReader.Close()
        oleCmd.Dispose()
        flag3 = 0


        '----- L-100　リストビュー列幅　高さ取得更新  L-30　ライブラリキャッシュ工4 変更　-------------------
        ListView3.Height = (Limit * (nc + 1) / 10) + 6
        ' PrintLineCount holds the number of cumulative rows actually read.
        PrintLineCount = nc    '印字行数初期在束値
        '-----------------------------------------------------------------------------
        '----- L-100　リストビュー1度表示処理　-----------------------        
        ProcessDateDisp()
        '-------------------------------------------------------------------------

        Exit Sub
L0:
        MsgBox(Err.Number & ":" & Err.Description)
        ' Cleans up the reader and command only if they were opened, then leaves.
        If flag3 = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            flag3 = 0
            Exit Sub
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Renders the deltas from the *Current arrays into the PrintB* buffers and ListView4, with the
    ''' same ratio, NA and padding rules as the cumulative view, then writes the start time and
    ''' elapsed time into Label2. It does not query the database; it shows only what GetCurrentLib
    ''' last computed.
    ''' </summary>
    Public Sub CurrentLibCacheMoni()    'ライブラリキャッシュ　現在値　取得
        On Error GoTo L0    'L-30　カレントライブラリー 8.1

        Dim Checkcl As New Cl1          'ログインCL1モジュール

        Dim nc As Integer = 0
        Dim lhits As Double
        Dim pthits As Double
        Dim Limit As Integer = 133      ' L-30　ライブラリキャッシュ工1 変更
        Dim Hit_Format As String
        Dim NA As String            'ライブラリキャッシュ工2 NA定数

        Hit_Format = "##.0000"      'ライブラリキャッシュ工2 ヒット率定数
        NA = "   ------"


        ListView4.Items.Clear()     ' L-30　ライブラリキャッシュ相対値表示追加 

        ' Always renders 11 rows (nc 0 to 10), whatever the number of rows the query returned.
        ' This matches PrintLineCount2 = 11 below.
        nc = 0                  'L-30 16.4.6　Loop処理追加
        Do
            If getsCurrent(nc) = 0 Then
                lhits = -999    ' EXCEL表示文字変換の数値
            Else
                ' Example: a baseline of 1000 requests and 950 hits, and now 1200 and 1140, give
                ' deltas of 200 and 190. The ratio is 0.95, shown as "    .9500".
                lhits = gethitsCurrent(nc) / getsCurrent(nc)   ' 累積最新値-ベース値={ヒット率等-値}カレント値
            End If

            If pinsCurrent(nc) = 0 Then
                pthits = -999
            Else
                pthits = pinhitsCurrent(nc) / pinsCurrent(nc) ' 累積最新値-ベース値={ヒット率等-値}カレント値
            End If

            Dim A0 As String = (nc + 1).ToString
            A0 = RSet(A0, 3)

            Dim A2 As String = getsCurrent(nc).ToString
            A2 = RSet(A2, 9)

            Dim A3 As String = gethitsCurrent(nc).ToString
            A3 = RSet(A3, 9)

            Dim A4 As String
            If lhits = -999 Then
                A4 = NA
            Else
                A4 = Format(lhits, Hit_Format)
                A4 = RSet(A4, 9)
            End If

            Dim A5 As String = pinsCurrent(nc).ToString
            A5 = RSet(A5, 9)

            Dim A6 As String = pinhitsCurrent(nc).ToString
            A6 = RSet(A6, 9)

            Dim A7 As String
            If pthits = -999 Then
                A7 = NA
            Else
                A7 = Format(pthits, Hit_Format)
                A7 = RSet(A7, 9)
            End If

            Dim A8 As String = reloadsCurrent(nc).ToString
            A8 = RSet(A8, 9)

            Dim A9 As String = invaliCurrent(nc).ToString
            A9 = RSet(A9, 9)

            Dim A1 As String = namespaceCurrent(nc)
            '---　ListView4　バッファー更新

            PrintB0(nc) = A0
            PrintB1(nc) = A1
            PrintB2(nc) = A2
            PrintB3(nc) = A3
            PrintB4(nc) = A4
            PrintB5(nc) = A5
            PrintB6(nc) = A6
            PrintB7(nc) = A7
            PrintB8(nc) = A8
            PrintB9(nc) = A9

            '---- ListView4　描画 VB2012
            ListView4.Items.Add(PrintB0(nc), nc)
            ListView4.Items(nc).SubItems.Add(PrintB1(nc))
            ListView4.Items(nc).SubItems.Add(PrintB2(nc))
            ListView4.Items(nc).SubItems.Add(PrintB3(nc))
            ListView4.Items(nc).SubItems.Add(PrintB4(nc))
            ListView4.Items(nc).SubItems.Add(PrintB5(nc))
            ListView4.Items(nc).SubItems.Add(PrintB6(nc))
            ListView4.Items(nc).SubItems.Add(PrintB7(nc))
            ListView4.Items(nc).SubItems.Add(PrintB8(nc))
            ListView4.Items(nc).SubItems.Add(PrintB9(nc))


            nc = nc + 1
        Loop While nc <= 10
        '----- L-100　カレント値用リストビュー高さ取得更新  javaGEDIT　ライブラリキャッシュ工4 変更　 ------
        ListView4.Height = (Limit * 12 / 10) + 6
        '-----------------------------------------------------------------------------

        Label2.Top = 428    'L-30　カレントライブラリー1
        Label2.Left = 410
        Label2.Visible = True

        ProcessTime = Date.Now
        ' The elapsed time is measured from the baseline time set when the screen was opened.
        Dim criteriaspan As TimeSpan = ProcessTime.Subtract(InitialTime)

        ' TimeValue keeps only the time of day of InitialTime, so the start date is not shown.
        Dim StartTimeText As String = "測定開始時間 : " _
                            & CType(TimeValue(CDate(InitialTime)), String) _
                            & "  経過時間 : "

        ' Days are folded into hours, so long runs do not wrap: 1 day 2 h 5 m 7 s shows as "26時間
        ' 5分 7秒".
        Dim dtTimeCal As String = (criteriaspan.Days * 24 + criteriaspan.Hours) & "時間 " _
                    & criteriaspan.Minutes & "分 " _
                    & criteriaspan.Seconds & "秒   ﾀｲﾏｰ時間 : " _
                    & Timer1Interval & "秒"

        Label2.Text = StartTimeText & dtTimeCal     'L-30　カレントライブラリー1
        PrintLineCount2 = 11
        ' Keeps a copy of the label text as the subtitle for the relative view.
        PrintSubTitle2 = Label2.Text     'L-2000 運用　追加

        Exit Sub

L0:
        MsgBox(Err.Number & ":" & Err.Description)    'L-30　カレントライブラリー 8.1
        Exit Sub      'L-30　カレントライブラリー 8.1

    End Sub

    ''' <summary>
    ''' Copies slots 0 to 11 of the cumulative arrays into the *Base arrays, which makes the latest
    ''' snapshot the zero point for relative values. Each call moves that zero point again.
    ''' </summary>
    Public Sub TransferBase()   'L-30　ライブラリキャッシュ工4 合併
        On Error GoTo L0

        Dim R As Integer


        For R = 0 To 11
            namespaceLBase(R) = namespaceL(R)
            getsBase(R) = gets(R)
            gethitsBase(R) = gethits(R)
            pinsBase(R) = pins(R)
            pinhitsBase(R) = pinhits(R)
            reloadsBase(R) = reloads(R)
            invaliBase(R) = invali(R)
        Next R
        Exit Sub

L0:
        MsgBox(Err.Number & ":" & Err.Description)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Each delta is cumulative minus base, slot by slot, for slots 0 to 11. The namespace label
    ''' comes from the base arrays, and the values are paired only by index, so the query must
    ''' return namespaces in the same order each time.
    ''' </summary>
    Public Sub GetCurrentLib()  'L-30　ライブラリキャッシュ工4 合併
        On Error GoTo L0

        Dim R As Integer

        For R = 0 To 11
            namespaceCurrent(R) = namespaceLBase(R)
            getsCurrent(R) = gets(R) - getsBase(R)
            gethitsCurrent(R) = gethits(R) - gethitsBase(R)
            pinsCurrent(R) = pins(R) - pinsBase(R)
            pinhitsCurrent(R) = pinhits(R) - pinhitsBase(R)
            reloadsCurrent(R) = reloads(R) - reloadsBase(R)
            invaliCurrent(R) = invali(R) - invaliBase(R)
        Next R

        Exit Sub

L0:
        MsgBox(Err.Number & ":" & Err.Description)
        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets up the file I/O screen in the same pattern as LibraryCacheMoni, with nine columns per
    ''' view, and returns early when LoginCheck gives 0. It also fetches the path separator before
    ''' the first snapshot is taken.
    ''' </summary>
    Public Sub FileIOMoni()   'L-30　ファイルI/Oモニター(50)　コピー   '1089
        On Error GoTo L0
        '------------------------------------ 2011.08.11

        Dim Checkcl As New Cl1          'ログインCL1モジュール
        If Checkcl.LoginCheck = 0 Then
            Exit Sub
        End If

        PrintTitle = "ファイルI/O・モニター(累積値)"
        PrintHeader(0) = "No"
        PrintHeader(1) = "ファイル名"
        PrintHeader(2) = "表領域名"
        PrintHeader(3) = "物理読込回数"
        PrintHeader(4) = "物理書込回数"
        PrintHeader(5) = "物理読込ﾌﾞﾛｯｸ数"
        PrintHeader(6) = "物理書込ﾌﾞﾛｯｸ数"
        PrintHeader(7) = "読込総時間"
        PrintHeader(8) = "書込総時間"

        Label1.Text = PrintTitle
        Label1.Left = 40
        ListView1.Visible = False
        ListView2.Visible = False
        Panel1.Height = Panel1Hi
        ' This screen is wider (850) and starts further left (20) than the library-cache screen,
        ' to fit the file-name and tablespace columns.
        ListView3.Left = 20     ' f_io工6 横表示位置は20
        ListView3.Top = 50
        ListView3.Width = 850
        ListView3.Height = 22
        ListView3.Visible = True

        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 140, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 87, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 87, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 105, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 105, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 78, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 78, HorizontalAlignment.Left)

        '相対値のファイルI/O・モニター用ヘッダー
        PrintTitle2 = "ファイルI/O・モニター(相対値)"
        PrintHeader2(0) = "No"
        PrintHeader2(1) = "ファイル名"
        PrintHeader2(2) = "表領域名"
        PrintHeader2(3) = "物理読込回数"
        PrintHeader2(4) = "物理書込回数"
        PrintHeader2(5) = "物理読込ﾌﾞﾛｯｸ数"
        PrintHeader2(6) = "物理書込ﾌﾞﾛｯｸ数"
        PrintHeader2(7) = "読込総時間"
        PrintHeader2(8) = "書込総時間"

        Label6.Left = 40    ' f_io工7 相対値表示位置
        Label6.Top = 425
        Label6.Text = PrintTitle2
        Label6.Visible = True
        ListView4.Left = 20     ' f_io工6 横表示位置は20
        ListView4.Top = 460
        ListView4.Width = 850
        ListView4.Height = 22
        ListView4.Visible = True

        ListView4.Columns.Clear()
        ListView4.Items.Clear()
        ListView4.Columns.Add(PrintHeader2(0), 30, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(1), 140, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(2), 120, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(3), 87, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(4), 87, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(5), 105, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(6), 105, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(7), 78, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(8), 78, HorizontalAlignment.Left)

        SectionButton2_1()
        Button12.Text = "計測再開"
        Button12.Visible = True

        '  ファイル区切りスラッシュ「 / 」を取得

        File_Sepa = FileSepa()

        SubFileIOMoni()
        InitialTime = Date.Now          ' 動的　初期時間設定
        ProcessTime = InitialTime

        ' As with the library cache, the base is copied from the snapshot just read, so the first
        ' relative values start from zero.
        TransferFileBase()
        GetCurrentFileIO()
        CurrentFileIOMoni()

        Timer1Interval = 3
        SectionButton2_2()
        Timer1.Interval = 3000          ' タイマー3秒

        Label4.Left = 850
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄ。ﾀｲﾏは3秒です。"
        Label4.Visible = True
        '-------------------------------
        Exit Sub

L0:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

    ''' <summary>
    ''' Runs SQL(6) and keeps the first column of the last row read. It returns "/" when that value
    ''' starts with a slash and "\" otherwise, which includes no rows at all, since X1 then stays
    ''' "". If an error occurs before the assignment, the function returns Nothing.
    ''' </summary>
    Public Function FileSepa() As String
        On Error GoTo L0   'f_io追加　ファイル区切り取得用
        Dim flag2 As Integer = 0
        Dim X1 As String = ""
        ' f_io追加　ファイル区切り取得用
        oleCmd = New OleDbCommand(SQL(6), oleCn)
        '-----------------------------------------------------------------
        oleReader = oleCmd.ExecuteReader()
        ' flag2 records that the reader is open, for cleanup in the L0 handler.
        flag2 = 1

        Do While oleReader.Read()

            ' Each row overwrites X1, so only the final row decides the separator.
            X1 = oleReader.GetValue(0)

        Loop

        ' Example: a value beginning "/" gives "/", and one beginning "C:" gives "\".
        Dim Semi As String = Strings.Left(X1, 1)
        X1 = Mid(Semi, 2, 1)
        If Semi = "/" Then
            FileSepa = "/"
        Else
            FileSepa = "\"
        End If
        '-----------------------------------------------------------------
        oleReader.Close()
        oleCmd.Dispose()
        flag2 = 0
        Exit Function

L0:
        MsgBox(Err.Number & ":" & Err.Description)
        ' Closes the reader and disposes the command only when ExecuteReader had succeeded.
        If flag2 = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            flag2 = 0
            Exit Function
        End If
        Exit Function

    End Function


End Class
