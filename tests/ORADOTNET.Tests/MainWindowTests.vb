Public Class MainWindowTests

    <Fact>
    Public Sub TheMainWindowOpensWithItsMenuTree()
        Using f As New Form1
            f.Show()
            Application.DoEvents()
            Dim roots = f.TreeView1.Nodes
            Assert.Equal({"全体情報", "オンラインモニター", "グラフィックス", "付録"}, roots.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
            Assert.Equal({20, 10, 16, 1}, roots.Cast(Of TreeNode).Select(Function(n) n.Nodes.Count).ToArray())
            Assert.Equal("SELECT BANNER FROM V$VERSION", SQL(2))
        End Using
    End Sub

End Class
