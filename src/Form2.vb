Imports System.Data.OleDb

''' <summary>
''' Login window that the login menu shows. OK opens oleCn with the user name, password and Oracle
''' service name; only a successful open marks the program as logged in.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caller places the window off screen; it is brought back to the middle of the screen.
        Me.CenterToScreen()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        oleCn.ConnectionString = "Provider=OraOLEDB.Oracle;Data Source=" & TextBox3.Text & _
            ";User ID=" & TextBox1.Text & ";Password=" & TextBox2.Text
        Try
            oleCn.Open()
        Catch ex As Exception
            ' Oracle's own message, such as ORA-01017 or ORA-12154. The user stays logged out and
            ' can try again.
            MsgBox(ex.Message, MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "ログインエラー")
            Exit Sub
        End Try
        Username = TextBox1.Text
        CnString = TextBox3.Text
        LogonFlag = 1
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
