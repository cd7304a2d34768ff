Imports System.IO
Imports System.Reflection

''' <summary>
''' Tests run the monitors by hand: Button8 starts measuring, and Tick calls the timer's handler
''' directly, so each test decides when a refresh happens instead of waiting out Timer1's interval.
''' </summary>
Public Class MonitorTests

    ' The first tree selection after a start leaves Timer1 running, so each test selects the
    ' category first, as a user opening it does, and the monitor waits for 計測開始.
    Private Shared Sub OpenMonitor(app As App, entry As String)
        app.Open("オンラインモニター")
        app.Open("オンラインモニター\" & entry)
    End Sub

    ''' <summary>One refresh, as Timer1 gives it.</summary>
    Private Shared Sub Tick(app As App)
        ' Timer1_Tick is not public, so it is found by reflection and invoked on the main form
        ' with the timer as sender and empty event args.
        GetType(Form1).GetMethod("Timer1_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app.Main, {app.Main.Timer1, EventArgs.Empty})
        ' DoEvents lets window messages queued during the refresh be handled before the test reads
        ' the lists.
        Application.DoEvents()
    End Sub

    Private Shared Function List(app As App, name As String) As ListView
        ' Only the name "ListView4" picks ListView4, and every other name, misspellings included,
        ' gives ListView3.
        Return If(name = "ListView4", app.Main.ListView4, app.Main.ListView3)
    End Function

    ''' <summary>The cells of the first row that has a cell equal to key.</summary>
    Private Shared Function Row(view As ListView, key As String) As String()
        ' App.Rows joins each row's cells with tabs, so splitting on the tab gives the cells back;
        ' Contains on the array needs a whole cell equal to key, and First throws when no row has
        ' one.
        Return App.Rows(view).Select(Function(r) r.Split(vbTab(0))).First(Function(c) c.Contains(key))
    End Function

    ''' <summary>
    ''' A copy of the instance built from the seed in a folder of its own (ORADOTNET_DB_DIR), for
    ''' tests that change rows from outside as sqlite3 does; the shared ORCL.db keeps the seed.
    ''' </summary>
    Friend Class ScratchDb
        Implements IDisposable

        ''' <summary>
        ''' The GUID makes the folder name unique to each instance, so two scratch databases never
        ''' share a file.
        ''' </summary>
        Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "oradotnet-" & Guid.NewGuid().ToString("N"))

        Public Sub New()
            Directory.CreateDirectory(Folder)
            ' This is set in the constructor, and ScratchDb comes first in each Using list, so the
            ' App built next makes its instance file in this folder.
            Environment.SetEnvironmentVariable("ORADOTNET_DB_DIR", Folder)
        End Sub

        Public Sub Run(sql As String)
            ' With UseShellExecute off, sqlite3 must be found on the PATH, and the SQL travels
            ' over standard input rather than a command line.
            Dim info As New ProcessStartInfo("sqlite3", Path.Combine(Folder, "ORCL.db")) With {.UseShellExecute = False, .RedirectStandardInput = True}
            Using p = Process.Start(info)
                ' The appended semicolon ends the last statement, so a batch such as "A; B" needs
                ' no terminator of its own.
                p.StandardInput.WriteLine(sql & ";")
                ' Closing standard input tells sqlite3 there is nothing more to read; without it,
                ' WaitForExit would wait forever.
                p.StandardInput.Close()
                p.WaitForExit()
                ' A nonzero exit, as after a SQL error, fails the test right at the change.
                Assert.Equal(0, p.ExitCode)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Clearing the variable sends later Apps back to the shared file. The recursive delete
            ' happens after the App is disposed, because Using disposes its resources in reverse
            ' order.
            Environment.SetEnvironmentVariable("ORADOTNET_DB_DIR", Nothing)
            Directory.Delete(Folder, True)
        End Sub
    End Class

    ''' <summary>
    ''' Each case gives the monitor's tree entry, the list that shows its rows, and a tab-separated
    ''' fragment of a seed row. The bare "system01.dbf SYSTEM" fragment matches on the opening cells
    ''' only.
    ''' </summary>
    <Theory>
    <InlineData("ｾｯｼｮﾝﾕｰｻﾞ･ﾓﾆﾀｰ", "ListView3", "JDBC Thin Client	appuser	UPDATE")>
    <InlineData("ｶｰｿﾙSQL･ﾓﾆﾀｰ", "ListView3", "145	SCOTT	sqlplus.exe	update emp set sal = sal * 1.1 where deptno = 20")>
    <InlineData("ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ", "ListView4", "HR	_SYSSMU7$	3	107	06/13/11 09:53:08")>
    <InlineData("ﾗｲﾌﾞﾗﾘ･ｷｬｯｼｭ", "ListView3", "SQL AREA	48211	43387")>
    <InlineData("ﾌｧｲﾙI/Oﾓﾆﾀｰ", "ListView3", "users01.dbf	USERS	212	96	318	121	61	24")>
    <InlineData("ﾌｧｲﾙI/Oﾓﾆﾀｰ", "ListView3", "system01.dbf	SYSTEM	")>
    <InlineData("ｷｬｯｼｭ･ﾋｯﾄ率", "ListView3", "dc_users	42	31	102443	31")>
    <InlineData("ﾛｯｸ･ﾓﾆﾀｰ", "ListView3", "SCOTT	145	sqlplus.exe	ＴＸ：行ロック	_SYSSMU3$	ロールバック	---	1234	1873秒")>
    <InlineData("ﾌﾟﾛｾｽ･ﾓﾆﾀｰ", "ListView3", "6302	SYSTEM	oracle	UNKNOWN	oracle@dbsv01	通常ﾌﾟﾛｾｽ	782413	1578049")>
    <InlineData("ﾘｿｰｽ･ﾓﾆﾀｰ", "ListView3", "enqueue_resources	31	52	968	無制限")>
    Public Sub AMonitorShowsTheInstanceAndRefreshesOnEachTickAfterStart(entry As String, listName As String, seedRow As String)
        Using app As New App(), boxes As New Dialogs()
            OpenMonitor(app, entry)
            Dim view = List(app, listName)
            ' The seed row is already shown before 計測開始, from the load when the entry was opened.
            Assert.Contains(App.Rows(view), Function(r) r.Contains(seedRow))
            app.Main.Button8.PerformClick()
            Assert.True(app.Main.Timer1.Enabled, "計測開始 starts Timer1")
            ' Clearing the list first proves that the rows found after the tick come from the
            ' refresh, not from the opening load.
            view.Items.Clear()
            Tick(app)
            Assert.Contains(App.Rows(view), Function(r) r.Contains(seedRow))
            Assert.Equal("データを更新しました。", app.Main.Label4.Text)
            ' An empty Text means no box of any kind appeared during the run.
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ' The change since the baseline shows on the next tick; 再計測開始 (計測再開 on 64) takes a new
    ' baseline, so the same column shows 0 at once.
    <Theory>
    <InlineData("ﾗｲﾌﾞﾗﾘ･ｷｬｯｼｭ", "ListView4", "SQL AREA", 2, "UPDATE V$LIBRARYCACHE SET GETS=GETS+300,GETHITS=GETHITS+280 WHERE NAMESPACE='SQL AREA'", "300")>
    <InlineData("ﾌｧｲﾙI/Oﾓﾆﾀｰ", "ListView4", "users01.dbf", 3, "UPDATE V$FILESTAT SET PHYRDS=PHYRDS+7 WHERE ""FILE#""=4", "7")>
    <InlineData("ｷｬｯｼｭ･ﾋｯﾄ率", "ListView3", "dc_users", 8, "UPDATE V$ROWCACHE SET GETS=GETS+100,GETMISSES=GETMISSES+5 WHERE PARAMETER='dc_users'", "100")>
    Public Sub AChangeToTheInstanceShowsSinceTheBaselineUntilTheMeasureRestarts(entry As String, listName As String, key As String, column As Integer, change As String, delta As String)
        ' ScratchDb comes first, so the App opens the scratch copy that db.Run later changes.
        Using db As New ScratchDb(), app As New App(), boxes As New Dialogs()
            OpenMonitor(app, entry)
            app.Main.Button8.PerformClick()
            ' Straight after 計測開始 the column reads 0, because the baseline was taken from the same
            ' values.
            Assert.Equal("0", Row(List(app, listName), key)(column))
            db.Run(change)
            Tick(app)
            ' For the file I/O case, PHYRDS rises by 7 after the baseline, so cell 3 of the
            ' users01.dbf row goes from 0 to 7.
            Assert.Equal(delta, Row(List(app, listName), key)(column))
            app.Main.Button12.PerformClick()
            Assert.Equal("0", Row(List(app, listName), key)(column))
            Assert.Equal("データはリセットして再計測を開始しました。", app.Main.Label4.Text)
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ' GetSqlTraceData reads the first row only, so the session's open cursors all move to the new
    ' statement.
    <Fact>
    Public Sub TheTracerLogsEachNewStatementOfTheChosenSessionAndTurnsTheLogIntoATable()
        Const Statement As String = "select ename from emp where empno = 7788"
        Using db As New ScratchDb(), app As New App(), boxes As New Dialogs()
            OpenMonitor(app, "SQLﾄﾚｰｻｰ")
            ' Session 145 is picked by its second cell. Setting Selected raises the selection
            ' event, DoEvents runs its handler, and after that the button reads ﾄﾚｰｽ開始.
            app.Main.ListView3.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text.Trim() = "145").Selected = True
            Application.DoEvents()
            Assert.Equal("ﾄﾚｰｽ開始", app.Main.Button8.Text)
            app.Main.Button8.PerformClick()
            Tick(app)
            ' The first tick logs the session's current statement as entry 1.
            Assert.StartsWith("No.    1 (", app.Main.TextBox1.Text)
            ' The same hash value in the new V$SQLAREA row and in the updated cursor links session
            ' 145 to a statement the tracer has not logged yet.
            db.Run("INSERT INTO V$SQLAREA VALUES('" & Statement & "',1234567890,1,1,1,3,0,1); " &
                   "UPDATE V$OPEN_CURSOR SET HASH_VALUE=1234567890,SQL_TEXT='" & Statement & "' WHERE SID=145")
            Tick(app)
            ' Every entry after the first starts on a new line, so entry 2 follows a CRLF.
            Assert.Contains(vbCrLf & "No.    2 (", app.Main.TextBox1.Text)
            Assert.EndsWith(")-> " & Statement, app.Main.TextBox1.Text)
            ' Button13 turns the log into ListView4, one row per entry, with the statement as the
            ' last cell.
            app.Main.Button13.PerformClick()
            Assert.Equal(2, app.Main.ListView4.Items.Count)
            Assert.EndsWith(vbTab & Statement, App.Rows(app.Main.ListView4)(1))
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ACursorRowShowsItsFullStatementWhichSqlFileWrites()
        Const Statement As String = "SELECT ATTRIBUTE,SCOPE,NUMERIC_VALUE,CHAR_VALUE,DATE_VALUE FROM SYSTEM.PRODUCT_PRIVS WHERE (UPPER('SQL*Plus') LIKE UPPER(PRODUCT)) AND (UPPER(USER) LIKE USER_NAME)"
        ' The temp path is unique, and Dialogs is given it as the answer to the save prompt.
        Dim file = Path.Combine(Path.GetTempPath(), "oradotnet-" & Guid.NewGuid().ToString("N") & ".sql")
        Using app As New App(), boxes As New Dialogs(file)
            OpenMonitor(app, "ｶｰｿﾙSQL･ﾓﾆﾀｰ")
            ' ListView3 shows only the start of the statement, so the row is found by its program
            ' cell together with the statement's opening words.
            app.Main.ListView3.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(3).Text = "sqlplus.exe" AndAlso i.SubItems(4).Text.StartsWith("SELECT ATTRIBUTE")).Selected = True
            Application.DoEvents()
            ' The full statement is spread over ListView4 in pieces, one per row in the fourth
            ' cell, and joining them in order gives back the whole text.
            Assert.Equal(Statement, String.Concat(app.Main.ListView4.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(3).Text)))
            app.Main.Button16.PerformClick()
            ' TrimEnd allows for trailing whitespace, such as a final line break, after the
            ' statement in the file.
            Assert.Equal(Statement, IO.File.ReadAllText(file).TrimEnd())
            Assert.Contains("作成されました", boxes.Text)
        End Using
        ' The file is removed after the Using ends, once the app and the dialogs are released.
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub FullViewShowsOnlyTheCursorsAndTogglesBack()
        Using app As New App(), boxes As New Dialogs()
            OpenMonitor(app, "ﾘｿｰｽ･ﾓﾆﾀｰ")
            ' Button16 toggles the full view, so the second press below restores the layout the
            ' first press changed.
            app.Main.Button16.PerformClick()
            Assert.False(app.Main.ListView3.Visible)
            Assert.Equal(38, app.Main.ListView4.Top)
            Assert.Contains(App.Rows(app.Main.ListView4), Function(r) r.Contains("145	SCOTT	5	300"))
            app.Main.Button16.PerformClick()
            Assert.True(app.Main.ListView3.Visible)
            Assert.Equal(480, app.Main.ListView4.Top)
        End Using
    End Sub

    ' Button9 and Button10 branch on 60-62, 63-65, 66-68 (66-69 for Button10) and 69.
    <Theory>
    <InlineData("ｾｯｼｮﾝﾕｰｻﾞ･ﾓﾆﾀｰ")>
    <InlineData("ｷｬｯｼｭ･ﾋｯﾄ率")>
    <InlineData("ﾌﾟﾛｾｽ･ﾓﾆﾀｰ")>
    <InlineData("ﾘｿｰｽ･ﾓﾆﾀｰ")>
    Public Sub StopHaltsTheTimerAndResumeRestartsIt(entry As String)
        Using app As New App(), boxes As New Dialogs()
            OpenMonitor(app, entry)
            app.Main.Button8.PerformClick()
            ' Button9 stops the timer and Button10 resumes it; each case is a monitor from a
            ' different branch, so every branch runs once.
            app.Main.Button9.PerformClick()
            Assert.False(app.Main.Timer1.Enabled)
            Assert.Equal("タイマーは停止しました。", app.Main.Label4.Text)
            app.Main.Button10.PerformClick()
            Assert.True(app.Main.Timer1.Enabled)
            Assert.Equal("処理を再開しました。", app.Main.Label4.Text)
        End Using
    End Sub

    ' Button11 branches on 60-62, 63-65 and 66-69: a number of seconds sets the interval, a blank
    ' answer says the change was cancelled and keeps it.
    <Theory>
    <InlineData("ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ")>
    <InlineData("ﾌｧｲﾙI/Oﾓﾆﾀｰ")>
    <InlineData("ﾛｯｸ･ﾓﾆﾀｰ")>
    Public Sub TimerChangeSetsTheIntervalInSecondsAndABlankAnswerCancels(entry As String)
        ' The two prompts get "5" and then a blank answer, in that order.
        Using app As New App(), boxes As New Dialogs("5", "")
            OpenMonitor(app, entry)
            app.Main.Button8.PerformClick()
            app.Main.Button11.PerformClick()
            ' Interval is in milliseconds, so an answer of 5 seconds becomes 5 × 1000 = 5000.
            Assert.Equal(5000, app.Main.Timer1.Interval)
            Assert.Equal("タイマーは5 秒に変更されました。", app.Main.Label4.Text)
            app.Main.Button11.PerformClick()
            ' The blank answer keeps the 5000 set before and leaves the timer running.
            Assert.Equal(5000, app.Main.Timer1.Interval)
            Assert.True(app.Main.Timer1.Enabled)
            Assert.EndsWith("情報: 処理はユーザによって中断されました。", boxes.Text)
        End Using
    End Sub

    ' An interval the timer refuses ("0") leaves it running, and a blank answer while it is stopped
    ' leaves it stopped.
    <Theory>
    <InlineData("ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ")>
    <InlineData("ﾌｧｲﾙI/Oﾓﾆﾀｰ")>
    <InlineData("ﾛｯｸ･ﾓﾆﾀｰ")>
    Public Sub ARefusedOrCancelledTimerChangeLeavesTheTimerAsItWas(entry As String)
        ' The answers go, in order, "0" to the first prompt, Ok to the box that reports the
        ' refused value, and a blank to the prompt while the timer is stopped.
        Using app As New App(), boxes As New Dialogs("0", MsgBoxResult.Ok, "")
            OpenMonitor(app, entry)
            app.Main.Button8.PerformClick()
            app.Main.Button11.PerformClick()
            ' The refused 0 changes nothing, so the timer that 計測開始 started is still running.
            Assert.True(app.Main.Timer1.Enabled)
            app.Main.Button9.PerformClick()
            app.Main.Button11.PerformClick()
            Assert.False(app.Main.Timer1.Enabled)
        End Using
    End Sub

End Class
