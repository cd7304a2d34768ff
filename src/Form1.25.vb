' Builds three database monitoring screens on the form over a shared OleDb connection, using query
' texts held in the SQL() array. For the SQL trace, SubSqlMainTrace lays out the screen and resets
' the counters. GetSqlTraceData then runs once per poll, appending changed statements to TextBox1
' and to the parallel PrintB0..PrintB4 arrays. SqlTraceConv later turns those arrays into wrapped
' ListView4 rows. RsMonitor builds the resource and cursor headers, then calls SubRsMonitor, which
' refills ListView3 and ListView4; SubRsMonitor reuses the PrintB arrays, so it overwrites any
' trace data. UserTableIndex counts tables and indexes per user. Every routine shares the
' form-level oleCmd/oleReader pair and closes it in its error handler only when its own flag says
' a reader is open.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb
Imports System.Drawing.Printing.PrintDocument
Imports System.ComponentModel
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
    '
    Sub SubSqlMainTrace(ByVal strID As String, ByVal strUser As String)
        '
        Dim A0 As Integer
        A0 = 26
        'タイトル表示
        PrintTitle2 = "SQLトレース情報"
        Label6.Left = 40
        Label6.Top = 458
        Label6.Text = PrintTitle2
        Label6.Visible = True
        'ユーザタイトル
        PrintSubTitle2 = "選択されたユーザ : " & strUser & "   ID:" & strID
        Label7.Left = 240
        Label7.Top = 460
        Label7.Text = PrintSubTitle2
        Label7.Visible = True
        'リストビュー非表示
        ListView4.Visible = False
        'テキストウインドウサイズ設定・表示
        TextBox1.Text = ""
        ' TextBox1 and ListView4 share the same position at Top 490. The raw trace text shows here
        ' first; SqlTraceConv later hides TextBox1 and shows ListView4 in its place.
        TextBox1.Top = 490
        TextBox1.Left = 10
        TextBox1.Width = 1050
        TextBox1.Height = 400
        TextBox1.Visible = True
        'リストビュー位置設定
        ListView4.Left = 20
        ListView4.Top = 490
        ListView4.Width = 1050
        ListView4.Height = 24
        'SQLトレース初期化
        SqlCount = 0 'SQL件数初期化
        SqlCommOld = "" 'SQL文字列初期化
        executeOld = 0 'SQL実行回数初期化
        TextBox1.Text = ""
        ' ヘッダー設定
        PrintHeader2(0) = "No."
        PrintHeader2(1) = "実行時間"
        PrintHeader2(2) = "実行回数"
        PrintHeader2(3) = "ﾛｰﾄﾞ回数"
        PrintHeader2(4) = "SQLトレース・データ"
        ' Columns and items are cleared first so that repeated calls do not stack extra columns.
        ' The five headers match the five PrintB arrays that GetSqlTraceData fills and the five
        ' cells per row that SqlTraceConv builds.
        ListView4.Columns.Clear()
        ListView4.Items.Clear()
        ListView4.Columns.Add(PrintHeader2(0), 30, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(1), 60, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(2), 60, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(3), 60, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(4), 820, HorizontalAlignment.Left)
        'WorkSection
        Button8.Text = "ﾄﾚｰｽ開始"
        Label4.Text = "ﾀｲﾏｰは1秒に設定してあります。"
        ' 1000 ms matches the one-second text shown in Label4.
        Timer1.Interval = 1000
        'SQL全表示、表への変換
        Button12.Text = "sql全表示ﾞ"
        Button12.Visible = True
        Button13.Text = "表へ変換"
        Button13.Visible = True
        'Button14 EXCELへの出力
        Button14.Text = "Excel作成"
        Button14.Visible = True
        'プリント
        Button15.Text = "prtﾌﾟﾚﾋﾞｭｰ"
        Button15.Visible = True
        Button16.Text = "ページ設定"
        Button16.Visible = True
        '
    End Sub
    '
    Sub GetSqlTraceData()
        ' Any runtime error, including a failed read, jumps to ErrorHandler, which stops Timer1.
        ' SO1 records whether the reader is open, so the handler closes it only in that case.
        On Error GoTo ErrorHandler
        Dim SO1 As Integer 'SQLカーソルフラグ
        Dim SqlExeccom As String 'SQL実行命令
        Dim SqlExecuteChar As String 'SQL実行回数・編集
        Dim SqlExecuteRows As Integer 'ロード回数
        Dim SqlExecuteRowsChar As String 'ロード回数・編集
        Dim SqlTime As String 'SQL取得時刻
        Dim LineNo As String 'ライン表示時の番号
        '
        Dim SqlCommand As String 'SQLトレース取得命令
        Dim SqlTraceFlag As Integer 'SQLトレースの種類1=>新規SQL, 2=>再実行SQL
        Dim SqlTraceFlag2 As String '再実行:表示用
        Dim clm2 As New SQLClass()
        SO1 = 0
        '
        Dim SqlUserCount As Integer = clm2.GetCountSelectUserID(SqlTraceUserID)
        If SqlUserCount = 0 Then
            Exit Sub
        End If
        ' Val turns the ID text into a number appended to the SQL(81) text; for example "123"
        ' becomes 123, and "12a" becomes 12.
        SqlCommand = SQL(81) & Val(SqlTraceUserID)
        oleCmd = New OleDb.OleDbCommand(SqlCommand, oleCn)
        oleReader = oleCmd.ExecuteReader
        SO1 = 1
        ' Only the first row is used and the result of Read is not checked. If no row comes back,
        ' GetValue raises an error and control passes to ErrorHandler.
        oleReader.Read()
        SqlExeccom = oleReader.GetValue(0)
        execute = oleReader.GetValue(1)
        SqlExecuteRows = oleReader.GetValue(2)
        oleReader.Close()
        oleCmd.Dispose()
        SO1 = 0
        ' RSet right-aligns into a fixed width, so an execute count of 42 becomes "     42" in 7
        ' characters; text longer than the width is cut to the width.
        SqlExecuteChar = RSet(execute.ToString, 7)
        SqlExecuteRowsChar = RSet(SqlExecuteRows.ToString, 6)
        '
        SqlComm = SqlExeccom
        SqlTraceFlag = 0 'SQLトレースの種類1=>新規SQL, 2=>再実行SQL
        SqlTraceFlag2 = ""
        '
        'SQLトレース情報から、実行命令をチェック
        If SqlComm <> SqlCommOld Then '前回実行したSQLと今回が異なった場合
            SqlTraceFlag = 1 '新規SQL
        End If
        If SqlComm = SqlCommOld And execute <> executeOld Then '前回SQLと同じで実行回数が異なった場合
            SqlTraceFlag = 2 '再実行SQL
            SqlTraceFlag2 = "再発行: "
        End If
        If SqlTraceFlag > 0 Then '同じSQL命令で実行回数変更なしの場合は表示しない
            'ヘッダー情報
            LineNo = RSet((SqlCount + 1).ToString, 4) 'おのおののline数
            SqlTime = TimeString
            ' The first entry is written without a leading line break or the re-issue marker.
            ' Later entries are prefixed with CRLF and, for flag 2, with the marker.
            If TextBox1.Text = "" Then
                TextBox1.Text = "No. " & LineNo & " (" & SqlTime & ")-> " & SqlComm
            Else
                TextBox1.Text = TextBox1.Text & vbCrLf & "No. " & LineNo & " (" & SqlTime & ")-> " & SqlTraceFlag2 & SqlComm
            End If
            ' Each recorded entry occupies index SqlCount in the five parallel PrintB arrays.
            ' SqlTraceConv reads indices 0 to SqlCount-1.
            PrintB0(SqlCount) = LineNo
            PrintB1(SqlCount) = SqlTime
            PrintB2(SqlCount) = SqlExecuteChar
            PrintB3(SqlCount) = SqlExecuteRowsChar
            PrintB4(SqlCount) = SqlExeccom
            SqlCount = SqlCount + 1
        End If
        ' The previous values are updated on every poll, even when nothing is recorded, so each
        ' comparison is always against the immediately preceding poll.
        SqlCommOld = SqlComm
        ' The check is for equality right after the increment, so polling stops when the 1000th
        ' entry has been stored.
        If SqlCount = 1000 Then
            Timer1.Enabled = False
            MsgBox("データはいっぱいになったので終了します。", 0, "ご連絡")
        End If
        executeOld = execute
        ProcessTimeDisp()
        '
        Exit Sub
        '
