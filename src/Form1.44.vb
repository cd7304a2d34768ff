' Draws Oracle session and process diagrams onto PictureBox1 and sets up the form's buttons and
' labels around them. Session and process details come from parallel Module1 arrays filled
' elsewhere: PrintA1 and PrintA2 are label text, PrintA3 is a category code and PrintA6 is the ID.
' SessionCGFrame lays sessions out in rows of circles, one section per category. ProcessCG2 places
' process circles on an ellipse around a central instance circle. ProcessCGMain reads the process
' data first so ProcessUserCount is set, then ProcessCGMain2 picks the drawing by ProcessGraphType
' and rebuilds SesProSID, while ProcessCG only checks the login and resets the screen to wait for
' the draw button.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "ProcessCG"

    ''' <summary>
    ''' Draws every session in up to three stacked sections, chosen by the PrintA3 codes "2" (BG,
    ''' only when SessionBGFlag is 1), "0" (Oracle) and "1" (user). BGFlag is not a flag here but
    ''' the running row index shared by all sections, and SBr is the column within the current row.
    ''' Each section starts on a fresh row, so their circles never overlap.
    ''' </summary>
    Public Sub SessionCGFrame()

        Dim g As System.Drawing.Graphics
        Dim i As Integer
        Dim FC, FE, FD, FG, FF, SBr, SBy, SBr2, SBo As Integer
        Dim XX, YY, WW, HH As Integer
        Dim FMW, FMW2, dFS2, MCH1 As Integer
        Dim MIW1, MIW2, MIW3, MIW4, MIW5, MIW6, MIW7, MIW8, MIW9, MIW10 As Integer
        Dim MIW11, MIW12, MIW13, MIW14, MIW15, MIW16, MIW17, MIW18, MIW19, MIW20 As Integer
        Dim MCW1, MCW2, MCW3, MCW4, MCW5, MCW6, MCW7, MCW8, MCW9, MCW10 As Integer
        Dim MCW11, MCW12, MCW13, MCW14, MCW15, MCW16, MCW17, MCW18, MCW19, MCW20 As Integer
        Dim W1, W2, W3, W4, W5, W6, wLeft, WTop, maxCnt As Integer
        Dim SizeW, SizeH As Integer
        Dim Sno, LoopCnt As Integer
        Dim MaxH, ActualCircSize, BGFlag As Integer
        Dim ExistFlag As Integer

        g = PictureBox1.CreateGraphics

        Dim pn1 = New Pen(Color.SeaGreen, 2)
        Dim pn2 = New Pen(Color.Black, 1)
        Dim FT10 = New System.Drawing.Font("Times New Roman", 10)
        Dim FT9 = New System.Drawing.Font("Times New Roman", 9)
        Dim FT8 = New System.Drawing.Font("Times New Roman", 8)
        Dim FT7 = New System.Drawing.Font("Times New Roman", 7)
        Dim FT6 = New System.Drawing.Font("Times New Roman", 6)

        Dim SBb = New System.Drawing.SolidBrush(Color.Blue)
        Dim SBg2 = New System.Drawing.SolidBrush(Color.OliveDrab)
        Dim SBg1 = New System.Drawing.SolidBrush(Color.LemonChiffon)
        Dim SBr1 = New System.Drawing.SolidBrush(Color.DarkMagenta)
        Dim SBp = New System.Drawing.SolidBrush(Color.MistyRose)
        Dim SBg = New System.Drawing.SolidBrush(Color.PaleGreen)
        Dim SBk = New System.Drawing.SolidBrush(Color.Black)
        Dim SBb2 = New System.Drawing.SolidBrush(Color.PaleTurquoise)
        Dim SBy2 = New System.Drawing.SolidBrush(Color.Yellow)
        ' CircSize2 holds how many circles fit on one row for the matching CircSize entry; for
        ' example, a circle size of 20 matches index 3, so MaxH = 23 circles per row.
        Dim CircSize() As Integer = New Integer() {14, 16, 18, 20, 22, 24, 26, 28, 30, 32, 34, 36, 38, 40, 42}
        Dim CircSize2() As Integer = New Integer() {30, 28, 25, 23, 21, 20, 18, 17, 16, 15, 15, 14, 13, 13, 12}
        LoopCnt = 15

        XX = 100
        YY = 30
        WW = 100
        HH = 890
        ActualCircSize = Module1.SessionCircSize
        ' If SessionCircSize matches no table entry, MaxH stays 0, SBr can never equal -1, and no
        ' section wraps to a new row.
        For Sno = 0 To LoopCnt - 1
            If ActualCircSize = CircSize(Sno) Then
                MaxH = CircSize2(Sno)
                Exit For
            End If
        Next
        BGFlag = 0
        ' The circle bounding box is a square of twice the radius, e.g. 40×40 for size 20.
        FMW2 = ActualCircSize * 2
        dFS2 = ActualCircSize * 2

        Call G_Clear()
        maxCnt = Module1.SessionUserCount
        ' The header puts the title with its mode tag at the left and PrintA0(0) at the right,
        ' then the session count and a key saying the upper text line is the session name and the
        ' lower one the session ID.
        g.DrawString(Module1.PrintA0(1) & "  (平面描画)", FT10, SBb, 5, 5)
        g.DrawString(Module1.PrintA0(0), FT9, SBb, 1050, 5)
        g.DrawString("セッション数 : " & maxCnt, FT8, SBk, 230, 5)
        g.DrawString("上段 : セッション名", FT8, SBb, 400, 5)
        g.DrawString("下段 : セッションＩＤ", FT8, SBb, 570, 5)

        ' Draws the vertical guide line at x = 100 from y 30 to 890; WW is reused afterwards as
        ' each circle's top.
        g.DrawLine(pn1, XX, YY, WW, HH)

        'Bg
        If Module1.SessionBGFlag = 1 Then
            SBr = 0
            SBy = 0
            SBo = 0
            ' The section title's y is BGFlag*(2s+10)+s+18, which puts it 10 px above the centre
            ' of the row's circles; the row pitch 2s+10 is one diameter plus a 10 px gap.
            wLeft = BGFlag * (2 * ActualCircSize + 10) + ActualCircSize + 18
            g.DrawString("BGセッション", FT8, SBk, 10, wLeft)
            ' 横軸　描画
            SBr2 = wLeft
            For Sno = 0 To maxCnt - 1 ' パラメータ1
                If Module1.PrintA3(Sno) = "2" Then
                    ' Column and row become pixels as centre x = SBr*(2s+10)+s+105 and centre y =
                    ' BGFlag*(2s+10)+s+28; with s = 20, column 1 of row 0 gives centre (175, 48)
                    ' and box left/top (155, 28).
                    W1 = SBr * (2 * ActualCircSize + 10) + ActualCircSize + 105       ' 2005/09/13
                    WTop = BGFlag * (2 * ActualCircSize + 10) + ActualCircSize + 28  ' 2005/09/13
                    wLeft = W1 - ActualCircSize                                ' 2005/09/13
                    WW = WTop - ActualCircSize                                 ' 2005/09/13
                    ' An ExistCheck result of 0 fills the circle yellow; any other result uses the
                    ' section colour, MistyRose here.
                    ExistFlag = ExistCheck(Module1.SesProCount, Module1.PrintA6(Sno)) 'プロセス確認
                    If ExistFlag = 0 Then
                        g.FillPie(SBy2, wLeft, WW, FMW2, dFS2, 0, 360)
                    Else
                        g.FillPie(SBp, wLeft, WW, FMW2, dFS2, 0, 360)
                    End If
                    g.DrawEllipse(pn2, wLeft, WW, FMW2, dFS2)
                    ' A radius of 22 or less switches to smaller fonts and a 4 px indent so the
                    ' labels stay inside the circle.
                    If ActualCircSize <= 22 Then
                        g.DrawString(Module1.PrintA1(Sno), FT7, SBb, wLeft + 4, WW + ActualCircSize - 10)
                        g.DrawString("SID:" & Module1.PrintA6(Sno), FT6, SBb, wLeft + 4, WW + ActualCircSize - 0)
                    Else
                        g.DrawString(Module1.PrintA1(Sno), FT8, SBb, wLeft + 8, WW + ActualCircSize - 10)
                        g.DrawString("SID:" & Module1.PrintA6(Sno), FT7, SBb, wLeft + 8, WW + ActualCircSize - 0)
                    End If

                    ' SBo counts drawn circles for the section total; once the last column
                    ' (MaxH-1) is filled, the row index advances, the column resets, and SBy
                    ' records that a wrap happened.
                    SBo = SBo + 1
                    If SBr = MaxH - 1 Then
                        BGFlag = BGFlag + 1
                        SBy = SBy + 1  '個数計算用
                        SBr = 0
                    Else
                        SBr = SBr + 1
                    End If
                End If
            Next Sno

            ' Moves to a fresh row for the next section unless the last circle just completed a
            ' full row, since that wrap already advanced BGFlag. An empty section (SBy 0) still
            ' takes one row, keeping its title and count.
            If SBr > 0 Or SBy = 0 Then
                BGFlag = BGFlag + 1
            End If

            ' The count is printed 12 px below the section title.
            g.DrawString("( 個数 = " & SBo & " )", FT7, SBb, 14, SBr2 + 12)
        End If

        ' The Oracle section repeats the BG layout for PrintA3 "0" with PaleGreen, starting on the
        ' row the BG section left in BGFlag, or row 0 when BG is hidden.
        SBr = 0
        SBy = 0
        SBo = 0
        wLeft = BGFlag * (2 * ActualCircSize + 10) + ActualCircSize + 18
        g.DrawString("Oracleセッション", FT8, SBk, 10, wLeft)
        ' 横軸　描画
        SBr2 = wLeft
        For Sno = 0 To maxCnt - 1 ' パラメータ1
            If Module1.PrintA3(Sno) = "0" Then
                W1 = SBr * (2 * ActualCircSize + 10) + ActualCircSize + 105       ' 2005/09/13
                WTop = BGFlag * (2 * ActualCircSize + 10) + ActualCircSize + 28  ' 2005/09/13
                wLeft = W1 - ActualCircSize                                ' 2005/09/13
                WW = WTop - ActualCircSize                                 ' 2005/09/13
                ExistFlag = ExistCheck(Module1.SesProCount, Module1.PrintA6(Sno)) 'プロセス確認
                If ExistFlag = 0 Then
                    g.FillPie(SBy2, wLeft, WW, FMW2, dFS2, 0, 360)
                Else
                    g.FillPie(SBg, wLeft, WW, FMW2, dFS2, 0, 360)
                End If
                g.DrawEllipse(pn2, wLeft, WW, FMW2, dFS2)
                If ActualCircSize <= 22 Then
                    g.DrawString(Module1.PrintA1(Sno), FT7, SBb, wLeft + 4, WW + ActualCircSize - 10)
                    g.DrawString("SID:" & Module1.PrintA6(Sno), FT6, SBb, wLeft + 4, WW + ActualCircSize + 1)
                Else
                    g.DrawString(Module1.PrintA1(Sno), FT8, SBb, wLeft + 8, WW + ActualCircSize - 10)
                    g.DrawString("SID:" & Module1.PrintA6(Sno), FT7, SBb, wLeft + 8, WW + ActualCircSize - 0)
                End If

                SBo = SBo + 1
                If SBr = MaxH - 1 Then
                    BGFlag = BGFlag + 1
                    SBy = SBy + 1  '個数計算用
                    SBr = 0
                Else
                    SBr = SBr + 1
                End If
            End If
        Next Sno

        If SBr > 0 Or SBy = 0 Then
            BGFlag = BGFlag + 1
        End If

        g.DrawString("( 個数 = " & SBo & " )", FT7, SBb, 14, SBr2 + 12)

        SBr = 0
        SBo = 0
        wLeft = BGFlag * (2 * ActualCircSize + 10) + ActualCircSize + 18
        g.DrawString("ユーザセッション", FT8, SBk, 10, wLeft)
        ' 横軸　描画
        SBr2 = wLeft
        ' The user section draws three text lines per circle, adding PrintA2; as the last section
        ' it needs no trailing row advance.
        For Sno = 0 To maxCnt - 1 ' パラメータ1
            If Module1.PrintA3(Sno) = "1" Then
                W1 = SBr * (2 * ActualCircSize + 10) + ActualCircSize + 105       ' 2005/09/13
                WTop = BGFlag * (2 * ActualCircSize + 10) + ActualCircSize + 28  ' 2005/09/13
                wLeft = W1 - ActualCircSize                                ' 2005/09/13
                WW = WTop - ActualCircSize                                 ' 2005/09/13
                ExistFlag = ExistCheck(Module1.SesProCount, Module1.PrintA6(Sno)) 'プロセス確認
                If ExistFlag = 0 Then
                    g.FillPie(SBy2, wLeft, WW, FMW2, dFS2, 0, 360)
                Else
                    g.FillPie(SBb2, wLeft, WW, FMW2, dFS2, 0, 360)
                End If
                g.DrawEllipse(pn2, wLeft, WW, FMW2, dFS2)
                If ActualCircSize <= 22 Then
                    g.DrawString(Module1.PrintA1(Sno), FT7, SBb, wLeft + 4, WW + ActualCircSize - 15)
                    g.DrawString(Module1.PrintA2(Sno), FT7, SBb, wLeft + 4, WW + ActualCircSize - 5)
                    g.DrawString("SID:" & Module1.PrintA6(Sno), FT6, SBb, wLeft + 4, WW + ActualCircSize + 5)
                Else
                    g.DrawString(Module1.PrintA1(Sno), FT8, SBb, wLeft + 8, WW + ActualCircSize - 15)
                    g.DrawString(Module1.PrintA2(Sno), FT8, SBb, wLeft + 8, WW + ActualCircSize - 5)
                    g.DrawString("SID:" & Module1.PrintA6(Sno), FT7, SBb, wLeft + 8, WW + ActualCircSize + 5)
                End If

                SBo = SBo + 1
                If SBr = MaxH - 1 Then
                    BGFlag = BGFlag + 1
                    SBr = 0
                Else
                    SBr = SBr + 1
                End If
            End If
        Next Sno
        g.DrawString("( 個数 = " & SBo & " )", FT7, SBb, 14, SBr2 + 12)

        ' Every font, brush and pen created above, and the Graphics, is released before returning.
        FT10.Dispose()
        FT9.Dispose()
        FT8.Dispose()
        FT7.Dispose()
        FT6.Dispose()

        SBb.Dispose()
        SBg1.Dispose()
        SBg2.Dispose()
        SBr1.Dispose()
        SBp.Dispose()
        SBg.Dispose()
        SBk.Dispose()
        SBb2.Dispose()
        SBy2.Dispose()

        pn1.Dispose()
        pn2.Dispose()
        g.Dispose()

    End Sub
    '-------------------------------------------+
    'Process Graphic Display
    '-------------------------------------------+
    Public Sub ProcessCG()
        Dim SQL1 As New Cl1

        Dim LoginOKFlag As Integer

        '接続確認
        LoginOKFlag = SQL1.LoginCheck()
        ' A LoginCheck result of 0 leaves before any screen change.
        If LoginOKFlag = 0 Then
            Exit Sub
        End If

        '6-11
        Dim Sno As Integer
        ' Clears the first 1000 SesProSID slots so no IDs from an earlier drawing remain.
        For Sno = 0 To 999
            Module1.SesProSID(Sno) = ""
        Next Sno
        '画面作成-START
        '初期化処理
        Panel1.Height = 0
        ' Collapsing Panel1 and TreeView1 frees the area for the diagram; Label4 tells the user
        ' that drawing starts when the draw-start button is pressed.
        TreeView1.Width = 0
        Button5.Text = "描画開始"
        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = Module1.B6Left
        Label3.Text = "Ｏｒａｃｌｅプロセス図"
        Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"


    End Sub
    '-------------------------------------------+
    'Process Graphic Display
    '-------------------------------------------+
    Public Sub ProcessCGMain()
        Dim SQL1 As New SQLClass

        ' The ReadProcessCG_Data result becomes ProcessUserCount, which ProcessCG2 uses as the
        ' number of spokes, so it must be read before ProcessCGMain2 runs.
        Module1.ProcessUserCount = SQL1.ReadProcessCG_Data

        'Sessionセクション作成
        Call ProcessCGMain2()

        Call SectionButton3_1()

        '画面作成-START
        '初期化処理
        Button12.Text = "再描画"
        Button13.Text = "円拡大"
        Button14.Text = "円縮小"
        Button15.Text = "楕円描画"
        Button16.Text = "平面描画"
        ' The BG toggle caption follows the current ProcessBGFlag: 1 offers hiding, any other
        ' value offers showing.
        If Module1.ProcessBGFlag = 1 Then
            Button17.Text = "BG非表示"
        Else
            Button17.Text = "BG表示"
        End If
        Button12.Visible = True
        Button13.Visible = True
        Button14.Visible = True
        Button15.Visible = True
        Button16.Visible = True
        Button17.Visible = True


    End Sub
    '-------------------------------------------+
    'Process Graphic Display Section
    '-------------------------------------------+
    Public Sub ProcessCGMain2()

        ' ProcessGraphType 1 draws the ellipse layout and 2 the frame layout; any other value
        ' draws nothing but still rebuilds SesProSID.
        If Module1.ProcessGraphType = 1 Then
            Call ProcessCG2()
        ElseIf Module1.ProcessGraphType = 2 Then
            Call ProcessCGFrame()
        End If

        'Sessionセクション作成
        Dim Sno As Integer
        ' Blanks SesProCount+101 slots, so SesProSID must be at least that long, then copies the
        ' first SesProCount IDs from PrintA6; this happens after the drawing above.
        For Sno = 0 To Module1.SesProCount + 100
            Module1.SesProSID(Sno) = ""
        Next Sno
        For Sno = 0 To Module1.SesProCount - 1
            Module1.SesProSID(Sno) = Module1.PrintA6(Sno)
        Next Sno

    End Sub

    ''' <summary>
    ''' Draws each of ProcessUserCount processes as a circle on an ellipse, joined by a spoke to a
    ''' central circle that shows the instance details from PrintA0.
    ''' </summary>
    Public Sub ProcessCG2()

        On Error GoTo ProcessCG3_Err
        Dim FinTime As Date
        Dim i As Double
        Dim StartTime As Date
        Dim g As System.Drawing.Graphics

        Dim Cnt, W2, SBr, SBy, SBk, SBo, SBb As Integer
        Dim aaa As Integer
        Dim W3, WTop, wLeft, WW, HH As Integer
        Dim W1, W2d, W3d, W4d As Double
        Dim ActSetCount As Integer
        Dim Sno As Integer
        Dim FMW, FMW2, dFS2 As Integer    ' Font Make Width 角の丸い四角
        Dim MCH1 As Integer    ' Max Circle Hight 円
        Dim ActualCircSize, CenterY As Integer
        Dim ExistFlag As Integer

        Dim SBb2 As System.Drawing.SolidBrush
        Dim SBb3 As System.Drawing.SolidBrush
        Dim SBb4 As System.Drawing.SolidBrush
        Dim SBb5 As System.Drawing.SolidBrush
        Dim SBb6 As System.Drawing.SolidBrush
        Dim SBb7 As System.Drawing.SolidBrush
        Dim SBb8 As System.Drawing.SolidBrush
        Dim SBb9 As System.Drawing.SolidBrush
        Dim SH As Integer
        Dim SW As Integer
        Dim CBg As System.Drawing.SolidBrush
        ' Degrees-to-radians factor (about π/180) for Math.Cos and Math.Sin.
        Dim Deg As Double = 0.017453277777777776
        Dim WW2, HH2 As Double
        Dim WW3, HH3 As Double
        Dim XX1, YY1, XX2, YY2 As Integer
        Dim Deg2 As Integer

        g = PictureBox1.CreateGraphics
        Dim pn1 = New Pen(Color.SeaGreen, 2)
        Dim pn2 = New Pen(Color.Black, 1)
        Dim FT10 = New System.Drawing.Font("Times New Roman", 10)
        Dim FT9 = New System.Drawing.Font("Times New Roman", 9)
        Dim FT8 = New System.Drawing.Font("Times New Roman", 8)
        Dim FT7 = New System.Drawing.Font("Times New Roman", 7)
        Dim FT6 = New System.Drawing.Font("Times New Roman", 6)

        Dim CR1 = New System.Drawing.SolidBrush(Color.Blue)
        Dim CR2 = New System.Drawing.SolidBrush(Color.LemonChiffon)
        Dim CR3 = New System.Drawing.SolidBrush(Color.Khaki)
        Dim CR4 = New System.Drawing.SolidBrush(Color.DarkMagenta)
        Dim CR5 = New System.Drawing.SolidBrush(Color.MistyRose)
        Dim CR6 = New System.Drawing.SolidBrush(Color.PaleGreen)
        Dim SBk1 = New System.Drawing.SolidBrush(Color.Black)
        Dim CR8 = New System.Drawing.SolidBrush(Color.PaleTurquoise)
        Dim CR9 = New System.Drawing.SolidBrush(Color.Yellow)

        ' The ellipse centre is (630, 450). XX2 = 55 is the central circle's radius, while SH =
        ' 570 and CenterY = 350 are the horizontal and vertical semi-axes on which the process
        ' circles sit.
        XX1 = 630
        YY1 = 450
        XX2 = 55
        SW = Module1.ProcessCircSize
        CenterY = 350
        SH = 570
        FMW = XX2 * 2
        MCH1 = XX2 * 2
        FMW2 = SW * 2
        dFS2 = SW * 2
        ' The central circle's box has left 630-55 = 575, top 450-55 = 395, and size 110.
        WW = XX1 - XX2
        HH = YY1 - XX2
        Call G_Clear()
        ActSetCount = Module1.ProcessUserCount
        'プリント
        g.DrawString(Module1.PrintA0(1) & "  (楕円描画)", FT10, CR1, 5, 5)
        g.DrawString(Module1.PrintA0(0), FT9, CR1, 1050, 5)
        g.DrawString("プロセス数 : " & ActSetCount, FT8, SBk1, 230, 5)
        g.FillPie(CR2, WW, HH, FMW, MCH1, 0, 360)
        g.DrawEllipse(pn1, WW, HH, FMW, MCH1)
        g.DrawString("Oracle " & Module1.PrintA0(5), FT8, CR1, WW + 5, HH + 34)
        g.DrawString("Name : " & Module1.PrintA0(6), FT8, CR1, WW + 5, HH + 46)
        g.DrawString("Instance : " & Module1.PrintA0(3), FT8, CR1, WW + 5, HH + 58)

        ' Each process gets an equal angle; e.g. 4 processes give 90° steps. With zero processes
        ' the Double division gives infinity, but both loops then run zero times.
        W2d = 360 / ActSetCount
        For aaa = 0 To ActSetCount - 1
            ' Each spoke runs from the central circle's rim to the ellipse point at the same
            ' angle; screen y grows downward, so aaa = 1 of 4 (90°) goes from (630, 505) to (630,
            ' 800).
            WW2 = XX1 + XX2 * System.Math.Cos(aaa * W2d * Deg)   ' 馬蹄型用
            HH2 = YY1 + XX2 * System.Math.Sin(aaa * W2d * Deg)   ' 馬蹄型用
            WW3 = XX1 + SH * System.Math.Cos(aaa * W2d * Deg)   ' 馬蹄型用
            HH3 = YY1 + CenterY * System.Math.Sin(aaa * W2d * Deg)   ' 馬蹄型用
            ' Assigning Doubles to Integers rounds to the nearest pixel under Option Strict Off.
            wLeft = WW2
            WTop = HH2
            W3 = WW3
            YY2 = HH3
            g.DrawLine(pn2, wLeft, WTop, W3, YY2)
        Next aaa
        For aaa = 0 To ActSetCount - 1
            WW2 = XX1 + SH * System.Math.Cos(aaa * W2d * Deg)   ' 馬蹄型用
            HH2 = YY1 + CenterY * System.Math.Sin(aaa * W2d * Deg)   ' 馬蹄型用
            ' Deg2 and WW hold the circle box's left and top: the ellipse point minus the radius
            ' SW.
            Deg2 = WW2 - SW                                         ' 2005/09/13
            WW = HH2 - SW                                           ' 2005/09/13
            ' ExistCheck 0 fills yellow; otherwise PrintA3 "2" fills MistyRose, matching the
            ' legend at the bottom, and "0" fills PaleTurquoise, while any other code leaves only
            ' the outline.
            ExistFlag = ExistCheck(Module1.SesProCount, Module1.PrintA6(aaa)) 'プロセス確認
            If ExistFlag = 0 Then
                g.FillPie(CR9, Deg2, WW, FMW2, dFS2, 0, 360)
            Else
                If Module1.PrintA3(aaa) = "2" Then
                    g.FillPie(CR5, Deg2, WW, FMW2, dFS2, 0, 360)
                ElseIf Module1.PrintA3(aaa) = "0" Then
                    g.FillPie(CR8, Deg2, WW, FMW2, dFS2, 0, 360)
                End If
            End If
            g.DrawEllipse(pn2, Deg2, WW, FMW2, dFS2)
            If SW <= 22 Then
                g.DrawString(Module1.PrintA1(aaa), FT7, CR1, Deg2 + 4, WW + SW - 15)
                g.DrawString(Module1.PrintA2(aaa), FT7, CR1, Deg2 + 4, WW + SW - 4)
                g.DrawString("PID:" & Module1.PrintA6(aaa), FT7, CR1, Deg2 + 4, WW + SW + 5)
            Else
                g.DrawString(Module1.PrintA1(aaa), FT8, CR1, Deg2 + 8, WW + SW - 16)
                g.DrawString(Module1.PrintA2(aaa), FT8, CR1, Deg2 + 8, WW + SW - 4)
                g.DrawString("PID:" & Module1.PrintA6(aaa), FT7, CR1, Deg2 + 8, WW + SW + 6)
            End If
        Next aaa
        ' The legend is a small MistyRose dot labelled as background.
        g.FillPie(CR5, 10, 870, 10, 10, 0, 360)
        g.DrawEllipse(pn2, 10, 870, 10, 10)
        g.DrawString("ﾊﾞｯｸｸﾞﾗｳﾝﾄﾞ", FT8, SBk1, 25, 870)

        FT10.Dispose()
        FT9.Dispose()
        FT8.Dispose()
        FT7.Dispose()

        CR1.Dispose()
        CR2.Dispose()
        CR3.Dispose()
        CR4.Dispose()
        CR5.Dispose()
        CR6.Dispose()
        SBk1.Dispose()
        CR8.Dispose()
        CR9.Dispose()
        FT6.Dispose()

        pn1.Dispose()
        pn2.Dispose()
        g.Dispose()

        ' Exit Sub keeps the normal path out of the error handler below.
        Exit Sub
ProcessCG3_Err:

        ' Any runtime error during the drawing jumps here and is shown as its number and
        ' description.
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub
#End Region

End Class
