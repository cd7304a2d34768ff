' Draws a horizontal bar chart of per-process PGA memory onto PictureBox1 and sets up the
' user-usage chart screen. subPGACG reads per-process rows through SQLClass.ReadPgaData and
' converts the byte counts to KB. It picks a rounded axis scale, then draws either one
' table-plus-chart column (up to 30 rows) or two side-by-side columns (more than 30). Each row
' shows owner, process ID, NR/BG type, used and allocated KB, a bar pair and a used/allocated
' percentage. Drawing goes to a Graphics from CreateGraphics, so a repaint of the control does not
' keep it. UserUseCG prepares the buttons and labels after a login check, and SubUserUseCG then
' loads owner data and calls SelectUserUseCG.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region

    Sub subPGACG()
        ' Any runtime error jumps to ErrPGAGraph. That handler shows the error number and text and
        ' passes the Graphics, pens, fonts and brushes to DisposeAll, so the cleanup at the end of
        ' the normal path is not reached.
        On Error GoTo ErrPGAGraph

        Dim i, dipos, dpstep, str As Integer
        Dim dpMax, dpscale As Double
        Dim tick As Double
        Dim j, k, ipmax As Integer
        Dim OwnerName(300) As String
        Dim SortNo(300) As Integer
        Dim s(300) As String
        Dim IdNo(300) As Integer
        Dim SqlMax As Long
        Dim SqlMin As Long
        Dim NoOfData As Integer
        Dim BackData(300) As Long
        Dim UseData(300) As Long
        Dim str1 As String
        Dim sts1 As String

        Dim NoOfData2 As Integer
        Dim type2 As String
        Dim SqlSum As Long
        Dim TotalUseData As Long
        Dim TotalBackData As Long

        ' Divisor that turns the byte counts from ReadPgaData into the KB figures that the labels
        ' print.
        Const MWC = 1024
        Dim drwdt As String
        Dim Cl1DS As DataSet
        Dim cl As Cl1
        Dim strtitol As String
        Dim strTYPE(300) As String
        Dim chk As Integer
        Dim sgno As Integer
        Dim UsegMB As Single
        Dim grwidth As Integer

        Dim pic As System.Drawing.Graphics
        Dim strsgtyp As String

        Dim p As Single
        Dim TotalUseMB As Integer
        Dim maxpt, mgx, mgy As Integer
        Dim Total_PGA, Total_Available As Long
        Dim g3 As Integer
        Dim g1, g2 As Integer
        Dim gt0, gt1, gt2, gt3, grwidth_b As Integer
        Dim bark, space, pitc As Single
        Dim br2 As System.Drawing.SolidBrush
        Dim fc2 As System.Drawing.Font


        cl = New Cl1
        pic = PictureBox1.CreateGraphics

        Dim tplpen As New System.Drawing.Pen(System.Drawing.Color.LightSeaGreen)
        Dim tlblpen As New System.Drawing.Pen(System.Drawing.Color.Black)

        Dim BRTab10 As System.Drawing.SolidBrush
        Dim BRBlk As System.Drawing.SolidBrush
        Dim BRDnBlue As System.Drawing.SolidBrush
        Dim BRGRN As System.Drawing.SolidBrush
        Dim BRBrwn As System.Drawing.SolidBrush
        Dim BRRED As System.Drawing.SolidBrush
        Dim BRTurques As System.Drawing.SolidBrush


        Dim midata(300) As Integer
        Dim max1 As Integer

        Dim ftCMD1 As System.Drawing.Font
        Dim ftCMD2 As System.Drawing.Font
        Dim ftCMD3 As System.Drawing.Font

        ftCMD1 = New System.Drawing.Font("Times New Roman", 7)
        ftCMD2 = New System.Drawing.Font("Times New Roman", 8)
        ftCMD3 = New System.Drawing.Font("Times New Roman", 9)

        Dim bj As Integer
        Dim cnt As Integer
        Dim smcount As Integer


        BRTab10 = New System.Drawing.SolidBrush(System.Drawing.Color.CadetBlue)
        BRBlk = New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        BRDnBlue = New System.Drawing.SolidBrush(System.Drawing.Color.DarkBlue)
        BRGRN = New System.Drawing.SolidBrush(System.Drawing.Color.Green)
        BRBrwn = New System.Drawing.SolidBrush(System.Drawing.Color.DarkGoldenrod)
        BRRED = New System.Drawing.SolidBrush(System.Drawing.Color.Red)
        BRTurques = New System.Drawing.SolidBrush(System.Drawing.Color.MediumSeaGreen)

        ReDim midata(300)
        ReDim IdNo(300)
        ReDim s(300)
        ReDim SortNo(300)
        Dim xPgaUsage As SQLClass
        xPgaUsage = New SQLClass

        Dim NoOfData0 As Integer

        Dim type1 As String
        type1 = ""
        Dim sortdata(300) As Long
        ReDim BackData(300)
        SqlSum = 0
        ' Row limit handed to ReadPgaData; the arrays are declared with upper bound 300, so 100
        ' rows stays inside them.
        max1 = 100   ' max 100
        Dim stim As Date
        Dim strstime As String
        Dim TotalName As String
        Dim pgax As Integer
        Dim chks As Single

        stim = Now
        ' The dashed pen draws grid and separator lines; the solid black tlblpen draws axis frames
        ' and tick marks.
        tplpen.DashStyle = Drawing.Drawing2D.DashStyle.Dash

        G_Clear()
        strstime = Format(stim, "yyyy年M月d日 H:mm:ss tt")

        sgno = 0
        ' In the single-column layout bj is the left x of the table. The two-column branch
        ' overwrites it with the row count of the right column, so its meaning depends on the
        ' branch.
        bj = 10

        ' Fixed layout in pixels: g1 is the bar origin and gt3 the bar width for one column. In
        ' two-column mode g3 and grwidth_b are the bar origins and gt2 the bar width; g2 and gt0
        ' are the left edges of the two text tables. gt1 is the y of the top axis.
        g1 = 330
        g2 = 3
        grwidth = 858
        g3 = 173

        gt0 = 511
        grwidth_b = 681

        gt1 = 42

        gt3 = 880
        gt2 = 350
        mgx = 966
        UsegMB = 0

        ' Fills the parallel arrays (process ID, owner, type code, used and allocated bytes) and
        ' the two totals, and returns the row count. A result of -1 is treated as exceeding max1,
        ' and nothing is drawn.
        NoOfData0 = xPgaUsage.ReadPgaData(midata, OwnerName, s, SortNo, UseData, BackData, TotalUseData, TotalBackData, max1)

        If NoOfData0 = -1 Then
            MsgBox("カーソルユーザが最大値 " & CStr(max1) & " を越えています。現バージョンでは表示できません。", MsgBoxStyle.OkOnly, "注意")
        Else

            ' data conversion KBYTE
            Dim hpos As Integer
            ' The scale comes from the largest allocated value, read before the loop below
            ' converts the array, so SqlMin is that maximum in KB.
            ipmax = cl.GetMax(BackData, NoOfData0)
            SqlMax = BackData(ipmax)
            SqlMin = SqlMax / MWC
            Dim i0 As Integer
            ' Each value is divided by 1024 and stored back into a Long, which rounds to a whole
            ' KB rather than truncating.
            For i0 = 0 To NoOfData0 - 1
                BackData(i0) = BackData(i0) / MWC
                UseData(i0) = UseData(i0) / MWC
                '   件数が多すぎる場合は、ここをコメントにすることで回避します。
                If OwnerName(i0) = "未定義" Then
                    If SortNo(i0) = 1 Then
                        OwnerName(i0) = OwnerName(i0) & "(Oracle BG Process)"
                    Else
                        OwnerName(i0) = OwnerName(i0) & "(Oracle NR Process)"
                    End If
                End If
            Next

            TotalUseData = TotalUseData / MWC
            TotalBackData = TotalBackData / MWC
            ' The header total is the sum of the normal and background KB totals.
            Total_Available = TotalUseData + TotalBackData

            ' The tick step grows with the largest allocation so the axis keeps a manageable
            ' number of ticks; for example, SqlMin 730 falls in the below-1000 band and gets a
            ' step of 100.
            If SqlMin < 50 Then
                dpstep = 5
            ElseIf SqlMin < 100 Then
                dpstep = 10
            ElseIf SqlMin < 200 Then
                dpstep = 20
            ElseIf SqlMin < 300 Then
                dpstep = 30
            ElseIf SqlMin < 400 Then
                dpstep = 40
            ElseIf SqlMin < 500 Then
                dpstep = 50
            ElseIf SqlMin < 1000 Then
                dpstep = 100
            ElseIf SqlMin < 2000 Then
                dpstep = 200
            ElseIf SqlMin < 3000 Then
                dpstep = 300
            ElseIf SqlMin < 4000 Then
                dpstep = 400
            ElseIf SqlMin < 5000 Then
                dpstep = 500
            Else
                dpstep = 1000
            End If
            ' Rounds the axis maximum up to a whole number of steps: 730 / 100 = 7.3, whose
            ' ceiling is 8, so dpMax is 800.
            dpMax = SqlMin / dpstep
            dpMax = Math.Ceiling(dpMax) * dpstep

            ' Pixels per KB for the 880 px single-column width; with dpMax 800 this is 1.1, so a
            ' 400 KB bar is 440 px. The two-column branch replaces it with a scale for 350 px.
            dpscale = gt3 / dpMax
            hpos = 0

            ' With more than 60 rows the two-column text and percentages are lifted 2 px to fit
            ' the thinner rows.
            If NoOfData0 > 60 Then
                hpos = 2
            End If

            If NoOfData0 > 60 Then
                chks = 1
            End If

            ' Caption only: it reports which view PgaFlag holds (0 both, 1 normal only, any other
            ' value background only) and does not filter rows here.
            Select Case PgaFlag
                Case 0
                    str1 = "通常プロセス,BGプロセス 表示"
                Case 1
                    str1 = "通常プロセス 表示"
                Case Else
                    str1 = "BGプロセス 表示"
            End Select

            pic.DrawString(str1, ftCMD3, BRDnBlue, 5, 2)

            pic.DrawString("NR:Normal Process (" & TotalUseData & " KB)", ftCMD3, BRRED, 220, 2)
            pic.DrawString("BG:BackGround Process ( " & TotalBackData & " KB)", ftCMD3, BRRED, 400, 2)
            pic.DrawString("NR+BG :Total ( " & Total_Available & " KB) for PGA", ftCMD3, BRRED, 610, 2)

            pic.DrawString(strstime, ftCMD2, BRBlk, 1060, 2)
            Dim selsg As Integer
            selsg = 1

            ' Up to 12 rows use fixed 25 px bars and 10 px gaps, a 45 px pitch, and the frame
            ' grows with the count: 12 rows end at 42 + 540 + 16 = 598.
            If NoOfData0 <= 12 Then
                bark = 25
                space = 10
                pitc = bark + space + space

                maxpt = gt1 + (NoOfData0 * pitc) + 16
            ElseIf NoOfData0 <= 30 Then
                maxpt = 835
                Dim shinaka As Single
                shinaka = (maxpt - gt1 - 16) / NoOfData0
                bark = shinaka * 0.6
                space = shinaka / 5
                pitc = bark + space + space
            Else
                dpscale = gt2 / dpMax
                selsg = 2
                maxpt = 835
                Dim shinaka As Single
                shinaka = NoOfData0 / 2
                smcount = Int(shinaka + 0.5)
                bj = NoOfData0 - smcount
                shinaka = (maxpt - gt1 - 16) / smcount
                bark = shinaka * 0.6
                space = shinaka / 5
                pitc = bark + space + space


            End If

            ' Single-column layout: the header, frame, grid, bars and table all use the same row
            ' pitch, so each table row lines up with its bar.
            If selsg = 1 Then
                pic.DrawString("ユーザ名", ftCMD2, BRBlk, bj + 10, 35)
                pic.DrawString("ﾌﾟﾛｾｽID", ftCMD1, BRBlk, bj + 130, 35)
                pic.DrawString("ﾀｲﾌﾟ", ftCMD1, BRBlk, bj + 175, 35)
                pic.DrawString("使用PGA", ftCMD1, BRBlk, bj + 198, 35)
                pic.DrawString("確保PGA", ftCMD1, BRBlk, bj + 244, 35)

                pic.DrawLine(tlblpen, CInt(g1), gt1, CInt(g1 + gt3), gt1)
                pic.DrawLine(tlblpen, CInt(g1), maxpt, CInt(g1 + gt3), maxpt)

                For i = 0 To Int(dpMax) Step dpstep
                    dipos = CInt(g1 + Int(i * dpscale))
                    pic.DrawLine(tlblpen, dipos, gt1, dipos, gt1 + 5)
                    pic.DrawLine(tlblpen, dipos, maxpt, dipos, maxpt - 5)
                    pic.DrawLine(tplpen, dipos, gt1 + 8, dipos, maxpt - 8)
                Next
                ' Dashed dividers between the owner, ID, type, used and allocated table columns.
                pic.DrawLine(tplpen, bj, gt1 + 8, bj, maxpt - 8)
                pic.DrawLine(tplpen, bj + 165, gt1 + 8, bj + 165, maxpt - 8)
                pic.DrawLine(tplpen, bj + 190, gt1 + 8, bj + 190, maxpt - 8)
                pic.DrawLine(tplpen, bj + 215, gt1 + 8, bj + 215, maxpt - 8)
                pic.DrawLine(tplpen, bj + 255, gt1 + 8, bj + 255, maxpt - 8)

                For tick = 0 To Int(dpMax) Step dpstep
                    dipos = CInt(g1 + Int(tick * dpscale))
                    str1 = tick.ToString()

                    str = str1.Length
                    ' Shifts the label left about 4 px per character to centre it roughly on its
                    ' tick; "800" moves 13 px.
                    pic.DrawString(str1, ftCMD2, BRDnBlue, dipos - str * 4 - 1, gt1 - 18)
                    pic.DrawString(str1, ftCMD2, BRDnBlue, dipos - str * 4 - 1, maxpt + 6)
                Next
                pic.DrawString(str1, ftCMD2, BRDnBlue, dipos - str * 4 - 1, maxpt + 6)
                pic.DrawString("メモリの単位 KB", ftCMD2, BRDnBlue, bj + 190, maxpt + 6)

                TotalUseMB = gt3 * SqlMin / dpMax
                Dim UseMB As Integer
                Dim x As Integer
                Dim dpx As Integer

                ' The turquoise bar is the allocated KB and the red bar over it the used KB, both
                ' from the same origin, so the visible turquoise part is the unused share.
                For i = 0 To NoOfData0 - 1
                    dipos = gt3 * BackData(i) / dpMax
                    pgax = gt1 + (i) * pitc + space + 8
                    pic.FillRectangle(BRTurques, g1, pgax, dipos + 1, bark)
                    If UseData(i) > 0 Then
                        chks = gt3 * UseData(i) / dpMax
                        pic.FillRectangle(BRRED, g1, pgax, chks, bark)
                    End If

                    ' Percentage is used over allocated: 300 of 400 KB prints 75.00%. This column
                    ' always prints it in green.
                    chks = 100 * UseData(i) / BackData(i)
                    sts1 = Format(chks, "##0.00")
                    dipos = pgax + bark / 2 - 5
                    br2 = BRGRN
                    pic.DrawLine(tplpen, bj, pgax - space, g1 + gt3 + 50, pgax - space)
                    pic.DrawString(sts1 & "%", ftCMD2, br2, g1 + gt3 + 10, pgax)
                Next

                ' After the last row, one more separator closes the table below it, at the same
                ' offset used above each row.
                pgax = gt1 + (NoOfData0) * pitc + space + 8
                pic.DrawLine(tplpen, bj, pgax - space, g1 + gt3 + 40, pgax - space)

                ' Second pass writes the table text at the same y as each bar.
                For i0 = 0 To NoOfData0 - 1
                    If SortNo(i0) = 1 Then
                        strsgtyp = "BG"
                    Else
                        strsgtyp = "NR"
                    End If
                    pgax = gt1 + (i0) * pitc + space + 8
                    pic.DrawString(OwnerName(i0), ftCMD2, BRDnBlue, bj, pgax)
                    pic.DrawString(CStr(midata(i0)), ftCMD2, BRDnBlue, bj + 167, pgax)
                    pic.DrawString(strsgtyp, ftCMD2, BRDnBlue, bj + 192, pgax)
                    pic.DrawString(CStr(UseData(i0)), ftCMD2, BRDnBlue, bj + 220, pgax)
                    pic.DrawString(CStr(BackData(i0)), ftCMD2, BRDnBlue, bj + 255, pgax)
                Next
            Else
                ' Two-column layout: the same header set is drawn at the left table edge g2 and
                ' the right table edge gt0.
                pic.DrawString("ユーザ名", ftCMD1, BRBlk, g2 + 2, 35)
                pic.DrawString("ｾｯｼｮﾝID", ftCMD1, BRBlk, g2 + 60, 35)
                pic.DrawString("ﾀｲﾌﾟ", ftCMD1, BRBlk, g2 + 100, 35)
                pic.DrawString("Use", ftCMD1, BRBlk, g2 + 122, 35)
                pic.DrawString("Alloc", ftCMD1, BRBlk, g2 + 142, 35)

                pic.DrawString("ユーザ名", ftCMD1, BRBlk, gt0 + 2, 35)
                pic.DrawString("ｾｯｼｮﾝID", ftCMD1, BRBlk, gt0 + 60, 35)
                pic.DrawString("ﾀｲﾌﾟ", ftCMD1, BRBlk, gt0 + 100, 35)
                pic.DrawString("Use", ftCMD1, BRBlk, gt0 + 122, 35)
                pic.DrawString("Alloc", ftCMD1, BRBlk, gt0 + 142, 35)

                Dim maxpt2 As Integer
                maxpt2 = maxpt
                ' When the row count is odd the right column has one row fewer, so its bottom
                ' frame is raised by one pitch; 45 rows give 23 left and 22 right.
                If smcount <> bj Then
                    maxpt2 = maxpt2 - pitc
                End If
                pic.DrawLine(tlblpen, g3, gt1, g3 + gt2, gt1)
                pic.DrawLine(tlblpen, g3, maxpt, g3 + gt2, maxpt)
                pic.DrawLine(tlblpen, grwidth_b, gt1, grwidth_b + gt2, gt1)
                pic.DrawLine(tlblpen, grwidth_b, maxpt2, grwidth_b + gt2, maxpt2)

                ' Each tick is drawn on both charts; the left chart's bottom uses maxpt and the
                ' right chart's uses maxpt2.
                For i = 0 To Int(dpMax) Step dpstep
                    dipos = CInt(g3 + Int(i * dpscale))
                    pic.DrawLine(tlblpen, dipos, gt1, dipos, gt1 + 5)
                    pic.DrawLine(tlblpen, dipos, maxpt, dipos, maxpt - 5)
                    pic.DrawLine(tplpen, dipos, gt1 + 8, dipos, maxpt - 8)

                    dipos = CInt(grwidth_b + Int(i * dpscale))
                    pic.DrawLine(tlblpen, dipos, gt1, dipos, gt1 + 5)
                    pic.DrawLine(tlblpen, dipos, maxpt2, dipos, maxpt2 - 5)
                    pic.DrawLine(tplpen, dipos, gt1 + 8, dipos, maxpt2 - 8)
                Next
                pic.DrawLine(tplpen, g2, gt1 + 8, g2, maxpt - 8)
                pic.DrawLine(tplpen, g2 + 85, gt1 + 8, g2 + 85, maxpt - 8)
                pic.DrawLine(tplpen, g2 + 101, gt1 + 8, g2 + 101, maxpt - 8)
                pic.DrawLine(tplpen, g2 + 118, gt1 + 8, g2 + 118, maxpt - 8)
                pic.DrawLine(tplpen, g2 + 143, gt1 + 8, g2 + 143, maxpt - 8)

                pic.DrawLine(tplpen, gt0, gt1 + 8, gt0, maxpt2 - 8)
                pic.DrawLine(tplpen, gt0 + 85, gt1 + 8, gt0 + 85, maxpt2 - 8)
                pic.DrawLine(tplpen, gt0 + 101, gt1 + 8, gt0 + 101, maxpt2 - 8)
                pic.DrawLine(tplpen, gt0 + 118, gt1 + 8, gt0 + 118, maxpt2 - 8)
                pic.DrawLine(tplpen, gt0 + 143, gt1 + 8, gt0 + 143, maxpt2 - 8)

                For tick = 0 To Int(dpMax) Step dpstep
                    dipos = CInt(g3 + Int(tick * dpscale))
                    str1 = tick.ToString()

                    str = str1.Length
                    pic.DrawString(str1, ftCMD2, BRDnBlue, dipos - str * 4 - 1, gt1 - 18)
                    pic.DrawString(str1, ftCMD2, BRDnBlue, dipos - str * 4 - 1, maxpt + 6)

                    dipos = CInt(grwidth_b + Int(tick * dpscale))
                    pic.DrawString(str1, ftCMD2, BRDnBlue, dipos - str * 4 - 1, gt1 - 18)
                    pic.DrawString(str1, ftCMD2, BRDnBlue, dipos - str * 4 - 1, maxpt2 + 6)
                Next

                pic.DrawString("メモリの単位 KB", ftCMD2, BRDnBlue, g2 + 70, maxpt + 6)
                pic.DrawString("メモリの単位 KB", ftCMD2, BRDnBlue, gt0 + 70, maxpt2 + 6)

                Dim UseMB As Integer
                Dim x As Integer
                Dim sts2 As Integer
                Dim dpx As Integer

                TotalUseMB = gt2 * SqlMin / dpMax
                ' first data
                For i = 0 To smcount - 1
                    ' The left chart covers rows 0 to smcount - 1, scaled to the 350 px width; its
                    ' percentages are always green.
                    dipos = gt2 * BackData(i) / dpMax
                    pgax = gt1 + 8 + (i) * pitc + space
                    pic.FillRectangle(BRTurques, g3, pgax, dipos, bark)
                    If UseData(i) > 0 Then
                        chks = gt2 * UseData(i) / dpMax
                        pic.FillRectangle(BRRED, g3, pgax, chks, bark)
                    End If

                    chks = 100 * UseData(i) / BackData(i)
                    sts1 = Format(chks, "##0.00")
                    dipos = pgax + bark / 2 - 4
                    br2 = BRGRN
                    pic.DrawString(sts1 & "%", ftCMD1, br2, g3 + gt2 + 3, pgax - hpos)
                    pic.DrawLine(tplpen, g2, pgax - space, g3 + gt2 + 30, pgax - space)
                Next
                pgax = gt1 + (smcount) * pitc + space + 8
                pic.DrawLine(tplpen, g2, pgax - space, g3 + gt2 + 30, pgax - space)


                ' The right chart covers rows from smcount onward. x maps the local row i back to
                ' the array index, while pgax restarts from the top.
                For i = 0 To bj - 1
                    x = i + smcount
                    dipos = gt2 * BackData(x) / dpMax
                    pgax = gt1 + 8 + (i) * pitc + space
                    pic.FillRectangle(BRTurques, grwidth_b, pgax, dipos, bark)
                    If UseData(x) > 0 Then
                        chks = gt2 * UseData(x) / dpMax
                        pic.FillRectangle(BRRED, grwidth_b, pgax, chks, bark)
                    End If

                    chks = 100 * UseData(x) / BackData(x)
                    sts1 = Format(chks, "##0.00")
                    dipos = pgax + bark / 2 - 4
                    ' Right-column percentages are coloured by fill: below 85 green, 85 to below
                    ' 95 dark goldenrod, otherwise red.
                    If chks < 85 Then
                        br2 = BRGRN
                    ElseIf chks < 95 Then
                        br2 = BRBrwn
                    Else
                        br2 = BRRED
                    End If

                    pic.DrawString(sts1 & "%", ftCMD1, br2, grwidth_b + gt2 + 3, pgax - hpos)
                    pic.DrawLine(tplpen, gt0, pgax - space, grwidth_b + gt2 + 30, pgax - space)

                Next
                pgax = gt1 + (bj) * pitc + space + 8
                pic.DrawLine(tplpen, gt0, pgax - space, grwidth_b + gt2 + 30, pgax - space)

                ' Left table text, lifted by hpos to match the percentages.
                For i = 0 To smcount - 1
                    If SortNo(i) = 1 Then
                        strsgtyp = "BG"
                    Else
                        strsgtyp = "NR"
                    End If
                    pgax = gt1 + (i) * pitc + space + 8 - hpos
                    pic.DrawString(OwnerName(i), ftCMD1, BRDnBlue, g2 + 2, pgax)
                    pic.DrawString(CStr(midata(i)), ftCMD1, BRDnBlue, g2 + 86, pgax)
                    pic.DrawString(strsgtyp, ftCMD1, BRDnBlue, g2 + 102, pgax)
                    pic.DrawString(CStr(UseData(i)), ftCMD1, BRDnBlue, g2 + 120, pgax)
                    pic.DrawString(CStr(BackData(i)), ftCMD1, BRDnBlue, g2 + 145, pgax)
                Next

                ' Right table text, indexed through x like the right-column bars.
                For i = 0 To bj - 1
                    x = i + smcount
                    If SortNo(x) = 1 Then
                        strsgtyp = "BG"
                    Else
                        strsgtyp = "NR"
                    End If
                    pgax = gt1 + (i) * pitc + space + 8 - hpos
                    pic.DrawString(OwnerName(x), ftCMD1, BRDnBlue, gt0 + 2, pgax)
                    pic.DrawString(CStr(midata(x)), ftCMD1, BRDnBlue, gt0 + 86, pgax)
                    pic.DrawString(strsgtyp, ftCMD1, BRDnBlue, gt0 + 102, pgax)
                    pic.DrawString(CStr(UseData(x)), ftCMD1, BRDnBlue, gt0 + 120, pgax)
                    pic.DrawString(CStr(BackData(x)), ftCMD1, BRDnBlue, gt0 + 145, pgax)
                Next

            End If
        End If

        ' Releases the drawing objects on the normal path; the error path hands the same objects
        ' to DisposeAll instead.
        tplpen.Dispose()
        tlblpen.Dispose()
        ftCMD1.Dispose()
        ftCMD2.Dispose()
        ftCMD3.Dispose()

        BRTab10.Dispose()
        BRBlk.Dispose()
        BRDnBlue.Dispose()
        BRGRN.Dispose()
        BRBrwn.Dispose()
        BRRED.Dispose()
        BRTurques.Dispose()
        pic.Dispose()

        ' After drawing, the three buttons are labelled for the both, normal-only and
        ' background-only views and shown.
        SectionButton3_1()
        Me.Button12.Text = "NR and BG"
        Me.Button13.Text = "NR only"
        Me.Button14.Text = "BG only"
        Me.Button12.Visible = True
        Me.Button13.Visible = True
        Me.Button14.Visible = True


        Label4.Text = "作図が終了しました。 左側のボタンが機能します。"
        Label4.Visible = True

        ' Exit Sub keeps the normal path from falling into the error handler.
        Exit Sub

