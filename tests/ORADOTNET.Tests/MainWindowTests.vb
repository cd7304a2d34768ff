''' <summary>
''' Checks a fresh main window (the category tree and the shared SQL table it fills), then the quit
''' confirmation from both the menu and a window close, and finally the help form for the current
''' view.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub TheMainWindowOpensWithItsMenuTree()
        Using f As New Form1
            f.Show()
            Application.DoEvents()
            Dim roots = f.TreeView1.Nodes
            Assert.Equal({"全体情報", "オンラインモニター", "グラフィックス", "付録"}, roots.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            ' Each count is the number of child entries under the root of the same position above,
            ' so adding a tree entry changes one of these numbers.
            Assert.Equal({20, 10, 16, 1}, roots.Cast(Of TreeNode).Select(Function(n) n.Nodes.Count).ToArray())
            Assert.Equal("SELECT BANNER FROM V$VERSION", SQL(2))
        End Using
    End Sub

    ''' <summary>終了 and closing the window both ask first; No keeps the program running.</summary>
    <Fact>
    Public Sub QuittingAnsweredNoKeepsTheWindow()
        Using app As New App(), boxes As New Dialogs(MsgBoxResult.No, MsgBoxResult.No)
            app.Main.MenuItem1.PerformClick()
            app.Main.Close()
            Application.DoEvents()
            ' The menu and Close each raise one box, and answering No to both keeps both the
            ' window and the session.
            Assert.Equal(2, boxes.Seen.Count)
            Assert.All(boxes.Seen, Sub(t) Assert.Contains("プログラムを終了します", t))
            Assert.True(app.Main.Visible)
            Assert.Equal(1, LogonFlag)
        End Using
    End Sub

    <Fact>
    Public Sub HelpExplainsTheCurrentView()
        Using app As New App()
            app.Open("オンラインモニター")
            app.Main.MenuItem11.PerformClick()
            Dim help = Application.OpenForms.OfType(Of Form3)().Single()
            Assert.Equal("オンラインモニター解説", help.Text)
            Assert.Contains("[計測開始]", help.TB1.Text)
        End Using
    End Sub

End Class
