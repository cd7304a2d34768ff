' Fills the monitor's list views and print buffers from database queries, for three screens:
' per-file I/O, processes and cache hit rates. For file I/O, SubFileIOMoni reads the raw counters
' into shared arrays and sets Count_FileIO, which bounds the loops of TransferFileBase,
' GetCurrentFileIO and CurrentFileIOMoni, so it must run before them. TransferFileBase copies a
' reading into the Base arrays. GetCurrentFileIO subtracts that baseline from a later reading into
' the Current arrays, which CurrentFileIOMoni lists with the elapsed time since InitialTime.
' ProcessMoni and CacheHitMoni build their column headers and then call their Sub... methods,
' which run a query and fill ListView3 and the PrintA or cache arrays.
Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub SubFileIOMoni()

        ' Any error jumps to dbErrHandler, which shows the message and then falls through into
        ' Exit_While, where the reader is closed if SumCountFileIO still marks it open.
        On Error GoTo dbErrHandler
        Dim oraSQL As New Cl1

        Dim oraRF, oraID As String
        Dim FileNameLen As Integer
        ' This local declaration hides the form-level Timer1Interval used by CurrentFileIOMoni and
        ' CacheHitMoni, so the 300 acts only as the row limit in this method.
        Dim Timer1Interval As Integer = 300
        Dim ix0, ix1, ix2, ix3, MaxLine, kk As Integer
        Dim SumCountFileIO As Integer = 0
        ix0 = 0
        Dim LineHi As Integer = 136

        ListView3.Items.Clear()

        oleCmd = New OleDb.OleDbCommand(SQL(62), oleCn)
        oleReader = oleCmd.ExecuteReader
        ' Marks the reader as open so the error path knows to close it.
        SumCountFileIO = 1
        While oleReader.Read

            ' Column 0 holds the full file path, column 1 goes to TableSpace, and columns 2 to 7
            ' fill the six counter arrays at the same row index.
            oraRF = oleReader.GetValue(0)
            TableSpace(ix0) = oleReader.GetValue(1)
            phyrds(ix0) = oleReader.GetValue(2)
            phywrts(ix0) = oleReader.GetValue(3)
            phyblkrd(ix0) = oleReader.GetValue(4)
            phyblkwrt(ix0) = oleReader.GetValue(5)
            readtim(ix0) = oleReader.GetValue(6)
            writetim(ix0) = oleReader.GetValue(7)

            Dim i As String = (ix0 + 1).ToString
            ' RSet pads on the left to the given width, so row 7 becomes "  7"; a value longer
            ' than the width keeps only its leftmost characters.
            i = RSet(i, 3)

            ' A start of -1 makes InStrRev search from the end, giving the position of the last
            ' separator, or 0 if there is none, in which case Mid keeps the whole path. For
            ' example, if File_Sepa is "/", "/u01/data/a.dbf" gives 10 and Mid returns "a.dbf".
            FileNameLen = InStrRev(oraRF, File_Sepa, -1)
            FileName(ix0) = Mid$(oraRF, FileNameLen + 1)

            '               表出し項目の作成
            Dim a2 As String = phyrds(ix0).ToString
            a2 = RSet(a2, 11)

            Dim a3 As String = phywrts(ix0).ToString
            a3 = RSet(a3, 11)

            Dim a4 As String = phyblkrd(ix0).ToString
            a4 = RSet(a4, 11)

            Dim a5 As String = phyblkwrt(ix0).ToString
            a5 = RSet(a5, 11)

            Dim a6 As String = readtim(ix0).ToString
            a6 = RSet(a6, 10)

            Dim a7 As String = writetim(ix0).ToString
            a7 = RSet(a7, 10)

            '******  印刷用文字列の設定

            PrintA0(ix0) = i
            PrintA1(ix0) = FileName(ix0)
            PrintA2(ix0) = TableSpace(ix0)

            PrintA3(ix0) = a2
            PrintA4(ix0) = a3
            PrintA5(ix0) = a4
            PrintA6(ix0) = a5
            PrintA7(ix0) = a6
            PrintA8(ix0) = a7

            ' The second argument is an image index. Items(ix0) on the next lines finds the new
            ' row only because the list was cleared at the start, so item positions match ix0.
            ListView3.Items.Add(PrintA0(ix0), ix0)
            ListView3.Items(ix0).SubItems.Add(PrintA1(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA2(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA3(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA4(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA5(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA6(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA7(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA8(ix0))
            ix0 = ix0 + 1
            ' The limit check runs after the row is stored, so indices reach 300 before the loop
            ' stops. Leaving the loop here still runs the Count_FileIO, height and PrintLineCount
            ' updates below.
            If ix0 > Timer1Interval Then
                MsgBox("ファイル数が制限数 : " & CStr(Timer1Interval) & " を超えました。処理を終了します。", , "警告")
                Exit While
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        SumCountFileIO = 0

        ' The number of rows read becomes the shared count that the baseline, difference and
        ' display methods loop over.
        Count_FileIO = ix0
        '
        '       <<<    画面の設定    >>>
        '
        MaxLine = ix0
        If MaxLine > 27 Then
            MaxLine = 27
        End If
        ' The height grows with the row count and is capped at 27 rows. With 10 rows: 136*11/10+6
        ' = 155.6, which rounds to 156. At the cap: 136*28/10+6 = 386.8, giving 387.
        ListView3.Height = CType(LineHi * (MaxLine + 1) / 10 + 6, Integer)

        PrintLineCount = ix0 '総行数（数値）を印刷用迂回変数に移送
        ProcessDateDisp()
        Exit Sub

' Execution falls through past the label below, so the message is shown first and the open reader
' is closed afterwards.
dbErrHandler:
        'データベース・エラー発生時の処理
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
Exit_While:
        ' This is reached from the error handler, and the reader may still be open on that path.
        If SumCountFileIO = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            SumCountFileIO = 0
        End If
    End Sub
    ''' <summary>
    ''' Lists the Current difference arrays in ListView4 and writes the measurement start and
    ''' elapsed time into Label2. It reads no database; the values must already have been filled by
    ''' GetCurrentFileIO.
    ''' </summary>
    Public Sub CurrentFileIOMoni()
        On Error GoTo dbErrHandler
        Dim oraSQL As New Cl1

        Dim ix0, ix1, ix2, ix3 As Integer   'ループ用変数
        Dim LineHi As Integer = 136       '１行の高さ
        Dim oraRF, oraID As String

        ListView4.Items.Clear()
        Dim MaxLine As Integer
        Dim WkS0, WkS1, WkS2, WkS3, WkS4, WkS5, WkS6, WkS7 As String

        'Timer1が呼ばれる毎にここに来る
        ix0 = 0
        ' With Count_FileIO at 0 the loop does not run, and the height below becomes 136*1/10+6 =
        ' 19.6, rounded to 20.
        For ix1 = ix0 To Count_FileIO - 1
            WkS0 = (ix1 + 1).ToString
            WkS0 = RSet(WkS0, 3)

            WkS1 = phyrdsCurrent(ix1).ToString
            WkS1 = RSet(WkS1, 11)

            WkS2 = phywrtsCurrent(ix1).ToString
            WkS2 = RSet(WkS2, 11)

            WkS3 = phyblkrdCurrent(ix1).ToString
            WkS3 = RSet(WkS3, 11)

            WkS4 = phyblkwrtCurrent(ix1).ToString
            WkS4 = RSet(WkS4, 11)

            WkS5 = readtimCurrent(ix1).ToString
            WkS5 = RSet(WkS5, 10)

            WkS6 = writetimCurrent(ix1).ToString
            WkS6 = RSet(WkS6, 10)

            '******  印刷用文字列の設定
            PrintB0(ix1) = WkS0
            ' The name comes from FileName, as filled by the latest SubFileIOMoni, not from
            ' FileNameCurrent.
            PrintB1(ix1) = FileName(ix1)
            PrintB2(ix1) = TableSpaceCurrent(ix1)

            PrintB3(ix1) = WkS1
            PrintB4(ix1) = WkS2
            PrintB5(ix1) = WkS3
            PrintB6(ix1) = WkS4
            PrintB7(ix1) = WkS5
            PrintB8(ix1) = WkS6

            ' Clearing ListView4 at the start keeps the item index equal to ix1.
            ListView4.Items.Add(PrintB0(ix1), ix1)
            ListView4.Items(ix1).SubItems.Add(PrintB1(ix1))
            ListView4.Items(ix1).SubItems.Add(PrintB2(ix1))
            ListView4.Items(ix1).SubItems.Add(PrintB3(ix1))
            ListView4.Items(ix1).SubItems.Add(PrintB4(ix1))
            ListView4.Items(ix1).SubItems.Add(PrintB5(ix1))
            ListView4.Items(ix1).SubItems.Add(PrintB6(ix1))
            ListView4.Items(ix1).SubItems.Add(PrintB7(ix1))
            ListView4.Items(ix1).SubItems.Add(PrintB8(ix1))
        Next

        MaxLine = Count_FileIO
        If MaxLine > 27 Then
            MaxLine = 27
        End If
        ListView4.Height = CType(LineHi * (MaxLine + 1) / 10 + 6, Integer)
        Label2.Top = 428
        Label2.Left = 390
        Label2.Visible = True
        '　↓↓現在の時点と開始時点の差を求め時分秒の形に変換
        ProcessTime = DateTime.Now
        ' Whole days are counted into the hours, so after 24 hours the count goes on from 24.
        Dim s0 As TimeSpan = ProcessTime.Subtract(InitialTime)
        Dim WkStr3 As String
        ' TimeValue keeps only the time of day of InitialTime, so the start date is not shown.
        WkStr3 = "測定開始時間 : " & CStr(TimeValue(InitialTime)) & "  " & "経過時間 : "
        ' Timer1Interval here is the form-level value. For example, 1 day 2 h 5 min 7 s gives
        ' "26時間 5分 7秒".
        Dim ts As String = (s0.Days * 24 + s0.Hours) & "時間 " & s0.Minutes & _
            "分 " & s0.Seconds & "秒   " & "ﾀｲﾏｰ時間 : " & CStr(Timer1Interval) & "秒"

        Label2.Text = WkStr3 & ts

        ' These go to the second print set, PrintLineCount2 and PrintSubTitle2, so the raw
        ' listing's PrintLineCount and its title are left unchanged.
        PrintLineCount2 = Count_FileIO
        PrintSubTitle2 = Label2.Text
        Exit Sub
dbErrHandler:
        ' データベース・エラー発生時の処理
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub
    ''' <summary>
    ''' Copies the latest raw reading into the Base arrays, so it becomes the zero point for
    ''' GetCurrentFileIO. Rows are paired by position, so the differences match file to file only
    ''' while the query returns the files in the same order.
    ''' </summary>
    Public Sub TransferFileBase()
        On Error GoTo dbErrHandler
        Dim ix0, ix1 As Integer
        ix0 = 0
        For ix1 = ix0 To Count_FileIO - 1
            '****   データーベース基準値の設定
            FileNameBase(ix1) = FileName(ix1)
            TableSpaceBase(ix1) = TableSpace(ix1)
            phyrdsBase(ix1) = phyrds(ix1)
            phywrtsBase(ix1) = phywrts(ix1)
            phyblkrdBase(ix1) = phyblkrd(ix1)
            phyblkwrtBase(ix1) = phyblkwrt(ix1)
            readtimBase(ix1) = readtim(ix1)
            writetimBase(ix1) = writetim(ix1)
        Next
        Exit Sub
dbErrHandler:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub
    ''' <summary>
    ''' Each Current value is the latest raw value minus its baseline. For example, phyrds 1500 with
    ''' phyrdsBase 1200 gives 300. Name and TableSpace come from the baseline copy.
    ''' </summary>
    Public Sub GetCurrentFileIO()
        On Error GoTo dbErrHandler
        Dim ix0, ix1 As Integer
        '
        '現在値の配列を作成
        '
        ix0 = 0
        For ix1 = ix0 To Count_FileIO - 1
            '*** 基準値から開始値を求める

            FileNameCurrent(ix1) = FileNameBase(ix1)
            TableSpaceCurrent(ix1) = TableSpaceBase(ix1)
            phyrdsCurrent(ix1) = phyrds(ix1) - phyrdsBase(ix1)
            phywrtsCurrent(ix1) = phywrts(ix1) - phywrtsBase(ix1)
            phyblkrdCurrent(ix1) = phyblkrd(ix1) - phyblkrdBase(ix1)
            phyblkwrtCurrent(ix1) = phyblkwrt(ix1) - phyblkwrtBase(ix1)
            readtimCurrent(ix1) = readtim(ix1) - readtimBase(ix1)
            writetimCurrent(ix1) = writetim(ix1) - writetimBase(ix1)
        Next
        Exit Sub
dbErrHandler:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub
    Public Sub ProcessMoni()
        On Error GoTo dbErrHandler

        Dim oraSQL As New Cl1

        ' When LoginCheck returns 0, the method returns before changing any control or print
        ' header.
        If oraSQL.LoginCheck() = 0 Then Exit Sub

        PrintTitle = "プロセス・モニター"
        PrintHeader(0) = "ﾌﾟﾛｾｽID"
        PrintHeader(1) = "OSﾌﾟﾛｾｽID"
        PrintHeader(2) = "DBユーザ名"
        PrintHeader(3) = "OSユーザ名"
        PrintHeader(4) = "端末識別子"
        PrintHeader(5) = "プログラム名"
        PrintHeader(6) = "プロセス種類"
        PrintHeader(7) = "使用中PGAﾒﾓﾘ(ﾊﾞｲﾄ)"
        PrintHeader(8) = "確保中PGAﾒﾓﾘ(ﾊﾞｲﾄ)"

        Label1.Text = PrintTitle
        Panel1.Height = Panel1Hi
        '       ↓↓ 表出し用リストビューの設定
        ListView3.Left = 15
        ListView3.Top = 50
        ListView3.Width = 935
        ListView3.Height = 22
        ListView3.Visible = True

        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ' The nine column widths add up to 915, which fits inside the 935-pixel list width set
        ' above.
        ListView3.Columns.Add(PrintHeader(0), 55, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 70, HorizontalAlignment.Left)

        ListView3.Columns.Add(PrintHeader(2), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 140, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 120, HorizontalAlignment.Left)

        ' SubProcessMoni fills the rows and replaces the height of 22 set above with one sized to
        ' the row count.
        Call SubProcessMoni()
        Call SectionButton2_1()
        Call SectionButton2()

        ' 3000 ms matches the three seconds stated in Label4.
        Timer1.Interval = 3000 '*****  タイマー間隔（ミリ秒）を設定　*****
        Label4.Text = "タイマーは３秒に設定してあります。"

        Exit Sub
dbErrHandler:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub
    ''' <summary>
    ''' Runs the process query, then lists one row per process in ListView3 and in the PrintA
    ''' arrays. Label2 shows the row count, and PrintLineCount and PrintSubTitle are set for
    ''' printing.
    ''' </summary>
    Public Sub SubProcessMoni()
        On Error GoTo dbErrHandler
        Dim Wkm1 As String
        Dim oraSQL As New Cl1

        Dim oraPgAUse, oraPgASet As Integer
        Dim SumCount As Integer = 0
        Dim ix0, ix01, ix1, ix2, ix3 As Integer   'ループ用変数
        Dim oraver1, oraver2, OraProgram, OraDBSID, OraOSSID, oraOSUser, oraPSK As String
        Dim LineHi As Integer = 134

        ix0 = 0
        ListView3.Items.Clear()
        ' With Option Strict Off, GetValue results are converted implicitly. A value that cannot
        ' be converted raises an error and goes to dbErrHandler.
        Dim oraPRC, oraSES As Integer   '*** プロセスＩＤ（整数）とセッションＩＤ（整数）
        Dim sqlstr As String = SQL(69)

        oleCmd = New OleDb.OleDbCommand(sqlstr, oleCn)
        oleReader = oleCmd.ExecuteReader

        SumCount = 1        'データーリーダーの実行中を表す。
        While oleReader.Read
            oraPRC = oleReader.GetValue(0)         '***プロセスＩＤ（整数）を取得
            oraSES = oleReader.GetValue(1)         '***セッションＩＤ（整数）を取得
            OraDBSID = oleReader.GetValue(2)       '***ＤＢユーザー名（文字列）を取得
            OraOSSID = oleReader.GetValue(3)       '***ＯＳユーザー名（文字列）を取得
            oraOSUser = oleReader.GetValue(4)      '***端末識別子（文字列）を取得
            OraProgram = oleReader.GetValue(5)     '***プログラム名（文字列）を取得
            oraPSK = oleReader.GetValue(6)        'バックグランドプロセスかどうか(１文字)
            oraPgAUse = oleReader.GetValue(7)      '**使用中PGAメモリー
            oraPgASet = oleReader.GetValue(8)      '**確保中PGAメモリー

            oraver1 = RSet(oraPRC.ToString, 5) '右詰め
            oraver2 = RSet(oraSES.ToString, 7) '右詰め

            ' Only the exact string "1" counts as a background process; any other value is shown
            ' as a normal process.
            If oraPSK = "1" Then
                Wkm1 = "ﾊﾞｯｸｸﾞﾗｳﾝﾄﾞ"
            Else
                Wkm1 = "通常ﾌﾟﾛｾｽ"
            End If

            Dim WkStr7 As String = oraPgAUse.ToString
            WkStr7 = RSet(WkStr7, 12)

            Dim WkStr8 As String = oraPgASet.ToString
            WkStr8 = RSet(WkStr8, 12)

            '******  印刷用文字列の設定
            PrintA0(ix0) = oraver1
            PrintA1(ix0) = oraver2
            PrintA2(ix0) = (OraDBSID)
            PrintA3(ix0) = (OraOSSID)
            PrintA4(ix0) = (oraOSUser)
            PrintA5(ix0) = (OraProgram)
            PrintA6(ix0) = Wkm1
            PrintA7(ix0) = WkStr7
            PrintA8(ix0) = WkStr8

            ListView3.Items.Add(PrintA0(ix0), ix0)
            ListView3.Items(ix0).SubItems.Add(PrintA1(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA2(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA3(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA4(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA5(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA6(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA7(ix0))
            ListView3.Items(ix0).SubItems.Add(PrintA8(ix0))
            ix0 = ix0 + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        SumCount = 0
        '
        '       <<<    画面の設定    >>>
        '
        Dim MaxLine As Integer = ix0
        If MaxLine >= 58 Then
            MaxLine = 58
        End If
        ' Capped at 58 rows with a line height of 134. For example, 58 rows give 134*59/10+6 =
        ' 796.6, rounded to 797.
        ListView3.Height = CType(LineHi * (MaxLine + 1) / 10 + 6, Integer)

        Label2.Visible = True
        Label2.Top = 20
        Label2.Left = 250
        Label2.Text = "プロセスの個数:" & CStr(ix0)

        PrintLineCount = ix0 '総行数（数値）を印刷用迂回変数に移送
        PrintSubTitle = Label2.Text
        ProcessTimeDisp()
        Exit Sub

dbErrHandler:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        ' Closes the reader only if the error happened while it was open, between ExecuteReader
        ' and the normal close.
        If SumCount = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            SumCount = 0
        End If
    End Sub
    ''' <summary>
    ''' Builds the eleven-column cache hit screen, reads the cache rows, takes a start time and a
    ''' baseline, and shows the first differences. It has no On Error handler, so a failure in the
    ''' query propagates to the caller.
    ''' </summary>
    Public Sub CacheHitMoni()
        Dim oraSQL As New Cl1
        Dim ix0, LineHi As Integer
        Dim fmt As String
        ix0 = 0
        LineHi = 43   'デフォルトフォントを９に変更してある。
        fmt = "###0.000"

        ' When LoginCheck returns 0, the method returns before any control is changed.
        If oraSQL.LoginCheck() = 0 Then Exit Sub

        PrintTitle = "キャッシュメモリーのヒット率"
        PrintHeader(0) = "キャッシュの名前 "
        PrintHeader(1) = "個数 "
        PrintHeader(2) = "usage "
        PrintHeader(3) = "gets "
        PrintHeader(4) = "getmisses "
        PrintHeader(5) = "ヒット率%"
        PrintHeader(6) = "個数 "
        PrintHeader(7) = "usage "
        PrintHeader(8) = "gets "
        PrintHeader(9) = "getmisses "
        PrintHeader(10) = "ヒット率%"

        Label1.Text = PrintTitle
        Label1.Top = 35

        Panel1.Height = Panel1Hi
        ListView3.Visible = True
        ListView2.Visible = False
        ListView3.Left = 20
        ListView3.Top = 70
        ListView3.Width = 980
        ' This height is replaced further down by one computed from LineHi.
        ListView3.Height = 135

        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 160, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 80, HorizontalAlignment.Left)

        '       ↓↓ 行の高さがフォントサイズに比例するように設定
        ListView3.Height = CType(133 * LineHi / 10 + 5, Integer)

        ' Sets the form-level value, not a local one.
        Timer1Interval = 3  '単位は分
        Call SubCacheHitMoni()

        ' InitialTime is the shared start time that CurrentFileIOMoni subtracts from Now. Setting
        ' ProcessTime to the same instant makes the elapsed time start at zero.
        InitialTime = DateTime.Now
        ProcessTime = InitialTime
        ' The order matters: the cache rows are read first, then the baseline is copied from them,
        ' then differences are computed and displayed.
        Call TransferHitBase()
        Call GetCurrentHit()
        Call SubCurrentHitMoni()

        Call SectionButton2_1()
        Button12.Text = "再計測開始"
        Button12.Visible = True

        Call SectionButton2_2()

        Timer1.Interval = 3000 '*****  タイマー間隔（ミリ秒）を設定　*****
        Label4.Left = 850
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄします。ﾀｲﾏは3秒です。"
        Label4.Visible = True

        Label2.Text = "左５列は起動からの累積値、右５列はﾀｲﾏｰがｽﾀｰﾄしてからの計測値です。"
        ' This repeats the list-height formula with 90 added: 133*43/10+5+90 = 666.9, rounded to
        ' 667. That puts the label 20 pixels below the list's bottom edge (70 + 577 = 647).
        Label2.Top = CType(133 * LineHi / 10 + 5 + 90, Integer)
        Label2.Left = 40
        Label2.Visible = True

    End Sub

    ''' <summary>
    ''' Reads the cache rows into the C... arrays with one index per row, and sets countC to the
    ''' number of rows read. ix0 only marks the reader as open; there is no error handler here to
    ''' act on it.
    ''' </summary>
    Public Sub SubCacheHitMoni()
        Dim ix0 As Integer = 0
        Dim ix1 As Integer
        ix1 = 0   'カウンター

        oleCmd = New OleDb.OleDbCommand(SQL(34), oleCn)
        oleReader = oleCmd.ExecuteReader
        ix0 = 1

        While oleReader.Read
            ' GetString needs column 0 to be a string. The other columns go through GetValue and
            ' are converted implicitly.
            Cparnam(ix1) = oleReader.GetString(0)
            Ckosuu(ix1) = oleReader.GetValue(1)
            Cusage(ix1) = oleReader.GetValue(2)
            Cgets(ix1) = oleReader.GetValue(3)
            Cgetmisses(ix1) = oleReader.GetValue(4)
            ix1 = ix1 + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ix0 = 0
        countC = ix1
    End Sub
End Class
