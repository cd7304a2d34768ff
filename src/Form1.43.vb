' Draws two diagrams directly onto PictureBox1 through CreateGraphics. ZentaiAgain lays out a
' whole-system view: boxed panels of text taken from the PrintB arrays, a shared-pool usage bar,
' tablespaces colored by mode, and connector lines from LineData. The session diagram is driven by
' SessionCG, which prepares the screen and clears the SesProSID snapshot, and SessionCGMain, which
' loads data through SQLClass and then calls SessionCGMain2 to draw and re-snapshot the SIDs.
' SessionCG2 places each session on an ellipse around a central instance circle and uses
' ExistCheck against the previous snapshot to paint sessions that are new since the last draw in
' yellow.
Imports Microsoft.Office.Interop

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Sub ZentaiAgain()
        ' Any drawing error shows its number and text, then resumes at Cleanup so the GDI objects
        ' are still released.
        On Error GoTo Err1

        Dim aa As Integer, bb As Integer, ScfBase As Integer, dd As Integer, ee As Integer, cc As Integer
        Dim ff As System.Drawing.Font
        Dim g1 As System.Drawing.Graphics
        Dim Sb1 As System.Drawing.SolidBrush
        Dim Sb2 As System.Drawing.SolidBrush
        Dim Sb3 As System.Drawing.SolidBrush
        Dim Sb4 As System.Drawing.SolidBrush
        Dim Pn1 As New System.Drawing.Pen(System.Drawing.Color.SeaGreen, 2)
        Dim Pn2 As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim F1 As System.Drawing.Font
        Dim F2 As System.Drawing.Font
        Dim F3 As System.Drawing.Font
        Dim F4 As System.Drawing.Font
        Dim F5 As System.Drawing.Font
        Dim F6 As System.Drawing.Font

        F1 = New System.Drawing.Font("Times New Roman", 10)
        F2 = New System.Drawing.Font("Times New Roman", 9)
        F3 = New System.Drawing.Font("Times New Roman", 11)
        F4 = New System.Drawing.Font("Times New Roman", 8)
        F6 = New System.Drawing.Font("Times New Roman", 7)
        F5 = New System.Drawing.Font("Times New Roman", 6)

        Sb1 = New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        Sb2 = New System.Drawing.SolidBrush(System.Drawing.Color.OliveDrab)
        Sb3 = New System.Drawing.SolidBrush(System.Drawing.Color.Crimson)
        Sb4 = New System.Drawing.SolidBrush(System.Drawing.Color.DarkMagenta)

        ScfBase = 11

        PictureBox1.Height = 1200
        ' Shared y coordinate of the bottom row: the PrintB0(4) text and the tablespace color
        ' legend.
        ee = 870

        G_Clear()

        g1 = PictureBox1.CreateGraphics()

        g1.DrawString(PrintB0(0), F1, Sb1, 5, 5)
        g1.DrawString(PrintB0(1), F3, Bru(33), 390, 4)
        g1.DrawString(PrintB0(2), F1, Bru(33), 500, 5)
        g1.DrawString(PrintB0(3), F4, Sb1, 1050, 4)
        g1.DrawString(PrintB0(4), F4, Bru(50), 1020, ee)

        ' Each of the eight panels is filled with Bru(55) and then outlined with the 2-pixel
        ' SeaGreen pen; the fill must come first or it would cover the outline.
        g1.FillRectangle(Bru(55), icntx, icnty, icntw, icnth)
        g1.DrawRectangle(Pn1, icntx, icnty, icntw, icnth)

        g1.FillRectangle(Bru(55), isgax, isgay, isgaw, isgah)
        g1.DrawRectangle(Pn1, isgax, isgay, isgaw, isgah)

        g1.FillRectangle(Bru(55), itbsx, itbsy, itbsw, itbsh)
        g1.DrawRectangle(Pn1, itbsx, itbsy, itbsw, itbsh)

        g1.FillRectangle(Bru(55), ibgrx, ibgry, ibgrw, ibgrh)
        g1.DrawRectangle(Pn1, ibgrx, ibgry, ibgrw, ibgrh)

        g1.FillRectangle(Bru(55), iredox, iredoy, iredow, iredoh)
        g1.DrawRectangle(Pn1, iredox, iredoy, iredow, iredoh)

        g1.FillRectangle(Bru(55), iinitx, iinity, iinitw, iinith)
        g1.DrawRectangle(Pn1, iinitx, iinity, iinitw, iinith)

        g1.FillRectangle(Bru(55), idumpx, idumpy, idumpw, idumph)
        g1.DrawRectangle(Pn1, idumpx, idumpy, idumpw, idumph)

        g1.FillRectangle(Bru(55), iarcx, iarcy, iarcw, iarch)
        g1.DrawRectangle(Pn1, iarcx, iarcy, iarcw, iarch)

        g1.FillRectangle(Sb3, isgax + isgaw + 9, isgay + 7, 7, 7)
        g1.FillRectangle(Sb2, isgax + isgaw + 9, isgay + 20, 7, 7)

        ' The Integer assignment rounds; for example, memPercent 0.25 gives bb = 25. The
        ' Crimson-keyed line then reads 75% and the OliveDrab-keyed line reads 25%.
        bb = memPercent * 100
        Dim sFree As String = "使用中 (" & (100 - bb).ToString & "%)"
        Dim sUsed As String = "未使用 (" & bb.ToString & "%)"

        g1.DrawString(sFree, F4, Sb1, isgax + isgaw + 19, isgay + 4)
        g1.DrawString(sUsed, F4, Sb1, isgax + isgaw + 19, isgay + 16)

        ' dd is isgay + 11, so the divider lines below run horizontally: their start y (isgay + 60
        ' + ScfBase) equals their end y (dd + 60).
        dd = isgay + ScfBase

        g1.DrawString(PrintB0(12), F2, Sb3, isgax + ishi, isgay) '共有プールのタイトル
        ' Label/value pairs go on 11-pixel rows, with the PrintB9 label at the left edge and the
        ' PrintB10 value at a fixed column.
        g1.DrawString(PrintB9(0), F4, Sb1, isgax + 2, isgay + 13)
        g1.DrawString(PrintB10(0), F4, Sb1, isgax + 140, isgay + 13)
        g1.DrawString(PrintB9(1), F4, Sb1, isgax + 2, isgay + 24)
        g1.DrawString(PrintB10(1), F4, Sb1, isgax + 140, isgay + 24)
        g1.DrawString(PrintB9(2), F4, Sb1, isgax + 2, isgay + 35)
        g1.DrawString(PrintB10(2), F4, Sb1, isgax + 140, isgay + 35)
        g1.DrawString(PrintB9(3), F4, Sb1, isgax + 2, isgay + 46)
        g1.DrawString(PrintB10(3), F4, Sb1, isgax + 140, isgay + 46)
        g1.DrawString("共有ﾌﾟｰﾙ使用ﾊﾞｰ", F4, Sb1, isgax + 2, isgay + 57) '共有プール使用バー

        g1.DrawLine(Pn1, isgax, isgay + 60 + ScfBase, isgax + isgaw, dd + 60)
        g1.DrawString(PrintB0(13), F2, Sb3, isgax + ishi, dd + 60)
        g1.DrawString(PrintB9(4), F4, Sb1, isgax + 2, dd + 74)
        g1.DrawString(PrintB10(4), F4, Sb1, isgax + 110, dd + 74)

        g1.DrawLine(Pn1, isgax, isgay + 89 + ScfBase, isgax + isgaw, dd + 89)
        g1.DrawString(PrintB0(14), F2, Sb3, isgax + ishi, dd + 89)
        g1.DrawString("(use / Limit)", F4, Sb1, isgax + ishi + 122, dd + 90)
        g1.DrawString(PrintB9(5), F4, Sb1, isgax + 2, dd + 103)
        g1.DrawString(PrintB10(5), F4, Sb1, isgax + 135, dd + 103)
        g1.DrawString(PrintB9(6), F4, Sb1, isgax + 2, dd + 114)
        g1.DrawString(PrintB10(6), F4, Sb1, isgax + 135, dd + 114)
        g1.DrawString(PrintB9(7), F4, Sb1, isgax + 2, dd + 125)
        g1.DrawString(PrintB10(7), F4, Sb1, isgax + 135, dd + 125)
        g1.DrawString(PrintB9(8), F4, Sb1, isgax + 2, dd + 136)
        g1.DrawString(PrintB10(8), F4, Sb1, isgax + 135, dd + 136)
        g1.DrawString(PrintB9(9), F4, Sb1, isgax + 2, dd + 147)
        g1.DrawString(PrintB10(9), F4, Sb1, isgax + 135, dd + 147)
        g1.DrawString(PrintB9(10), F4, Sb1, isgax + 2, dd + 158)
        g1.DrawString(PrintB10(10), F4, Sb1, isgax + 135, dd + 158)
        g1.DrawString(PrintB9(11), F4, Sb1, isgax + 2, dd + 169)
        g1.DrawString(PrintB10(11), F4, Sb1, isgax + 135, dd + 169)

        g1.DrawString(PrintB0(5), F2, Sb3, itbsx + ishi, itbsy - 1) '表領域のタイトル

        ' The bar is 100 pixels wide, one pixel per percent. With bb = 25, Bru2(101) fills the
        ' first 75 pixels, Bru2(78) fills the next 25 from offset 177, and Pn2 outlines the whole
        ' 100.
        g1.FillRectangle(Bru2(101), isgax + 102, isgay + 60, 100 - bb, 7)
        g1.FillRectangle(Bru2(78), isgax + 102 + (100 - bb), isgay + 60, bb, 7)
        g1.DrawRectangle(Pn2, isgax + 102, isgay + 60, 100, 7)

        ' Row pitch and font for the tablespace list. Flag 0 gives 11 px at 8pt. Flag 1 gives
        ' 7*9\7 = 9 px at 7pt. Any other value gives 7 px at 6pt, which fits more files into the
        ' same box.
        If iFlFlag = 0 Then
            cc = ScfBase
            ff = F4
        ElseIf iFlFlag = 1 Then
            cc = 7 * 9 \ 7
            ff = F6
        Else
            cc = 7 * 7 \ 7
            ff = F5
        End If

        ' Entry aa is drawn at itbsy + aa*cc + 13. The 13-pixel offset leaves room for the panel
        ' title drawn one pixel above itbsy.
        For aa = 0 To FileCount - 1

            ' These colors match the legend drawn at y = ee at the end of this method: mode 2 is
            ' DarkMagenta, 3 is Crimson, 1 is OliveDrab, and any other mode is Blue.
            If TsMode2(aa) = 2 Then '登録されたモードが 2（ロールバックセグメント表領域）であればそのように描画
                g1.DrawString(PrintB2(aa), ff, Sb4, itbsx + 2, itbsy + aa * cc + 13)
            ElseIf TsMode2(aa) = 3 Then '登録されたモードが 3( 一時表領域 )であればそのように描画
                g1.DrawString(PrintB2(aa), ff, Sb3, itbsx + 2, itbsy + aa * cc + 13)
            ElseIf TsMode2(aa) = 1 Then 'システム表領域
                g1.DrawString(PrintB2(aa), ff, Sb2, itbsx + 2, itbsy + aa * cc + 13)
            Else 'その他の表領域
                g1.DrawString(PrintB2(aa), ff, Sb1, itbsx + 2, itbsy + aa * cc + 13)
            End If
        Next aa


        '制御ファイルを表示
        g1.DrawString(PrintB0(6), F2, Sb3, icntx + ishi, icnty - 1)

        For aa = 0 To ContCount - 1
            g1.DrawString(PrintB1(aa), F4, Sb1, icntx, icnty + aa * 11 + 13) 'コントロールファイル名
        Next aa

        'バックグラウンドプロセスを表示
        g1.DrawString(PrintB0(7), F2, Sb3, ibgrx + ishi, ibgry - 1)
        For aa = 0 To BgCount - 1
            ' Each background-process row has two columns: PrintB3 at the box's left edge and
            ' PrintB4 50 pixels to the right.
            g1.DrawString(PrintB3(aa), F4, Sb1, ibgrx, ibgry + aa * 11 + 13)
            g1.DrawString(PrintB4(aa), F4, Sb1, ibgrx + 50, ibgry + aa * 11 + 13)

        Next aa

        'REDOログファイルグループを表示

        g1.DrawString(PrintB0(8), F2, Sb3, iredox + ishi, iredoy - 1)
        ' The upper bound is inclusive, so RedoCount + 1 entries are drawn, 12 pixels apart
        ' starting at iredoy + 12. Entry 0 is set apart in OliveDrab.
        For aa = 0 To RedoCount
            If aa = 0 Then
                g1.DrawString(PrintB5(aa), F4, Sb2, iredox + 2, iredoy + (aa + 1) * 12)
            Else
                g1.DrawString(PrintB5(aa), F4, Sb1, iredox + 2, iredoy + (aa + 1) * 12)
            End If
        Next aa

        g1.DrawString(PrintB0(9), F2, Sb3, idumpx + ishi, idumpy - 1)
        For aa = 0 To DumpCount - 1
            g1.DrawString(PrintB6(aa), F4, Sb1, idumpx + 2, idumpy + aa * 11 + 13)
        Next aa

        'アーカイブログファイルグループを表示

        g1.DrawString(PrintB0(10), F2, Sb3, iarcx + ishi, iarcy - 1)
        ' PrintB7(12) is drawn as a header line at +13, so the archive entries start one row
        ' lower, at +25.
        g1.DrawString(PrintB7(12), F4, Sb1, iarcx + 2, iarcy + 13)
        For aa = 0 To ArcCount - 1
            g1.DrawString(PrintB7(aa), F4, Sb1, iarcx + 2, iarcy + aa * 11 + 25)
        Next aa

        'DB初期化パラメータの表示

        g1.DrawString(PrintB0(11), F2, Sb3, iinitx + ishi, iinity - 1)
        ' Only the first PrintB8 entry is drawn in the init-parameter box.
        g1.DrawString(PrintB8(0), F4, Sb1, iinitx + 2, iinity + 14)

        ' LineData holds seven connector lines, one per row, as x1, y1, x2, y2.
        For aa = 0 To 6
            g1.DrawLine(Pn1, LineData(aa, 0), LineData(aa, 1), LineData(aa, 2), LineData(aa, 3))
        Next

        g1.DrawString("色による表領域分類", F4, Bru(50), 10, ee)
        g1.DrawString("・システム表領域", F4, Sb2, 130, ee)
        g1.DrawString("・ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ表領域", F4, Sb4, 220, ee)
        g1.DrawString("・一時表領域", F4, Sb3, 350, ee)
        g1.DrawString("・その他の表領域", F4, Sb1, 430, ee)

