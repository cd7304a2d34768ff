''' <summary>
''' Drives login, re-login and logout through the App harness, then checks the shared globals
''' LogonFlag, Username and CnString together with the box text that Dialogs collects. App() starts
''' logged in as the seed user, while App(Nothing) starts logged out so that LogIn can fill the
''' login form. Dialogs gives its answers to the boxes in the order they appear.
''' </summary>
Public Class LoginTests

    <Fact>
    Public Sub ASeedUserLogsInAndAViewReadsTheInstance()
        Using app As New App()
            Assert.Equal(1, LogonFlag)
            Assert.Equal("SYSTEM", Username)
            Assert.Equal("ORCL", CnString)
            Assert.False(Application.OpenForms.OfType(Of Form2)().Any(), "the login form closes")
            app.Open("全体情報\ユーザ情報")
            Assert.Contains(App.Rows(app.Main.ListView3), Function(r) r.Contains("SCOTT"))
            Using boxes As New Dialogs()
                app.Main.MenuItem5.PerformClick()
                Assert.Contains("ユーザ名 : SYSTEM ,  接続文字列 : ORCL", boxes.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub LoggingInAgainAsksFirstAndCancelKeepsTheSession()
        ' The first box asks whether to log in again and gets Cancel, and the second box, which
        ' reports the cancel, gets Ok.
        Using app As New App(), boxes As New Dialogs(MsgBoxResult.Cancel, MsgBoxResult.Ok)
            app.Main.MenuItem3.PerformClick()
            Assert.Contains("ログインをし直しますか", boxes.Text)
            Assert.Contains("中止されました", boxes.Text)
            Assert.Equal(1, LogonFlag)
            Assert.False(Application.OpenForms.OfType(Of Form2)().Any())
        End Using
    End Sub

    <Theory>
    <InlineData("SYSTEM", "wrong", "ORCL", "ORA-01017")>
    <InlineData("SYSTEM", "", "ORCL", "ORA-01017")>
    <InlineData("SYSTEM", "manager", "NOSUCHDB", "ORA-12154")>
    Public Sub AFailedLoginShowsOraclesMessageAndStaysLoggedOut(user As String, password As String, service As String, message As String)
        Using app As New App(Nothing), boxes As New Dialogs()
            Dim login = app.LogIn(user, password, service)
            Assert.Contains(message, boxes.Text)
            ' A failed login leaves LogonFlag at 0, the value it had before the attempt.
            Assert.Equal(0, LogonFlag)
            Assert.True(login.Visible, "the login form stays open")
        End Using
    End Sub

    <Fact>
    Public Sub LogoutClosesTheConnectionAndViewsRefuse()
        Using app As New App(), boxes As New Dialogs(MsgBoxResult.Ok)
            app.Main.MenuItem4.PerformClick()
            Assert.Equal(0, LogonFlag)
            ' The query runs on the closed connection, so the box shows the connection's own error
            ' text.
            Call New SQLClass().CursorCount()
            Assert.Contains("current state is closed", boxes.Text)
            app.Open("全体情報\ユーザ情報")
            Assert.Contains("ログオンしていません", boxes.Text)
            ' The refused view leaves ListView1 empty.
            Assert.Equal(0, app.Main.ListView1.Items.Count)
        End Using
    End Sub

End Class
