' Two report routines on this form fill ListViews from database reads and store the same cell
' texts in the form-level Print* arrays and line counters. SGAInf gets four memory-area byte sizes
' from S0.ReadSGA and shows each in bytes, KB and share of the total. It then runs SQL(20) twice:
' the first pass only counts rows so the arrays can be sized, and the second fills the breakdown
' with per-row and running shares plus a total row. UserUse reads user names through UsNameRead,
' then runs SQL(30) once per user and sums size and count into a tablespace-by-segment grid. Each
' tablespace becomes a count row and a KB row, followed by two grand-total rows. Both routines
' reuse the form-level oleCmd and oleReader, and they use a flag (SCnt or PrintDSW) to tell their
' error handler whether a reader is still open.
Option Strict Off
Option Explicit On
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

#End Region

#Region " SGA情報の表示"
    ''' <summary>
    ''' Fills ListView1 with the four memory areas and their total, then fills ListView2 with the
    ''' pool breakdown. Any runtime error jumps to SGAInf_Err, which shows the error number and
    ''' text.
    ''' </summary>
    Public Sub SGAInf()
        '-----------------------------------------------------------------------------
        '　１．機能基本説明：ＳＧＡの割り当て、共有プールの内訳状況を参照
        '　２．機能詳細説明：
        '　３．
        '　４．
        '　５．備　　　考　：
        '-----------------------------------------------------------------------------
        On Error GoTo SGAInf_Err
        '　SGA関連変数定義
        Dim Pv0, CM0, CN0, CM4 As Double, SCnt As Integer
        Dim Mc1 As Cl1 = New Cl1
        Dim LF1, LF2, LF3, LB1 As String
        Dim GM1, GM2, GM3, GM4 As String
        Dim WV0, WG0, WP0 As Single
        Dim WL3, WL4 As String
        Dim CmSt As String, SrSt As String, JbSt As String, FmSt As String, FcSt As String
        Dim SISt As Integer
        Dim SMem As String
        Dim SofS As Integer, Tot As String
        Dim DL As Integer
        Dim S0 As New SQLClass()
        ' SCnt is 1 only while the second SQL(20) reader is open, so the error handler closes that
        ' reader only when it exists.
        SCnt = 0
        ' When LoginCheck returns 0, the method leaves before any label or list is changed.
        If Mc1.LoginCheck() = 0 Then Exit Sub

        If DispSize = 1 Then '画面サイズが大きい時(17インチ画面)のフォントサイズによるサイズ補正用
            DL = 25
        Else
            DL = 37
        End If

        ' LF1 prints a whole number with no separators. LB1 prints a ratio as a percent with three
        ' decimals, so 0.25 becomes "25.000%". LF2 and LF3 are overwritten below and reused to
        ' hold formatted output.
        LF1 = "#############" '数値表示用のフォーマット定義
        LF2 = "########## " '同上
        LF3 = " (###0.00%)" '同上
        LB1 = "###0.000%" '同上
        '-----------------------------------------------------------------------------
        '　基本情報表示
        '-----------------------------------------------------------------------------
        PrintTitle = " SGA情報 "
        PrintHeader(0) = "     SGAの構成"
        PrintHeader(1) = "    容量バイト"
        PrintHeader(2) = "    容量KB"
        PrintHeader(3) = "構成比率(%)"
        PrintA0(0) = "固定バッファサイズ"
        PrintA0(1) = "共有プールサイズ"
        PrintA0(2) = "データベース・バッファキャッシュ"
        PrintA0(3) = "ＲＥＤＯバッファキャッシュ"
        PrintA0(4) = "　［［ＳＧＡの合計値］］"

        Label1.Text = PrintTitle
        Panel1.Height = Panel1Hi

        ListView1.Visible = True
        ListView1.Left = 100 : ListView1.Top = 50
        ListView1.Width = 636 : ListView1.Height = 105
        ' The same ListView is reused by other displays, so its old columns and rows are cleared
        ' first; otherwise new columns would be appended after old ones.
        ListView1.Columns.Clear()
        ListView1.Items.Clear()

        ListView1.Columns.Add(PrintHeader(0), 260, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(1), 145, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(2), 115, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(3), 110, HorizontalAlignment.Left)

        ' The rows are added in the order 0 to 4, and the SubItems calls below address them by
        ' these positions, so this order must match the indexes of PrintA1 to PrintA3.
        ListView1.Items.Add(PrintA0(0), 0)
        ListView1.Items.Add(PrintA0(1), 1)
        ListView1.Items.Add(PrintA0(2), 2)
        ListView1.Items.Add(PrintA0(3), 3)
        ListView1.Items.Add(PrintA0(4), 4)

        ' Pv0, CM0, CN0 and CM4 are passed in here and afterwards used as the byte sizes of rows 0
        ' to 3; nothing else in this method assigns them.
        SISt = S0.ReadSGA(Pv0, CM0, CN0, CM4)

        Dim Kg0 As Double
        Dim Kg1, Kg2, Kg3, Kg4 As Double
        Dim Kg5 As Single, Kg6 As Double

        ' Kg0 is the byte total and Kg2 is the KB total. Each KB value keeps its fraction because
        ' it is a Double, so the shares computed from KB equal the shares computed from bytes.
        ' Example: Pv0=1048576 and CM0=3145728, with the other two at 0, give Kg1=1024, Kg4=3072
        ' and Kg2=4096, so Kg5=0.25.
        Kg0 = Pv0 + CM0 + CN0 + CM4
        Kg1 = Pv0 / 1024 : Kg4 = CM0 / 1024
        Kg3 = CN0 / 1024 : Kg6 = CM4 / 1024
        Kg2 = Kg1 + Kg4 + Kg3 + Kg6


        Kg5 = Kg1 / Kg2
        WV0 = Kg4 / Kg2
        WG0 = Kg3 / Kg2
        WP0 = Kg6 / Kg2

        ' Each row becomes three strings: bytes right-aligned to 16 characters, KB to 12 and
        ' percent to 10. RSet pads on the left, so the columns line up when printed, and it cuts
        ' off anything longer than the width.
        LF2 = Format(Pv0, LF1) : LF2 = RSet(LF2, 16)
        SrSt = Format(Kg1, LF1) : SrSt = RSet(SrSt, 12)
        LF3 = Format(Kg5, LB1) : LF3 = RSet(LF3, 10)
        '--
        CmSt = Format(CM0, LF1) : CmSt = RSet(CmSt, 16)
        FmSt = Format(Kg4, LF1) : FmSt = RSet(FmSt, 12)
        FcSt = Format(WV0, LB1) : FcSt = RSet(FcSt, 10)
        '--
        GM2 = Format(CN0, LF1) : GM2 = RSet(GM2, 16)
        GM1 = Format(Kg3, LF1) : GM1 = RSet(GM1, 12)
        GM3 = Format(WG0, LB1) : GM3 = RSet(GM3, 10)
        '--
        SMem = Format(CM4, LF1) : SMem = RSet(SMem, 16)
        JbSt = Format(Kg6, LF1) : JbSt = RSet(JbSt, 12)
        WL3 = Format(WP0, LB1) : WL3 = RSet(WL3, 10)
        '--
        Tot = Format(Kg0, LF1) : Tot = RSet(Tot, 16)
        GM4 = Format(Kg2, LF1) : GM4 = RSet(GM4, 12)
        ' The total row's share is the constant Format(1, LB1), that is "100.000%", not a sum of
        ' the four ratios.
        WL4 = Format(1, LB1) : WL4 = RSet(WL4, 10)

        PrintA1(0) = LF2
        PrintA2(0) = SrSt
        PrintA3(0) = LF3

        PrintA1(1) = CmSt
        PrintA2(1) = FmSt
        PrintA3(1) = FcSt

        PrintA1(2) = GM2
        PrintA2(2) = GM1
        PrintA3(2) = GM3

        PrintA1(3) = SMem
        PrintA2(3) = JbSt
        PrintA3(3) = WL3

        PrintA1(4) = Tot
        PrintA2(4) = GM4
        PrintA3(4) = WL4

        '　①．変数の内容をListViewに書き込み 
        ListView1.Items(0).SubItems.Add(PrintA1(0))
        ' Each item already holds column 0 as its own text, so these three Adds fill columns 1 to
        ' 3 in order.
        ListView1.Items(0).SubItems.Add(PrintA2(0))
        ListView1.Items(0).SubItems.Add(PrintA3(0))

        ListView1.Items(1).SubItems.Add(PrintA1(1))
        ListView1.Items(1).SubItems.Add(PrintA2(1))
        ListView1.Items(1).SubItems.Add(PrintA3(1))

        ListView1.Items(2).SubItems.Add(PrintA1(2))
        ListView1.Items(2).SubItems.Add(PrintA2(2))
        ListView1.Items(2).SubItems.Add(PrintA3(2))

        ListView1.Items(3).SubItems.Add(PrintA1(3))
        ListView1.Items(3).SubItems.Add(PrintA2(3))
        ListView1.Items(3).SubItems.Add(PrintA3(3))

        ListView1.Items(4).SubItems.Add(PrintA1(4))
        ListView1.Items(4).SubItems.Add(PrintA2(4))
        ListView1.Items(4).SubItems.Add(PrintA3(4))

        ' PrintLineCount records the five rows of the first table.
        PrintLineCount = 5

        ' The form-level reader and command are closed here because the same fields are assigned
        ' new objects for the pool query below.
        oleReader.Close()
        oleCmd.Dispose()
        SCnt = 0
        '-----------------------------------------------------------------------------
        Dim PoolSize() As Long, PoolNameSt() As String
        Dim CNT4 As Integer
        Dim VALU As Single
        Dim WAT As Single
        Dim PoolSizeSt As String, PoolTypeSt() As String
        Dim SPMM2 As Integer
        Dim SuiCnt As Long
        Dim SmSt As String
        '-----------------------------------------------------------------------------
        '　２．明細指示：メモリー割り当て内訳　の項目に入り、共有プールの内訳情報を編集・表示
        '-----------------------------------------------------------------------------
        CNT4 = 0
        SuiCnt = 0
        SPMM2 = 163
        PrintTitle2 = "(共有プールの内訳) "
        PrintHeader2(0) = "No"
        PrintHeader2(1) = "共有ﾌﾟｰﾙ種別"
        PrintHeader2(2) = "共有プール個別名称"
        PrintHeader2(3) = "使用ﾒﾓﾘｻｲｽﾞ(ﾊﾞｲﾄ)"
        PrintHeader2(4) = "占有率(%)"
        PrintHeader2(5) = "累積占有率(%)"

        Label2.Text = PrintTitle2
        Label2.Left = 70 : Label2.Top = 180
        Label2.Visible = True
        ListView2.Visible = True

        ListView2.Left = 70 : ListView2.Top = 210
        ListView2.Width = 748 : ListView2.Height = 0
        ListView2.Columns.Clear()
        ListView2.Items.Clear()

        ListView2.Columns.Add(PrintHeader2(0), 35, HorizontalAlignment.Left)
        ListView2.Columns.Add(PrintHeader2(1), 110, HorizontalAlignment.Left)
        ListView2.Columns.Add(PrintHeader2(2), 220, HorizontalAlignment.Left)
        ListView2.Columns.Add(PrintHeader2(3), 150, HorizontalAlignment.Left)
        ListView2.Columns.Add(PrintHeader2(4), 95, HorizontalAlignment.Left)
        ListView2.Columns.Add(PrintHeader2(5), 115, HorizontalAlignment.Left)
        ListView2.Height = SPMM2 * DL / 10 + 2

        ' This first pass only counts the rows, so that the arrays below can be sized before any
        ' values are stored.
        oleCmd = New OleDb.OleDbCommand(SQL(20), oleCn)
        oleReader = oleCmd.ExecuteReader()

        While oleReader.Read = True
            CNT4 = CNT4 + 1
        End While

        oleReader.Close()
        oleCmd.Dispose()

        ' ReDim takes an upper bound, so each array gets CNT4+1 slots, indexes 0 to CNT4.
        ReDim PoolNameSt(CNT4), PoolTypeSt(CNT4), PoolSize(CNT4)

        CNT4 = 0
        oleCmd = New OleDb.OleDbCommand(SQL(20), oleCn)
        oleReader = oleCmd.ExecuteReader()
        '　該当が無ければ、for以下の処理はスキップされる。
        SCnt = 1
        While oleReader.Read = True
            ' Column 0 is compared exactly with "shared pool" and "large pool". Every other value,
            ' including an unexpected one, is shown as " Java".
            PoolTypeSt(CNT4) = oleReader.GetValue(0)
            If (PoolTypeSt(CNT4)) = "shared pool" Then
                PoolTypeSt(CNT4) = " Shared"
            Else
                If (PoolTypeSt(CNT4)) = "large pool" Then
                    PoolTypeSt(CNT4) = " Large"
                Else
                    PoolTypeSt(CNT4) = " Java"
                End If
            End If
            PoolNameSt(CNT4) = oleReader.GetValue(1)
            PoolSize(CNT4) = oleReader.GetValue(2)
            PoolSizeSt = PoolSize(CNT4).ToString
            PoolSizeSt = RSet(PoolSizeSt, 14)
            ' 　①．変数の内容をListViewに書き込み
            SrSt = (CNT4 + 1).ToString
            SrSt = RSet(SrSt, 3)
            PrintB0(CNT4) = SrSt
            PrintB1(CNT4) = PoolTypeSt(CNT4)
            PrintB2(CNT4) = PoolNameSt(CNT4)
            PrintB3(CNT4) = PoolSizeSt

            ListView2.Items.Add(PrintB0(CNT4), CNT4)
            ListView2.Items(CNT4).SubItems.Add(PrintB1(CNT4))
            ListView2.Items(CNT4).SubItems.Add(PrintB2(CNT4))
            ListView2.Items(CNT4).SubItems.Add(PrintB3(CNT4))

            ' SuiCnt is the running byte total. The shares need the final total, so they are
            ' computed in a second loop after all rows have been read.
            SuiCnt = SuiCnt + PoolSize(CNT4)
            CNT4 = CNT4 + 1

        End While

        SofS = CNT4
        WAT = 0
        ' Example: sizes 300 and 100 give SuiCnt=400, so VALU is 0.75 then 0.25 and the running
        ' share WAT is "75.000%" then "100.000%". With no rows, SofS is 0, this loop does not run,
        ' and only the total row is added, at index 0.
        For CNT4 = 0 To SofS - 1
            VALU = PoolSize(CNT4) / SuiCnt
            WAT = WAT + VALU
            ' 　①．変数の内容をListViewに書き込み
            SrSt = Format(VALU, LB1) : SrSt = RSet(SrSt, 9)
            PrintB4(CNT4) = SrSt
            ListView2.Items(CNT4).SubItems.Add(PrintB4(CNT4))
            SmSt = Format(WAT, LB1) : SmSt = RSet(SmSt, 10)
            PrintB5(CNT4) = SmSt
            ListView2.Items(CNT4).SubItems.Add(PrintB5(CNT4))
        Next CNT4

        '　①．変数の内容をListViewに書き込み
        SrSt = SuiCnt.ToString
        SrSt = RSet(SrSt, 14)
        ' The total row goes at index SofS. It fills PrintB0 to PrintB5 but adds only columns 1 to
        ' 3 to the ListView, so its share columns stay empty on screen.
        PrintB0(SofS) = " "
        PrintB1(SofS) = " "
        PrintB2(SofS) = "  [[ 合計値 ]]"
        PrintB3(SofS) = SrSt
        PrintB4(SofS) = " "
        PrintB5(SofS) = " "
        ListView2.Items.Add(PrintB0(SofS), SofS)
        ListView2.Items(SofS).SubItems.Add(PrintB1(SofS))
        ListView2.Items(SofS).SubItems.Add(PrintB2(SofS))
        ListView2.Items(SofS).SubItems.Add(PrintB3(SofS))

        ' PrintLineCount2 counts the data rows plus the total row.
        PrintLineCount2 = SofS + 1

        ' The second reader is closed and SCnt is cleared, so the handler will not close it again.
        oleReader.Close()
        oleCmd.Dispose()
        SCnt = 0

        ProcessTimeDisp()

        SectionButton1()

        Label4.Left = 850
        Label4.Text = "このデータのプリントは [ A4縦 ] です。"
        Label4.Visible = True

        ' Exit Sub keeps normal completion from falling through into the error handler.
        Exit Sub
SGAInf_Err:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        ' The reader is closed here only when SCnt shows the second SQL(20) pass was open when the
        ' error occurred.
        If SCnt = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            SCnt = 0
        End If
    End Sub
#End Region
#Region " ユーザ別使用量　表示"
    ''' <summary>
    ''' Builds a table with two rows per user and tablespace: object counts and KB per segment
    ''' column, with columns 1 to 7 for the segment kinds and column 8 for their sum. Two
    ''' grand-total rows follow. A progress bar advances once per user.
    ''' </summary>
    Public Sub UserUse()
        '-----------------------------------------------------------------------------
        '　１．機能基本説明：　ユーザー、セグメント別の容量
        '　２．機能詳細説明：以下４つの処理を実行
        '　　　　　[1]画像（表の中の数字や文字部分）を消去する。
        '　　　　　[2]　データベースからデータを読み出し画面に表示する及び合計行も算出
        '　　　　　[3]　コマンドボタンや構成情報の配置
        '　　　　　[4]　コマンドボタンや構成情報の再表示
        '　３．
        '　４．
        '　５．備　　　考　：
        '-----------------------------------------------------------------------------

        On Error GoTo UserUse_Err

        Dim SizeFmt As String, CountFmt As String
        Dim Mc1 As Cl1 = New Cl1

        Dim segmentname, tablespacename As String
        Dim SizeUkb As Long, rowUkb As Integer, raw As Integer
        Dim Rowuk(), RowSize() As Integer, Rowkbyte(), RowSizekb() As Long
        Dim SegSzUkb(,) As Long, RowUsageByte(,) As Integer
        Dim RowsizeSt(), SizeSt() As String
        Dim tsSz As Integer, segSz As Integer
        Dim rowno As Integer, colno As Integer, Cnst As Integer
        Dim S0 As New SQLClass() : Dim tti As Integer
        Dim UName() As String
        Dim TsSort() As String
        Dim PrintDB As String
        Dim TsMax, MaxRow, SecSz As Integer
        Dim PrintDSW, pv1, Rtn, R1, SPMM2 As Integer
        ' Slots 1 to 300 hold tablespace rows and columns 1 to 8 hold the segment kinds plus the
        ' total; index 0 is never read by the loops. TsMax passes the same 300 to UsNameRead as
        ' its limit.
        ReDim UName(300), TsSort(300), SegSzUkb(300, 8), Rowkbyte(8), RowSizekb(8), RowUsageByte(300, 8), Rowuk(8), RowSize(8), SizeSt(8), RowsizeSt(8)
        TsMax = 300
        ' PrintDSW is 1 only while a SQL(30) reader is open, and UserUse_Exit closes that reader
        ' only in that case.
        PrintDSW = 0
        If Mc1.LoginCheck() = 0 Then Exit Sub

        SPMM2 = 133
        '　項目名リスト表示の定義
        SizeFmt = "########" '数値表示用のフォーマット定義
        CountFmt = "######" '数値表示用のフォーマット定義
        PrintTitle = "ユーザ別使用量"
        PrintHeader(0) = "ユーザ名"
        PrintHeader(1) = "表領域名"
        PrintHeader(2) = "属性"
        PrintHeader(3) = "Table"
        PrintHeader(4) = "Index"
        PrintHeader(5) = "RollBack"
        PrintHeader(6) = "UNDO"
        PrintHeader(7) = "LOB"
        PrintHeader(8) = "Cache"
        PrintHeader(9) = "Cluster"
        PrintHeader(10) = "合計"
        '-----------------------------------------------------------------------------
        '　項目名リスト初期設定
        '-----------------------------------------------------------------------------
        Label1.Text = PrintTitle

        Label2.Left = 76 : Label2.Top = 180
        ' ListView2 may still be visible from another display, so it is hidden here.
        ListView2.Visible = False
        Panel1.Height = Panel1Hi

        ListView3.Left = 30 : ListView3.Top = 40
        ListView3.Width = 970 : ListView3.Height = 0
        ListView3.Visible = True

        ProgressBar1.Left = 20 : ProgressBar1.Top = 830
        ProgressBar1.Width = 600
        ProgressBar1.Visible = True

        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ' 　①．項目名変数の内容をListViewに書き込み
        ListView3.Columns.Add(PrintHeader(0), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 90, HorizontalAlignment.Left)

        For raw = 1 To 8
            Rowuk(colno) = 0 : Rowkbyte(colno) = 0
        Next raw
        Rtn = 0
        Dim Dtn0 As Integer

        ' The return value is used as the number of names loaded into UName. A return of -1 is
        ' treated as exceeding TsMax, so the method shows a warning and goes to UserUse_Exit
        ' without reading any data.
        Dtn0 = S0.UsNameRead(UName, TsMax)
        If Dtn0 = -1 Then
            MsgBox("ユーザー数が制限数 : " & CStr(TsMax) & " を超えました。処理を終了します。", , "警告")
            GoTo UserUse_Exit
        End If
        ' The progress bar takes one step per user plus one step for the totals. Example: with 3
        ' users, MaxRow is 5, so the bar shows 20% here, then 40, 60 and 80% after each user, and
        ' 100% after the totals.
        MaxRow = Dtn0 + 2
        pv1 = 1
        ProgressBar1.Value = (pv1 * 100) / MaxRow

        Dim Us2 As String
        For rowno = 0 To Dtn0 - 1
            ' tti is passed to GetTs and afterwards used as the number of tablespace slots for
            ' this user, so it restarts at 0 for each user.
            tti = 0
            ' Both grids are cleared for every user, so that one user's sums do not carry into the
            ' next.
            For raw = 1 To 300
                For colno = 1 To 8
                    SegSzUkb(raw, colno) = 0
                    RowUsageByte(raw, colno) = 0
                Next colno
            Next raw
            Us2 = UName(rowno)

            ' OleDb binds parameters by position, not by name, so SQL(30) must end just before the
            ' single ? placeholder for the owner that is appended here.
            PrintDB = SQL(30) & "? GROUP BY SEGMENT_TYPE,TABLESPACE_NAME"
            oleCmd = New OleDb.OleDbCommand(PrintDB, oleCn)
            oleCmd.Parameters.Add(New OleDb.OleDbParameter("OWNER", Us2))
            oleReader = oleCmd.ExecuteReader()
            '　該当が無ければ、以下の処理はスキップされる。
            PrintDSW = 1
            While oleReader.Read = True
                ' Columns 0 to 3 are the tablespace, segment type, byte size and count. Result
                ' rows that map to the same tablespace slot and segment code are added together.
                tablespacename = oleReader.GetValue(0)
                segmentname = oleReader.GetValue(1)
                SizeUkb = oleReader.GetValue(2)
                rowUkb = oleReader.GetValue(3)
                ' The code from GetSegCode is used as a column index, and the loops below read
                ' only columns 1 to 7.
                segSz = Mc1.GetSegCode(segmentname) 'セグメント種別コード
                tsSz = Mc1.GetTs(tti, tablespacename, TsSort)
                SegSzUkb(tsSz, segSz) = SegSzUkb(tsSz, segSz) + SizeUkb
                RowUsageByte(tsSz, segSz) = RowUsageByte(tsSz, segSz) + rowUkb
            End While
            oleReader.Close()
            oleCmd.Dispose()
            PrintDSW = 0
            For raw = 1 To tti
                For colno = 1 To 7
                    RowSize(colno) = RowUsageByte(raw, colno)
                    ' Bytes are divided by 1024 and stored in a Long, so the KB value is rounded
                    ' to a whole number; for example, 1536 bytes gives 1.5, stored as 2.
                    RowSizekb(colno) = SegSzUkb(raw, colno) / 1024
                Next colno

                For colno = 1 To 7
                    RowSize(8) = RowSize(8) + RowSize(colno)
                    RowSizekb(8) = RowSizekb(8) + RowSizekb(colno)
                Next colno

                ' Grand totals across all users. Each addition is rounded again when stored into
                ' the Long array, so the KB total can differ from the sum of the displayed KB
                ' cells.
                For colno = 1 To 7
                    Rowuk(colno) = Rowuk(colno) + RowUsageByte(raw, colno)
                    Rowkbyte(colno) = Rowkbyte(colno) + SegSzUkb(raw, colno) / 1024
                Next colno

                ' Columns 1, 2 and 8 are 10 characters wide and the others are 9. A zero value is
                ' shown as " ------" instead of a number.
                For colno = 1 To 8
                    Cnst = 9
                    '　 個数
                    If (colno = 1 Or colno = 2 Or colno = 8) Then Cnst = 10

                    If (RowSize(colno) = 0) Then
                        RowsizeSt(colno) = " ------"
                        RowsizeSt(colno) = RSet(RowsizeSt(colno), Cnst)
                    Else
                        RowsizeSt(colno) = Format(RowSize(colno), CountFmt)
                        RowsizeSt(colno) = RSet(RowsizeSt(colno), Cnst)

                    End If
                Next colno
                ' Rtn is the shared row index for the PrintA arrays and ListView3, and it advances
                ' once for each row emitted.
                PrintA0(Rtn) = Us2
                PrintA1(Rtn) = TsSort(raw)
                PrintA2(Rtn) = "    個数"
                PrintA3(Rtn) = RowsizeSt(1)
                PrintA4(Rtn) = RowsizeSt(2)
                PrintA5(Rtn) = RowsizeSt(3)
                PrintA6(Rtn) = RowsizeSt(4)
                PrintA7(Rtn) = RowsizeSt(5)
                PrintA8(Rtn) = RowsizeSt(6)
                PrintA9(Rtn) = RowsizeSt(7)
                PrintA10(Rtn) = RowsizeSt(8)

                ListView3.Items.Add(PrintA0(Rtn), Rtn)
                ListView3.Items(Rtn).SubItems.Add(PrintA1(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA2(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA3(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA4(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA5(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA6(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA7(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA8(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA9(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA10(Rtn))
                Rtn = Rtn + 1

                For colno = 1 To 8
                    Cnst = 9
                    '　 個数
                    If (colno = 1 Or colno = 2 Or colno = 8) Then Cnst = 10
                    '　容量KB
                    If (RowSizekb(colno) = 0) Then
                        SizeSt(colno) = " ------"
                        SizeSt(colno) = RSet(SizeSt(colno), Cnst)
                    Else
                        SizeSt(colno) = Format(RowSizekb(colno), SizeFmt)
                        SizeSt(colno) = RSet(SizeSt(colno), Cnst)
                    End If
                Next colno

                PrintA0(Rtn) = Us2
                PrintA1(Rtn) = TsSort(raw)
                PrintA2(Rtn) = "  容量KB"
                PrintA3(Rtn) = SizeSt(1)
                PrintA4(Rtn) = SizeSt(2)
                PrintA5(Rtn) = SizeSt(3)
                PrintA6(Rtn) = SizeSt(4)
                PrintA7(Rtn) = SizeSt(5)
                PrintA8(Rtn) = SizeSt(6)
                PrintA9(Rtn) = SizeSt(7)
                PrintA10(Rtn) = SizeSt(8)

                ListView3.Items.Add(PrintA0(Rtn), Rtn)
                ListView3.Items(Rtn).SubItems.Add(PrintA1(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA2(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA3(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA4(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA5(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA6(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA7(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA8(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA9(Rtn))
                ListView3.Items(Rtn).SubItems.Add(PrintA10(Rtn))

                Rtn = Rtn + 1
                ' The total column is reset so that the next tablespace starts from zero.
                RowSize(8) = 0 : RowSizekb(8) = 0
            Next raw
            ' Progress advances once per user, after all of that user's tablespaces have been
            ' emitted.
            pv1 = pv1 + 1
            ProgressBar1.Value = (pv1 * 100) / MaxRow

        Next rowno

        ' Column 8 of the grand totals is the sum of columns 1 to 7.
        For colno = 1 To 7
            Rowuk(8) = Rowuk(8) + Rowuk(colno)
            Rowkbyte(8) = Rowkbyte(8) + Rowkbyte(colno)
        Next colno

        ' Unlike the per-tablespace rows, the totals print zero as a number rather than dashes.
        For R1 = 1 To 8
            Cnst = 9
            '　 個数
            If (R1 = 1 Or R1 = 2 Or R1 = 8) Then Cnst = 10
            '　容量KB
            RowsizeSt(R1) = Format(Rowuk(R1), CountFmt)
            RowsizeSt(R1) = RSet(RowsizeSt(R1), Cnst)
            SizeSt(R1) = Format(Rowkbyte(R1), SizeFmt)
            SizeSt(R1) = RSet(SizeSt(R1), Cnst)
        Next R1

        ' The count total and the KB total take the two rows that follow the last user.
        PrintA0(Rtn) = " "
        PrintA1(Rtn) = "個数合計"
        PrintA2(Rtn) = "個数"
        PrintA3(Rtn) = RowsizeSt(1)
        PrintA4(Rtn) = RowsizeSt(2)
        PrintA5(Rtn) = RowsizeSt(3)
        PrintA6(Rtn) = RowsizeSt(4)
        PrintA7(Rtn) = RowsizeSt(5)
        PrintA8(Rtn) = RowsizeSt(6)
        PrintA9(Rtn) = RowsizeSt(7)
        PrintA10(Rtn) = RowsizeSt(8)

        ListView3.Items.Add(PrintA0(Rtn), Rtn)
        ListView3.Items(Rtn).SubItems.Add(PrintA1(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA2(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA3(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA4(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA5(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA6(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA7(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA8(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA9(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA10(Rtn))

        Rtn = Rtn + 1
        PrintA0(Rtn) = " "
        PrintA1(Rtn) = "容量合計"
        PrintA2(Rtn) = "容量KB"
        PrintA3(Rtn) = SizeSt(1)
        PrintA4(Rtn) = SizeSt(2)
        PrintA5(Rtn) = SizeSt(3)
        PrintA6(Rtn) = SizeSt(4)
        PrintA7(Rtn) = SizeSt(5)
        PrintA8(Rtn) = SizeSt(6)
        PrintA9(Rtn) = SizeSt(7)
        PrintA10(Rtn) = SizeSt(8)

        ListView3.Items.Add(PrintA0(Rtn), Rtn)
        ListView3.Items(Rtn).SubItems.Add(PrintA1(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA2(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA3(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA4(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA5(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA6(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA7(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA8(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA9(Rtn))
        ListView3.Items(Rtn).SubItems.Add(PrintA10(Rtn))

        Rtn = Rtn + 1
        pv1 = pv1 + 1
        ProgressBar1.Value = (pv1 * 100) / MaxRow

        ' The height formula is 133*(rows+1)/10+4, and the row count is capped at 58. For example,
        ' 10 rows give 150 and 58 or more rows give 789.
        SecSz = Rtn
        If SecSz >= 58 Then SecSz = 58
        ListView3.Height = SPMM2 * (SecSz + 1) / 10 + 4

        ProcessTimeDisp()

        ' PrintLineCount includes the two total rows.
        PrintLineCount = Rtn
        SectionButton1()

        Label4.Text = "このデータのプリントは [ A4横 ] です。"
        Label4.Visible = True
        ProgressBar1.Visible = False
        ' Exit Sub keeps normal completion from running the handler and the cleanup below it.
        Exit Sub
UserUse_Err:
        ' After showing the error, control falls through to UserUse_Exit. That label is also
        ' reached directly from the user-limit check, when no reader is open yet.
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
UserUse_Exit:
        If PrintDSW = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            PrintDSW = 0
        End If
    End Sub
#End Region



End Class