ErrPGAGraph:
        MsgBox(Err.Number & ":" & Err.Description)
        DisposeAll(pic, tplpen, tlblpen, ftCMD1, ftCMD2, ftCMD3, BRTab10, BRBlk, BRDnBlue, BRGRN, BRBrwn, BRRED, BRTurques)

    End Sub

    ''' <summary>
    ''' Prepares the user-usage chart screen. It returns without changing anything when
    ''' cl.LoginCheck gives 0.
    ''' </summary>
    Public Sub UserUseCG()
        Dim cl As Cl1
        Dim xsql As SQLClass

        cl = New Cl1
        xsql = New SQLClass

        If cl.LoginCheck = 0 Then
            Exit Sub
        End If
        'TreeView
        Me.Panel1.Height = 0
        ' Hides the tree navigation by collapsing Panel1's height and TreeView1's width to zero.
        Me.TreeView1.Width = 0

        'Button5 Pushbutton
        Me.Button5.Text = "描画開始"
        Me.Button5.Visible = True
        Me.Button6.Visible = True
        ' Button6 goes to the x position held in B6Left.
        Me.Button6.Left = B6Left
        '
        'Label3
        Me.Label3.Text = "ユーザー使用量・グラフ"
        '
        'Label4
        Me.Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"
    End Sub

    ''' <summary>
    ''' Loads owner names, user IDs and segment data with a limit of 50, then calls SelectUserUseCG.
    ''' A result of -1 is treated as going over the limit, so it shows a warning and returns before
    ''' any drawing.
    ''' </summary>
    Sub SubUserUseCG()

        Dim max1 As Integer
        Dim xsql As SQLClass
        xsql = New SQLClass
        max1 = 50
        NoOfOwner = xsql.OwnerNameRead(OwnerName, UserID, SegData, max1)
        If NoOfOwner = -1 Then
            MsgBox("表領域の数が制限数 : " & max1 & " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
            Exit Sub
        End If

        Call SelectUserUseCG()
        Label4.Text = "ユーザー名をヒットすると詳細なグラフが表示します。"
    End Sub
End Class