ErrorHandler: 'エラー・ハンドラである
        If SO1 = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            SO1 = 0
        End If
        Timer1.Enabled = False 'Timerを一時停止にする
        ' Error 5 (invalid procedure call or argument) is reported as the user having become
        ' invalid; any other error shows its number and description.
        If Err.Number = 5 Then
            MsgBox("　ユーザが無効になりましたので終了します。" & vbCrLf & "　メニューの選択からやり直して下さい。", 0, "警告")
        Else
            MsgBox(Err.Number & ":" & Err.Description)
        End If
    End Sub
    '
    Sub SqlTraceConv()
        On Error GoTo ErrorHandler
        Dim SQLHi As Integer 'SQL表示用行数
        Dim SQLWi As Integer 'SQL表示用行サイズ
        Dim SQLLi As Integer 'SQLの長さ
        Dim SOU1 As Integer 'SQL行数
        Dim SOU2 As Integer 'SQLの長さを行数サイズで割ったもの(段落数）
        Dim SOU3 As Integer '余り
        Dim En1, En4, En5 As Integer
        Dim SOU5 As String
        Dim SqlCount2 As Integer 'ListView表示行数
        Dim SqlLineCount As Integer 'SQL件数
        '
        ListView4.Items.Clear()
        '
        SQLWi = 100 '1行長さに編集する長さ
        ' Timer1 is disabled so that no new trace entries are appended to the PrintB arrays while
        ' the list is being built from them.
        AppCodeA = 2 '2=>SQLトレース
        Timer1.Enabled = False 'ステータス・タイマを使用停止
        'SQLトレース情報を行数分編集する
        Dim TraceConv As String = SQL(79)
        '
        SQLHi = 134
        SOU1 = 0
        SqlLineCount = SqlCount
        '
        For En1 = 0 To SqlCount - 1
            '
            ListView4.Items.Add(PrintB0(En1), SOU1)
            ListView4.Items(SOU1).SubItems.Add(PrintB1(En1)) '時刻
            ListView4.Items(SOU1).SubItems.Add(PrintB2(En1)) '実行回数
            SQLLi = PrintB4(En1).Length '文字列の長さ
            ' The segment count is the length divided by 100, rounded up: 250 characters gives 2
            ' remainder 50, so 3 segments; 200 characters gives exactly 2. An empty statement
            ' gives 0, so the inner loop is skipped and that row keeps only three cells.
            SOU2 = SQLLi \ SQLWi : SOU3 = SQLLi Mod SQLWi
            If SOU3 > 0 Then
                SOU2 = SOU2 + 1
            End If
            '段落数が1であればスルー
            If SOU2 = 1 Then
                ListView4.Items(SOU1).SubItems.Add(PrintB3(En1)) 'ロード回数
                ListView4.Items(SOU1).SubItems.Add(PrintB4(En1)) 'SQL文字列全部
            Else 'SOU2段落数が2以上の時
                ' In a wrapped statement, the first row keeps the number, time, execute count and
                ' load count. Continuation rows get dash placeholders and are labelled "継続行",
                ' except the last, which is labelled "最終行".
                For En5 = 0 To SOU2 - 1
                    '行が続くサインを出す
                    If En5 > 0 Then
                        ListView4.Items.Add("   -", SOU1)
                        ListView4.Items(SOU1).SubItems.Add("   ----") '時刻
                        ListView4.Items(SOU1).SubItems.Add("    ---") '実行回数
                    End If
                    '最初の行に備考をつける
                    If En5 = 0 Then
                        ListView4.Items(SOU1).SubItems.Add(PrintB3(En1)) 'ロード回数
                    Else
                        '最後の行に備考をつける
                        If En5 = SOU2 - 1 Then
                            ListView4.Items(SOU1).SubItems.Add("最終行")
                        Else
                            ListView4.Items(SOU1).SubItems.Add("継続行")
                        End If
                    End If
                    ' En4 is the 1-based start position for Mid: segment 0 starts at 1, segment 1
                    ' at 101, segment 2 at 201. The last segment takes the rest of the text
                    ' without a length.
                    En4 = En5 * SQLWi + 1
                    If En5 = SOU2 - 1 Then '最後の行
                        SOU5 = Mid(PrintB4(En1), En4)
                        ListView4.Items(SOU1).SubItems.Add(SOU5) '編集した行を追加する
                    Else
                        '初めから最後の１個前までは指定の長さ(100)で切り出し
                        SOU5 = Mid(PrintB4(En1), En4, SQLWi) '指定された長さ(100)で切り出し
                        ListView4.Items(SOU1).SubItems.Add(SOU5) '編集した行を追加する
                        ' SOU1 moves on here for every segment except the last; the last segment's
                        ' move is done by the increment after the loop. For example, 3 segments
                        ' fill rows k, k+1 and k+2 and leave SOU1 at k+3.
                        SOU1 = SOU1 + 1
                    End If
                Next En5
            End If
            SOU1 = SOU1 + 1
        Next En1
        '
        SqlCount2 = SOU1
        PrintLineCount = SqlCount
        '
        If SqlCount2 > 30 Then
            SqlCount2 = 30
        End If
        ' Visible rows are capped at 30. For 10 rows, 133*13/10+6 = 178.9, which is rounded to 179
        ' when assigned to the integer Height; at the cap the height is 445.
        ListView4.Height = 133 * (SqlCount2 + 3) / 10 + 6
        TextBox1.Visible = False
        ListView4.Visible = True
        '
        Exit Sub
        '
