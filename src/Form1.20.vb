' Builds three database monitoring screens on Form1: dropped objects held in the recycle bin,
' current sessions, and an SQL monitor that switches between a per-statement view and a
' per-session cursor summary. Recyclebin, SessionMonitor and SQLMonitor each check login through
' Cl1.LoginCheck first. They then set the title, header and layout fields, rebuild ListView3's
' columns, and fill rows from a query in the SQL array through the form-level oleCmd and
' oleReader. Each row goes both into ListView3 and into the form-level PrintA0..PrintA11 arrays,
' and the list height grows with the row count up to a cap. SessionMonitor and SQLMoniSet set
' Timer1 to a 3000 ms interval but leave starting it to a button.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Threading
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32
Imports System.Drawing.Printing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that handlers can attach with Handles; the monitor screens below only
    ''' set its Interval and never start it.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    ''' <summary>
    ''' Lists recycle-bin objects: reads block sizes per tablespace, runs SQL(110), converts each
    ''' row for display, then copies the rows into PrintA0..PrintA11 and ListView3 in header order.
    ''' It has no error handler, so a database or conversion failure propagates to the caller after
    ''' the Finally block has closed the reader.
    ''' </summary>
    Public Sub Recyclebin()

        Dim Rc1 As New Cl1
        ' Parallel arrays filled together by TsBlsizeRead: entry k of TsFile pairs with entry k of
        ' TsBlSize, the block size used to turn block counts into KB.
        Dim TsFile(500) As String
        Dim TsBlSize(500) As Integer
        Dim TsFileMax As Integer
        Dim TsFileCount As Integer
        Dim ObjCount As Integer

        Dim Owner1() As String
        Dim ObjNmInf1() As String
        Dim RecyclebinInf1() As String
        Dim OriginalName1() As String
        Dim OperationInf1() As String
        Dim Type1() As String
        Dim Ts_Size1() As String
        Dim DropTime1() As String
        Dim CreateTime1() As String
        Dim Can_Undrop1() As String
        Dim Can_Purge1() As String
        Dim A00 As Integer


        Dim mySQLClass As New SQLClass
        Dim SQLText As String
        Dim WorkStr As String
        Dim WorkInt As Integer
        Dim i1 As Integer
        Dim A1 As Integer

        ' Limit passed to TsBlsizeRead; it matches the upper bound of 500 on the two arrays above.
        TsFileMax = 500
        'ログインチェック
        If Rc1.LoginCheck = 0 Then
            Exit Sub
        End If
        ' プリントタイトル設定

        A00 = 132

        ' PrintHeader entries 0 to 11 become the 12 ListView3 columns below, in the same order.
        PrintTitle = " ゴミ箱情報(Recyclebin inf) "
        PrintHeader(0) = "No"
        PrintHeader(1) = "所有者"
        PrintHeader(2) = "オブジェクトの名前"
        PrintHeader(3) = "オリジナルの名前"
        PrintHeader(4) = "サイズKB"
        PrintHeader(5) = "操作の種類"
        PrintHeader(6) = "ｵﾌﾞｼﾞｪｸﾄﾀｲﾌﾟ"
        PrintHeader(7) = "表領域名"
        PrintHeader(8) = "作成された日"
        PrintHeader(9) = "消された日"
        PrintHeader(10) = "回復可能"
        PrintHeader(11) = "消去可能"

        Label1.Text = PrintTitle

        Label2.Left = 76
        Label2.Top = 180

        ListView2.Visible = False

        Panel1.Height = Panel1Hi

        ListView3.Left = 15
        ListView3.Top = 50
        ListView3.Width = 1095
        ListView3.Height = 100
        ListView3.Visible = True

        ' リストボックス列設定
        ListView3.Columns.Clear()
        ' Items are cleared along with the columns, so each added item's index equals the loop
        ' counter A1 used by Items(A1) further down.
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 25, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 195, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 115, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 75, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 85, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 60, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(11), 60, HorizontalAlignment.Left)
        ' 表スベース名情報クラス読み込み
        TsFileCount = mySQLClass.TsBlsizeRead(TsFile, TsBlSize, TsFileMax)

        ' Used only to size the row arrays; the count that is displayed comes from the rows
        ' actually read.
        ObjCount = mySQLClass.GetRecycleCount

        WorkInt = 1

        ' ReDim with upper bound ObjCount gives ObjCount+1 slots, indices 0 to ObjCount, which the
        ' read loop fills from index 0.
        ReDim Owner1(ObjCount)
        ReDim ObjNmInf1(ObjCount)
        ReDim OriginalName1(ObjCount)
        ReDim RecyclebinInf1(ObjCount)
        ReDim Ts_Size1(ObjCount)
        ReDim OperationInf1(ObjCount)
        ReDim Type1(ObjCount)
        ReDim DropTime1(ObjCount)
        ReDim CreateTime1(ObjCount)
        ReDim Can_Undrop1(ObjCount)
        ReDim Can_Purge1(ObjCount)

        ' SQL文実行 「FILE オブジェクトは全て」
        SQLText = SQL(110)
        ' oleCmd and oleReader are form-level fields shared with the other monitor methods, so
        ' this method closes and disposes them in Finally even when a row fails.
        oleCmd = New OleDbCommand(SQLText, oleCn)
        oleReader = oleCmd.ExecuteReader()

        WorkInt = 1

        Dim RecordCount As Integer
        Dim RowCount As Integer
        RowCount = 0
        RecordCount = 0
        Try
        While oleReader.Read()

            Owner1(RowCount) = oleReader.GetValue(0)
            ObjNmInf1(RowCount) = oleReader.GetValue(1)
            OriginalName1(RowCount) = oleReader.GetValue(2)
            RecyclebinInf1(RowCount) = oleReader.GetValue(3)
            Type1(RowCount) = oleReader.GetValue(4)
            OperationInf1(RowCount) = oleReader.GetValue(5)
            ' Looks up the tablespace entry for column 5's value; the returned index selects the
            ' block size used in the KB conversion below.
            i1 = Rc1.GetTableSpaceNo(TsFileCount, TsFile, OperationInf1(RowCount))
            WorkStr = oleReader.GetValue(6)
            ' Keeps the first 16 characters of the time text; a shorter value throws, which ends
            ' the loop and leaves the method after Finally.
            DropTime1(RowCount) = WorkStr.Substring(0, 16)
            WorkStr = oleReader.GetValue(7)
            CreateTime1(RowCount) = WorkStr.Substring(0, 16)
            WorkStr = oleReader.GetValue(8)
            ' Any value other than exactly YES, including NO or a lower-case yes, is shown as いいえ.
            If WorkStr = "YES" Then
                Can_Undrop1(RowCount) = "はい"
            Else : Can_Undrop1(RowCount) = "いいえ"
            End If
            WorkStr = oleReader.GetValue(9)
            If WorkStr = "YES" Then
                Can_Purge1(RowCount) = "はい"
            Else : Can_Purge1(RowCount) = "いいえ"
            End If
            ' Column 10 is a block count; the same variable then holds the KB result.
            WorkInt = oleReader.GetValue(10)
            ' Converts the size from blocks to KB. For example, 128 blocks * 8192 / 1024 = 1024
            ' KB. The multiplication is done in Long, so 2^31 bytes or more, for example 262,144
            ' blocks of 8192, do not overflow.
            WorkInt = CLng(WorkInt) * TsBlSize(i1) / 1024
            Ts_Size1(RowCount) = WorkInt.ToString
            RowCount = RowCount + 1
        End While
        Finally
        oleReader.Close()
        oleCmd.Dispose()
        End Try
        ' From here ObjCount means rows actually read, which drives the display loop and the
        ' subtitle.
        ObjCount = RowCount
        For A1 = 0 To ObjCount - 1
            ' Row numbers are 1-based and right-aligned to width 3, so the seventh row shows as
            ' two spaces followed by 7.
            WorkInt = A1 + 1
            WorkStr = WorkInt.ToString
            PrintA0(A1) = RSet(WorkStr, 3)
            PrintA1(A1) = Owner1(A1)
            PrintA2(A1) = ObjNmInf1(A1)
            PrintA3(A1) = OriginalName1(A1)
            ' Sizes are right-aligned to width 9 so the figures line up in the column.
            PrintA4(A1) = RSet(Ts_Size1(A1), 9)
            PrintA5(A1) = RecyclebinInf1(A1)
            PrintA6(A1) = Type1(A1)
            PrintA7(A1) = OperationInf1(A1)
            PrintA8(A1) = DropTime1(A1)
            PrintA9(A1) = CreateTime1(A1)
            PrintA10(A1) = Can_Undrop1(A1)
            PrintA11(A1) = Can_Purge1(A1)

            ' The second argument is the image index; SubItems then append the remaining 11
            ' columns in header order.
            ListView3.Items.Add(PrintA0(A1), A1)
            ListView3.Items(A1).SubItems.Add(PrintA1(A1))
            ListView3.Items(A1).SubItems.Add(PrintA2(A1))
            ListView3.Items(A1).SubItems.Add(PrintA3(A1))
            ListView3.Items(A1).SubItems.Add(PrintA4(A1))
            ListView3.Items(A1).SubItems.Add(PrintA5(A1))
            ListView3.Items(A1).SubItems.Add(PrintA6(A1))
            ListView3.Items(A1).SubItems.Add(PrintA7(A1))
            ListView3.Items(A1).SubItems.Add(PrintA8(A1))
            ListView3.Items(A1).SubItems.Add(PrintA9(A1))
            ListView3.Items(A1).SubItems.Add(PrintA10(A1))
            ListView3.Items(A1).SubItems.Add(PrintA11(A1))
        Next
        ProcessTimeDisp()
        RecordCount = ObjCount
        ' Height is 132*(n+1)/10+10 with n capped at 62: 5 rows give 89.2, stored as 89, and 62 or
        ' more rows give 841.6, stored as 842.
        If RecordCount > 62 Then
            RecordCount = 62
        End If
        ListView3.Height = A00 * (RecordCount + 1) / 10 + 10
        PrintSubTitle = "オブジェクト数 : " & ObjCount
        Label2.Top = 20
        Label2.Left = 330
        Label2.Text = PrintSubTitle
        Label2.Visible = True

    End Sub
    ''' <summary>
    ''' Sets up the session screen, with a login check, title, 11 columns and then SubSession for
    ''' the rows. Any error raised in this method is shown as number:description in a message box,
    ''' and the method stops.
    ''' </summary>
    Public Sub SessionMonitor()
        On Error GoTo Err1
        Dim Rc1 As New Cl1
        'ログインチェック
        If Rc1.LoginCheck = 0 Then
            Exit Sub
        End If
        ' プリントタイトル設定
        PrintTitle = " セッション･ユーザ・モニター "

        PrintHeader(0) = "No"
        PrintHeader(1) = "ユーザ名"
        PrintHeader(2) = "ﾛｯｸ待ち"
        PrintHeader(3) = "ｻｰﾊﾞ接続ﾀｲﾌﾟ"
        PrintHeader(4) = "ﾛｸﾞｲﾝ日時"
        PrintHeader(5) = "ﾛｸﾞｲﾝ時間"
        PrintHeader(6) = "ｽﾃｰﾀｽ"
        PrintHeader(7) = "端末名"
        PrintHeader(8) = "実行プログラム"
        PrintHeader(9) = "ＯＳユーザ"
        PrintHeader(10) = "コマンド"

        Label1.Text = PrintTitle

        ' タイトル x 座標

        Label2.Left = 76
        Label2.Top = 180

        ' プリントリストボックス非表示
        ListView2.Visible = False
        ' パネルの縦の長さ
        Panel1.Height = Panel1Hi
        'セッション・ユーザモニター　実行モード 明細表示
        ListView3.Left = 20
        ListView3.Top = 50
        ListView3.Width = 1025
        ListView3.Height = 22
        ListView3.Visible = True

        ' リストボックス列設定
        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 25, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 55, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 50, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 125, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 100, HorizontalAlignment.Left)

        ' Columns must exist before this call, because SubSession only clears items and adds
        ' 11-field rows against them.
        SubSession()
        ProcessTimeDisp()
        Label3.Visible = False
        SectionButton2_1()
        SectionButton2()
        ' 3000 ms matches the 3-second wording in Label4; the timer is not started here.
        Timer1.Interval = 3000
        Label4.Left = 865
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄ。ﾀｲﾏは3秒です。"
        Label4.Visible = True

        Exit Sub

