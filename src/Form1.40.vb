' Draws a horizontal stacked bar chart of per-user segment storage on PictureBox1, one row per
' owner. SelectUserUseCG reads the form-level NoOfOwner, SegData, UserID and OwnerName, which must
' already be filled. It totals each user's seven segment values into TMByte, rounds the largest
' total up to a whole number of scale steps for the axis, then draws the legend, ticks, gridlines,
' bars and size labels. Row geometry is copied into the iy1User and itaka*User fields, and any
' error shows a message box and releases the pens, fonts and brushes.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub SelectUserUseCG()
        On Error GoTo ErrorHandler
        Dim mySQLClass As New SQLClass()
        Dim cClc As New Cl1
        Dim g As Graphics = PictureBox1.CreateGraphics

        Dim Pa As New Pen(Color.LightSeaGreen)
        Dim Pa2 As New Pen(Color.Black)

        Dim Fnt8T As New Font("Times New Roman", 7)
        Dim Fnt8 As New Font("Times New Roman", 8)
        Dim Fnt9 As New Font("Times New Roman", 9)
        Dim Fnt10 As New Font("Times New Roman", 10)

        Dim BusyoB As New SolidBrush(Color.CadetBlue)
        Dim JuryoB As New SolidBrush(Color.Black)
        Dim KeikakuB As New SolidBrush(Color.DarkBlue)
        Dim BikoB As New SolidBrush(Color.Green)
        Dim okuribiB As New SolidBrush(Color.DarkGoldenrod)
        Dim ZureB As New SolidBrush(Color.Red)

        Dim hB As New SolidBrush(Color.MediumSeaGreen) ' 使用容量棒グラフ

        ' Seg(d) holds how far row d's stacked segments already reach in pixels, so each segment
        ' starts where the previous one ended; it is zeroed before drawing.
        Dim Seg(100) As Integer
        Dim snum As String = ""

        Dim MaxPos, WFLen As Integer
        Dim Int_ As Double
        Dim Sc As Double ' スケーリング
        Dim BaseY As Integer
        Dim PBLeft As Integer
        Dim TSpase, LeftMargin, BaseX As Integer
        Dim DateInterval, X, Y As Integer
        Dim PointX As Integer
        Dim DvW, DvH As Integer
        Dim iv As Integer
        Dim SflineY As Integer
        Dim BarinTotal As Integer
        Dim BarinBase As Integer
        Dim d, i, GetCount As Integer
        Dim AnBG As Double
        Dim AnKurai As Double
        Dim Kurai As Integer
        Dim Ayaha As String
        Dim OkuriPlus As Integer
        Dim cKurai As Single
        Dim NoOfPanel As Integer
        Dim BdvH As Integer
        Dim itaka1, itaka2, itaka3 As Single
        Dim HalfPanel As Integer

        ' Entry i-1 picks the Bru colour for segment column i (1 to 7), in the same order as the
        ' legend below.
        Dim segColor() As Integer = {34, 1, 3, 0, 4, 11, 5}
        Dim iFNT_F As Single
        Dim DvStepY As Integer
        Dim NoOfPanelSum As Integer
        Dim Dt1Str As String
        Dim JKn As Integer

        Dim myDate As DateTime = Now

        Pa.DashStyle = Drawing2D.DashStyle.Dash
        G_Clear()

        For d = 0 To 100
            Seg(d) = 0
        Next
        NoOfPanel = NoOfOwner

        Ayaha = Format(myDate, "yyyy年M月d日 H:mm:ss tt")

        ' Layout in pixels: bars start at BaseX and DateInterval is the width that the axis
        ' maximum fills.
        TSpase = 15
        BaseX = 170
        LeftMargin = 3
        BaseY = 173
        WFLen = 511
        PBLeft = 681
        SflineY = 42   ' 一覧表の上の線
        DateInterval = 1000 'グラフの長さ
        Y = 295
        X = 986
        iv = 0
        JKn = 240
        NoOfPanelSum = 1

        ' Up to 12 users, rows are fixed at 25 px of bar plus two 10 px gaps (45 px), so 10 users
        ' give BdvH = 42 + 450 + 16 = 508.
        If NoOfPanel <= 12 Then
            itaka1 = 25
            itaka2 = 10
            itaka3 = itaka1 + itaka2 + itaka2
            BdvH = CInt(CSng(SflineY + NoOfPanel * itaka3 + 16))
        Else
            ' From 13 to 50 users the chart height is fixed at 835 and divided evenly: 30 users
            ' give 25.9 px per row, a 15.54 px bar and 5.18 px gaps.
            If NoOfPanel <= 50 Then ' 2003/11/13
                BdvH = 835          ' 2003/11/13
                iFNT_F = (BdvH - SflineY - 16) / NoOfPanel
                itaka1 = iFNT_F * 0.6
                itaka2 = iFNT_F / 5
                itaka3 = itaka1 + itaka2 + itaka2

            Else
                ' Above 50 users the row sizing is the same as the branch above; this branch also
                ' records a two-column split, rounding half the user count up.
                Sc = Y / AnBG       'スケーリング
                NoOfPanelSum = 2
                BdvH = 835

                iFNT_F = NoOfPanel / 2
                HalfPanel = CInt(Int(iFNT_F + 0.5))

                DvStepY = NoOfPanel - HalfPanel

                iFNT_F = (BdvH - SflineY - 16) / NoOfPanel
                itaka1 = iFNT_F * 0.6
                itaka2 = iFNT_F / 5
                itaka3 = itaka1 + itaka2 + itaka2
            End If
        End If

        ' Other code can read these fields to find where each user's row lies.
        iy1User = SflineY             '  線の座標
        itaka1User = itaka1
        itaka2User = itaka2
        itaka3User = itaka3

        For d = 0 To NoOfPanel - 1
            TMByte(d) = 0
        Next d

        ' Only columns 1 to 7 of SegData are summed; column 0 is not part of a user's total.
        For d = 0 To NoOfPanel - 1
            For i = 1 To 7
                TMByte(d) = TMByte(d) + SegData(d, i)
            Next
        Next

        ' Example: a largest total of 2350 with a step of 500 gives 4.7, rounded up to 5, so AnBG
        ' = 2500 and Sc = 1000 / 2500 = 0.4 px per MB.
        MaxPos = cClc.GetMax2(TMByte, NoOfPanel)
        AnKurai = TMByte(MaxPos)
        cKurai = cClc.ScaleSet92(AnKurai, GetCount)
        AnBG = AnKurai / cKurai               '   AnKuraiをcKuraiで割る
        AnBG = Math.Ceiling(AnBG) * cKurai    '   小数点以下を切り上げてcKuraiをかける
        Sc = DateInterval / AnBG

        JKn = LeftMargin + JKn
        g.DrawString("セグメント所有ユーザ数 : " & NoOfPanel, Fnt10, KeikakuB, LeftMargin + 10, 4)
        g.FillRectangle(Bru(segColor(0)), JKn + 10, 7, 8, 8) ' t0
        g.DrawString("TABLE", Fnt10, JuryoB, JKn + 22, 4)
        g.FillRectangle(Bru(segColor(1)), JKn + 90, 7, 8, 8) ' t1
        g.DrawString("INDEX", Fnt10, JuryoB, JKn + 102, 4)
        g.FillRectangle(Bru(segColor(2)), JKn + 170, 7, 8, 8) ' t2
        g.DrawString("ROLLBACK", Fnt10, JuryoB, JKn + 182, 4)
        g.FillRectangle(Bru(segColor(3)), JKn + 270, 7, 8, 8) ' t3
        g.DrawString("UNDO", Fnt10, JuryoB, JKn + 282, 4)
        g.FillRectangle(Bru(segColor(4)), JKn + 340, 7, 8, 8)  ' t4
        g.DrawString("LOB", Fnt10, JuryoB, JKn + 352, 4)
        g.FillRectangle(Bru(segColor(5)), JKn + 405, 7, 8, 8)   ' t5
        g.DrawString("CACHE", Fnt10, JuryoB, JKn + 417, 4)
        g.FillRectangle(Bru(segColor(6)), JKn + 480, 7, 8, 8)   '  t6
        g.DrawString("CLUSTER", Fnt10, JuryoB, JKn + 492, 4)
        g.DrawString(Ayaha, Fnt8, JuryoB, 1050, 2)

        g.DrawString("ﾕｰｻﾞID", Fnt8, JuryoB, TSpase + 5, 35)
        g.DrawString("ユーザ名", Fnt8, JuryoB, TSpase + 50, 35)
        g.DrawString("容量", Fnt8, JuryoB, BaseX + DateInterval + 20, 35)

        g.DrawLine(Pa2, BaseX, SflineY, BaseX + DateInterval, SflineY)  '  一覧表上の線
        g.DrawLine(Pa2, BaseX, BdvH, BaseX + DateInterval, BdvH)        '  一覧表下の線
        ' A short tick is drawn at both the top and bottom lines for each step, with a dashed
        ' gridline between them.
        For d = 0 To Int(AnBG) Step CInt(cKurai)
            PointX = CInt(BaseX + Int(d * Sc))
            g.DrawLine(Pa2, PointX, SflineY, PointX, SflineY + 5)
            g.DrawLine(Pa2, PointX, BdvH, PointX, BdvH - 5)

            g.DrawLine(Pa, PointX, SflineY + 8, PointX, BdvH - 8)
        Next
        g.DrawLine(Pa, TSpase, SflineY + 8, TSpase, BdvH - 8)
        g.DrawLine(Pa, TSpase + 26, SflineY + 8, TSpase + 26, BdvH - 8)

        ' Labels are shifted left by about 4 px per digit so they sit roughly centred on their
        ' tick.
        For Int_ = 0 To Int(AnBG) Step cKurai
            PointX = CInt(BaseX + Int(Int_ * Sc))
            snum = Int_.ToString
            Kurai = snum.Length
            g.DrawString(snum, Fnt8, KeikakuB, PointX - (Kurai * 4), SflineY - 18)
            g.DrawString(snum, Fnt8, KeikakuB, PointX - (Kurai * 4), BdvH + 6)
        Next
        g.DrawString(snum, Fnt8, KeikakuB, PointX - (Kurai * 4), BdvH + 6)
        g.DrawString("目盛りの単位 MB", Fnt8, KeikakuB, TSpase + 70, BdvH + 6)

        ' Crowded layouts have shorter rows, so the row text is raised by 2 or 3 px to stay
        ' aligned with its bar.
        If NoOfPanel > 40 Then
            OkuriPlus = -3
        Else
            If NoOfPanel > 25 Then
                OkuriPlus = -2
            Else
                OkuriPlus = 0
            End If
        End If

        BarinTotal = CInt(DateInterval * AnKurai / AnBG)

        For d = 0 To NoOfPanel - 1
            ' The full-length background bar is drawn first, then coloured segments are laid over
            ' it from the left; row 0 with 12 or fewer users starts at y = 42 + 0 + 10 + 8 = 60.
            BarinBase = CInt(DateInterval * TMByte(d) / AnBG)
            DvH = CInt(SflineY + d * itaka3 + itaka2 + 8)
            g.FillRectangle(hB, BaseX, DvH, BarinBase, itaka1)

            For i = 1 To 7
                If SegData(d, i) > 0 Then
                    ' Each segment width is rounded separately, so their sum can differ from the
                    ' background bar by a pixel or two.
                    DvW = CInt(DateInterval * SegData(d, i) / AnBG)
                    g.FillRectangle(Bru(segColor(i - 1)), BaseX + Seg(d), DvH, DvW, itaka1)

                    Seg(d) = Seg(d) + DvW
                End If
            Next

            ' A dashed separator is drawn above each row; the line after the loop closes off the
            ' last row.
            g.DrawLine(Pa, CSng(TSpase), DvH - itaka2, CSng(BaseX + DateInterval + 70), DvH - itaka2)
        Next

        DvH = CInt(SflineY + NoOfPanel * itaka3 + itaka2 + 8)
        g.DrawLine(Pa, CSng(TSpase), DvH - itaka2, CSng(BaseX + DateInterval + 70), DvH - itaka2)
        For d = 0 To NoOfPanel - 1
            DvH = CInt(SflineY + d * itaka3 + itaka2 + 8 + OkuriPlus)
            g.DrawString(UserID(d), Fnt8, KeikakuB, TSpase + 2, DvH)
            g.DrawString(OwnerName(d), Fnt8, KeikakuB, TSpase + 30, DvH)
            ' Totals under 1 MB are shown in KB in green, so 0.5 becomes 512 KB.
            If TMByte(d) < 1 Then
                Dt1Str = Format(TMByte(d) * 1024, "###### KB")
                g.DrawString(Dt1Str, Fnt8, BikoB, BaseX + DateInterval + 10, DvH)
            Else
                Dt1Str = Format(TMByte(d), "######.00 MB")
                g.DrawString(Dt1Str, Fnt8, KeikakuB, BaseX + DateInterval + 10, DvH)
            End If

        Next

        ' The refresh and redraw buttons are labelled and shown only after a drawing completes
        ' without error.
        Me.Button8.Text = "ﾃﾞｰﾀ更新"
        Me.Button9.Text = "再描画"
        Me.Button8.Visible = True
        Me.Button9.Visible = True


        ' The pens, fonts, brushes and Graphics are released here because the normal path exits
        ' before the handler.
        Pa.Dispose() : Pa2.Dispose()
        Fnt8T.Dispose() : Fnt8.Dispose() : Fnt9.Dispose() : Fnt10.Dispose()
        BusyoB.Dispose() : JuryoB.Dispose() : KeikakuB.Dispose()
        BikoB.Dispose() : okuribiB.Dispose() : ZureB.Dispose()
        hB.Dispose() : g.Dispose()

        Exit Sub
' Any runtime error in the drawing jumps here, so the partly drawn chart is left on screen with an
' error message.
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
        DisposeAll(g, Pa, Pa2, Fnt8T, Fnt8, Fnt9, Fnt10, BusyoB, JuryoB, KeikakuB, BikoB, okuribiB, ZureB, hB)

    End Sub
End Class
