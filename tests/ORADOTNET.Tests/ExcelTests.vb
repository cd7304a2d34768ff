Imports System.IO

''' <summary>
''' Each test exports through Export, so the working folder holds only the files that one button
''' press wrote.
''' </summary>
Public Class ExcelTests

    ''' <summary>
    ''' Presses a view's Excel作成 with the working folder set to a new one, answers the save
    ''' question, and returns the text of the files the export left there.
    ''' </summary>
    Private Shared Function Export(button As Button, answer As MsgBoxResult) As String()
        ' A new GUID-named folder for each call keeps the exports of separate tests apart.
        Dim folder = Path.Combine(Path.GetTempPath(), "oradotnet-excel-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' The export writes into the current directory. The directory is switched here, and
        ' Finally restores it even when the click or a read throws.
        Dim home = CurDir()
        ChDir(folder)
        Try
            ' The given answer goes to the first box, the save question. The queued Ok answers a
            ' second box if one appears.
            Using boxes As New Dialogs(answer, MsgBoxResult.Ok)
                button.PerformClick()
                Application.DoEvents()
            End Using
            ' The files are read before Finally deletes the folder.
            Return Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)).ToArray()
        Finally
            ChDir(home)
            Directory.Delete(folder, True)
        End Try
    End Function

    <Fact>
    Public Sub AReportsExportHoldsItsTitleHeadersAndRows()
        Using app As New App()
            app.Open("全体情報\Oracle基本情報")
            Dim saved = Export(app.Main.Button11, MsgBoxResult.Yes)
            Assert.Single(saved)
            Assert.Contains("Oracle基本情報", saved(0))
            Assert.Contains("データの種類", saved(0))
            Assert.Contains("dbsv01", saved(0))
        End Using
    End Sub

    <Fact>
    Public Sub AMonitorsExportHoldsItsSessions()
        Using app As New App()
            app.Open("オンラインモニター\ｾｯｼｮﾝﾕｰｻﾞ･ﾓﾆﾀｰ")
            Dim saved = Export(app.Main.Button15, MsgBoxResult.Yes)
            Assert.Single(saved)
            Assert.Contains(PrintTitle, saved(0))
            Assert.Contains("SCOTT", saved(0))
        End Using
    End Sub

    <Fact>
    Public Sub AnsweringNoWritesNothing()
        Using app As New App()
            app.Open("全体情報\ﾛｸﾞ,ｺﾝﾄﾛｰﾙ･ﾌｧｲﾙ")
            ' With No as the answer, nothing is written and the returned array is empty.
            Assert.Empty(Export(app.Main.Button11, MsgBoxResult.No))
        End Using
    End Sub

End Class
