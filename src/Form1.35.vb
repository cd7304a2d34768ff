' Draws two performance charts directly onto PictureBox1 through CreateGraphics: a cache chart and
' the setup for a file I/O chart. The cache chart has cumulative rows on the left, names in a
' middle column and current values on the right. SubCurrentHitCG draws the frame, then CacheLine,
' CacheNameDisp and CacheMemori, then one bar per row in ratio or count mode as DispMode selects.
' It saves each row's value in CPercent, CUPercent or the Old arrays so the next redraw can color
' rows by change. FileIoCG resets the file I/O Old arrays, FileIoCG2 loads the file list, starts
' the clock and sets a 3-second Timer2, and FileIoNameDisp labels the file rows.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region
    ''' <summary>
    ''' Writes the section titles and one Cparnam entry per row into the name column between cx1 and
    ''' cx2, using the same frame geometry as SubCurrentHitCG so each name sits at the top of its
    ''' bar row.
    ''' </summary>
    Sub CacheNameDisp()
        Dim g As Graphics
        Dim count_char As Integer
        Dim i, sx, ex, cx1, cx2, ty, by As Integer
        g = PictureBox1.CreateGraphics
        Dim smallFont As New Font("Times New Roman", 11)
        Dim myFont As New Font("Times New Roman", 12)
        Dim myBrush As New System.Drawing.SolidBrush(Color.DarkBlue)
        'タイトル表示
        sx = 12
        ' With sx = 12 the frame lines land at ex = 632, cx1 = 532 and cx2 = 732, giving a
        ' 200-pixel name column centered on ex.
        ex = sx + 620
        cx1 = ex - 100
        cx2 = ex + 100
        ty = 30
        by = 855
        g.DrawString("累積値", myFont, myBrush, 220, 5)
        g.DrawString("相対値", myFont, myBrush, 910, 5)
        ' The fill stays one pixel inside the dark green column lines at cx1 and cx2, so it does
        ' not paint over them.
        g.FillRectangle(Brushes.LemonChiffon, cx1 + 1, ty + 1, 198, by - ty - 2)
        '1文字表示
        Dim dYa As Single
        ' Row height is the 825-pixel plot span split evenly over countC rows; for example, 25
        ' rows give 33 pixels each.
        dYa = (by - ty) / countC '全体数値幅除算項目数
        For count_char = 0 To countC - 1
            ' The Single product is rounded into the Integer row top, so row spacing can vary by a
            ' pixel.
            i = ty + (count_char * dYa)
            g.DrawString(Cparnam(count_char), smallFont, myBrush, cx1 + 1, i)
        Next count_char
        smallFont.Dispose()
        myFont.Dispose()
        myBrush.Dispose()
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Redraws the whole cache chart on each call: the frame, the helper layers, bars for every row
    ''' with nonzero gets, axis labels in count mode, and the elapsed-time line in Label4.
    ''' </summary>
    Public Sub SubCurrentHitCG()
        ' Any runtime error jumps to ErrPrc, shows its number and description, and leaves the sub.
        ' The Dispose calls below run on both the normal path and the error path.
        On Error GoTo ErrPrc
        Dim g As Graphics
        Dim count_char As Integer
        Dim cx1, cx2, sx, ex, ty, by, bx As Integer
        Dim i, dxa, dxb, len, barW, total As Integer
        Dim myPen, m_PenR As System.Drawing.Pen
        Dim myBrush, myWidth, myBrushLG, myBrushBL, myBrushOR, myBrushRD, myBrushYELLOW As System.Drawing.SolidBrush
        Dim myFont1, myFont2, myFont3, SmallFont As Font
        Dim gets_per As Single
        Dim gst, gst1, hrgst As String
        Dim figure As String = "0.000"
        myPen = New System.Drawing.Pen(Color.Black, 1)
        m_PenR = New System.Drawing.Pen(Color.DarkGreen, 2)
        myFont1 = New Font("Times New Roman", 10)
        myFont2 = New Font("Times New Roman", 9)
        myFont3 = New Font("Times New Roman", 8)
        SmallFont = New Font("Times New Roman", 7)
        'グラフから判断して必要な変数
        myBrush = New System.Drawing.SolidBrush(Color.Black)
        myBrushLG = New System.Drawing.SolidBrush(Color.LimeGreen)
        myBrushBL = New System.Drawing.SolidBrush(Color.Blue)
        myBrushOR = New System.Drawing.SolidBrush(Color.OrangeRed)
        myBrushRD = New System.Drawing.SolidBrush(Color.DarkGreen)
        myBrushYELLOW = New System.Drawing.SolidBrush(Color.DarkRed)
        myWidth = New System.Drawing.SolidBrush(Color.DarkGoldenrod)
        g = PictureBox1.CreateGraphics
        dxa = 1
        sx = 12
        ex = sx + 620
        cx1 = ex - 100
        cx2 = ex + 100
        bx = sx + 60
        ' len = 732 + (532 - 72) = 1192 is the right end of the right panel, so both panels are
        ' 460 pixels wide and mirror each other around the name column.
        len = cx2 + (cx1 - bx)
        ty = 30
        by = 855
        g.DrawRectangle(m_PenR, bx - 2, ty, len - bx + 4, by - ty)
        g.DrawLine(m_PenR, cx1, ty, cx1, by)
        g.DrawLine(m_PenR, cx2, ty, cx2, by)
        ' The frame is drawn before the helpers and the bars after them, so the bars paint over
        ' whatever the helpers leave inside the panels.
        CacheLine()
        CacheNameDisp()
        CacheMemori()
        Dim dYa As Single
        dYa = (by - ty) / countC '全体数値幅除算項目数
        ' Full-scale bar length is 460 pixels; left bars grow leftward from cx1 and right bars
        ' grow rightward from cx2.
        barW = cx1 - bx  '棒グラフ長さ
        ' DispMode 0 shows hit ratios; any other value shows raw gets and misses scaled to the
        ' largest row.
        If DispMode = 0 Then
            For count_char = 0 To countC - 1
                i = ty + (count_char * dYa)
                '累積処理のため、総数０は処理対象外
                If Cgets(count_char) > 0 Then
                    ' The hit ratio falls between 0 and 1 for normal counts; with 200 gets and 50
                    ' misses it is 0.75, so dxb = 460 × 0.75 = 345 and the bar spans x 186 to 531.
                    gets_per = (Cgets(count_char) - Cgetmisses(count_char)) / Cgets(count_char)

                    gst = Format(gets_per, figure)
                    ' Azure rectangles blank this row's previous number and bar before redrawing,
                    ' because each call draws over the last picture.
                    g.FillRectangle(Brushes.Azure, dxa, i, 58, dYa - 1)
                    dxb = (cx1 - bx) * gets_per
                    g.FillRectangle(Brushes.Azure, bx - 1, i + 4, barW, 14)
                    ' The new ratio is compared with the one saved on the previous call. A rise
                    ' draws a lime green bar with dark green text, no change draws dark goldenrod,
                    ' and a fall draws an orange-red bar with myBrushYELLOW text, which is dark
                    ' red.
                    If gets_per > CPercent(count_char) Then
                        g.DrawString(gst, myFont2, myBrushRD, sx, i + 2)
                        g.FillRectangle(myBrushLG, cx1 - dxb - 1, i + 4, dxb, 14)
                    ElseIf gets_per = CPercent(count_char) Then
                        g.DrawString(gst, myFont2, myWidth, sx, i + 2)
                        g.FillRectangle(myWidth, cx1 - dxb - 1, i + 4, dxb, 14)
                    Else
                        g.DrawString(gst, myFont2, myBrushYELLOW, sx, i + 2)
                        g.FillRectangle(myBrushOR, cx1 - dxb - 1, i + 4, dxb, 14)
                    End If
                    ' Saving the ratio here makes the next call's color choice compare against
                    ' this call.
                    CPercent(count_char) = gets_per
                End If
            Next count_char
            For count_char = 0 To countC - 1
                i = ty + (count_char * dYa)
                ' The right panel repeats these steps with the current counters and CUPercent,
                ' placing text past len and starting bars at cx2 + 1.
                If CgetsCurrent(count_char) > 0 Then
                    gets_per = (CgetsCurrent(count_char) - CgetmissesCurrent(count_char)) / CgetsCurrent(count_char)
                    gst = Format(gets_per, figure)
                    g.FillRectangle(Brushes.Azure, len + dxa + 2, i, 58, dYa - 1)
                    dxb = (cx1 - bx) * gets_per
                    g.FillRectangle(Brushes.Azure, cx2 + 1, i + 4, barW, 14)
                    If gets_per > CUPercent(count_char) Then
                        g.DrawString(gst, myFont2, myBrushRD, len + dxa + 4, i + 2)
                        g.FillRectangle(myBrushLG, cx2 + 1, i + 4, dxb, 14)
                    ElseIf gets_per = CUPercent(count_char) Then
                        g.DrawString(gst, myFont2, myWidth, len + dxa + 4, i + 2)
                        g.FillRectangle(myWidth, cx2 + 1, i + 4, dxb, 14)
                    Else
                        g.DrawString(gst, myFont2, myBrushYELLOW, len + dxa + 4, i + 2)
                        g.FillRectangle(myBrushOR, cx2 + 1, i + 4, dxb, 14)
                    End If
                    CUPercent(count_char) = gets_per
                End If
            Next count_char

        Else
            Dim Bunbo, Bunbo2 As Integer
            ' Bunbo becomes the largest cumulative gets value, which is the full-scale value for
            ' every left bar.
            Bunbo = Cgets(0)
            For count_char = 1 To countC - 1
                If Bunbo < Cgets(count_char) Then
                    Bunbo = Cgets(count_char)
                End If
            Next count_char
            For count_char = 0 To countC - 1
                If Cgets(count_char) > 0 Then
                    i = ty + (count_char * dYa)
                    ' total only picks the font: above 20000 the label is drawn in 7 point instead
                    ' of 8 inside the 57-pixel number cell.
                    total = Cgets(count_char) + Cgetmisses(count_char)
                    hrgst = Cgets(count_char).ToString + "/" + Cgetmisses(count_char).ToString
                    g.FillRectangle(Brushes.Azure, dxa, i, 57, dYa - 1)
                    ' Text is dark green when the gets count rose since the last call and blue
                    ' when it did not.
                    If Cgets(count_char) > CgetsOld(count_char) Then
                        '数値表示色設定（濃色：累積増加あり、淡色：累積変化なし）
                        If total > 20000 Then
                            g.DrawString(hrgst, SmallFont, myBrushRD, dxa, i + 4)
                        Else
                            g.DrawString(hrgst, myFont3, myBrushRD, dxa, i + 4)
                        End If
                    Else
                        If total > 20000 Then
                            g.DrawString(hrgst, SmallFont, myBrushBL, dxa, i + 4)
                        Else
                            g.DrawString(hrgst, myFont3, myBrushBL, dxa, i + 4)
                        End If
                    End If
                    g.FillRectangle(Brushes.Azure, bx - 1, i + 4, barW, 14)
                    ' Gets and misses share the same scale and right edge, so the orange misses
                    ' bar is drawn over the green gets bar. With Bunbo 1000, 400 gets and 100
                    ' misses give 184 and 46 pixels. Bunbo is at least this row's positive gets
                    ' here, so it is never zero at this division.
                    dxb = ((cx1 - bx) * Cgets(count_char)) / Bunbo
                    g.FillRectangle(myBrushLG, cx1 - dxb - 1, i + 4, dxb, 14)
                    dxb = ((cx1 - bx) * Cgetmisses(count_char)) / Bunbo
                    g.FillRectangle(myBrushOR, cx1 - dxb - 1, i + 4, dxb, 14)
                    ' Storing these values lets the next call detect an increase.
                    CgetsOld(count_char) = Cgets(count_char)
                    CgetmissesOld(count_char) = Cgetmisses(count_char)

                End If
            Next count_char
            ' The right panel's scale comes from its own maximum, so the two panels are scaled
            ' independently.
            Bunbo2 = CgetsCurrent(0)
            For count_char = 1 To countC - 1
                If Bunbo2 < CgetsCurrent(count_char) Then
                    Bunbo2 = CgetsCurrent(count_char)
                End If
            Next count_char
            For count_char = 0 To countC - 1
                If CgetsCurrent(count_char) > 0 Then
                    i = ty + (count_char * dYa)
                    hrgst = CgetsCurrent(count_char).ToString + "/" + CgetmissesCurrent(count_char).ToString
                    g.FillRectangle(Brushes.Azure, len + dxa + 2, i, 54, dYa - 1)
                    If CgetsCurrent(count_char) > CgetsCurrentOld(count_char) Then
                        g.DrawString(hrgst, myFont3, myBrushRD, len + dxa + 2, i + 4)
                    Else
                        g.DrawString(hrgst, myFont3, myBrushBL, len + dxa + 2, i + 4)
                    End If
                    g.FillRectangle(Brushes.Azure, cx2 + 1, i + 4, barW, 14)
                    dxb = ((cx1 - bx) * CgetsCurrent(count_char)) / Bunbo2
                    g.FillRectangle(myBrushLG, cx2 + 1, i + 4, dxb, 14)
                    dxb = ((cx1 - bx) * CgetmissesCurrent(count_char)) / Bunbo2
                    g.FillRectangle(myBrushOR, cx2 + 1, i + 4, dxb, 14)
                    CgetsCurrentOld(count_char) = CgetsCurrent(count_char)
                    CgetmissesCurrentOld(count_char) = CgetmissesCurrent(count_char)
                End If
            Next count_char
            'Y軸ラベルの作成
            gst1 = Bunbo.ToString
            ' On the left-panel axis the maximum sits under bx and 0 under cx1, because bars grow
            ' leftward; the halved value goes at the midpoint.
            g.DrawString(gst1, myFont2, myBrush, bx - 15, by + 7)
            g.DrawString("0", myFont2, myBrush, cx1 - 5, by + 7)
            ' Assigning the Double quotient back to the Integer rounds it; for example, 1001
            ' becomes 500.
            Bunbo = Bunbo / 2
            gst1 = Bunbo.ToString
            g.DrawString(gst1, myFont2, myBrush, (cx1 + bx) / 2 - 10, by + 7)
            g.DrawString("0", myFont2, myBrush, cx2 - 5, by + 7)
            ' The right-panel maximum is labeled only when it is positive, and its midpoint only
            ' when it is above 20.
            If Bunbo2 > 0 Then
                gst1 = Bunbo2.ToString
                g.DrawString(gst1, myFont2, myBrush, len - 5, by + 7)
            End If
            If Bunbo2 > 20 Then
                Bunbo2 = Bunbo2 / 2
                gst1 = Bunbo2.ToString
                g.DrawString(gst1, myFont2, myBrush, (cx2 + len) / 2 - 5, by + 7)
            End If
        End If
        '開始時間、経過時間の表示
        Dim ProcessSpan As TimeSpan
        ' ProcessTime is refreshed on every call, and the elapsed span is measured from
        ' InitialTime.
        ProcessTime = Date.Now
        ProcessSpan = ProcessTime.Subtract(InitialTime)
        Dim StrBuff As String
        Dim StrBuff2 As String
        StrBuff = "測定開始時間 : " + CStr(TimeValue(InitialTime)) + "  経過時間 : "
        ' The hour count includes whole days. After 25 hours the label shows 25 hours.
        StrBuff2 = Int(ProcessSpan.TotalHours) & "時間 " & ProcessSpan.Minutes & "分 " & ProcessSpan.Seconds & "秒  ﾀｲﾏｰ時間 : " & Timer2Interval & "秒"
        Label4.Text = StrBuff + StrBuff2
        Label4.Visible = True
DispPrc:
        On Error Resume Next
        g.Dispose()
        myPen.Dispose()
        m_PenR.Dispose()
        myFont1.Dispose()
        myFont2.Dispose()
        myFont3.Dispose()
        SmallFont.Dispose()
        myBrush.Dispose()
        myBrushLG.Dispose()
        myBrushBL.Dispose()
        myBrushOR.Dispose()
        myBrushRD.Dispose()
        myBrushYELLOW.Dispose()
        myWidth.Dispose()
        Exit Sub
ErrPrc:
        MsgBox(Err.Number & ":" & Err.Description)
        Resume DispPrc
    End Sub
    ''' <summary>
    ''' Prepares the file I/O chart. After the login check, where a return of 0 ends the sub, it
    ''' collapses Panel1 and TreeView1, shows the start button and clears the saved counters so
    ''' later comparisons start from zero.
    ''' </summary>
    Public Sub FileIoCG()
        On Error GoTo ErrPrc
        Dim ShowFileCg As New Cl1
        Dim iret As Integer
        iret = ShowFileCg.LoginCheck     'ログインチェック
        If iret = 0 Then        'ログインキャンセルならここで終了
            Exit Sub
        End If
        FileIoDispMode = 0      '処理回数を積み重ねるモード
        Panel1.Height = 0
        TreeView1.Width = 0
        Button5.Text = "描画開始"
        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = B6Left
        Label3.Text = "FILE I/O グラフ"
        Dim fi As Integer
        ' Indexes 0 through 300 are cleared, which is 301 entries per array, so each array needs
        ' an upper bound of at least 300.
        For fi = 0 To 300
            readOld(fi) = 0
            writeOld(fi) = 0
            blkReadOld(fi) = 0
            blkWriteOld(fi) = 0
            readCurrentOld(fi) = 0
            writeCurrentOld(fi) = 0
            blkReadCurrentOld(fi) = 0
            blkWriteCurrentOld(fi) = 0
        Next

        Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"
        Exit Sub