ErrorHandler: 'エラー・ハンドラである
        Timer1.Enabled = False 'Timerを一時停止にする
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub
    '
    Sub RsMonitor()
        On Error GoTo ErrorHandler
        Dim clm As Cl1
        clm = New Cl1()
        Dim A2 As Integer
        A2 = 0
        ' A LoginCheck result of 0 ends the method before any part of the display is changed.
        If clm.LoginCheck() = 0 Then '決められたユーザーか？
            Exit Sub
        End If
        ' リソース・モニターのヘッダ部
        PrintTitle = "リソース・モニター"
        PrintHeader(0) = "No."
        PrintHeader(1) = "リソースの名前 "
        PrintHeader(2) = "現在の数"
        PrintHeader(3) = "最大使用数"
        PrintHeader(4) = "初期割り当て数"
        PrintHeader(5) = "最大制限数"
        Label1.Text = PrintTitle
        Label1.Top = 8
        Label2.Visible = False '件数ラベル消去
        Panel1.Height = Panel1Hi 'パネルの高さ設定
        ListView3.Visible = True 'リソース表示
        ListView2.Visible = False 'ユーザ毎表は使わない
        ListView3.Left = 60
        ListView3.Top = 38
        ListView3.Width = 605 '総リソース表示
        ListView3.Height = 100 '総リソース表示
        ' ヘッダー追加
        ListView3.Columns.Clear() 'コラム削除
        ListView3.Items.Clear() 'アイテム削除
        ListView3.Columns.Add(PrintHeader(0), 40, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 100, HorizontalAlignment.Left)
        ' This height replaces the value of 100 set a few lines above.
        ListView3.Height = 308 '
        ' カーソル使用数モニター
        PrintTitle2 = "カーソル使用数・モニター"
        Label6.Text = PrintTitle2
        PrintHeader2(0) = "No."
        PrintHeader2(1) = "セッションID"
        PrintHeader2(2) = "ユーザ名"
        PrintHeader2(3) = "カーソル使用数"
        PrintHeader2(4) = "カーソル最大値"
        PrintHeader2(5) = "カーソル使用率"
        ListView4.Visible = True
        ListView4.Left = 60
        ListView4.Top = 480
        ListView4.Width = 610
        ListView4.Height = 30
        ' カーソル使用数モニター
        ' ヘッダー追加
        ListView4.Columns.Clear() 'コラム削除
        ListView4.Items.Clear() 'アイテム削除
        ListView4.Columns.Add(PrintHeader2(0), 40, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(1), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(2), 150, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(3), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(4), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(5), 100, HorizontalAlignment.Left)
        Label6.Left = 60
        Label6.Top = 450
        Label6.Visible = True
        'タイマー設定
        Timer1Interval = 3
        ' SubRsMonitor is called once at this point so both lists are filled immediately. The
        ' start time is recorded afterwards, and SectionButton2_1 is then run before
        ' SectionButton2.
        SubRsMonitor()
        InitialTime = DateTime.Now 'タイマの設定
        ProcessTime = InitialTime 'タイマの設定
        'アクティビティ時間計測のタイマーセットのための実行である
        SectionButton2_1()
        SectionButton2()
        Button16.Text = "全面表示"
        Button16.Visible = True
        'オラクルトレース
        Timer1.Interval = 3000
        Label4.Left = 850
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄ。ﾀｲﾏは3秒です。"
        Label4.Visible = True
        Exit Sub
        '
