' Prepares the form for graph screens, stamps a measurement start time, and draws an open-cursor
' usage chart straight onto PictureBox1. CursorCG and PGACG each run the Cl1 login check, collapse
' Panel1 and TreeView1, show Button5 and Button6 and set the captions. SubCursorCG reads
' per-session cursor counts through SQLClass and scales every bar against the per-session maximum.
' It lays the sessions out in one column or two, then calls SectionButton3_1 and reports
' completion in Label4. FileIoStartSet sets InitialTime and prints it at x 1060, the same spot
' where SubCursorCG writes the current timestamp.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "


#End Region

    ''' <summary>
    ''' Records the measurement start in InitialTime and prints its time of day in the top-right
    ''' strip of PictureBox1. The 200x20 Azure fill wipes what was there, so calling this again does
    ''' not overprint the older time.
    ''' </summary>
    Public Sub FileIoStartSet()

        'ユーザーの指定 重要２
        '///////////////////////////////////////////////////////////////
        InitialTime = Now()  '測定開始時間の設定

        Dim G As Graphics
        ' CreateGraphics paints directly onto the control, so the text is not retained and
        ' vanishes whenever the PictureBox repaints.
        G = PictureBox1.CreateGraphics

        Dim ComentFont As New Font("Times New Roman", 8)
        Dim ComentBr1 As New SolidBrush(Color.Blue)

        Dim S1 As String = "( 測定開始時間:" & CStr(TimeValue(InitialTime)) & " )"
        G.FillRectangle(Brushes.Azure, 1060, 3, 200, 20)
        G.DrawString(S1, ComentFont, ComentBr1, 1060, 4)

        ComentFont.Dispose()
        ComentBr1.Dispose()
        G.Dispose()
    End Sub

    ''' <summary>
    ''' When LoginCheck returns 0 the method leaves without touching the screen. Otherwise Panel1
    ''' and TreeView1 are collapsed to zero size rather than hidden, Button5 gets the start-drawing
    ''' caption, and Button6 goes back to B6Left. Nothing is drawn here; the cursor chart itself is
    ''' drawn by SubCursorCG.
    ''' </summary>
    Public Sub CursorCG()

        ' ログインチェック
        Dim logincheck As New Cl1
        Dim KeepConnectFlag As Integer
        Dim sqlc As New SQLClass

        KeepConnectFlag = logincheck.LoginCheck()
        If KeepConnectFlag = 0 Then Exit Sub

        Panel1.Height = 0 '水平線を消す
        TreeView1.Width = 0 'ツリービューを消す

        Button5.Text = "描画開始"  'ラベル
        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = B6Left

        Label3.Text = "オープン・カーソル・グラフ"
        Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"

    End Sub


    '*****************************************************************************************
    '***  オープン・カーソル・グラフ ***************************************************************
    '*****************************************************************************************
    Public Sub SubCursorCG()
        ' Any runtime error below jumps to ErrTrap, so the rest of the drawing and the completion
        ' steps are skipped.
        On Error GoTo ErrTrap
        Dim G As Graphics
        G = PictureBox1.CreateGraphics

        Dim GridPen1 As New Pen(Color.LightSeaGreen)
        Dim LinePen As New Pen(Color.Black)
        Dim CoFont As New Font("Times New Roman", 7)
        Dim CoFont2 As New Font("Times New Roman", 8)
        Dim CoFont3 As New Font("Times New Roman", 9)
        Dim br0 As New SolidBrush(Color.CadetBlue)
        Dim br1 As New SolidBrush(Color.Black)
        Dim br2 As New SolidBrush(Color.DarkBlue)
        Dim br3 As New SolidBrush(Color.Green)
        Dim br4 As New SolidBrush(Color.DarkGoldenrod)
        Dim br5 As New SolidBrush(Color.Red)
        Dim br6 As New SolidBrush(Color.MediumSeaGreen)
        Dim br As SolidBrush
        Dim tH1 As Integer, tH2 As Integer
        Dim Vt1 As Single, Vt2 As Single
        Dim VPer As Single
        Dim MaxRec As Integer, YJi As Integer, VK1 As Double, VK2 As Double
        ' These are parallel arrays, one index per session, filled by ReadOpenCursor. WKAcnt is
        ' printed as the user name, WKAuserid as the session ID, and WKAcid as the open-cursor
        ' count that sizes the bars. Each array has indices 0 to 300.
        Dim WKAuserid(300) As Integer, WKAcid(300) As Integer, WKAcnt(300) As String
        Dim sqlc As New SQLClass
        Dim MaxCalcRec As Integer, MaxWait As Integer
        Dim NowDate As System.DateTime

        Dim R1 As Integer
        Dim KK2 As Integer, KK3 As Integer, LL1 As Integer, LL2 As Integer, LL3 As Integer
        Dim L As Integer, LK1 As Integer
        Dim Vhi As Single, Vhd As Single, VConer As String

        Dim VOffsetY As Integer
        Dim RectOffsetY As Integer

        Dim RR1 As Integer
        Dim RR2 As Integer
        Dim RR3 As Integer
        Dim RR4 As Integer
        Dim RR5 As Integer
        Dim RR6 As Integer
        Dim RR7 As Integer
        Dim RR8 As Integer
        Dim RR9 As Integer
        Dim RR10 As Integer
        Dim Cursor_Max_View_Cnt As Integer

        ' MaxCalcRec is passed to ReadOpenCursor as the session limit. A result of -1 means the
        ' limit was exceeded, and only a warning is shown.
        MaxCalcRec = 100 '下記建て数を越えた場合 つぎの括弧文の建て数を変更
        NowDate = Now()
        GridPen1.DashStyle = Drawing2D.DashStyle.Dot
        G_Clear() 'PictureBox1の内容を白紙にする


        Dim StrNow As String
        StrNow = Format(NowDate, "yyyy年M月d日 H:mm:ss tt")

        RR1 = 10      'ユーザー名の開始座標
        RR2 = 310     '線Vの開始座標
        RR3 = 3       'ユーザー名の開始座標
        RR4 = 173     '線Vの開始座標
        ' RR5 and RR6 are the right-hand counterparts of RR3 and RR4 in the two-column layout.
        ' Text starts at x 511, the bar axis starts at x 681, and each half's axis spans RR9 = 355
        ' pixels.
        RR5 = 511
        RR6 = 681       '線Vの開始座標L
        RR7 = 42      '罫線  Hの開始座標　上
        RR8 = 850     '罫線　Hの長さ     上
        RR9 = 355     '罫線　Hの長さ     下
        RR10 = 786    '罫線　Hの開始座標　下

        VOffsetY = 0     ' 0 2 でAB判及び新書判に対応

        ' This per-session maximum counts as 100% for every bar, and every percentage and bar
        ' width is divided by it.
        Cursor_Max_View_Cnt = sqlc.GetCursorMax()

        '最新のレコード数を取得する
        MaxRec = sqlc.ReadOpenCursor(WKAuserid, WKAcnt, WKAcid, MaxCalcRec)
        If MaxRec = -1 Then
            MsgBox("カーソルユーザ数が " & CStr(MaxCalcRec) & " を越えています。現バージョンでは表示できません。", 0, "注意")
        Else

            '上記最大レコード数に応じたグラフを作図する為のカテゴリーｘ単位を求める
            If Cursor_Max_View_Cnt <= 200 Then
                ' The tick step grows with the maximum so the axis keeps a readable number of
                ' ticks: 20 up to 200, 30 up to 300, and 50 beyond that.
                MaxWait = 20
            Else
                If Cursor_Max_View_Cnt <= 300 Then
                    MaxWait = 30
                Else
                    MaxWait = 50
                End If
            End If

            ' Above 60 sessions the two-column rows are tight. Text is raised 2 px and the colour
            ' squares are lowered 1 px; both offsets are used only in the two-column drawing.
            If MaxRec > 60 Then VOffsetY = 2
            If MaxRec > 60 Then RectOffsetY = 1
            G.DrawString("ｾｯｼｮﾝ当りの最大ｵｰﾌﾟﾝ･ｶｰｿﾙ数 : " & CStr(Cursor_Max_View_Cnt), CoFont3, br2, RR1 - 5, 2)
            G.DrawString("現ｾｯｼｮﾝ数 : " & CStr(MaxRec), CoFont3, br2, RR1 + 240, 2)
            G.FillRectangle(br3, 385, 5, 8, 8)
            G.DrawString("使用率85%以下", CoFont2, br3, 385 + 10, 2)
            G.FillRectangle(br4, 385 + 120, 5, 8, 8)
            G.DrawString("使用率95%以下", CoFont2, br4, 385 + 130, 2)
            G.FillRectangle(br5, 385 + 240, 5, 8, 8)
            G.DrawString("使用率95%以上", CoFont2, br5, 385 + 250, 2)
            G.DrawString(StrNow, CoFont2, br1, 1060, 2)                   '10/7 現在の日時の追加

            '1回あたりの建て数(MaxWait)
            VK1 = Cursor_Max_View_Cnt / MaxWait
            '切り上げた後に建て数を掛けてXカテゴリーの建て数を求める。
            VK1 = Math.Ceiling(VK1) * MaxWait

            Vhi = Vt1 + Vt2 + Vt2
            ' VK2 is pixels per cursor on the single-column axis. For example, a maximum of 250
            ' gives step 30; 250/30 = 8.33 rounds up to 9, the axis ends at 270, and VK2 = 850/270
            ' ≈ 3.15.
            VK2 = RR8 / VK1

            YJi = 1

            ' Vt1 is the bar height, Vt2 the padding above and below it, and Vhi the row pitch. Up
            ' to 12 rows use a fixed 45 px pitch, so KK3 = 42 + MaxRec*45 + 16; with 12 rows the
            ' bottom rule sits at y 598.
            If MaxRec <= 12 Then
                Vt1 = 25
                Vt2 = 10
                Vhi = Vt1 + Vt2 + Vt2
                KK3 = CInt(RR7 + MaxRec * Vhi + 16)
            Else
                If MaxRec <= 30 Then
                    KK3 = 730 + 105
                    ' For 13 to 30 rows the bottom rule is fixed at y 835, and a pitch of
                    ' 777/MaxRec is split 60/20/20 into bar and paddings. With 20 rows the pitch
                    ' is 38.85, the bar 23.31 and each padding 7.77.
                    Vhd = (KK3 - RR7 - 16) / MaxRec
                    Vt1 = Vhd * 0.6
                    Vt2 = Vhd / 5
                    Vhi = Vt1 + Vt2 + Vt2

                Else
                    ' Beyond 30 rows the chart switches to two columns whose axes are only 355 px
                    ' wide, so VK2 is recomputed. LK1 is half the count rounded up and goes in the
                    ' left column, L is the rest, and the pitch comes from LK1. For 61 rows, LK1 =
                    ' 31, L = 30 and the pitch is about 25.06.
                    VK2 = RR9 / VK1
                    YJi = 2
                    KK3 = 730 + 105
                    Vhd = MaxRec / 2
                    LK1 = Int(Vhd + 0.5)
                    L = MaxRec - LK1
                    Vhd = (KK3 - RR7 - 16) / LK1
                    Vt1 = Vhd * 0.6
                    Vt2 = Vhd / 5
                    Vhi = Vt1 + Vt2 + Vt2
                End If
            End If


            If YJi = 1 Then
                '--------------- 1 レコードの型態 -------------------------------------
                G.DrawString("ユーザ名", CoFont2, br1, RR1 + 40, 35)
                G.DrawString("ｾｯｼｮﾝID", CoFont2, br1, RR1 + 150, 35)
                G.DrawString("ｶｰｿﾙ数", CoFont2, br1, RR1 + 205, 35)
                G.DrawLine(LinePen, RR2, RR7, RR2 + RR8, RR7)
                G.DrawLine(LinePen, RR2, KK3, RR2 + RR8, KK3)

                ' A tick is drawn every MaxWait cursors from 0 through VK1. Because VK1 is a
                ' multiple of MaxWait, the last tick falls at the right end of the axis, apart
                ' from Int truncation.
                For LL1 = 0 To Int(VK1) Step MaxWait
                    tH1 = Int(RR2 + Int(LL1 * VK2))
                    G.DrawLine(LinePen, tH1, RR7, tH1, RR7 + 5)
                    G.DrawLine(LinePen, tH1, KK3, tH1, KK3 - 5)
                    G.DrawLine(GridPen1, tH1, RR7 + 8, tH1, KK3 - 8)
                Next
                ' Dotted separators between the marker, user-name, session-ID and cursor-count
                ' text columns.
                G.DrawLine(GridPen1, RR1, RR7 + 8, RR1, KK3 - 8)
                G.DrawLine(GridPen1, RR1 + 35, RR7 + 8, RR1 + 35, KK3 - 8)
                G.DrawLine(GridPen1, RR1 + 165, RR7 + 8, RR1 + 165, KK3 - 8)
                G.DrawLine(GridPen1, RR1 + 205, RR7 + 8, RR1 + 205, KK3 - 8)

                For LL2 = 0 To Int(VK1) Step MaxWait
                    tH1 = Int(RR2 + Int(LL2 * VK2))
                    VConer = LL2.ToString()
                    LL3 = VConer.Length

                    ' Each scale number is pulled left 4 px per digit so it sits roughly centred
                    ' on its tick, once above the top rule and once below the bottom one.
                    G.DrawString(VConer, CoFont2, br2, tH1 - LL3 * 4 - 1, RR7 - 18)
                    G.DrawString(VConer, CoFont2, br2, tH1 - LL3 * 4 - 1, KK3 + 6)
                Next


                For L = 0 To MaxRec - 1
                    ' tH2 is the green full-capacity bar, the maximum scaled onto the axis; since
                    ' VK1 is at least the maximum, it never exceeds RR8. The red overlay is
                    ' tH2*count/max. For example, with max 250 and axis 270, tH2 = 787, and 200
                    ' cursors give 629.6 px red, 80%.
                    tH2 = CInt(RR8 * Cursor_Max_View_Cnt / VK1)
                    tH1 = CInt(RR7 + L * Vhi + Vt2 + 8)
                    G.FillRectangle(br6, RR2, tH1, tH2 + 1, Vt1)
                    If WKAcid(L) > 0 Then
                        VPer = (tH2 * WKAcid(L)) / Cursor_Max_View_Cnt
                        G.FillRectangle(br5, RR2, tH1, VPer, Vt1)
                    End If
                    VPer = (100 * WKAcid(L)) / Cursor_Max_View_Cnt
                    VConer = Format(VPer, "##0.00")
                    KK2 = CInt(tH1 + Vt1 / 2 - 5)
                    ' The square and percentage colour follow the legend: green below 85%,
                    ' goldenrod below 95%, red at 95% and above.
                    If VPer < 85 Then
                        br = br3
                    Else
                        If VPer < 95 Then
                            br = br4
                        Else
                            br = br5
                        End If
                    End If
                    G.FillRectangle(br, RR1 + 10, KK2, 10, 10)
                    ' Each row gets a dotted separator Vt2 above its bar, and the line after the
                    ' loop closes the last row. That closing line reuses the tH2 left over from
                    ' the loop, which stays 0 when there are no rows.
                    G.DrawLine(GridPen1, RR1, tH1 - Vt2, RR2 + tH2 + 40, tH1 - Vt2)
                    G.DrawString(VConer & "%", CoFont2, br, RR2 + tH2 + 10, tH1)
                Next

                tH1 = CInt(RR7 + (MaxRec * Vhi) + Vt2 + 8)
                G.DrawLine(GridPen1, RR1, tH1 - Vt2, RR2 + tH2 + 40, tH1 - Vt2)

                ' A separate pass writes the text columns, aligned to each bar's top y.
                For R1 = 0 To MaxRec - 1
                    tH1 = CInt(RR7 + R1 * Vhi + Vt2 + 8)
                    G.DrawString(WKAcnt(R1), CoFont2, br2, RR1 + 40, tH1)
                    G.DrawString(WKAuserid(R1), CoFont2, br2, RR1 + 170, tH1) 'sessionid
                    G.DrawString(WKAcid(R1), CoFont2, br2, RR1 + 210, tH1)
                Next

            Else
                '--------------- 2 レコードの型態 -------------------------------------
                G.DrawString("ユーザ名", CoFont, br1, RR3 + 12, 35)
                G.DrawString("ｾｯｼｮﾝID", CoFont, br1, RR3 + 90, 35)
                G.DrawString("ｶｰｿﾙ数", CoFont, br1, RR3 + 132, 35)
                G.DrawString("ユーザ名", CoFont, br1, RR5 + 12, 35)       '10/4 大幅度な修正
                G.DrawString("ｾｯｼｮﾝID", CoFont, br1, RR5 + 90, 35)
                G.DrawString("ｶｰｿﾙ数", CoFont, br1, RR5 + 132, 35)
                ' KK2 is the bottom rule of the right column. When the count is odd, that column
                ' has one row fewer, so its rule is lifted by one pitch. KK2 is later reused for
                ' marker y inside the row loops, so the rules and ticks that depend on it must be
                ' drawn first.
                KK2 = KK3
                If LK1 <> L Then
                    KK2 = KK2 - Vhi 'ＡＢ判 新書判対応
                End If
                G.DrawLine(LinePen, RR4, RR7, RR4 + RR9, RR7)
                G.DrawLine(LinePen, RR4, KK3, RR4 + RR9, KK3)
                G.DrawLine(LinePen, RR6, RR7, RR6 + RR9, RR7)
                G.DrawLine(LinePen, RR6, KK2, RR6 + RR9, KK2)

                For LL1 = 0 To Int(VK1) Step MaxWait
                    tH1 = Int(RR4 + Int(LL1 * VK2))
                    G.DrawLine(LinePen, tH1, RR7, tH1, RR7 + 5)
                    G.DrawLine(LinePen, tH1, KK3, tH1, KK3 - 5)
                    G.DrawLine(GridPen1, tH1, RR7 + 8, tH1, KK3 - 8)
                    tH1 = Int(RR6 + Int(LL1 * VK2))
                    G.DrawLine(LinePen, tH1, RR7, tH1, RR7 + 5)
                    G.DrawLine(LinePen, tH1, KK2, tH1, KK2 - 5)
                    G.DrawLine(GridPen1, tH1, RR7 + 8, tH1, KK2 - 8)

                Next
                G.DrawLine(GridPen1, RR3, RR7 + 8, RR3, KK3 - 8)
                G.DrawLine(GridPen1, RR3 + 11, RR7 + 8, RR3 + 11, KK3 - 8)
                G.DrawLine(GridPen1, RR3 + 116, RR7 + 8, RR3 + 116, KK3 - 8)
                G.DrawLine(GridPen1, RR3 + 143, RR7 + 8, RR3 + 143, KK3 - 8)

                G.DrawLine(GridPen1, RR5, RR7 + 8, RR5, KK2 - 8)
                G.DrawLine(GridPen1, RR5 + 11, RR7 + 8, RR5 + 11, KK2 - 8)
                G.DrawLine(GridPen1, RR5 + 116, RR7 + 8, RR5 + 116, KK2 - 8)
                G.DrawLine(GridPen1, RR5 + 143, RR7 + 8, RR5 + 143, KK2 - 8)

                For LL2 = 0 To Int(VK1) Step MaxWait
                    tH1 = Int(RR4 + Int(LL2 * VK2))
                    VConer = LL2.ToString()
                    LL3 = VConer.Length

                    G.DrawString(VConer, CoFont2, br2, tH1 - LL3 * 4 - 1, RR7 - 18)
                    G.DrawString(VConer, CoFont2, br2, tH1 - LL3 * 4 - 1, KK3 + 6)
                    tH1 = Int(RR6 + Int(LL2 * VK2))
                    G.DrawString(VConer, CoFont2, br2, tH1 - LL3 * 4 - 1, RR7 - 18)
                    G.DrawString(VConer, CoFont2, br2, tH1 - LL3 * 4 - 1, KK2 + 6)
                Next

                ' Left-column rows use array indices 0 to LK1-1, with 7 px squares and the small
                ' font to fit the narrower pitch.
                For LL3 = 0 To LK1 - 1
                    tH2 = CInt(RR9 * Cursor_Max_View_Cnt / VK1)
                    tH1 = RR7 + 8 + LL3 * Vhi + Vt2
                    G.FillRectangle(br6, RR4, tH1, tH2, Vt1)
                    If WKAcid(LL3) > 0 Then
                        VPer = (tH2 * WKAcid(LL3)) / Cursor_Max_View_Cnt
                        G.FillRectangle(br5, RR4, tH1, VPer, Vt1)
                    End If
                    VPer = (100 * WKAcid(LL3)) / Cursor_Max_View_Cnt
                    VConer = Format(VPer, "##0.00")
                    KK2 = tH1 + Vt1 / 2 - 4
                    If VPer < 85 Then
                        br = br3
                    Else
                        If VPer < 95 Then
                            br = br4
                        Else
                            br = br5
                        End If
                    End If
                    G.FillRectangle(br, RR3 + 2, KK2 + RectOffsetY, 7, 7)
                    G.DrawString(VConer & "%", CoFont, br, RR4 + tH2 + 3, tH1)

                    G.DrawLine(GridPen1, RR3, tH1 - Vt2, RR4 + tH2 + 26, tH1 - Vt2)
                Next

                tH1 = CInt(RR7 + (LK1 * Vhi) + Vt2 + 8)
                G.DrawLine(GridPen1, RR3, tH1 - Vt2, RR4 + tH2, tH1 - Vt2)

                ' Right-column row LL3 shows array index LL3+LK1, and its y restarts from the top
                ' so both columns line up.
                For LL3 = 0 To L - 1                                'カーソル数
                    LL2 = LL3 + LK1
                    tH2 = CInt(RR9 * Cursor_Max_View_Cnt / VK1)


                    tH1 = CInt(RR7 + 8 + LL3 * Vhi + Vt2)

                    G.FillRectangle(br6, RR6, tH1, tH2, Vt1)
                    If WKAcid(LL2) > 0 Then
                        VPer = (tH2 * WKAcid(LL2)) / Cursor_Max_View_Cnt
                        G.FillRectangle(br5, RR6, tH1, VPer, Vt1)
                    End If
                    VPer = (100 * WKAcid(LL2)) / Cursor_Max_View_Cnt
                    VConer = Format(VPer, "##0.00")
                    KK2 = tH1 + Vt1 / 2 - 4
                    If VPer < 85 Then
                        br = br3
                    Else
                        If VPer < 95 Then
                            br = br4
                        Else
                            br = br5
                        End If
                    End If
                    G.FillRectangle(br, RR5 + 2, KK2 + RectOffsetY, 7, 7)
                    G.DrawString(VConer & "%", CoFont, br, RR6 + tH2 + 3, tH1)
                    G.DrawLine(GridPen1, RR5, tH1 - Vt2, RR6 + tH2 + 26, tH1 - Vt2)

                Next
                tH1 = CInt(RR7 + (L * Vhi) + Vt2 + 8)
                G.DrawLine(GridPen1, RR5, tH1 - Vt2, RR6 + tH2, tH1 - Vt2)

                For LL3 = 0 To LK1 - 1                                  'ユーザー名
                    ' VOffsetY lifts the text by 2 px only when there are more than 60 sessions.
                    tH1 = CInt(RR7 + LL3 * Vhi + Vt2 + 8 - VOffsetY)
                    G.DrawString(WKAcnt(LL3), CoFont, br2, RR3 + 12, tH1)
                    G.DrawString(WKAuserid(LL3), CoFont, br2, RR3 + 118, tH1)
                    G.DrawString(WKAcid(LL3), CoFont, br2, RR3 + 145, tH1)
                Next

                For LL3 = 0 To L - 1
                    LL2 = LL3 + LK1
                    tH1 = CInt(RR7 + LL3 * Vhi + Vt2 + 8 - VOffsetY)
                    G.DrawString(WKAcnt(LL2), CoFont, br2, RR5 + 12, tH1)
                    G.DrawString(WKAuserid(LL2), CoFont, br2, RR5 + 118, tH1)
                    G.DrawString(WKAcid(LL2), CoFont, br2, RR5 + 145, tH1)
                Next

            End If
        End If
        ' Drawing objects are released here on the success path. The error path releases them
        ' through DisposeAll instead.
        GridPen1.Dispose()
        LinePen.Dispose()
        CoFont.Dispose() '###10/22
        CoFont2.Dispose() '###10/22
        CoFont3.Dispose()
        br0.Dispose() '###10/22
        br1.Dispose() '###10/22
        br2.Dispose() '###10/22
        br3.Dispose() '###10/22
        br4.Dispose() '###10/22
        br5.Dispose() '###10/22
        br6.Dispose() '###10/22
        G.Dispose()

        'ユーザーの指定 重要３
        '/////////////////////////////////////////////////////////////
        '                   '作図の作業工程終了を知らせるメッセージの表示

        SectionButton3_1()

        ' This line is reached only when no error occurred, so the completion text and the
        ' SectionButton3_1 call above never appear after a failure.
        Label4.Text = "作図が終了しました。 左側のボタンが機能します。"
        Label4.Visible = True

        Exit Sub

        '///////////////////////////////////////////////////////////////
ErrTrap:
        ' Any runtime error ends here with its number and description. The pens, fonts, brushes
        ' and graphics object are released; SectionButton3_1 and the completion text are skipped.
        MsgBox(Err.Number & ":" & Err.Description)
        DisposeAll(GridPen1, LinePen, CoFont, CoFont2, CoFont3, br0, br1, br2, br3, br4, br5, br6, G)
    End Sub

    ''' <summary>
    ''' Same setup as CursorCG, including the login gate and the button layout; only the Label3
    ''' caption differs.
    ''' </summary>
    Public Sub PGACG()

        ' ログインチェック
        Dim logincheck As New Cl1
        Dim KeepConnectFlag As Integer
        Dim sqlc As New SQLClass

        KeepConnectFlag = logincheck.LoginCheck()
        If KeepConnectFlag = 0 Then Exit Sub

        Panel1.Height = 0 '水平線を消す
        TreeView1.Width = 0 'ツリービューを消す

        Button5.Text = "描画開始"  'ラベル
        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = B6Left

        Label3.Text = "ＰＧＡメモリー・グラフ"
        Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"

    End Sub

End Class