Err1:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Fills ListView3 with the current sessions from SQL(42), translating code values to Japanese
    ''' labels. It does no login check itself; SessionMonitor checks before calling it. Because it
    ''' clears items first, calling it again refreshes the list instead of appending.
    ''' </summary>
    Public Sub SubSession()
        On Error GoTo Err1
        Dim BgName As String
        Dim Rc1 As New Cl1
        Dim WorkColo As Integer
        Dim command_subtype As String
        Dim RowCount As Integer
        Dim logon_date As String
        Dim RecordCount As Integer
        Dim LockWait_W As String
        Dim logon_time_W As DateTime
        Dim session_rows_W As Integer
        Dim Session_W2 As String
        Dim Session_W3 As String
        Dim UserName As String
        Dim Server_W As String
        Dim STATUS As String
        Dim WorkStr As String
        Dim LockWait As String
        Dim Session_W4 As String
        Dim logon_time As String

        session_rows_W = 0
        RowCount = 0
        ' Row-height factor for the height formula after the loop.
        Dim ColOffset As Integer = 133

        'リストビュークリア
        ListView3.Items.Clear()
        '--------------
        '  DOT2 SQL
        '---------------
        'DOT2 SQL文実行
        oleCmd = New OleDbCommand(SQL(42), oleCn)
        oleReader = oleCmd.ExecuteReader()

        ' Marks the reader as open. The error handler closes it only when this flag is 1, so a
        ' failure inside ExecuteReader never touches a reader that was not opened.
        session_rows_W = 1
        While oleReader.Read()
            UserName = oleReader.GetValue(0)
            LockWait_W = oleReader.GetValue(1)
            Server_W = oleReader.GetValue(2)
            ' Column 3 is read as a DateTime and formatted below into separate date and time
            ' columns.
            logon_time_W = oleReader.GetDateTime(3)
            STATUS = oleReader.GetValue(4)
            Session_W4 = oleReader.GetValue(5)
            Session_W2 = oleReader.GetValue(6)
            Session_W3 = oleReader.GetValue(7)
            WorkColo = oleReader.GetValue(8)
            BgName = oleReader.GetValue(9)

            If UserName = "UNDEF" Then
                UserName = "未設定"
            End If

            ' A non-UNDEF column 9 replaces the user name entirely, even a real one, and tags it
            ' with the BG marker.
            If BgName <> "UNDEF" Then
                UserName = BgName & "  <--- BG"
            End If
            ' ロック待ち
            If LockWait_W = "NULL" Then
                LockWait = "なし"
            Else
                LockWait = "あり"
            End If
            'SERVER
            If Server_W = "DEDICATED" Then
                Server_W = "専用ｻｰﾊﾞ接続"
            Else
                If Server_W = "SHARED" Or Server_W = "NONE" Then
                    Server_W = "共有ｻｰﾊﾞ接続"
                End If
            End If
            'STATUS
            If STATUS = "ACTIVE" Then
                STATUS = "実行中"
            Else
                If STATUS = "INACTIVE" Then
                    STATUS = "非実行"
                Else
                    If STATUS = "SNIPED" Then
                        STATUS = "待機中"
                    End If
                End If
            End If

            If Session_W4 = "UNDEF" Then
                Session_W4 = "未定義"
            End If

            ' ddd gives the current culture's abbreviated day name, and tt hh:mm:ss is a 12-hour
            ' clock with the AM/PM designator, so 15:04:05 shows as PM 03:04:05 in an English
            ' culture.
            logon_date = Format(logon_time_W, "yyyy/MM/dd(ddd)")
            logon_time = Format(logon_time_W, "tt hh:mm:ss")

            WorkStr = (RowCount + 1).ToString
            WorkStr = RSet(WorkStr, 3)
            ' The integer read from column 8 indexes command to get the text for the last column.
            command_subtype = command(WorkColo)

            PrintA0(RowCount) = WorkStr
            PrintA1(RowCount) = UserName
            PrintA2(RowCount) = LockWait
            PrintA3(RowCount) = Server_W
            PrintA4(RowCount) = logon_date
            PrintA5(RowCount) = logon_time
            PrintA6(RowCount) = STATUS
            PrintA7(RowCount) = Session_W4
            PrintA8(RowCount) = Session_W2
            PrintA9(RowCount) = Session_W3
            PrintA10(RowCount) = command_subtype
            ' Item indexes match RowCount because the items were cleared at the start.
            ListView3.Items.Add(PrintA0(RowCount), RowCount)
            ListView3.Items(RowCount).SubItems.Add(PrintA1(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA2(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA3(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA4(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA5(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA6(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA7(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA8(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA9(RowCount))
            ListView3.Items(RowCount).SubItems.Add(PrintA10(RowCount))
            RowCount = RowCount + 1
        End While
        RecordCount = RowCount
        ' Same rule as Recyclebin with factor 133 and margin 8: 10 rows give 133*11/10+8 = 154.3,
        ' stored as 154.
        If RecordCount > 62 Then
            RecordCount = 62
        End If
        ListView3.Height = ColOffset * (RecordCount + 1) / 10 + 8
        ' PrintLineCount keeps the full row count, not the 62-row display cap.
        PrintLineCount = RowCount
        PrintSubTitle = "現セッション数 : " & RowCount
        Label2.Top = 20
        Label2.Left = 330
        Label2.Text = PrintSubTitle
        Label2.Visible = True

        oleReader.Close()
        oleCmd.Dispose()
        session_rows_W = 0

        CharTimeDisp()
        Exit Sub

Err1:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        ' Closes the shared reader and command only if they were opened, then resets the flag.
        If session_rows_W = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            session_rows_W = 0
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Chooses the view from the total that CursorCount returns. At most 100 shows statements
    ''' directly through SQLMoniSet. Above 100, PreSQLMonitor lists open cursors per session and the
    ''' user picks one by its number. SQLMoniFlag records the chosen mode, 0 or 1.
    ''' </summary>
    Public Sub SQLMonitor()
        On Error GoTo Err1
        Dim Rc1 As New Cl1
        Dim SQLCount As Integer
        Dim Cursors As Integer
        Dim mySQLClass As New SQLClass
        Dim WorkStr As String

        SQLCount = 100
        'ログインチェック
        If Rc1.LoginCheck = 0 Then
            Exit Sub
        End If
        PrintLineCount = 0
        PrintLineCount2 = 0
        ' Queried only after the login check has passed.
        Cursors = mySQLClass.CursorCount
        ' プリントタイトル設定
        PrintTitle = " SQLMonitor"
        Label1.Text = PrintTitle
        Label1.Top = 10

        ' タイトル x 座標
        Label2.Left = 200
        Label2.Top = 12
        ' プリントリストボックス非表示

        ListView2.Visible = False

        ' パネルの縦の長さ
        Panel1.Height = Panel1Hi

        '　SqlMonitor　実行モード 明細表示
        ListView3.Left = 30
        ListView3.Top = 35
        ListView3.Visible = True
        ' リストボックス列設定　リストビューはクリアしなくても良い
        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ' For example, 100 cursors keeps the single view, while 101 switches to the per-session
        ' view.
        If Cursors <= SQLCount Then
            '単一カーソル・モニターの実行
            SQLMoniFlag = 0
            SQLMoniStr = SQL(57)
            SQLMoniSet()
            Exit Sub
        Else
            '多重カーソル・モニターの実行
            SQLMoniFlag = 1
            PrintTitle = " SQLMonitor"
            Label1.Text = PrintTitle
            Label1.Top = 10
            ' タイトル x 座標
            Label2.Left = 200
            Label2.Top = 12

            ' パネルの縦の長さ
            Panel1.Height = 680

            '　SqlMonitor　実行モード 明細表示
            ListView3.Left = 30
            ListView3.Top = 35
            ListView3.Visible = True
            ' リストボックス列設定　リストビューはクリアしなくても良い
            ListView3.Columns.Clear()
            ListView3.Items.Clear()

            ListView3.Width = 465
            ListView3.Height = 22
            PrintHeader(0) = "No."
            PrintHeader(1) = "セッションID"
            PrintHeader(2) = "ユーザ名"
            PrintHeader(3) = "オープン・カーソル数"
            ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
            ListView3.Columns.Add(PrintHeader(1), 90, HorizontalAlignment.Left)
            ListView3.Columns.Add(PrintHeader(2), 180, HorizontalAlignment.Left)
            ListView3.Columns.Add(PrintHeader(3), 140, HorizontalAlignment.Left)
            ' Must follow the column setup, because PreSQLMonitor adds four-field rows against
            ' these columns.
            PreSQLMonitor()
            Label4.Left = 300
            WorkStr = "カーソルの数が多いので仕分けをしました。"
            WorkStr = WorkStr & "上表の No. をクリックしてユーザを選択して下さい。"
            Label4.Text = WorkStr
            Label4.Visible = True
            Exit Sub

        End If

        Exit Sub

