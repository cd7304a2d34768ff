' Draws a block map on PictureBox1 and routes the form's timer ticks and Button8 clicks by the
' shared AppCode mode. Each cell routine turns a block address into a cell of a grid 128 cells
' wide: row = address \ 128 + 1 and column = address mod 128 + 1. Cells are 8 pixels tall, and
' rows start 16 pixels down. The x origin and cell width come from TsGraphFlag, or are fixed at
' 182 and 8. Each routine opens its own Graphics with CreateGraphics and disposes it, so the
' control does not keep the drawing and a repaint erases it. Button8 either runs one action for
' the current AppCode or enables Timer1 or Timer2, whose Tick handlers then repeat the refresh for
' that same AppCode.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button7 is declared WithEvents so Button7_Click can use a Handles clause, and Timer1_Tick
    ''' also rewires that same handler by hand.
    ''' </summary>
    Friend WithEvents Button7 As System.Windows.Forms.Button

    ''' <summary>
    ''' Paints the first Blocks cells of the grid white, row by row and left to right, over at most
    ''' 100 rows of 128 cells, which is 12800 cells. The count is checked after each fill, so a
    ''' Blocks of 0 or less, or more than 12800, never matches and the whole grid is painted.
    ''' TsGraphFlag and AppCode choose the x origin and cell width exactly as in G_Rect_Red.
    ''' </summary>
    Public Sub G_Rect_Free(ByVal Blocks As Integer, ByVal TsGraphFlag As Integer, ByVal AppCode As Integer)
        '1ブロックを1ブロック単位でGraph描画するサブルーチン

        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, i, Disp_X_Start, Disp_Y_Start, Disp_X_Base, x_haba, y_haba, x_koseg As Integer

        ' The brush and the Graphics are disposed on both the early exit and the normal exit.
        Dim New_Br As New System.Drawing.SolidBrush(System.Drawing.Color.White)

        i = 0

        ' Disp_Y_Start is borrowed here as an extra x offset: 0 for AppCode 81 and 34 for 82, 83
        ' and 87. Any other code leaves it at 0, because a local Integer starts at 0. The loop
        ' later overwrites it with each row's y.
        If AppCode = 81 Then        'DataFileのシーク
            Disp_Y_Start = 0
        ElseIf AppCode = 82 Then
            Disp_Y_Start = 34
        ElseIf AppCode = 83 Then
            Disp_Y_Start = 34
        ElseIf AppCode = 87 Then
            Disp_Y_Start = 34
        End If

        ' With TsGraphFlag 0, cells are 9 pixels wide from x origin 20; otherwise they are 8 wide
        ' from 148. Example: AppCode 82 with TsGraphFlag 1 gives Disp_X_Base 182, the same origin
        ' the fixed-layout routines use.
        If TsGraphFlag = 0 Then
            Disp_X_Base = 20 + Disp_Y_Start
            y_haba = 16
            x_koseg = 9
            x_haba = 8
        Else
            Disp_X_Base = 148 + Disp_Y_Start
            y_haba = 16
            x_koseg = 8
            x_haba = 8
        End If

        For my_y = 1 To 100
            ' Row y is my_y * 8 + 16, so row 1 starts at y 24 and each later row is 8 pixels
            ' lower.
            Disp_Y_Start = my_y * x_haba + y_haba
            For my_x = 1 To 128
                Disp_X_Start = my_x * x_koseg + Disp_X_Base
                g.FillRectangle(New_Br, Disp_X_Start, Disp_Y_Start, x_koseg, x_haba)

                i = i + 1
                ' Returning here leaves every cell after the Blocks-th one untouched.
                If i = Blocks Then
                    New_Br.Dispose()
                    g.Dispose()
                    Exit Sub
                End If
            Next my_x
        Next my_y

        New_Br.Dispose()
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Outlines one block's cell in black so that consecutive blocks of one segment read as a
    ''' single box. Top and bottom edges are always drawn, the left edge only when iex is 0 and the
    ''' right edge only when iex is 2, so any other iex gives an open middle piece. Unlike
    ''' G_Rect_Red, no AppCode offset is added.
    ''' </summary>
    Public Sub G_Rect_Block2(ByVal BlockAdr As Integer, ByVal iex As Integer, ByVal seg_type_code As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer
        Dim myA, myB As Integer

        ' TsGraphFlag here is the form's field, not a parameter, so the layout follows the form's
        ' current display mode.
        If TsGraphFlag = 0 Then
            Disp_X_Start = 20
            y_haba = 16
            x_koseg = 9
            x_haba = 8
        Else
            Disp_X_Start = 148
            y_haba = 16
            x_koseg = 8
            x_haba = 8
        End If

        ' Address to cell, as an example: BlockAdr 300 gives ret 2, so row 3 and column 300 - 256
        ' + 1 = 45. With TsGraphFlag 1 the cell starts at x = 45 * 8 + 148 = 508 and y = 3 * 8 +
        ' 16 = 40.
        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        ' myA is the bottom edge of the cell and myB is its right edge.
        myA = Disp_Y_Start + x_haba
        myB = Disp_X_Start + x_koseg

        g.DrawLine(Pens.Black, Disp_X_Start, Disp_Y_Start, myB, Disp_Y_Start)
        g.DrawLine(Pens.Black, Disp_X_Start, myA, myB, myA)

        If iex = 0 Then
            g.DrawLine(Pens.Black, Disp_X_Start, Disp_Y_Start, Disp_X_Start, myA)
        End If
        If iex = 2 Then
            g.DrawLine(Pens.Black, myB, Disp_Y_Start, myB, myA)
        End If
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the same edges as G_Rect_Block2, but always in the fixed layout with origin 182 and
    ''' 8-pixel cells. This lines up with G_Rect_UseTab, G_Rect_UseRb, G_Rect_UseTabExp and
    ''' G_Rect_Mini_Waku.
    ''' </summary>
    Public Sub G_Rect_BlockTb(ByVal BlockAdr As Integer, ByVal iex As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer
        Dim myA, myB As Integer

        ' 20 + 128 + 34 is 182: the TsGraphFlag 1 origin of 148 plus the 34 offset that AppCode
        ' 82, 83 and 87 add elsewhere.
        Disp_X_Start = 20 + 128 + 34
        y_haba = 16
        x_koseg = 8
        x_haba = 8

        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        myA = Disp_Y_Start + x_haba
        myB = Disp_X_Start + x_koseg

        g.DrawLine(Pens.Black, Disp_X_Start, Disp_Y_Start, myB, Disp_Y_Start)
        g.DrawLine(Pens.Black, Disp_X_Start, myA, myB, myA)

        If iex = 0 Then
            g.DrawLine(Pens.Black, Disp_X_Start, Disp_Y_Start, Disp_X_Start, myA)
        End If
        If iex = 2 Then
            g.DrawLine(Pens.Black, myB, Disp_Y_Start, myB, myA)
        End If
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Fills one cell with a colour looked up twice: Color indexes Color_Table, and the value found
    ''' there indexes Bru2. An index out of range in either array raises an exception.
    ''' </summary>
    Public Sub G_Rect_UseTab(ByVal BlockAdr As Integer, ByVal TbGraphFlag As Integer, ByVal Color As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer
        Dim a_color As Integer

        Disp_X_Start = 20 + 128 + 34
        y_haba = 16
        x_koseg = 8
        x_haba = 8

        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        a_color = Color_Table(Color)
        ' The fill is one pixel wider than the 8-pixel cell, so it also covers the edge shared
        ' with the next cell.
        g.FillRectangle(Bru2(Color_Table(Color)), Disp_X_Start, Disp_Y_Start, x_koseg + 1, x_haba)
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Fills a cell with Bru2(Color) directly, skipping the Color_Table lookup that G_Rect_UseTab
    ''' does.
    ''' </summary>
    Public Sub G_Rect_UseRb(ByVal BlockAdr As Integer, ByVal TbGraphFlag As Integer, ByVal Color As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer

        Disp_X_Start = 20 + 128 + 34
        y_haba = 16
        x_koseg = 8
        x_haba = 8

        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        g.FillRectangle(Bru2(Color), Disp_X_Start, Disp_Y_Start, x_koseg + 1, x_haba)
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Gives the same result as G_Rect_UseRb: Bru2 indexed directly by Color, one pixel wider than
    ''' the cell, in the fixed layout.
    ''' </summary>
    Public Sub G_Rect_UseTabExp(ByVal BlockAdr As Integer, ByVal TbGraphFlag As Integer, ByVal Color As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer

        Disp_X_Start = 20 + 128 + 34
        y_haba = 16
        x_koseg = 8
        x_haba = 8

        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        g.FillRectangle(Bru2(Color), Disp_X_Start, Disp_Y_Start, x_koseg + 1, x_haba)
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Outlines one cell in the fixed layout. DrawRectangle with width and height 8 covers pixel
    ''' offsets 0 through 8, so neighbouring outlines share their edge lines.
    ''' </summary>
    Public Sub G_Rect_Mini_Waku(ByVal BlockAdr As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer

        Disp_X_Start = 20 + 128 + 34
        y_haba = 16
        x_koseg = 8
        x_haba = 8

        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        g.DrawRectangle(Pens.Black, Disp_X_Start, Disp_Y_Start, x_koseg, x_haba)
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Fills one block's cell: aquamarine in the TsGraphFlag 0 layout, otherwise the Bru brush for
    ''' the block's segment type.
    ''' </summary>
    Public Sub G_Rect_Use(ByVal BlockAdr As Integer, ByVal TsGraphFlag As Integer, ByVal seg_type_code As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer

        If TsGraphFlag = 0 Then
            Disp_X_Start = 20
            y_haba = 16
            x_koseg = 9
            x_haba = 8
        Else
            Disp_X_Start = 148
            y_haba = 16
            x_koseg = 8
            x_haba = 8
        End If

        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        If TsGraphFlag = 0 Then
            Dim New_Br As New System.Drawing.SolidBrush(System.Drawing.Color.Aquamarine)
            g.FillRectangle(New_Br, Disp_X_Start, Disp_Y_Start, x_koseg + 1, x_haba)
            New_Br.Dispose()
        Else
            ' seg_type_code is 1-based, so type 1 uses Bru(0) and a code of 0 gives index -1.
            g.FillRectangle(Bru(seg_type_code - 1), Disp_X_Start, Disp_Y_Start, x_koseg + 1, x_haba)
        End If
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Fills one block's cell with Bru(23), using the same AppCode offset as G_Rect_Free so its
    ''' cells line up with the ones that routine paints. Example: AppCode 81, TsGraphFlag 0 and
    ''' BlockAdr 0 give row 1 and column 1, so x = 1 * 9 + 20 = 29 and y = 24.
    ''' </summary>
    Public Sub G_Rect_Red(ByVal BlockAdr As Integer, ByVal TsGraphFlag As Integer, ByVal AppCode As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics()

        Dim my_x, my_y, Disp_X_Start, Disp_Y_Start, x_haba, y_haba, x_koseg As Integer
        Dim ret As Integer

        Dim New_Br As New System.Drawing.SolidBrush(System.Drawing.Color.Red)

        If AppCode = 81 Then        'DataFileのシーク
            Disp_Y_Start = 0
        ElseIf AppCode = 82 Then
            Disp_Y_Start = 34
        ElseIf AppCode = 83 Then
            Disp_Y_Start = 34
        ElseIf AppCode = 87 Then
            Disp_Y_Start = 34
        End If

        If TsGraphFlag = 0 Then
            Disp_X_Start = 20 + Disp_Y_Start
            y_haba = 16
            x_koseg = 9
            x_haba = 8
        Else
            Disp_X_Start = 148 + Disp_Y_Start
            y_haba = 16
            x_koseg = 8
            x_haba = 8
        End If

        ret = BlockAdr \ 128
        my_y = ret + 1
        my_x = BlockAdr - ret * 128 + 1

        Disp_Y_Start = my_y * x_haba + y_haba
        Disp_X_Start = my_x * x_koseg + Disp_X_Start

        ' The width here is exactly x_koseg, without the extra pixel that G_Rect_Use adds.
        g.FillRectangle(Bru(23), Disp_X_Start, Disp_Y_Start, x_koseg, x_haba)
        New_Br.Dispose()
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Creates a new bitmap the size of PictureBox1, makes it the box's Image and writes it to
    ''' SGA.bmp in BMP format. The path is relative, so the file lands in the process's current
    ''' directory and replaces any earlier one. What gets saved is this new bitmap, not what the
    ''' other routines drew through CreateGraphics.
    ''' </summary>
    Public Sub App80imageFile()
        Dim g As Graphics = PictureBox1.CreateGraphics()

        ''SGAを呼び出した時に、PictureBox1.ImageにBMPImageをロードしSGA.bmp
        ''に保存するプログラム
        Dim x As Integer
        Dim y As Integer
        Dim myBitmap As Bitmap

        x = PictureBox1.Width
        y = PictureBox1.Height
        myBitmap = New Bitmap(x, y)

        PictureBox1.Image = myBitmap
        PictureBox1.Image.Save("SGA.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        g.Dispose()

    End Sub

    ''' <summary>
    ''' On each Timer1 tick, re-runs the monitor for the current AppCode. Most branches clear a
    ''' list, refill it, set Label4 to a data-updated message and beep. AppCode values other than 0
    ''' and 60 to 69 do nothing.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If AppCode = 0 Then
            StartGamen()
        ElseIf AppCode = 60 Then
            Me.ListView1.Items.Clear()
            SubSession()
            Label4.Text = "データを更新しました。"
            Beep()
            ' RemoveHandler followed by AddHandler removes one subscription and adds one back. The
            ' number of Button7_Click calls per click therefore stays the same across ticks
            ' instead of growing.
            RemoveHandler Button7.Click, AddressOf Button7_Click
            AddHandler Button7.Click, AddressOf Button7_Click

        ElseIf AppCode = 61 Then
            Me.ListView1.Items.Clear()
            SubSQLMonitor()
            Label4.Text = "データを更新しました。"
            Beep()
            RemoveHandler Button7.Click, AddressOf Button7_Click
            AddHandler Button7.Click, AddressOf Button7_Click
        ElseIf AppCode = 62 Then
            Me.ListView1.Items.Clear()
            SubRollbackMonitor()
            Label4.Text = "データを更新しました。"
            Beep()
            RemoveHandler Button7.Click, AddressOf Button7_Click
            AddHandler Button7.Click, AddressOf Button7_Click

        ElseIf AppCode = 63 Then
            Me.ListView1.Items.Clear()
            SubLibraryCacheMoni()
            GetCurrentLib()
            CurrentLibCacheMoni()
            Label4.Text = "データを更新しました。"
            Beep()
            RemoveHandler Button7.Click, AddressOf Button7_Click
            AddHandler Button7.Click, AddressOf Button7_Click
        ElseIf AppCode = 64 Then
            Me.ListView1.Items.Clear()
            SubFileIOMoni()
            GetCurrentFileIO()
            CurrentFileIOMoni()
            Label4.Text = "データを更新しました。"
            Beep()

        ElseIf AppCode = 65 Then
            ' Code 65 clears ListView3 rather than ListView1 before refilling.
            Me.ListView3.Items.Clear()
            SubCacheHitMoni()
            GetCurrentHit()
            SubCurrentHitMoni()
            Label4.Text = "データを更新しました。"
            Beep()

        ElseIf AppCode = 66 Then
            Me.ListView1.Items.Clear()
            SubLockMoni()
            Label4.Text = "データを更新しました。"
            Beep()
        ElseIf AppCode = 67 Then
            Me.ListView1.Items.Clear()
            SubProcessMoni()
            Label4.Text = "データを更新しました。"
            Beep()

        ElseIf AppCode = 68 Then
            ' AppCodeA picks the tracer step. 0 clears ListView3 and runs the tracer, and 1
            ' fetches trace data. 2 turns Timer1 off before the warning asking for a user ID, so
            ' the warning appears once rather than on every tick.
            If AppCodeA = 0 Then
                Me.ListView3.Items.Clear()
                Me.Label4.Text = "データを更新しました。"
                SubSQLTracer()
                Beep()
            ElseIf AppCodeA = 1 Then
                GetSqlTraceData()
                Beep()
            ElseIf AppCodeA = 2 Then
                Timer1.Enabled = False
                MsgBox("ユーザＩＤを選択してから実行してください", MsgBoxStyle.OkOnly, "警告")
            End If

        ElseIf AppCode = 69 Then
            SubRsMonitor()
            Label4.Text = "データを更新しました。"
            Beep()
        Else

        End If

    End Sub
    ''' <summary>
    ''' Repeats the graph refresh for the current AppCode on each Timer2 tick. Codes with no branch
    ''' here, such as 81 to 84, 87, 92 and 95, do nothing. An SQLClass is made on every tick, but
    ''' only codes 85 and 86 call it.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim Sql3 As SQLClass = New SQLClass

        If AppCode = 80 Then
            ' With SgaFlag 0, the first tick after GraphFlag is set to 1 runs the full SGAProcess
            ' and then clears GraphFlag, so later ticks only call SGASubGraph. With SgaFlag 1,
            ' SGAProcess2 runs on every tick with no beep.
            If SgaFlag = 0 Then
                If GraphFlag = 1 Then
                    SGAProcess()
                    Beep()
                    GraphFlag = 0
                Else
                    SGASubGraph()
                    Beep()
                End If
            ElseIf SgaFlag = 1 Then
                SGAProcess2()
            End If

        ElseIf AppCode = 85 Then
            Sql3.SubCacheHitCG()
            GetCurrentHit()
            SubCurrentHitCG()
            Beep()

        ElseIf AppCode = 86 Then
            Sql3.FileIoRead()
            GetCurrentFileIO()
            FileIoDispRD()
            Beep()
        ElseIf AppCode = 88 Then

            OraZentai()
            Label4.Text = "データを更新しました。"
        ElseIf AppCode = 89 Then
            G_Rollback89()
            Label4.Text = "データを更新しました。"

        ElseIf AppCode = 90 Then
            SubCursorCG()
            Label4.Text = "データを更新しました。"

        ElseIf AppCode = 91 Then
            subPGACG()
            Label4.Text = "データを更新しました。"

        ElseIf AppCode = 93 Then
            SessionCGMain()
            Beep()
            Label4.Text = "データを更新しました。"
        ElseIf AppCode = 94 Then
            ProcessCGMain()
            Beep()
            Label4.Text = "データを更新しました。"
        End If


    End Sub
    ''' <summary>
    ''' Stops the Timer1 monitor refresh only; Timer2 keeps running.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only when attached with AddHandler. It hides the buttons
    ''' and both list views.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ButtonHide()
        Me.ListView1.Visible = False
        Me.ListView2.Visible = False
    End Sub

    ''' <summary>
    ''' Collapses Panel1 and TreeView1 to zero size; MenuItem8_Click restores them to 680 and 128.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Panel1.Height = 0
        Me.TreeView1.Width = 0

    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.TreeView1.Width = 128
        Me.Panel1.Height = 680
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' What Button8 does depends on AppCode. Codes 1 to 19 and 100 print through PrintTateOut or
    ''' PrintYokoOut. Codes 60 to 69, 85 and 86 start a timer whose Tick handler then refreshes
    ''' repeatedly, and the other graph codes refresh once. Every matched branch ends in Exit Sub,
    ''' so only the first match runs.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' A runtime error in any routine called below jumps to ERR, which shows the error number
        ' and description in a message box.
        On Error GoTo ERR

        If AppCode = 1 Then
            PrintTateOut()
            Exit Sub
        End If
        If AppCode = 2 Then
            PrintTateOut()
            Exit Sub
        End If
        If AppCode = 3 Then
            PrintTateOut()
            Exit Sub
        End If
        If AppCode = 4 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 5 Then
            PrintTateOut()
            Exit Sub
        End If
        If AppCode = 6 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 7 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 8 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 9 Then
            PrintTateOut()
            Exit Sub
        End If
        If AppCode = 10 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 11 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 12 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 13 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 14 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 15 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 16 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 17 Then
            PrintYokoOut()
            Exit Sub
        End If
        If AppCode = 18 Then
            PrintTateOut()
            Exit Sub
        End If
        If AppCode = 19 Then
            PrintYokoOut()
            Exit Sub
        End If

        ' Enables Timer1 and sets Timer1Flag to 1. From here on, Timer1_Tick does the refreshing
        ' until Button7 stops it.
        If AppCode = 60 Or AppCode = 61 Or AppCode = 62 Then
            Timer1.Enabled = True
            Label4.Text = "タイマーが開始しました。"
            Timer1Flag = 1
            Exit Sub
        End If
        If AppCode = 63 Or AppCode = 64 Or AppCode = 65 Then
            Timer1.Enabled = True
            Label4.Text = "タイマーが開始しました。"
            Timer1Flag = 1
            Exit Sub
        End If
        If AppCode = 66 Or AppCode = 67 Then
            Timer1.Enabled = True
            Label4.Text = "タイマーが開始しました。"
            Timer1Flag = 1
            If AppCode = 68 Then
                TextBox1.Text = ""
            End If
            Exit Sub
        End If
        ' The codes 68 and 69 also clear TextBox1 and reset SqlCount to 0 before the first tick.
        If AppCode = 68 Or AppCode = 69 Then
            Timer1.Enabled = True
            Label4.Text = "タイマーが開始しました。"
            Timer1Flag = 1
            TextBox1.Text = ""
            SqlCount = 0
            Exit Sub
        End If

        If AppCode = 80 Then
            SGAProcess()
            Beep()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If

        ' Sets TsGraphFlag to 1 before redrawing, so G_Rect_Block2, which reads that field,
        ' switches to 8-pixel cells from x 148.
        If AppCode = 81 Then
            TsGraphFlag = 1
            Label4.Text = "セグメント詳細表示モードに切り替えました。"
            G_TableSpace()
            Exit Sub
        End If

        ' Resets TbGraphFlag and TbCadFlag to 0 before redrawing, and the status label reports a
        ' switch to block display mode.
        If AppCode = 82 Then
            TbGraphFlag = 0
            TbCadFlag = 0
            Label4.Text = "ブロック表示モードに切り替えました。"
            G_Table82()
            Exit Sub
        End If

        If AppCode = 83 Then
            TbGraphFlag = 0
            TbCadFlag = 0
            Label4.Text = "ブロック表示モードに切り替えました。"
            G_Rollback83()
            Exit Sub
        End If

        If AppCode = 87 Then
            TbGraphFlag = 0
            IndCadFlag = 0
            Label4.Text = "ブロック表示モードに切り替えました。"
            G_Index87()
            Exit Sub
        End If

        ' When ts_page is 1, it goes back to page 0, clears TableSpaceUseFlag, redraws, relabels
        ' Button8 and Button9 and hides Button10. Otherwise it only clears RecycleFlag and
        ' redraws.
        If AppCode = 84 Then
            If ts_page = 1 Then
                ts_page = 0

                TableSpaceUseFlag = 0
                TableSpaceGraph()
                Button8.Text = "通常表示"
                Button9.Text = "Recycle表示"
                Button8.Visible = True
                Button9.Visible = True
                Button10.Visible = False
            Else
                RecycleFlag = 0
                TableSpaceGraph()
            End If
            Exit Sub
        End If

        ' Codes 85 and 86 enable Timer2 and call CacheStartSet or FileIoStartSet. After that,
        ' Timer2_Tick repeats the matching refresh.
        If AppCode = 85 Then
            Timer2.Enabled = True
            Timer2Flag = 1
            CacheStartSet()
            Exit Sub
        End If
        If AppCode = 86 Then
            Timer2.Enabled = True
            Timer2Flag = 1
            FileIoStartSet()
            Exit Sub
        End If
        If AppCode = 88 Then
            OraZentai()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If
        If AppCode = 89 Then
            G_Rollback89()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If
        If AppCode = 90 Then
            SubCursorCG()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If
        If AppCode = 91 Then
            subPGACG()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If

        If AppCode = 92 Then
            SubUserUseCG()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If

        If AppCode = 93 Then
            SessionCGMain()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If
        If AppCode = 94 Then
            ProcessCGMain()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If

        If AppCode = 95 Then
            TableIndCGMain()
            Label4.Text = "データを更新しました。"
            Exit Sub
        End If

        If AppCode = 100 Then
            PrintTateOut()
            Exit Sub
        End If

        ' Without this Exit Sub, a code that matches no test would run on into ERR and show a
        ' message for error 0.
        Exit Sub

ERR:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

End Class
