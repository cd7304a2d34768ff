''' <summary>
''' The main window as the program starts it, logged in through its own login form.
''' </summary>
Public Class App
    Implements IDisposable

    Public ReadOnly Main As New Form1

    Public Sub New(Optional user As String = "SYSTEM", Optional password As String = "manager")
        Main.Show()
        Application.DoEvents()
        If user IsNot Nothing Then LogIn(user, password)
    End Sub

    ''' <summary>ログイン: fills Form2 and presses OK; returns the login form, closed on success.</summary>
    Public Function LogIn(user As String, password As String, Optional service As String = "ORCL") As Form2
        Main.MenuItem3.PerformClick()
        Dim box = Application.OpenForms.OfType(Of Form2)().Last()
        box.TextBox1.Text = user
        box.TextBox2.Text = password
        box.TextBox3.Text = service
        box.Button1.PerformClick()
        Application.DoEvents()
        Return box
    End Function

    ''' <summary>Selects a tree entry by its path, e.g. "全体情報\Oracle基本情報".</summary>
    Public Sub Open(path As String)
        Dim parts = path.Split("\"c)
        Dim node = Main.TreeView1.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = parts(0))
        If parts.Length > 1 Then node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = parts(1))
        Main.TreeView1.SelectedNode = node
        Application.DoEvents()
    End Sub

    ''' <summary>The rows of a ListView, each row's cells joined by tabs.</summary>
    Public Shared Function Rows(view As ListView) As String()
        Return view.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join(vbTab, i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text.Trim()))).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Timer1.Enabled = False
        Main.Timer2.Enabled = False
        oleCn.Close()
        LogonFlag = 0
        Main.Dispose()
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Dispose()
        Next
    End Sub

End Class
