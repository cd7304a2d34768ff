' Fills the form's list views with database monitoring results read through the form-level OleDb
' connection oleCn. SubSQLMonitor lists one row per statement in ListView3 and keeps each row's
' hash in Hash. SQLMonitorSelect takes a hash value and fills ListView4 with the matching
' statement text, split into 100-character rows. RollbackSegMoni checks the login, builds the
' column headers of ListView3 and ListView4, and then calls SubRollbackMonitor, which runs two
' queries to fill them. Every filling method reuses the form-level oleCmd and oleReader fields,
' and a local MsgFlg tells its error handler whether a reader is open.
Option Strict Off
Option Explicit On
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs SQLMoniStr and rebuilds the item rows of ListView3. Only the items are cleared here, so
    ''' ListView3 must already have at least five columns.
    ''' </summary>
    Public Sub SubSQLMonitor()

        ' Any runtime error jumps to HError, including a DBNull value hitting CInt or CStr. Rows
        ' added before the error stay in the list.
        On Error GoTo HError

        Dim Cl1cls As New Cl1
        Dim SqlHash, SelectCount As Integer
        Dim HashString, SqlWork2 As String

        Dim i As Integer
        Dim MsgFlg As Integer
        Dim TempStr, ProgName, NoStr As String
        ' wSr is a row height scaled by ten. It feeds the height formula below.
        Dim wSr As Integer = 133

        MsgFlg = 0

        SelectCount = 0
        Label2.Visible = True
        ' Clearing first keeps each new item's index equal to SelectCount, which the
        ' Items.Item(SelectCount) calls below rely on.
        ListView3.Items.Clear()

        oleCmd = New OleDbCommand(SQLMoniStr, oleCn)

        oleReader = oleCmd.ExecuteReader

        ' While MsgFlg is 1, HError knows a reader is open and closes it along with the command.
        MsgFlg = 1

        Do Until oleReader.Read = False

            SqlHash = CInt(oleReader.GetValue(0))
            ProgName = CStr(oleReader.GetValue(1))
            HashString = CStr(oleReader.GetValue(2))
            SqlWork2 = CStr(oleReader.GetValue(3))
            ' Hash and the PrintA arrays are indexed by SelectCount, so entry n of each lines up
            ' with ListView3 item n. None of these arrays is resized here.
            Hash(SelectCount) = CStr(oleReader.GetValue(4))

            TempStr = SqlHash.ToString
            ' RSet right-aligns the text in a fixed width, so hash 4711 becomes "  4711". A value
            ' longer than 6 characters keeps only its leftmost 6.
            TempStr = RSet(TempStr, 6)
            ' The placeholder program name from the query is replaced by display text before it is
            ' stored.
            If ProgName = "未定義" Then ProgName = "Inner Oracle "

            NoStr = RSet((SelectCount + 1).ToString, 3)
            PrintA0(SelectCount) = NoStr
            PrintA1(SelectCount) = TempStr
            PrintA2(SelectCount) = ProgName
            PrintA3(SelectCount) = HashString
            PrintA4(SelectCount) = SqlWork2

            ' The second argument is an image index, not a position; the item is appended to the
            ' end.
            ListView3.Items.Add(PrintA0(SelectCount), SelectCount)
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA1(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA2(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA3(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA4(SelectCount))
            SelectCount = SelectCount + 1
        Loop

        oleReader.Close()
        oleCmd.Dispose()
        MsgFlg = 0
        ' HashCount records how many Hash entries this call filled.
        HashCount = SelectCount
        Label2.Text = "件数:" & CStr(SelectCount)

        PrintTitle2 = "ＳＱＬ文の詳細"
        Label6.Left = 40
        Label6.Top = 670
        Label6.Text = PrintTitle2
        Label6.Visible = True

        Label7.Top = 674
        Label7.Left = 320
        Label7.Width = 450
        Label7.Text = "上の表のNo.をｸﾘｯｸして下さい。SQL文の詳細情報が表示されます。"
        Label7.Visible = True

        PrintSubTitle = Label2.Text
        PrintLineCount = SelectCount

        ' The list grows with the row count up to 45 rows. For 5 rows, 133 * 6 / 10 + 10 = 89.8,
        ' which CInt rounds to 90. At 45 or more rows the result is 621.8, rounded to 622.
        i = SelectCount
        If i > 45 Then i = 45
        ListView3.Height = CInt(((wSr * (i + 1)) / 10) + 10)

        ProcessTimeDisp()

        ListView4.FullRowSelect = True
        Exit Sub

HError:

        MsgBox(CStr(Err.Number) & ":" & Err.Description)

        ' Only when the reader was opened does it need closing; an error before ExecuteReader
        ' skips this.
        If MsgFlg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            MsgFlg = 0
        End If

    End Sub


    ''' <summary>
    ''' Runs SQL(79) for one hash value and lists the statement text in ListView4, one 100-character
    ''' slice per row, with the statement's two counts on its first row. It also gathers the full
    ''' texts in SqlComm.
    ''' </summary>
    Public Sub SQLMonitorSelect(ByVal SqlWork As String, ByVal ProgName As String, ByVal HashData As String)

        On Error GoTo HError

        Dim TempStr, TempStr2, TempStr0, SqlWork2, Sql10, SQLOLD As String
        Dim ss3, wSe, wSr, wLen, w2 As Integer
        Dim SelectCount, HashData2 As Integer
        Dim MsgFlg As Integer
        Dim w00, w11, i, y As Integer

        Dim RunCount, RunCount2 As Integer

        MsgFlg = 0

        Dim Works As String
        Works = Me.Text

        ' A SqlWork whose first five characters are "table" leaves ListView4 empty and shrunk, and
        ' no query is run.
        SqlWork2 = Strings.Left(SqlWork, 5)

        Label7.Width = 650

        If SqlWork2 = "table" Then
            Label7.Text = "Sqlのデータは作成されませんでした。"

            ListView4.Height = 20
            ListView4.Columns.Clear()
            ListView4.Items.Clear()
            Exit Sub
        End If

        If ProgName = "ORADOTNET.exe" Then
            Label7.Text = "Sqlのデータは作成されませんでした。"

            ListView4.Height = 20
            ListView4.Columns.Clear()
            ListView4.Items.Clear()
            MsgBox("  このプログラムのＳＱＬ文の詳細を,見る事はできません。 ", , "注意! ごめんなさい。")
            Exit Sub
        End If

        ListView4.Columns.Clear()
        ListView4.Items.Clear()

        ' This value of i is replaced inside the loop by each statement's length.
        i = Works.Length

        PrintHeader2(0) = "No."
        PrintHeader2(1) = "実行回数"
        PrintHeader2(2) = "ﾛｰﾄﾞ回数"
        PrintHeader2(3) = "    SQL文"

        ListView4.Top = 700
        ListView4.Left = 30
        ListView4.Visible = True
        ListView4.Width = 820
        ListView4.Height = 20

        ListView4.Columns.Clear()
        ListView4.Items.Clear()

        ListView4.Columns.Add("No.", 30, HorizontalAlignment.Left)
        ListView4.Columns.Add("実行回数", 60, HorizontalAlignment.Left)
        ListView4.Columns.Add("ﾛｰﾄﾞ回数", 60, HorizontalAlignment.Left)
        ListView4.Columns.Add("    SQL文", 660, HorizontalAlignment.Left)

        ' The "?" is OleDb's positional parameter marker. The parameter added next is bound to it
        ' by position, and a Nothing HashData is sent as "".
        SQLOLD = SQL(79) + "?"
        wLen = 100
        SelectCount = 0
        HashData2 = 0

        wSr = 134


        ' SqlComm collects every statement text read below, joined by CR LF, and stays set after
        ' this method returns. An empty SqlComm means no statement was read.
        SqlComm = ""

        oleCmd = New OleDbCommand(SQLOLD, oleCn)
        oleCmd.Parameters.AddWithValue("HashData", If(HashData, ""))

        oleReader = oleCmd.ExecuteReader
        ' While MsgFlg is 1, HError closes the reader and disposes the command.
        MsgFlg = 1

        Do Until oleReader.Read = False

            Sql10 = CStr(oleReader.GetValue(0))
            RunCount = CInt(oleReader.GetValue(1))
            RunCount2 = CInt(oleReader.GetValue(2))

            TempStr = Strings.Left(Sql10, i)
            i = Sql10.Length
            ' Worked example: length 250 gives (250 \ 100) = 2, and 250 Mod 100 = 50 adds one, so
            ' 3 display rows. Empty text gives 0 rows but still counts as a statement in
            ' HashData2.
            wSe = i \ wLen
            ss3 = i Mod wLen
            If ss3 > 0 Then wSe = wSe + 1


            ' The first row of a statement carries its number and both counts. Later rows show
            ' dashes, with 最終行 on the last row and 継続行 on the rows in between. A one-row statement
            ' takes only the first branch.
            For y = 1 To wSe
                If y = 1 Then
                    w2 = HashData2 + 1
                    TempStr2 = RSet(w2.ToString, 3)
                    Works = RSet(RunCount.ToString, 6)
                    TempStr0 = RSet(RunCount2.ToString, 6)
                Else
                    If y = wSe Then
                        TempStr2 = "  -"
                        Works = "     -"
                        TempStr0 = "最終行"
                    Else
                        TempStr2 = "  -"
                        Works = "     -"
                        TempStr0 = "継続行"
                    End If
                End If
                PrintB0(SelectCount) = TempStr2
                PrintB1(SelectCount) = Works
                PrintB2(SelectCount) = TempStr0
                ListView4.Items.Add(PrintB0(SelectCount), SelectCount)
                ListView4.Items.Item(SelectCount).SubItems.Add(PrintB1(SelectCount))
                ListView4.Items.Item(SelectCount).SubItems.Add(PrintB2(SelectCount))
                ' Row y covers characters wLen * y - 99 through wLen * y, counted from 1. For a
                ' 250-character text, row 3 has w00 = 201 and w11 = 300, which is past the end, so
                ' Mid takes characters 201 to 250.
                w00 = wLen * y - (wLen - 1)
                w11 = wLen * y
                If w11 > i Then
                    SqlWork2 = Mid(Sql10, w00)
                Else
                    SqlWork2 = Mid(Sql10, w00, (w11 - w00 + 1))
                End If
                PrintB3(SelectCount) = SqlWork2
                ListView4.Items.Item(SelectCount).SubItems.Add(PrintB3(SelectCount))
                SelectCount = SelectCount + 1
            Next y

            ' HashData2 counts statements, which number the first rows, while SelectCount counts
            ' display rows.
            HashData2 = HashData2 + 1

            If SqlComm <> "" Then SqlComm = SqlComm & ControlChars.CrLf
            SqlComm = SqlComm & Sql10
        Loop

        oleReader.Close()
        oleCmd.Dispose()
        MsgFlg = 0

        ' Height is capped at 10 rows. For 3 rows, 134 * 4 / 10 + 10 = 63.6, which rounds to 64.
        ' At 10 or more rows it is 157.4, which rounds to 157.
        y = SelectCount
        PrintLineCount2 = SelectCount

        If y > 10 Then y = 10
        ListView4.Height = CInt((wSr * (y + 1) / 10) + 10)

        ' The hint text depends on whether any statement text was gathered into SqlComm.
        If SqlComm <> "" Then
            Label7.Text = "下の [Sqlﾌｧｲﾙ] ボタンを押すとSQL文をファイルに落とす事ができます。"
        Else
            Label7.Text = "Sqlのデータは作成されませんでした。"
        End If



        Exit Sub

HError:

        MsgBox(CStr(Err.Number) & ":" & Err.Description)

        If MsgFlg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            MsgFlg = 0
        End If
    End Sub

    ''' <summary>
    ''' Sets up the rollback-segment screen. It builds the ListView3 and ListView4 headers and does
    ''' a first fill through SubRollbackMonitor, then labels the four control buttons and sets the
    ''' timer interval.
    ''' </summary>
    Public Sub RollbackSegMoni()

        On Error GoTo HError

        Dim Cl1cls As New Cl1
        Dim rc As Integer

        ' A zero from LoginCheck ends the method before any control is changed.
        rc = Cl1cls.LoginCheck()
        If rc = 0 Then

            Exit Sub

        End If

        PrintTitle = "ロールバック・セグメント・モニター"

        PrintHeader(0) = "ID"
        PrintHeader(1) = "セグメント名"
        PrintHeader(2) = "状態"
        PrintHeader(3) = "サイズﾞ(バイト)"
        PrintHeader(4) = "エクステント"
        PrintHeader(5) = "トランザクション"
        PrintHeader(6) = "書込バイト"
        PrintHeader(7) = "ヘッダー取得"
        PrintHeader(8) = "ヘッダー待機"
        PrintHeader(9) = "現エクステント数"
        PrintHeader(10) = "現ブロック数"

        Label1.Text = PrintTitle

        Label2.Left = 380
        Label2.Top = 16

        ListView1.Visible = False
        ListView2.Visible = False
        Panel1.Height = Panel1Hi

        ListView3.Left = 20
        ListView3.Top = 50
        ListView3.Width = 990
        ListView3.Height = 22
        ListView3.Visible = True

        ' The columns are rebuilt on each call. SubRollbackMonitor clears only items, so it relies
        ' on the 11 columns set here for ListView3 and the 7 set below for ListView4.
        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 60, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 85, HorizontalAlignment.Left)

        PrintTitle2 = "ロールバックセグメント使用量"

        PrintHeader2(0) = "No"
        PrintHeader2(1) = "ユーザ名"
        PrintHeader2(2) = "ロールバックセグメント名"
        PrintHeader2(3) = "使用ブロック数"
        PrintHeader2(4) = "使用レコード数"
        PrintHeader2(5) = "トランザクション開始時間"
        PrintHeader2(6) = "経過時間"

        Label6.Left = 40
        Label6.Top = 445
        Label6.Text = PrintTitle2
        Label6.Visible = True

        ListView4.Visible = True
        ListView4.Left = 30
        ListView4.Top = 480
        ListView4.Width = 800
        ListView4.Height = 22

        ListView4.Columns.Clear()
        ListView4.Items.Clear()

        ListView4.Columns.Add(PrintHeader2(0), 30, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(1), 130, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(2), 160, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(3), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(4), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(5), 160, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(6), 80, HorizontalAlignment.Left)

        ' Fills both lists once right away, before any timer tick.
        SubRollbackMonitor()

        Button8.Text = "計測開始"
        Button8.Visible = True
        Button9.Text = "処理中断"
        Button9.Visible = True
        Button10.Text = "処理再開"
        Button10.Visible = True
        Button11.Text = "ﾀｲﾏｰ変更"
        Button11.Visible = True

        SectionButton2()

        ' 3000 ms matches the 3 seconds named in the label. Setting Interval does not start or
        ' stop the timer.
        Timer1.Interval = 3000
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄ。ﾀｲﾏは3秒です。"
        Label4.Visible = True

        Timer1.Interval = 3000

        Exit Sub

HError:

        MsgBox(CStr(Err.Number) & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' Refills both lists: SQL(58) gives one segment row per record in ListView3, then SQL(98)
    ''' gives one usage row per record in ListView4. Items are cleared first, so the method can run
    ''' again and again on the same columns.
    ''' </summary>
    Public Sub SubRollbackMonitor()

        On Error GoTo HError

        Dim Cl1cls As New Cl1
        Dim ExtAdd, SelectCount, MaxHyouji As Integer

        Dim MsgFlg As Integer

        MsgFlg = 0

        ' MaxHyouji caps the number of rows counted when each list's height is set.
        MaxHyouji = 22
        SelectCount = 0
        Dim wSr As Integer = 133

        Label2.Visible = True
        ListView3.Items.Clear()

        oleCmd = New OleDbCommand(SQL(58), oleCn)
        oleReader = oleCmd.ExecuteReader

        ' MsgFlg marks the first reader as open for HError.
        MsgFlg = 1

        Dim Seg_Id As Integer
        Dim Seg_Name As String
        Dim Seg_State As String
        Dim Seg_Size As Integer
        Dim Seg_Extends As Integer
        Dim Seg_Xacts As Integer
        Dim Seg_Writes As Integer
        Dim Seg_Gets As Integer
        Dim Seg_Waits As Integer
        Dim Seg_XtNo As Integer
        Dim Seg_BlNo As Integer

        Dim Seg_Id_Str As String
        Dim Seg_Size_Str As String
        Dim Seg_Extends_Str As String
        Dim Seg_Xacts_Str As String
        Dim Seg_Writes_Str As String
        Dim Seg_Gets_Str As String
        Dim Seg_Waits_Str As String
        Dim Seg_XtNo_Str As String
        Dim Seg_BlNo_Str As String

        Do Until oleReader.Read = False

            Seg_Id = CInt(oleReader.GetValue(0))
            Seg_Name = CStr(oleReader.GetValue(1))
            Seg_State = CStr(oleReader.GetValue(2))
            Seg_Size = CInt(oleReader.GetValue(3))
            Seg_Extends = CInt(oleReader.GetValue(4))
            Seg_Xacts = CInt(oleReader.GetValue(5))
            Seg_Writes = CInt(oleReader.GetValue(6))
            Seg_Gets = CInt(oleReader.GetValue(7))
            Seg_Waits = CInt(oleReader.GetValue(8))
            Seg_XtNo = CInt(oleReader.GetValue(9))
            Seg_BlNo = CInt(oleReader.GetValue(10))

            Seg_Size_Str = Seg_Size.ToString
            ' Each number is right-aligned to its own fixed width. A value longer than its width
            ' keeps only its leftmost characters.
            Seg_Size_Str = RSet(Seg_Size_Str, 14)

            Seg_Extends_Str = Seg_Extends.ToString
            Seg_Extends_Str = RSet(Seg_Extends_Str, 8)

            Seg_Xacts_Str = Seg_Xacts.ToString
            Seg_Xacts_Str = RSet(Seg_Xacts_Str, 8)

            Seg_Writes_Str = Seg_Writes.ToString
            Seg_Writes_Str = RSet(Seg_Writes_Str, 10)

            Seg_Gets_Str = Seg_Gets.ToString
            Seg_Gets_Str = RSet(Seg_Gets_Str, 10)

            Seg_Waits_Str = Seg_Waits.ToString
            Seg_Waits_Str = RSet(Seg_Waits_Str, 7)

            Seg_XtNo_Str = Seg_XtNo.ToString
            Seg_XtNo_Str = RSet(Seg_XtNo_Str, 8)

            Seg_BlNo_Str = Seg_BlNo.ToString
            Seg_BlNo_Str = RSet(Seg_BlNo_Str, 8)

            Seg_Id_Str = Seg_Id.ToString
            Seg_Id_Str = RSet(Seg_Id_Str, 3)

            PrintA0(SelectCount) = Seg_Id_Str
            PrintA1(SelectCount) = Seg_Name
            PrintA2(SelectCount) = Seg_State
            PrintA3(SelectCount) = Seg_Size_Str
            PrintA4(SelectCount) = Seg_Extends_Str
            PrintA5(SelectCount) = Seg_Xacts_Str
            PrintA6(SelectCount) = Seg_Writes_Str
            PrintA7(SelectCount) = Seg_Gets_Str
            PrintA8(SelectCount) = Seg_Waits_Str
            PrintA9(SelectCount) = Seg_XtNo_Str
            PrintA10(SelectCount) = Seg_BlNo_Str

            ListView3.Items.Add(PrintA0(SelectCount), SelectCount)
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA1(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA2(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA3(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA4(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA5(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA6(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA7(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA8(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA9(SelectCount))
            ListView3.Items.Item(SelectCount).SubItems.Add(PrintA10(SelectCount))

            SelectCount = SelectCount + 1
        Loop

        oleReader.Close()
        oleCmd.Dispose()
        MsgFlg = 0
        Label2.Text = "件数:" & CStr(SelectCount)

        PrintSubTitle = Label2.Text
        PrintLineCount = SelectCount

        ' The height is capped at 22 rows. With 0 rows it is 133 * 1 / 10 + 6 = 19.3, which rounds
        ' to 19. At 22 or more rows it is 311.9, which rounds to 312.
        ExtAdd = SelectCount
        If ExtAdd >= MaxHyouji Then ExtAdd = MaxHyouji

        ListView3.Height = CInt(((wSr * (ExtAdd + 1)) / 10) + 6)

        ' SelectCount is reset so it can index PrintB and ListView4 from zero.
        SelectCount = 0

        ListView4.Items.Clear()

        ' oleCmd and oleReader are reassigned for the second query, after the first pair was
        ' closed above.
        oleCmd = New OleDbCommand(SQL(98), oleCn)
        oleReader = oleCmd.ExecuteReader

        ' MsgFlg is set again so that HError closes this second reader.
        MsgFlg = 1

        Dim User As String
        Dim SegName As String
        Dim Used_Blocks As Integer
        Dim Used_Recs As Integer
        Dim Xact_Start_Time As String

        Do Until oleReader.Read = False

            ' Column 0 of this result is never read. Column 2 is the start time and column 3 the
            ' segment name.
            User = CStr(oleReader.GetValue(1))
            Xact_Start_Time = CStr(oleReader.GetValue(2))
            SegName = CStr(oleReader.GetValue(3))
            Used_Blocks = CInt(oleReader.GetValue(4))
            Used_Recs = CInt(oleReader.GetValue(5))

            ' Rows are numbered from 1, right-aligned in width 3, so row 1 becomes "  1".
            PrintB0(SelectCount) = RSet((SelectCount + 1).ToString, 3)
            PrintB1(SelectCount) = User
            PrintB2(SelectCount) = SegName
            PrintB3(SelectCount) = RSet(Used_Blocks.ToString, 6)
            PrintB4(SelectCount) = RSet(Used_Recs.ToString, 6)
            PrintB5(SelectCount) = Xact_Start_Time

            ListView4.Items.Add(PrintB0(SelectCount), SelectCount)
            ListView4.Items.Item(SelectCount).SubItems.Add(PrintB1(SelectCount))
            ListView4.Items.Item(SelectCount).SubItems.Add(PrintB2(SelectCount))
            ListView4.Items.Item(SelectCount).SubItems.Add(PrintB3(SelectCount))
            ListView4.Items.Item(SelectCount).SubItems.Add(PrintB4(SelectCount))
            ListView4.Items.Item(SelectCount).SubItems.Add(PrintB5(SelectCount))
            SelectCount = SelectCount + 1

        Loop

        oleReader.Close()
        oleCmd.Dispose()
        MsgFlg = 0
        ' PrintLineCount2 keeps the usage-row count, as PrintLineCount does for the segment rows.
        PrintLineCount2 = SelectCount

        ExtAdd = SelectCount
        If ExtAdd >= MaxHyouji Then ExtAdd = MaxHyouji

        ListView4.Height = CInt(((wSr * (ExtAdd + 1)) / 10) + 6)

        ProcessTimeDisp()

        Exit Sub
HError:

        MsgBox(CStr(Err.Number) & ":" & Err.Description)

        ' On error, a reader is closed only if one is open, whichever of the two queries was
        ' running.
        If MsgFlg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            MsgFlg = 0
        End If

    End Sub

End Class