Err1:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
    End Sub

    ''' <summary>
    ''' Builds the single-cursor view with five columns, then calls SubSQLMonitor for the rows. It
    ''' has no error handler of its own, so when it is called from SQLMonitor its errors reach
    ''' SQLMonitor's Err1.
    ''' </summary>
    Public Sub SQLMoniSet()
        ' プリントタイトル設定
        PrintTitle = " SQLMonitor"
        Label1.Text = PrintTitle
        Label1.Top = 10
        ' タイトル x 座標
        Label2.Left = 200
        Label2.Top = 12
        ' パネルの縦の長さ
        Panel1.Height = Panel1Hi

        '　SqlMonitor　実行モード 明細表示
        ListView3.Left = 30
        ListView3.Top = 35
        ListView3.Visible = True
        ' リストボックス列設定　リストビューはクリアしなくても良い
        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ListView3.Width = 795
        ListView3.Height = 22
        PrintHeader(0) = "No."
        PrintHeader(1) = "ﾕｰｻﾞID"
        PrintHeader(2) = "ユーザ名"
        PrintHeader(3) = "ﾌﾟﾛｸﾞﾗﾑ名"
        PrintHeader(4) = "  SQL_TEXT "
        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 50, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 160, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 430, HorizontalAlignment.Left)

        SubSQLMonitor()
        SectionButton2_1()
        SectionButton2()
        ' Button16 is relabelled and shown in this view only.
        Button16.Text = "Sqlﾌｧｲﾙ"
        Button16.Width = 70
        Button16.Visible = True
        ' Same 3000 ms interval as the session screen; starting the timer is left to the button
        ' named in Label4.
        Timer1.Interval = 3000
        Label4.Left = 850
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄ。ﾀｲﾏは3秒です。"
        Label4.Visible = True

        Exit Sub

    End Sub
    ''' <summary>
    ''' Lists each session from SQL(101) with its open-cursor count, numbered from 1. SessionId and
    ''' CursorNum are right-aligned to widths 6 and 12 so the digits line up.
    ''' </summary>
    Public Sub PreSQLMonitor()
        On Error GoTo Err1
        Dim Rc1 As New Cl1
        Dim RecordCount As Integer
        Dim CursorNum As Integer
        Dim session_rows_W2 As Integer
        Dim SessionId As Integer
        Dim UserName As String

        Dim session_rows_W As Integer = 0
        RecordCount = 0
        Dim ColOffset As Integer = 133
        Label2.Visible = True
        'リストビュークリア
        ListView3.Items.Clear()

        '対象カーソルを選択
        oleCmd = New OleDbCommand(SQL(101), oleCn)
        oleReader = oleCmd.ExecuteReader()

        ' Marks the reader as open, so the error handler closes it only after ExecuteReader has
        ' succeeded.
        session_rows_W = 1
        While oleReader.Read()
            SessionId = oleReader.GetValue(0)
            UserName = oleReader.GetValue(1)
            CursorNum = oleReader.GetValue(2)
            ListView3.Items.Add(RSet((RecordCount + 1).ToString, 3), RecordCount)
            ListView3.Items(RecordCount).SubItems.Add(RSet(SessionId.ToString, 6))
            ListView3.Items(RecordCount).SubItems.Add(UserName)
            ListView3.Items(RecordCount).SubItems.Add(RSet(CursorNum.ToString, 12))
            RecordCount = RecordCount + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ' ********************************
        ' リストビューの明細数を数えます。
        ' ********************************
        session_rows_W2 = RecordCount
        ' Height is capped at 45 rows here rather than 62: 45 or more rows give 133*46/10+8 =
        ' 619.8, stored as 620.
        If session_rows_W2 > 45 Then
            session_rows_W2 = 45
        End If
        ListView3.Height = ColOffset * (session_rows_W2 + 1) / 10 + 8
        Exit Sub

Err1:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If session_rows_W = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            session_rows_W = 0
        End If
        Exit Sub
    End Sub

End Class