Cleanup:
        ' Resume Next here keeps Cleanup from failing again when an error occurred before some
        ' objects were created and are still Nothing.
        On Error Resume Next
        g1.Dispose()
        F1.Dispose()
        F2.Dispose()
        F3.Dispose()
        F4.Dispose()
        F5.Dispose()
        F6.Dispose()
        Sb1.Dispose()
        Sb2.Dispose()
        Sb3.Dispose()
        Sb4.Dispose()
        Pn1.Dispose()
        Pn2.Dispose()

        Exit Sub
Err1:
        MsgBox(Err.Number & ":" & Err.Description)
        Resume Cleanup
    End Sub

    Sub SessionCG()

        ' If LoginCheck returns 0, the method leaves before changing any controls or clearing the
        ' snapshot.
        Dim A1 As New Cl1()
        If A1.LoginCheck() = 0 Then Exit Sub
        Dim iiz As Integer

        ' Emptying every slot makes ExistCheck treat all sessions as existing on the next draw, so
        ' none are painted as new.
        For iiz = 0 To 999
            SesProSID(iiz) = ""
        Next iiz

        ' Collapsing Panel1 and TreeView1 to zero size gives the picture area the room that the
        ' session diagram uses.
        Panel1.Height = 0
        TreeView1.Width = 0

        Button5.Text = "描画開始"

        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = B6Left

        Label3.Text = "Ｏｒａｃｌｅセッション図"
        Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"

    End Sub

    Sub SessionCGMain()

        Dim SqlA As New SQLClass()
        ' The count returned here becomes ccc in SessionCG2: the number of points and the divisor
        ' for the angle step.
        SessionUserCount = SqlA.ReadSessionCG_Data()

        SessionCGMain2()
        ' The button captions and visibility are set only after the diagram has been drawn.
        SectionButton3_1()

        Button12.Text = "再描画"
        Button13.Text = "円拡大"
        Button14.Text = "円縮小"
        Button15.Text = "楕円描画"
        Button16.Text = "平面描画"
        ' The caption names the action the button will perform: "hide BG" while SessionBGFlag is
        ' 1, otherwise "show BG".
        If SessionBGFlag = 1 Then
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
    Sub SessionCGMain2()
        ' Type 1 draws the ellipse layout and type 2 draws SessionCGFrame. Any other value draws
        ' nothing, but the snapshot below is still refreshed.
        If SessionGraphType = 1 Then
            SessionCG2()
        ElseIf SessionGraphType = 2 Then
            SessionCGFrame()
        End If

        Dim ii As Integer
        ' The snapshot is taken after drawing, so the next draw's ExistCheck compares against the
        ' SIDs shown this time. Stale slots up to index SesProCount + 100 are blanked before the
        ' copy.
        For ii = 0 To SesProCount + 100
            SesProSID(ii) = ""
        Next
        For ii = 0 To SesProCount - 1
            SesProSID(ii) = PrintA6(ii)
        Next
    End Sub

    Sub SessionCG2()

        On Error GoTo Err1

        Dim bb As Integer, ccb As Integer
        Dim ff As Integer, cc As Integer, dd As Integer, ee As Integer
        Dim ccc As Integer, xx As Integer, cc7 As Integer, dd7 As Integer
        Dim g1 As System.Drawing.Graphics
        Dim Sb1 As System.Drawing.SolidBrush
        Dim Sb2 As System.Drawing.SolidBrush
        Dim Sb3 As System.Drawing.SolidBrush
        Dim Sb4 As System.Drawing.SolidBrush
        Dim Sb5 As System.Drawing.SolidBrush
        Dim Sb6 As System.Drawing.SolidBrush
        Dim Sb7 As System.Drawing.SolidBrush
        Dim Sb8 As System.Drawing.SolidBrush
        Dim Sb9 As System.Drawing.SolidBrush
        Dim Pn1 As New System.Drawing.Pen(System.Drawing.Color.SeaGreen, 2)
        Dim Pn2 As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim F1 As System.Drawing.Font
        Dim F2 As System.Drawing.Font
        Dim F3 As System.Drawing.Font
        Dim F4 As System.Drawing.Font
        Dim F6 As System.Drawing.Font

        F1 = New System.Drawing.Font("Times New Roman", 10)
        F2 = New System.Drawing.Font("Times New Roman", 9)
        F3 = New System.Drawing.Font("Times New Roman", 8)
        F4 = New System.Drawing.Font("Times New Roman", 7)
        F6 = New System.Drawing.Font("Times New Roman", 6)

        Sb1 = New System.Drawing.SolidBrush(System.Drawing.Color.Blue)
        Sb2 = New System.Drawing.SolidBrush(System.Drawing.Color.LemonChiffon)
        Sb3 = New System.Drawing.SolidBrush(System.Drawing.Color.Khaki)
        Sb4 = New System.Drawing.SolidBrush(System.Drawing.Color.DarkMagenta)
        Sb5 = New System.Drawing.SolidBrush(System.Drawing.Color.MistyRose)
        Sb6 = New System.Drawing.SolidBrush(System.Drawing.Color.PaleGreen)
        Sb7 = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Sb8 = New System.Drawing.SolidBrush(System.Drawing.Color.PaleTurquoise)
        Sb9 = New System.Drawing.SolidBrush(System.Drawing.Color.Yellow)

        ' The center of the layout is (630, 450). Session points lie on an ellipse with a
        ' horizontal radius of ff = 570 and a vertical radius of ee = 350.
        bb = 630 '場所を移動させるときの、中心の座標
        ccb = 450
        cc = 55 '円の半径
        dd = SessionCircSize '点の半径
        ee = 350
        ff = 570

        Dim eex As Integer = cc * 2
        Dim eex2 As Integer = cc * 2
        Dim ssx As Integer = dd * 2
        Dim ssx2 As Integer = dd * 2
        Dim bba As Integer = bb - cc
        Dim ccbb As Integer = ccb - cc
        ' Degrees are multiplied by this factor to give radians for Math.Cos and Math.Sin.
        Dim ara2c As Double = 3.14159 / 180 '度をラジアンに換算

        G_Clear()
        ccc = SessionUserCount '点の数
        g1 = PictureBox1.CreateGraphics()
        g1.DrawString(PrintA0(1) & "  (楕円描画)", F1, Sb1, 5, 5)
        g1.DrawString(PrintA0(0), F2, Sb1, 1050, 5)
        g1.DrawString("セッション数 : " & ccc, F3, Sb7, 230, 5)
        g1.DrawString("上段 : セッション名", F3, Sb1, 400, 5)
        g1.DrawString("下段 : セッションＩＤ", F3, Sb1, 570, 5)

        g1.FillPie(Sb2, bba, ccbb, eex, eex2, 0, 360)
        g1.DrawEllipse(Pn1, bba, ccbb, eex, eex2)

        g1.DrawString("Oracle " & PrintA0(5), F3, Sb1, bba + 5, ccbb + 34)
        g1.DrawString("Name : " & PrintA0(6), F3, Sb1, bba + 5, ccbb + 46)
        g1.DrawString("Instance : " & PrintA0(3), F3, Sb1, bba + 5, ccbb + 58)

        ' The angle step in degrees; for example, 4 sessions give 90°. With zero sessions this
        ' Double division yields infinity, but neither loop runs.
        Dim PI24 As Double = 360 / ccc '1ユーザー当たり角度を定義

        ' Spokes run from the edge of the center circle (radius 55) to each session's point on the
        ' ellipse. For xx = 1 of 4 at 90°, the spoke goes from (630, 505) to (630, 800). The
        ' Integer assignments round the coordinates.
        For xx = 0 To ccc - 1
            Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
            x1 = bb + cc * Math.Cos(xx * PI24 * ara2c)
            y1 = ccb + cc * Math.Sin(xx * PI24 * ara2c)
            x2 = bb + ff * Math.Cos(xx * PI24 * ara2c)
            y2 = ccb + ee * Math.Sin(xx * PI24 * ara2c)
            Dim iix1 As Integer = x1
            Dim iix2 As Integer = y1
            Dim iix3 As Integer = x2
            Dim iix4 As Integer = y2
            g1.DrawLine(Pn2, iix1, iix2, iix3, iix4)
        Next

        For xx = 0 To ccc - 1


            Dim x3 As Double, y3 As Double


            ' dd7 sets how far above the point's center the text begins. Type "1" has a third line
            ' (PrintA2), so its text starts 15 pixels above the center instead of 10.
            If PrintA3(xx) = 1 Then
                dd7 = 15
            Else
                dd7 = 10
            End If

            x3 = bb + ff * Math.Cos(xx * PI24 * ara2c)
            y3 = ccb + ee * Math.Sin(xx * PI24 * ara2c)
            ' x3 and y3 are the center of the point; subtracting its radius dd gives the top-left
            ' corner of its bounding square, of side dd*2.
            Dim iix1 As Integer = x3 - dd
            Dim iix2 As Integer = y3 - dd
            ' A result of 0 means the SID was absent from the previous draw's snapshot, so the
            ' point is filled yellow whatever its type.
            cc7 = ExistCheck(SesProCount, PrintA6(xx))
            If cc7 = 0 Then
                g1.FillPie(Sb9, iix1, iix2, ssx, ssx2, 0, 360)
            End If

            If cc7 = 1 Then
                ' For known sessions, "2" is MistyRose, which the bottom legend labels as
                ' background. "0" is PaleGreen. "1" is PaleTurquoise when PrintA5 is "0" and Khaki
                ' otherwise. Any other code is left unfilled, with only the outline drawn.
                If PrintA3(xx) = "2" Then
                    g1.FillPie(Sb5, iix1, iix2, ssx, ssx2, 0, 360)
                ElseIf PrintA3(xx) = "0" Then
                    g1.FillPie(Sb6, iix1, iix2, ssx, ssx2, 0, 360)
                ElseIf PrintA3(xx) = "1" Then
                    If PrintA5(xx) = "0" Then
                        g1.FillPie(Sb8, iix1, iix2, ssx, ssx2, 0, 360)
                    Else
                        g1.FillPie(Sb3, iix1, iix2, ssx, ssx2, 0, 360)
                    End If
                End If
            End If

            g1.DrawEllipse(Pn2, iix1, iix2, ssx, ssx2)

            ' Points of radius 22 or less use the smaller fonts and a 4-pixel inset; larger points
            ' use the next size up and an 8-pixel inset.
            If dd <= 22 Then
                g1.DrawString(PrintA1(xx), F4, Sb1, iix1 + 4, iix2 + dd - dd7)
            Else
                g1.DrawString(PrintA1(xx), F3, Sb1, iix1 + 8, iix2 + dd - dd7)
            End If

            If PrintA3(xx) = "1" Then
                If dd <= 22 Then
                    g1.DrawString(PrintA2(xx), F4, Sb1, iix1 + 4, iix2 + dd - dd7 + 16)
                Else
                    g1.DrawString(PrintA2(xx), F3, Sb1, iix1 + 8, iix2 + dd - dd7 + 20)
                End If
            End If

            If dd <= 22 Then
                g1.DrawString("SID:" & PrintA6(xx), F6, Sb1, iix1 + 4, iix2 + dd - dd7 + 11)
            Else
                g1.DrawString("SID:" & PrintA6(xx), F4, Sb1, iix1 + 8, iix2 + dd - dd7 + 10)
            End If

        Next

        ' A legend marker at the same bottom position as the overview's legend row.
        g1.FillPie(Sb5, 10, 870, 10, 10, 0, 360)
        g1.DrawEllipse(Pn2, 10, 870, 10, 10)
        g1.DrawString("ﾊﾞｯｸｸﾞﾗｳﾝﾄﾞ", F3, Sb7, 25, 870)

        F1.Dispose()
        F2.Dispose()
        F3.Dispose()
        F4.Dispose()
        F6.Dispose()
        Sb1.Dispose()
        Sb2.Dispose()
        Sb3.Dispose()
        Sb4.Dispose()
        Sb5.Dispose()
        Sb6.Dispose()
        Sb7.Dispose()
        Sb8.Dispose()
        Sb9.Dispose()
        g1.Dispose()
        Pn1.Dispose()
        Pn2.Dispose()

        Exit Sub
Err1:
        ' On error, the message is shown and the method ends without reaching the Dispose calls
        ' above.
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    Function ExistCheck(Count As Integer, SID As String) As Integer

        Dim iix As Integer

        ' An empty first slot means no snapshot exists, as after SessionCG, so every SID counts as
        ' existing (returns 1).
        If SesProSID(0) = "" Then
            ExistCheck = 1
            Exit Function
        End If

        ' Linear search of the first Count snapshot entries. It returns 1 on the first exact
        ' string match and 0 if there is none.
        For iix = 0 To Count - 1

            If SID = SesProSID(iix) Then
                ExistCheck = 1 '存在
                Exit Function
            End If

        Next

        ExistCheck = 0 '不存在
        Exit Function

    End Function

End Class