ErrPrc:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub
    ''' <summary>
    ''' Starts a file I/O measurement: it loads the file list, draws the frame, stamps the start
    ''' time, copies and reads the current counters, draws them, and sets Timer2 to 3 seconds.
    ''' </summary>
    Public Sub FileIoCG2()
        On Error GoTo ErrPrc
        Dim g As Graphics
        Dim by, sx, ex, ty, bx, cx1, cx2, len, wx As Integer
        Dim myBrush As System.Drawing.SolidBrush
        Dim myPen, myPenR As System.Drawing.Pen
        Dim myFont As System.Drawing.Font
        Dim class_seq As New SQLClass
        g = PictureBox1.CreateGraphics
        myPen = New System.Drawing.Pen(Color.SpringGreen, 1)
        myPenR = New System.Drawing.Pen(Color.DarkGreen, 2)
        myFont = New Font("Times New Roman", 9)
        myBrush = New System.Drawing.SolidBrush(Color.Blue)
        iFlMaxCG = 50    '表示ファイルの最大数
        myPen.DashStyle = Drawing2D.DashStyle.Dash
        sx = 12
        ex = sx + 620
        cx1 = ex - 100
        cx2 = ex + 100
        ' Unlike the cache chart, bx is 82 and the frame runs from y 50 to 820, so len = 732 + 450
        ' = 1182.
        bx = sx + 70
        len = cx2 + (cx1 - bx)
        ty = 50
        by = 820                    'ゼロライン全体の縦幅
        wx = 820
        Dim dYa As Single
        File_Sepa = FileSepa()
        ' A FileIoRead result of -1 means more files than iFlMaxCG, as the message states; the sub
        ' then frees its drawing objects and stops before drawing anything.
        CountFlCG = class_seq.FileIoRead
        If CountFlCG = -1 Then
            MsgBox("ファイルの数が制限数 : " & iFlMaxCG & " を超えました。処理を終了します。", , "警告")
            myPen.Dispose()
            myPenR.Dispose()
            myFont.Dispose()
            myBrush.Dispose()
            g.Dispose()
            Exit Sub
        End If
        dYa = (cx1 - bx) / 10
        g.DrawRectangle(myPenR, bx - 2, ty, len - bx + 4, by - ty)
        g.DrawLine(myPenR, cx1, ty, cx1, by)
        g.DrawLine(myPenR, cx2, ty, cx2, by)
        ' InitialTime and ProcessTime start equal, so the first elapsed time shown is zero.
        InitialTime = Date.Now
        ProcessTime = InitialTime
        TransferFileBase()          'ファイル関連テーブルをワークテーブルに複写
        GetCurrentFileIO()
        FileIoDispRD()
        ' The Azure fill blanks the previous start-time stamp at the top right before the new one
        ' is written.
        g.FillRectangle(Brushes.Azure, 1080, 3, 200, 20)
        Dim st As String
        st = "(測定時間:" & CStr(TimeValue(InitialTime)) + ")"
        g.DrawString(st, myFont, myBrush, 1080, 3)
        g.Dispose()
        myPen.Dispose()
        myPenR.Dispose()
        myFont.Dispose()
        myBrush.Dispose()
        ' Interval is in milliseconds, while Timer2Interval holds the same period in seconds for
        ' the elapsed-time label.
        Timer2.Interval = 3000
        Timer2Interval = 3
        Call SectionButton2_1()
        Button12.Text = "再計測"
        Button12.Visible = True
        Button13.Text = "回数表示"
        Button13.Visible = True
        Button14.Text = "ﾌﾞﾛｯｸ表示"
        Button14.Visible = True
        Exit Sub