ErrorHandler: 'エラー・ハンドラである
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub
    '
    Sub SubRsMonitor()
        On Error GoTo ErrorHandler
        Dim clm As New Cl1()
        Dim A1, A2 As Integer
        Dim A3 As Integer 'カーソル使用数
        Dim A4 As String '表示形式
        Dim A5 As String 'カーソル使用率
        Dim A6 As String 'ユーザ名
        Dim A8, A9 As Integer '追加項目件数
        Dim A10 As Integer '表示行数の上限
        Dim A11() As Integer '現在の数
        Dim q As Integer
        Dim A15() As String 'リソースの名前
        Dim A11Exe2 As Integer
        Dim A13() As String '初期割り当て数
        Dim A14() As Integer '最大使用数
        Dim A16 As Integer ' 最大カーソル数
        Dim A17() As String '最大制限数
        Dim clm2 As New SQLClass()
        ' Each array has bounds 0 to 25, so it holds 26 resource rows. A 27th row raises an index
        ' error and control passes to ErrorHandler.
        ReDim A15(25)
        ReDim A13(25)
        ReDim A17(25)
        ReDim A11(25)
        ReDim A14(25)
        A4 = "##0.00%" '表示形式
        A11Exe2 = 0 'カーソル件数
        A9 = 0
        A2 = 1340
        ' With RsMoniFlag 0 the resource section stays visible. Any other value hides it, and
        ' further down the cursor list moves to the top with a limit of 46 rows instead of 20.
        If RsMoniFlag = 0 Then
            Label1.Visible = True
            Label2.Visible = True
            ListView3.Visible = True
        Else
            Label1.Visible = False
            Label2.Visible = False
            ListView3.Visible = False
        End If
        ListView3.Items.Clear() 'アイテム削除
        '
        'パフォーマンスビュー
        ' リソース・モニター
        oleCmd = New OleDb.OleDbCommand(SQL(95), oleCn)
        oleReader = oleCmd.ExecuteReader
        ' A11Exe2 marks the reader as open, so ErrorHandler closes it only while a query is in
        ' progress.
        A11Exe2 = 1 'SQLカーソル番号1
        '--
        Do Until oleReader.Read = False
            A15(A9) = oleReader.GetValue(0)
            A11(A9) = oleReader.GetValue(1) '現在の数
            A14(A9) = oleReader.GetValue(2) '最大使用数
            A13(A9) = oleReader.GetValue(3)
            A17(A9) = oleReader.GetValue(4)
            A9 = A9 + 1
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        A11Exe2 = 0 'SQLカーソルを閉じる
        ''------
        A8 = A9
        For A9 = 0 To A8 - 1
            '無制限の場合表示を代える
            If A13(A9) = " UNLIMITED" Then A13(A9) = "    無制限"
            If A17(A9) = " UNLIMITED" Then A17(A9) = "    無制限"
            ' The PrintA arrays hold display strings, with the row number right-aligned in 4
            ' characters and the counts in 10.
            PrintA0(A9) = RSet((A9 + 1).ToString, 4)
            PrintA1(A9) = A15(A9)
            PrintA2(A9) = RSet(A11(A9).ToString, 10)
            PrintA3(A9) = RSet(A14(A9).ToString, 10)
            PrintA4(A9) = A13(A9)
            PrintA5(A9) = A17(A9)
            ListView3.Items.Add(PrintA0(A9), A9)
            ListView3.Items(A9).SubItems.Add(PrintA1(A9))
            ListView3.Items(A9).SubItems.Add(PrintA2(A9))
            ListView3.Items(A9).SubItems.Add(PrintA3(A9))
            ListView3.Items(A9).SubItems.Add(PrintA4(A9))
            ListView3.Items(A9).SubItems.Add(PrintA5(A9))
        Next A9
        HashCount = A8
        Label2.Top = 10
        Label2.Left = 240
        Label2.Text = "件数:" & A8
        PrintSubTitle = Label2.Text
        PrintLineCount = A8 '件数
        'ListView3のリストボックス位置とサイズ設定
        ListView3.Height = 309
        ' カーソル使用数モニター値取得
        If RsMoniFlag = 0 Then
            A10 = 20
            Label6.Top = 450
            ListView4.Top = 480
        Else
            A10 = 46
            Label6.Top = 8
            ListView4.Top = 38
        End If
        ListView4.Items.Clear() 'アイテム削除
        A16 = clm2.GetCursorMax() '最大カーソル数
        A9 = 0
        oleCmd = New OleDb.OleDbCommand(SQL(101), oleCn)
        oleReader = oleCmd.ExecuteReader
        A11Exe2 = 1
        '--
        Do Until oleReader.Read = False
            A1 = oleReader.GetValue(0) 'セッションＩＤ
            A6 = oleReader.GetValue(1) 'username
            A3 = oleReader.GetValue(2)
            ' The usage rate is the session's cursor count divided by the GetCursorMax value,
            ' formatted as "##0.00%"; for example, 150 of 300 becomes "50.00%".
            A5 = Format(A3 / A16, A4)
            ' These writes go into the same PrintB arrays that GetSqlTraceData fills, so they
            ' replace any stored trace entries.
            PrintB0(A9) = RSet((A9 + 1).ToString, 5)
            PrintB1(A9) = RSet(A1.ToString, 10)
            PrintB2(A9) = A6
            PrintB3(A9) = RSet(A3.ToString, 10) '
            PrintB4(A9) = RSet(A16.ToString, 10) '
            PrintB5(A9) = RSet(A5, 10) '
            ListView4.Items.Add(PrintB0(A9), A9)
            ListView4.Items(A9).SubItems.Add(PrintB1(A9))
            ListView4.Items(A9).SubItems.Add(PrintB2(A9))
            ListView4.Items(A9).SubItems.Add(PrintB3(A9))
            ListView4.Items(A9).SubItems.Add(PrintB4(A9)) 'カーソル最大数
            ListView4.Items(A9).SubItems.Add(PrintB5(A9)) 'カーソル使用率
            A9 = A9 + 1
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        A11Exe2 = 0 'SQLカーソルを閉じる
        q = A9 '総件数
        If q > A10 Then
            q = A10
        End If
        ' With A2 = 1340 and rows capped at A10, 5 sessions give 1340*6/100+8 = 88.4, which is
        ' rounded to 88.
        ListView4.Height = (A2) * (q + 1) / 100 + 8
        ProcessTimeDisp()
        Exit Sub
        '
