Imports System.Drawing.Printing
Imports System.IO

Public Class PrintTests

    ''' <summary>Draws a document's pages through its PrintPage handler into images.</summary>
    Private Shared Function Pages(doc As PrintDocument) As Bitmap()
        Dim preview As New PreviewPrintController()
        doc.PrintController = preview
        doc.Print()
        Return preview.GetPreviewPageInfo().Select(Function(p) CType(p.Image, Bitmap)).ToArray()
    End Function

    Private Shared Function Same(a As Bitmap, b As Bitmap) As Boolean
        For y = 0 To a.Height - 1 Step 2
            For x = 0 To a.Width - 1 Step 2
                If a.GetPixel(x, y) <> b.GetPixel(x, y) Then Return False
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' The page is drawn from the view's title: blanking PrintTitle changes the page, and the
    ''' same data draws the same page again (the page counters start over for the next job).
    ''' </summary>
    <Theory>
    <InlineData("全体情報\Oracle基本情報", 1)>
    <InlineData("オンラインモニター\ｾｯｼｮﾝﾕｰｻﾞ･ﾓﾆﾀｰ", 2)>
    Public Sub APageIsDrawnWithTheViewsTitle(entry As String, document As Integer)
        Using app As New App()
            app.Open(entry)
            Dim doc = If(document = 1, app.Main.PrintDocument1, app.Main.PrintDocument2)
            Dim first = Pages(doc)
            Assert.Single(first)
            Assert.True(Same(first(0), Pages(doc)(0)), "a second job draws the same page")
            Dim title = PrintTitle
            PrintTitle = ""
            Try
                Assert.False(Same(first(0), Pages(doc)(0)), "the title is on the page")
            Finally
                PrintTitle = title
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PrintOutWritesAPdfAndCancelPrintsNothing()
        Dim folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")
        Directory.CreateDirectory(folder)
        Using app As New App()
            app.Open("全体情報\Oracle基本情報")
            Dim before = Directory.GetFiles(folder).Length
            Using boxes As New Dialogs(MsgBoxResult.Cancel)
                app.Main.Button10.PerformClick()
            End Using
            Assert.Equal("プリントはキャンセルされました。", app.Main.Label4.Text)
            Using boxes As New Dialogs(MsgBoxResult.Ok)
                app.Main.Button10.PerformClick()
            End Using
            Dim waited = 0
            While Directory.GetFiles(folder).Length = before AndAlso waited < 200
                Threading.Thread.Sleep(100)
                waited += 1
            End While
            Assert.Equal(before + 1, Directory.GetFiles(folder).Length)
        End Using
    End Sub

    ''' <summary>ﾌﾟﾘﾝﾄｱｳﾄ after ﾌﾟﾚﾋﾞｭｰ draws the page for the printer, not for another preview.</summary>
    <Fact>
    Public Sub PrintOutAfterAPreviewGoesToThePrinter()
        Using app As New App()
            app.Open("全体情報\Oracle基本情報")
            Dim doc = app.Main.PrintDocument1
            Dim previews As New List(Of Boolean)
            AddHandler doc.PrintPage, Sub(s, e) previews.Add(doc.PrintController.IsPreview)
            ' The preview draws its pages when it is first painted; paint it before the box is closed.
            AddHandler app.Main.PrintPreviewDialog1.Shown, Sub(s, e) app.Main.PrintPreviewDialog1.PrintPreviewControl.Refresh()
            Using boxes As New Dialogs()
                app.Main.Button8.PerformClick()
            End Using
            Using boxes As New Dialogs(MsgBoxResult.Ok)
                app.Main.Button10.PerformClick()
            End Using
            Assert.Equal({True, False}, previews.Distinct().ToArray())
        End Using
    End Sub

    ''' <summary>ページ設定 edits the document's margins, and the page is drawn inside them.</summary>
    <Fact>
    Public Sub TheMarginsFromPageSetupMoveThePage()
        Using app As New App()
            app.Open("全体情報\Oracle基本情報")
            Using boxes As New Dialogs(MsgBoxResult.Ok)
                app.Main.Button9.PerformClick()
                Assert.Single(boxes.Seen)
            End Using
            Dim settings = app.Main.PrintDocument1.DefaultPageSettings
            Dim before = Pages(app.Main.PrintDocument1)(0)
            settings.Margins = New Margins(settings.Margins.Left, settings.Margins.Right, settings.Margins.Top + 100, settings.Margins.Bottom)
            Pages(app.Main.PrintDocument1)
            Assert.Equal(settings.Margins.Top, MarginTop)
            Assert.False(Same(before, Pages(app.Main.PrintDocument1)(0)))
        End Using
    End Sub

    ''' <summary>
    ''' ｷｬｯｼｭﾋｯﾄ率 prints 60 rows a page, so 76 rows take two pages, and the next job starts
    ''' again from the first row.
    ''' </summary>
    <Fact>
    Public Sub ACacheHitListOfMoreThanSixtyRowsGoesOnToASecondPage()
        Using db As New MonitorTests.ScratchDb(), app As New App()
            db.Run("INSERT INTO V$ROWCACHE SELECT * FROM V$ROWCACHE; INSERT INTO V$ROWCACHE SELECT * FROM V$ROWCACHE")
            app.Open("全体情報\ｷｬｯｼｭﾋｯﾄ率")
            Dim first = Pages(app.Main.PrintDocument1)
            Assert.Equal(2, first.Length)
            Assert.True(Same(first(0), Pages(app.Main.PrintDocument1)(0)), "a second job starts at row 1")
        End Using
    End Sub

    ''' <summary>The date in each page's heading is written in the era of today.</summary>
    <Fact>
    Public Sub TheHeadingsDateIsInTodaysEra()
        Assert.Equal("令和" & (Today.Year - 2018) & "年" & Today.Month & "月" & Today.Day & "日", New Cl1().HeiseiHizuke())
    End Sub

End Class