ErrPrc:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub
    '//ファイル名表示処理
    Sub FileIoNameDisp()
        On Error GoTo ErrPrc
        Dim i, dxa, dxb, sx, ex, ty, by, tbx, tby, wx, h, cx1, bx As Integer
        Dim myBrush, myBrush2 As System.Drawing.SolidBrush
        Dim myPen, m_Pen2 As System.Drawing.Pen
        Dim myFont2, myFont3 As Font
        myPen = New System.Drawing.Pen(Color.SpringGreen, 1)
        m_Pen2 = New System.Drawing.Pen(Color.SkyBlue)
        Dim g As Graphics
        g = PictureBox1.CreateGraphics
        myFont2 = New Font("Times New Roman", 10)
        myFont3 = New Font("Times New Roman", 8)
        myBrush = New System.Drawing.SolidBrush(Color.DarkBlue)
        myBrush2 = New System.Drawing.SolidBrush(Color.DarkGreen)
        myPen.DashStyle = Drawing2D.DashStyle.Dash
        m_Pen2.DashStyle = Drawing2D.DashStyle.Dash
        sx = 12
        ex = sx + 620
        ' Variables take other meanings here: by is the name column's left edge at 532, cx1 is 732
        ' and h is the right panel's end at 1182.
        by = ex - 100
        cx1 = ex + 100
        bx = sx + 70
        h = cx1 + (by - bx)
        tby = 50
        wx = 820                    'ゼロライン全体の縦幅
        tbx = myFont2.Height
        'タイトル表示
        g.DrawString("累積値", myFont2, myBrush, 220, 3)
        g.DrawString("相対値", myFont2, myBrush, 880, 3)

        '//読込・書込
        g.DrawString("上部ﾃﾞｰﾀ：READ", myFont3, myBrush, 2, 1)
        g.DrawString("下部ﾃﾞｰﾀ：WRITE", myFont3, myBrush, 2, 13)
        g.DrawString("ファイル数：" & CountFlCG, myFont3, myBrush2, 110, 3)

        g.FillRectangle(Brushes.LemonChiffon, by + 1, tby + 1, 198, wx - tby - 2)
        '1文字表示
        Dim dYa As Single
        ' Rows share the 770-pixel span from y 50 to 820; for example, 35 files give 22 pixels
        ' each, and above 30 files the names use 8 point instead of 10.
        dYa = (wx - tby) / Count_FileIO '全体数値幅除算項目数
        dxb = (dYa / 4)
        Dim smallFont As Font
        If Count_FileIO > 30 Then
            smallFont = myFont3
        Else
            smallFont = myFont2
        End If
        For i = 0 To Count_FileIO - 1
            ' Each name is centered vertically in its row by adding half the row height and
            ' subtracting half the font height.
            ty = tby + (i * dYa) + (dYa / 2) - (tbx / 2)
            dxa = tby + (i * dYa)
            g.DrawString(FileName(i), smallFont, myBrush, by + 1, ty)
            '最初の行だけ表示しない
            If i <> 0 Then
                g.DrawLine(myPen, bx + 2, dxa, h - 1, dxa)
            End If
            ' Sky-blue lines mark every row boundary in the left and right margins outside the
            ' frame.
            g.DrawLine(m_Pen2, 4, dxa, bx - 6, dxa)
            g.DrawLine(m_Pen2, h + 7, dxa, 1260, dxa)
        Next i
        ' After the loop, i equals Count_FileIO, so these lines mark the bottom boundary at y 820.
        dxa = tby + (i * dYa)
        g.DrawLine(m_Pen2, 4, dxa, bx - 6, dxa)
        g.DrawLine(m_Pen2, h + 7, dxa, 1260, dxa)
        myPen.Dispose()
        m_Pen2.Dispose()
        g.Dispose()
        myFont2.Dispose()
        myFont3.Dispose()
        myBrush.Dispose()
        myBrush2.Dispose()
        Exit Sub
ErrPrc:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

End Class