ErrorHandler: 'エラー・ハンドラである
        MsgBox(Err.Number & ":" & Err.Description)
        ' The message is shown before the open reader is closed.
        If A11Exe2 = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            A11Exe2 = 0 'SQLカーソルを閉じる
        End If
    End Sub
    '
    Sub UserTableIndex()
        On Error GoTo ErrorHandler
        Dim clm As Cl1
        clm = New Cl1()
        ' Bounds of 300 give 301 elements per array; S220 holds the limit checked while reading
        ' users.
        Dim S216(300), S218(300) As String
        Dim S217(300), S214(300), S215(300), S219(300), S5(300), S6(300) As Integer
        Dim S80, S90, S91, S209 As Integer
        Dim S100, S110 As Integer
        Dim S200 As Integer
        Dim S205 As Integer
        Dim S210, S211, S212, S213, S231 As String
        Dim S220 As Integer '配列サイズ
        Dim S241 As Integer 'SQLカーソルフラグ
        Dim S242 As Integer
        '
        S220 = 300 '配列サイズ
        S241 = 0 'カーソル未使用
        If clm.LoginCheck() = 0 Then
            Exit Sub
        End If
        S205 = 133
        Label1.Text = "ユーザー表、索引詳細情報"
        Label1.Top = 10 'ﾗﾍﾞﾙ位置
        Panel1.Height = Panel1Hi 'パネルの高さ設定
        ListView3.Left = 35
        ListView3.Top = 35
        ListView3.Width = 440
        ListView3.Height = 23
        ListView3.Visible = True
        ' ヘッダー追加
        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add("No.", 45, HorizontalAlignment.Left)
        ListView3.Columns.Add("ユーザ名", 120, HorizontalAlignment.Left)
        ListView3.Columns.Add("ユーザID", 70, HorizontalAlignment.Left)
        ListView3.Columns.Add("表の数", 90, HorizontalAlignment.Left)
        ListView3.Columns.Add("索引の数", 90, HorizontalAlignment.Left)
        'カウンタ初期化
        For S200 = 0 To 299 '
            S214(S200) = 0 '　　表
            S215(S200) = 0 '　　索引
        Next S200 '配列
        S200 = 0
        oleCmd = New OleDb.OleDbCommand(SQL(70), oleCn)
        oleReader = oleCmd.ExecuteReader
        S241 = 1 'SQLカーソルオン
        Do Until oleReader.Read = False
            '取得されたデータをそれぞれの変数にセット
            S216(S200) = oleReader.GetValue(0)
            S217(S200) = oleReader.GetValue(1)
            S200 = S200 + 1
            If S200 > S220 Then
                MsgBox("ユーザー数が制限数 : " & S220 & " を超えました。処理を終了します。", 0, "警告")
                GoTo AA999
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        S241 = 0 'SQLカーソルオフ
        S209 = S200
        ''----------- コマンド実行
        '表
        oleCmd = New OleDb.OleDbCommand(SQL(71), oleCn)
        oleReader = oleCmd.ExecuteReader
        S241 = 1 'SQLカーソルオン
        Do Until oleReader.Read = False
            '取得されたデータをそれぞれの変数にセット
            S211 = oleReader.GetValue(0)
            S80 = oleReader.GetValue(1)
            ' usernameがどの行に格納されているかを取り出し、その行に表の数を入れる
            S110 = clm.GetUserNo(S209, S216, S211)
            S214(S110) = S80 'S214()のいずれかの内容に入れる
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        S241 = 0 'SQLカーソルオフ
        '索引
        oleCmd = New OleDb.OleDbCommand(SQL(72), oleCn)
        oleReader = oleCmd.ExecuteReader
        S241 = 1 'SQLカーソルオン
        Do Until oleReader.Read = False
            '取得されたデータをそれぞれの変数にセット
            S211 = oleReader.GetValue(0)
            S91 = oleReader.GetValue(1)
            ' usernameがどの行に格納されているかを取り出し、その行に索引の数を入れる
            S110 = clm.GetUserNo(S209, S216, S211)
            S215(S110) = S91 'S215()のいずれかの内容に入れる
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        S241 = 0 'SQLカーソルオフ
        '
        S100 = 0
        ' Only users with at least one table or index are kept. They are copied down into S218,
        ' S219, S5 and S6, and S100 becomes the count of kept rows.
        For S200 = 0 To S209
            If S214(S200) + S215(S200) > 0 Then '表も索引も1もない場合は除く
                S218(S100) = S216(S200)
                S219(S100) = S217(S200)
                S5(S100) = S214(S200)
                S6(S100) = S215(S200)
                S100 = S100 + 1
            End If
        Next S200
        '
        '
        For S200 = 0 To S100 - 1
            S90 = S200 + 1
            S210 = S90.ToString
            S210 = RSet(S210, 3)
            S231 = S219(S200).ToString
            S231 = RSet(S231, 6)
            S212 = S5(S200).ToString
            S212 = RSet(S212, 6)
            S213 = S6(S200).ToString
            S213 = RSet(S213, 6)
            ListView3.Items.Add(S210, S200)
            ListView3.Items(S200).SubItems.Add(S218(S200))
            ListView3.Items(S200).SubItems.Add(S231)
            ListView3.Items(S200).SubItems.Add(S212)
            ListView3.Items(S200).SubItems.Add(S213)
        Next S200
        S242 = S100
        If S242 >= 20 Then
            S242 = 20
        End If
        ' Visible rows are capped at 20. At the cap, 133*21/10+5 = 284.3, which is rounded to a
        ' height of 284.
        ListView3.Height = (S205) * (S242 + 1) / 10 + 5
        '
        RadioButton1.Top = 90
        RadioButton2.Top = 114
        RadioButton1.Left = 550
        RadioButton2.Left = 550
        ' AppCodeA set to 1 and full-row selection go with the Label4 text that asks the user to
        ' click a row for the detail table.
        RadioButton1.Checked = True
        RadioButton2.Checked = False
        RadioButton1.Visible = True
        RadioButton2.Visible = True
        ListView3.FullRowSelect = True
        Label4.Left = 850
        Label4.Text = "上の表の行をｸﾘｯｸして下さい。詳細表が出ます。"
        AppCodeA = 1 '1=>ユーザ毎表情報
        Exit Sub
' The handler falls through into AA999, so both runtime errors and the user-limit abort close a
' reader left open.
ErrorHandler: 'エラー・ハンドラである
        MsgBox(Err.Number & ":" & Err.Description)
AA999:
        If S241 = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            S241 = 0
        End If
    End Sub
End Class
