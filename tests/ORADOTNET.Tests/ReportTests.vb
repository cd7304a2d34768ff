''' <summary>
''' The 全体情報 reports and the 付録 page, opened through the tree as a user opens them. Expected
''' rows are written with "|" between cells and come from the seed (stubs/OleDb/ORCL.sql).
''' </summary>
Public Class ReportTests

    Private Shared Function View(app As App, list As Integer) As ListView
        ' The list number is 1-based, so 1 gives ListView1 and 4 gives ListView4, and 0 or 5
        ' throws.
        Return {app.Main.ListView1, app.Main.ListView2, app.Main.ListView3, app.Main.ListView4}(list - 1)
    End Function

    Private Shared Function Cells(view As ListView) As String()
        ' Each tab between cells becomes "|", so a row with cells a, b and c reads "a|b|c", the
        ' form the expected rows use.
        Return App.Rows(view).Select(Function(r) r.Replace(vbTab, "|")).ToArray()
    End Function

    ''' <summary>
    ''' Each case is a tree path, a 1-based list number and a row fragment. Since Contains matches a
    ''' substring, a fragment starting with "|" skips the first cell and matches from the second
    ''' cell on.
    ''' </summary>
    <Theory>
    <InlineData("全体情報\Oracle基本情報", 1, "JDBC URL 別の型|jdbc:oracle:thin:@dbsv01:1521:orcl")>
    <InlineData("全体情報\初期パラメータ", 1, "45|undo_retention|900|不可|可能|未変更")>
    <InlineData("全体情報\ｸﾞﾛｰﾊﾞﾘｾﾞｰｼｮﾝ", 1, "1|NLS_LANGUAGE|AMERICAN|JAPANESE")>
    <InlineData("全体情報\ﾛｸﾞ,ｺﾝﾄﾛｰﾙ･ﾌｧｲﾙ", 1, "3|88|redo03.log|/u01/app/oracle/oradata/orcl|50.00|NO|使用中")>
    <InlineData("全体情報\ﾛｸﾞ,ｺﾝﾄﾛｰﾙ･ﾌｧｲﾙ", 2, "2|control02.ctl|/u01/app/oracle/oradata/orcl|ｵﾝﾗｲﾝ中")>
    <InlineData("全体情報\SGA情報", 1, "共有プールサイズ|213909504|208896|34.000%")>
    <InlineData("全体情報\SGA情報", 2, "2|Shared|free memory|37918760|17.727%|37.416%")>
    <InlineData("全体情報\ﾛｰﾙﾊﾞｯｸ･ｾｸﾞﾒﾝﾄ", 3, "4|_SYSSMU3$|UNDOTBS1|オンライン|2432|2|64|8|2|32765|未設定")>
    <InlineData("全体情報\ファイル・リスト", 3, "1|temp01.dbf|/u01/app/oracle/oradata/orcl|TEMP|ONLINE|20971520|8192|未設定")>
    <InlineData("全体情報\表領域情報", 1, "4|TEMP|8192 B|1024|1024|1|未定義|0|ｵﾝﾗｲﾝ|ﾛｰｶﾙ管理")>
    <InlineData("全体情報\領域情報", 3, "1|SYSTEM|480.00|430.88|49.13|89.77|47.63|3|6288|6288|100")>
    <InlineData("全体情報\表領域使用者一覧", 3, "( 211.2MB / 280.0MB )|----|( 75.05% / 158.5MB )|( 24.86% / 52.5MB )|( 0.09% / 0.2MB )")>
    <InlineData("全体情報\ユーザ情報", 3, "6|DBSNMP|24|SYSAUX|TEMP|")>
    <InlineData("全体情報\ユーザ別使用量", 3, "SYS|SYSTEM|容量KB|372800|23040|384|------|128|------|44544|440896")>
    <InlineData("全体情報\ユーザ別使用量", 3, "|容量合計|容量KB|569728|44864|384|9600|128||44544|669248")>
    <InlineData("全体情報\ﾕｰｻﾞ別ｵﾌﾞｼﾞｪｸﾄ", 3, "16|HR|8|19|1|0|2|0|0|3|2|0|0|0|0|0|0")>
    <InlineData("全体情報\ﾕｰｻﾞ別ｵﾌﾞｼﾞｪｸﾄ", 4, "17|合計|0|0|0|0|0|2|0|0|0|0|2|1|1|1|0")>
    <InlineData("全体情報\ﾕｰｻﾞﾛｰﾙ", 3, "9|CTXSYS|3|CTXAPP|RESOURCE|CONNECT|-----")>
    <InlineData("全体情報\ﾕｰｻﾞ･ｼｽﾃﾑ権限", 3, "--|---|---|CREATE SYNONYM|CREATE VIEW|UNLIMITED TABLESPACE|-----")>
    <InlineData("全体情報\ﾛｰﾙ･ｼｽﾃﾑ権限", 3, "12|AQ_ADMINISTRATOR_ROLE|3|ENQUEUE ANY QUEUE|DEQUEUE ANY QUEUE|MANAGE ANY QUEUE|-----")>
    <InlineData("全体情報\セッション情報", 3, "|SCOTT|あり|専用ｻｰﾊﾞ接続|")>
    <InlineData("全体情報\セッション情報", 3, "|JDBC Thin Client|appuser|UPDATE")>
    <InlineData("全体情報\ｷｬｯｼｭﾋｯﾄ率", 1, "3|dc_segments|1411|1398|25612|1402|94.526")>
    <InlineData("全体情報\ﾕｰｻﾞｰ表,索引詳細", 3, "5|HR|55|8|19")>
    <InlineData("全体情報\ごみ箱(Recyclebin)", 3, "2|SCOTT|BIN$pP4DcY0kSpi1bJ2f6nQv3A==$0|EMP_BAK|128|DROP|TABLE|USERS|2011-05-30:14:02|2011-06-10:17:45|はい|はい")>
    <InlineData("付録\ｼｽﾃﾑ権限説明", 1, "88|UNLIMITED TABLESPACE|任意の表領域を無制限に使用する。")>
    Public Sub AReportShowsTheSeedsRows(entry As String, list As Integer, row As String)
        Using app As New App(), boxes As New Dialogs()
            app.Open(entry)
            ' Checking for boxes before the list means any error box from the report's query fails
            ' the test with its own text.
            Assert.Equal("", boxes.Text)
            Assert.True(View(app, list).Visible, "the report's list is shown")
            Assert.Contains(Cells(View(app, list)), Function(r) r.Contains(row))
        End Using
    End Sub

    <Theory>
    <InlineData("全体情報\ユーザ情報", "登録ユーザー数 : 16")>
    <InlineData("全体情報\ﾕｰｻﾞ別ｵﾌﾞｼﾞｪｸﾄ", "登録ユーザー数 : 16")>
    <InlineData("全体情報\ﾛｰﾙﾊﾞｯｸ･ｾｸﾞﾒﾝﾄ", "表領域数 : 11")>
    <InlineData("全体情報\セッション情報", "現セッション数 : 22")>
    Public Sub AReportCountsTheSeedsRows(entry As String, count As String)
        Using app As New App(), boxes As New Dialogs()
            app.Open(entry)
            ' Trim drops the padding around the label, so only the words and the number are
            ' compared.
            Assert.Equal(count, app.Main.Label2.Text.Trim())
        End Using
    End Sub

    ' 表 or 索引, then a click on a user's row of ListView3, lists that user's tables or indexes
    ' in ListView4, as many as the user's row counts.
    <Theory>
    <InlineData(False, "HR", "ユーザー HR の表", "7|BIN$d1lq9uX8TOKd0mB1kW1Z7g==$0|USERS|10|未定義|64|1024|1|無制限|未定義|65536|1|削除")>
    <InlineData(True, "SCOTT", "ユーザー SCOTT の索引", "3|BIN$Ut0K3dPxQWq8w3mJc0yZkQ==$0|NORMAL|BIN$pP4DcY0kSpi1bJ2f6nQv3A==$0|SCOTT|UNIQUE|USERS|65536|1")>
    Public Sub ClickingAUserOfTheTableAndIndexReportListsItsTablesOrIndexes(indexes As Boolean, user As String, title As String, row As String)
        Using app As New App(), boxes As New Dialogs()
            app.Open("全体情報\ﾕｰｻﾞｰ表,索引詳細")
            ' The radio button is pressed before the row click, so the detail list follows the
            ' table-or-index choice.
            If indexes Then app.Main.RadioButton2.PerformClick() Else app.Main.RadioButton1.PerformClick()
            Dim users = app.Main.ListView3.Items.Cast(Of ListViewItem)()
            Dim clicked = users.First(Function(i) i.SubItems(1).Text = user)
            clicked.Selected = True
            ' Setting Selected raises the selection event, and DoEvents lets its handler fill
            ' ListView4 and Label6.
            Application.DoEvents()
            Assert.Equal("", boxes.Text)
            Assert.Equal(title, app.Main.Label6.Text)
            Assert.True(app.Main.ListView4.Visible, "the detail list is shown")
            ' The count comes from the user's own row: the fourth cell for tables, the fifth for
            ' indexes. HR's row "5|HR|55|8|19" has SubItems(3) = 8, so HR's table list must hold 8
            ' rows.
            Assert.Equal(CInt(clicked.SubItems(If(indexes, 4, 3)).Text), app.Main.ListView4.Items.Count)
            Assert.Contains(row, Cells(app.Main.ListView4))
        End Using
    End Sub

    <Theory>
    <InlineData("全体情報\SGA情報")>
    <InlineData("全体情報\表領域使用者一覧")>
    Public Sub AReportOpenedLoggedOutShowsTheNotLoggedInMessage(entry As String)
        ' App(Nothing) starts logged out, so each report meets the logon check.
        Using app As New App(Nothing), boxes As New Dialogs()
            app.Open(entry)
            ' Exactly one box appears: the report shows the not-logged-on message and raises
            ' nothing more.
            Assert.Equal(1, boxes.Seen.Count)
            Assert.Contains("ログオンしていません", boxes.Text)
            ' None of the four lists is left visible after the refusal.
            Assert.DoesNotContain({1, 2, 3, 4}, Function(n) View(app, n).Visible)
        End Using
    End Sub

    ' The instance file is a copy of the seed in a folder of its own (ORADOTNET_DB_DIR), changed
    ' with sqlite3 as the README says, so the other tests keep the seed's rows.
    <Fact>
    Public Sub ARowAddedToTheInstanceShowsWhenTheReportIsOpenedAgain()
        ' ScratchDb comes first, so the App reads the copy that receives the new row.
        Using db As New MonitorTests.ScratchDb(), app As New App(), boxes As New Dialogs()
            app.Open("全体情報\ごみ箱(Recyclebin)")
            ' The seed holds three recycle-bin rows, so the insert should make four.
            Assert.Equal(3, app.Main.ListView3.Items.Count)
            db.Run("INSERT INTO DBA_RECYCLEBIN VALUES('HR','BIN$Qm9vdHN0cmFwQmluMDE=$0','JOBS_OLD','DROP','TABLE'," &
                "'USERS','2011-06-12:18:30:05','2011-06-13:09:41:27',2447311,NULL,'YES','YES',51870,51870,51870,24)")
            ' Selecting the category in between makes the next open a fresh selection, so the
            ' report is queried again and sees the inserted row.
            app.Open("全体情報")
            app.Open("全体情報\ごみ箱(Recyclebin)")
            Assert.Equal("", boxes.Text)
            Assert.Equal(4, app.Main.ListView3.Items.Count)
            ' The leading "|" skips the row-number cell, and the timestamps are shown without
            ' their seconds, so 18:30:05 appears as 18:30.
            Assert.Contains(Cells(app.Main.ListView3), Function(r) r.Contains("|HR|BIN$Qm9vdHN0cmFwQmluMDE=$0|JOBS_OLD|192|DROP|TABLE|USERS|2011-06-12:18:30|2011-06-13:09:41|はい|はい"))
        End Using
    End Sub

End Class
