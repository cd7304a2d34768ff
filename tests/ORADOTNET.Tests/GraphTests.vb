Imports System.Drawing
Imports System.Reflection

''' <summary>
''' The グラフィックス views: each is opened from the tree and drawn with Button5 as the program
''' does, and checked against the seed through what the drawing code computed, or through the
''' pixels it drew on PictureBox1 where it keeps nothing.
''' </summary>
Public Class GraphTests

    Private Shared Sub Press(button As Button)
        button.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>The colour on screen at a point of PictureBox1 (the views draw with CreateGraphics).</summary>
    Private Shared Function Pixel(main As Form1, x As Integer, y As Integer) As Color
        Application.DoEvents()
        Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
            g.CopyFromScreen(main.PictureBox1.PointToScreen(New Point(x, y)), Point.Empty, New Size(1, 1))
            Return bmp.GetPixel(0, 0)
        End Using
    End Function

    ''' <summary>A left click on PictureBox1, raised as the control raises it.</summary>
    Private Shared Sub ClickPicture(main As Form1, x As Integer, y As Integer)
        GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic) _
            .Invoke(main.PictureBox1, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub TheSgaGraphSharesOutThePoolsOfVSgastat()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ＳＧＡｸﾞﾗﾌ")
            Press(app.Main.Button5)
            Assert.Equal("", boxes.Text)
            ' Free memory rows first, then the pools' components, largest first.
            Assert.Equal(37918760.0, sgaSize(0))
            Assert.Equal(42117936.0, sgaSize(3))
            ' Rows 15 to 19 fall together into the pie's last slice.
            Assert.Equal(1583104.0 + 1310400 + 903168 + 784420 + 4220, sgaMinisize(15))
        End Using
    End Sub

    <Fact>
    Public Sub TheSgaBarGraphDrawsAllFiftyOneRows()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ＳＧＡｸﾞﾗﾌ")
            Press(app.Main.Button5)
            Press(app.Main.Button13)
            Assert.Equal("", boxes.Text)
            Assert.Equal("棒グラフに切り替えました。", app.Main.Label4.Text)
            Assert.Equal(4220.0, sgaSize(19))
        End Using
    End Sub

    <Fact>
    Public Sub TheTablespaceMapPaintsUsersExtentsAndGaps()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\表領域状況")
            app.Main.ComboBox1.Text = "USERS"
            Press(app.Main.Button4)
            Press(app.Main.Button5)
            Assert.Equal("1page : 640ﾌﾞﾛｯｸ 0MB -> 5MB の範囲を表示しています。", app.Main.Label4.Text)
            ' Block n is the cell n - 1 of rows of 128 cells, 9 by 8 pixels from (29, 24).
            Dim cell = Function(n As Integer) Pixel(app.Main, ((n - 1) Mod 128 + 1) * 9 + 24, ((n - 1) \ 128 + 1) * 8 + 20).ToArgb()
            Assert.Equal(Color.SandyBrown.ToArgb(), cell(1))     ' file header
            Assert.Equal(Color.Aquamarine.ToArgb(), cell(9))     ' SCOTT.DEPT
            Assert.Equal(Color.White.ToArgb(), cell(81))         ' the 16 free blocks before HR
            Assert.Equal(Color.Aquamarine.ToArgb(), cell(97))    ' HR.REGIONS
            Assert.Equal(Color.White.ToArgb(), cell(305))        ' free after HR's last segment
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Table, index and rollback maps of page 1: the extents GetTableObject, GetIndexObject and
    ''' GetRollBackObject keep, one colour per segment. Oracle基本情報 is opened first, as a user
    ''' does; it fills the global block (db_block_size as text), which these once added to
    ''' BLOCK_ID in place of the extent's blocks.
    ''' </summary>
    <Theory>
    <InlineData("表配置ｸﾞﾗﾌ", "SYSTEM", "UNDO$,FILE$,OBJ$,DUAL,SEQ$,SOURCE$", 23, 886)>
    <InlineData("索引配置ｸﾞﾗﾌ", "SYSTEM", "I_FILE#_BLOCK#,I_OBJ#,I_TS#,I_USER#,I_OBJ1,I_OBJ2", 16, 128)>
    <InlineData("ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ", "UNDOTBS1", "_SYSSMU1$,_SYSSMU2$,_SYSSMU3$,_SYSSMU4$,_SYSSMU5$,_SYSSMU6$,_SYSSMU7$,_SYSSMU8$,_SYSSMU9$,_SYSSMU10$", 45, 8)>
    Public Sub TheSegmentMapsColourEachSegmentOfThePage(entry As String, tablespace As String, names As String, extents As Integer, lastBlocks As Integer)
        Using app As New App(), boxes As New Dialogs()
            app.Open("全体情報\Oracle基本情報")
            app.Open("グラフィックス\" & entry)
            app.Main.ComboBox1.Text = tablespace
            Press(app.Main.Button4)
            Press(app.Main.Button5)
            Assert.Equal("", boxes.Text)
            Assert.StartsWith("1page : 12800ﾌﾞﾛｯｸ 0MB -> 100MB", app.Main.Label4.Text)
            Assert.Equal(names.Split(","c), Gra_Obj_Name_Table.Take(Gra_Obj_Table_Count).ToArray())
            Assert.Equal(extents, Gra_Obj_Count)
            ' An extent running past the page's last block (12799) is cut there.
            Assert.Equal(lastBlocks, Gra_Obj_Blocks(extents - 1))
        End Using
    End Sub

    ''' <summary>
    ''' Page 2 of the maps (blocks 12800 on): SYSTEM's SOURCE$ extent runs from block 11913 over
    ''' the edge of page 1 to 12936, so the page's first cell is in use.
    ''' </summary>
    <Theory>
    <InlineData("表領域状況", 33, 28, "Aquamarine")>
    <InlineData("表配置ｸﾞﾗﾌ", 194, 28, "CadetBlue")>
    <InlineData("索引配置ｸﾞﾗﾌ", 194, 28, "CadetBlue")>
    Public Sub AnExtentFromThePageBeforeIsDrawnOnTheNextPage(entry As String, x As Integer, y As Integer, colour As String)
        Using app As New App(), boxes As New Dialogs()
            app.Open("全体情報\Oracle基本情報")
            app.Open("グラフィックス\" & entry)
            app.Main.ComboBox1.Text = "SYSTEM"
            Press(app.Main.Button4)
            app.Main.ComboBox2.Text = CStr(app.Main.ComboBox2.Items(1))
            Press(app.Main.Button5)
            Assert.Equal("", boxes.Text)
            Assert.StartsWith("2page", app.Main.Label4.Text)
            Assert.Equal(Color.FromName(colour).ToArgb(), Pixel(app.Main, x, y).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub AClickOnATableNameHighlightsIt()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\表配置ｸﾞﾗﾌ")
            app.Main.ComboBox1.Text = "SYSTEM"
            Press(app.Main.Button4)
            Press(app.Main.Button5)
            Press(app.Main.Button10)
            ' Names are listed 14 pixels apart from y = 22; FILE$ is the second.
            ClickPicture(app.Main, 20, 22 + 14 + 3)
            Assert.Equal(" 表 FILE$をヒットしてしました。", app.Main.Label4.Text)
            Assert.Equal({0, 1, 0}, Gra_Obj_Select_Flag.Take(3).ToArray())
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheRollbackUseGraphReadsEachSegmentsSize()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ﾛｰﾙﾊﾞｯｸ使用状況")
            Press(app.Main.Button5)
            Assert.Equal(11, rb_nameG_count)
            Assert.Equal({"SYSTEM", "_SYSSMU1$", "_SYSSMU2$"}, rbNameG.Take(3).ToArray())
            Assert.Equal({385024L, 1302528L, 188416L}, rbSizeG.Take(3).ToArray())
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ''' <summary>
    ''' With HR's transaction moved to _SYSSMU3$, SCOTT's 8 kb (2 px) and HR's 24 kb (6 px) share
    ''' that segment's bar: HR's part starts at x 322, in the colour of its legend square.
    ''' </summary>
    <Fact>
    Public Sub TwoTransactionsOnOneSegmentShareItsBar()
        Using db As New MonitorTests.ScratchDb(), app As New App(), boxes As New Dialogs()
            db.Run("UPDATE V$TRANSACTION SET XIDUSN=3 WHERE ADDR='000000008D6E5C30'")
            app.Open("グラフィックス\ﾛｰﾙﾊﾞｯｸ使用状況")
            Press(app.Main.Button5)
            Assert.Equal("", boxes.Text)
            Dim legend = Pixel(app.Main, 12, 657).ToArgb()
            Assert.NotEqual(Color.CadetBlue.ToArgb(), legend)
            Assert.Equal(legend, Pixel(app.Main, 325, 308).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub TheTimerRedrawsTheRollbackUseAfterTheInstanceChanges()
        Using db As New MonitorTests.ScratchDb(), app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ﾛｰﾙﾊﾞｯｸ使用状況")
            Press(app.Main.Button5)
            Assert.Equal(1302528L, rbSizeG(1))
            db.Run("UPDATE V$ROLLSTAT SET RSSIZE=2351104 WHERE USN=1")
            Press(app.Main.Button11)
            Dim until = Now.AddSeconds(8)
            While rbSizeG(1) = 1302528L AndAlso Now < until
                Threading.Thread.Sleep(50)
                Application.DoEvents()
            End While
            Assert.Equal(2351104L, rbSizeG(1))
            Assert.Equal("データを更新しました。", app.Main.Label4.Text)
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheTablespaceUseBarsSpanTheirShareOfTheLargest()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\表領域使用状況")
            Press(app.Main.Button5)
            Assert.Equal({"SYSTEM", "UNDOTBS1", "SYSAUX", "USERS"}, ts_nameG.Take(ts_nameG_count).ToArray())
            ' 940 pixels for SYSTEM's 480 MB: 100, 280 and 5 MB get 196, 548 and 10.
            Assert.Equal({940, 196, 548, 10}, HitAreaW.Take(4).ToArray())
            Assert.Equal({99, 299, 499, 699}, HitAreaY.Take(4).ToArray())
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ''' <summary>A click on a bar opens that tablespace; after going back the bars take clicks again.</summary>
    <Fact>
    Public Sub AClickOnATablespaceBarOpensItsDetail()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\表領域使用状況")
            Press(app.Main.Button5)
            ClickPicture(app.Main, HitAreaX(3) + 2, HitAreaY(3) + 2)
            Assert.Equal("USERS", TableSpaceName84)
            Assert.Equal("前グラフに戻る", app.Main.Button8.Text)
            Press(app.Main.Button6)
            app.Open("グラフィックス\ＳＧＡｸﾞﾗﾌ")
            app.Open("グラフィックス\表領域使用状況")
            Press(app.Main.Button5)
            ClickPicture(app.Main, HitAreaX(0) + 2, HitAreaY(0) + 2)
            Assert.Equal("SYSTEM", TableSpaceName84)
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheUserUseGraphSumsEachOwnersSegments()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ﾕｰｻﾞ使用量ｸﾞﾗﾌ")
            Press(app.Main.Button5)
            Assert.Equal({"SYS", "SYSTEM", "SYSMAN", "SCOTT", "HR"}, OwnerName.Take(NoOfOwner).ToArray())
            ' SCOTT: 72 blocks of 8 KB, 48 of them in tables (segment code 1).
            Assert.Equal(0.5625, TMByte(3))
            Assert.Equal(0.375, SegData(3, 1))
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheCacheHitGraphShowsEachRowCachesHitRatio()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ｷｬｯｼｭ･ﾋｯﾄ率")
            Press(app.Main.Button5)
            Assert.Equal(19, countC)
            Assert.Equal("dc_tablespaces", Cparnam(0))
            ' (gets - getmisses) / gets of the seed's 8721 and 9.
            Assert.Equal((8721 - 9) / 8721, CPercent(0), 5)
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheFileIoGraphReadsEachDataFilesReadsAndWrites()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ﾌｧｲﾙI/Oｸﾞﾗﾌ")
            Press(app.Main.Button5)
            Assert.Equal(4, CountFlCG)
            Assert.Equal({"system01.dbf", "undotbs01.dbf", "sysaux01.dbf", "users01.dbf"}, FileName.Take(4).ToArray())
            Assert.Equal({9812L, 41L, 3390L, 212L}, readOld.Take(4).ToArray())
            Assert.Equal({1043L, 2217L, 2874L, 96L}, writeOld.Take(4).ToArray())
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ''' <summary>再計測 after 処理停止 starts again the timer that refreshes these graphs.</summary>
    <Theory>
    <InlineData("ｷｬｯｼｭ･ﾋｯﾄ率")>
    <InlineData("ﾌｧｲﾙI/Oｸﾞﾗﾌ")>
    Public Sub MeasuringAgainAfterAStopResumesTheRefresh(entry As String)
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\" & entry)
            Press(app.Main.Button5)
            Press(app.Main.Button8)
            Press(app.Main.Button9)
            Assert.False(app.Main.Timer2.Enabled)
            Press(app.Main.Button12)
            Assert.Equal("データはリセットして再計測を開始しました。", app.Main.Label4.Text)
            Assert.True(app.Main.Timer2.Enabled, "Timer2 refreshes the graph")
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TheInstanceDiagramCountsItsFilesAndProcesses()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\オラクル構成図")
            Press(app.Main.Button5)
            Assert.Equal(3, ContCount)
            Assert.Equal(14, BgCount)
            Assert.Equal(3, RedoCount)
            Assert.Equal("作図が終了しました。 左側のボタンが機能します。", app.Main.Label4.Text)
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Views that keep nothing of what they draw, checked on screen: the cursor bars (SID 138 has
    ''' 2 of 300 cursors, SID 145 has 5), the PGA bars of PID 6 (7788 KB used of 14906), and the
    ''' instance circle and first session/process circle of the two diagrams.
    ''' </summary>
    <Theory>
    <InlineData("ｶｰｿﾙ･ｸﾞﾗﾌ", "320,72,MediumSeaGreen;320,252,Red")>
    <InlineData("PGAﾒﾓﾘ･ｸﾞﾗﾌ", "600,208,Red;1000,208,MediumSeaGreen")>
    <InlineData("オラクルセッション図", "610,490,LemonChiffon;1200,472,PaleGreen")>
    <InlineData("オラクルプロセス図", "610,490,LemonChiffon;1200,472,PaleTurquoise")>
    Public Sub TheViewDrawsFromTheInstance(entry As String, points As String)
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\" & entry)
            Press(app.Main.Button5)
            For Each p In points.Split(";"c)
                Dim f = p.Split(","c)
                Assert.Equal(f(2) & " " & Color.FromName(f(2)).ToArgb(), f(2) & " " & Pixel(app.Main, CInt(f(0)), CInt(f(1))).ToArgb())
            Next
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ARefusedIntervalKeepsTheSgaGraphRefreshing()
        Using app As New App(), boxes As New Dialogs("0")
            app.Open("グラフィックス\ＳＧＡｸﾞﾗﾌ")
            Press(app.Main.Button5)
            Press(app.Main.Button11)
            Press(app.Main.Button9)
            Assert.True(app.Main.Timer2.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ATableNameTypedWithoutItsSizeDrawsNothing()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\表、索引相関図")
            app.Main.ComboBox1.Text = "SCOTT"
            Press(app.Main.Button4)
            app.Main.ComboBox2.Text = "EMP"
            Press(app.Main.Button5)
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ItemDetailsShowTheChosenTablesColumnsInForm4()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\表、索引相関図")
            app.Main.ComboBox1.Text = "SCOTT"
            Press(app.Main.Button4)
            app.Main.ComboBox2.Text = app.Main.ComboBox2.Items.Cast(Of String)().First(Function(s) s.StartsWith("EMP "))
            Press(app.Main.Button5)
            Press(app.Main.Button9)
            Dim columns = Application.OpenForms.OfType(Of Form4)().Single()
            Assert.Equal("項目詳細 : SCOTT.EMP", columns.Text)
            Assert.Equal({"EMPNO" & vbTab & "NUMBER" & vbTab & "22" & vbTab & "4" & vbTab & "0" & vbTab & "N",
                          "ENAME" & vbTab & "VARCHAR2" & vbTab & "10" & vbTab & vbTab & vbTab & "Y"},
                         App.Rows(columns.ListView1).Take(2).ToArray())
            Assert.Equal(8, columns.ListView1.Items.Count)
            Assert.Equal("", boxes.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The layout fits the window, so the form never scrolls to bring the focused tree into view:
    ''' the toolbar stays under the menu in a report, a graph and after going back.
    ''' </summary>
    <Fact>
    Public Sub TheFormDoesNotScrollByItself()
        Using app As New App(), boxes As New Dialogs()
            app.Main.TreeView1.Focus()
            app.Open("全体情報\Oracle基本情報")
            Assert.Equal(Point.Empty, app.Main.AutoScrollPosition)
            app.Open("グラフィックス\PGAﾒﾓﾘ･ｸﾞﾗﾌ")
            Press(app.Main.Button5)
            Assert.Equal(Point.Empty, app.Main.AutoScrollPosition)
            Press(app.Main.Button6)
            Assert.Equal(Point.Empty, app.Main.AutoScrollPosition)
        End Using
    End Sub

    <Fact>
    Public Sub GoingBackBringsBackTheTreeAndThePanel()
        Using app As New App(), boxes As New Dialogs()
            app.Open("グラフィックス\ｶｰｿﾙ･ｸﾞﾗﾌ")
            Press(app.Main.Button5)
            Assert.Equal(0, app.Main.TreeView1.Width)
            Assert.Equal(0, app.Main.Panel1.Height)
            Press(app.Main.Button6)
            Assert.Equal(146, app.Main.TreeView1.Width)
            Assert.Equal(936, app.Main.Panel1.Height)
        End Using
    End Sub

End Class
