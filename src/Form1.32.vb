' Draws two views of database storage on PictureBox1: a block map of one page of a tablespace, and
' a bar chart of rollback segment sizes with the tables that use each segment. RollbackUseCG is
' the setup step. It reads the two tablespace block sizes, SystemNo and the undo management mode
' into form fields, then shows Button5 so the user can start drawing. G_Rollback89 depends on
' those fields, so the setup has to run first. Both routines share the form's oleCn, oleCmd and
' oleReader, and each routine closes its reader before opening the next one.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region
    ''' <summary>
    ''' Colours cell by cell the page of blocks selected in ComboBox2. The block runs in
    ''' Gra_Block_Id and Gra_Blocks are drawn first with colour 13, then the objects from
    ''' GetRollBackObject in their own colours. When TbGraphFlag = 1, a second pass adds extent
    ''' start, middle and end marks. The block ids in these arrays are 1-based and are shifted to
    ''' 0-based before the page test.
    ''' </summary>
    Public Sub G_Rollback83()
        Dim no, orevoc, set_count, i, j As Integer
        Dim s_block_id, e_block_id As Long
        Dim block_no, loop_cou As Integer

        ''################################################################
        Dim g2 As System.Drawing.Graphics
        g2 = PictureBox1.CreateGraphics

        Dim MyBrush As System.Drawing.SolidBrush

        Dim Font0 As New Font("Times New Roman", 9)
        Dim font11 As New Font("Times New Roman", 10)

        MyBrush = New SolidBrush(Color.DarkBlue)
        G_Clear()

        Dim page_objno As Integer
        Dim selected_item As String
        ' The combo box still shows its placeholder prompt when the tablespace has not been
        ' confirmed. The routine then warns and returns, leaving only the cleared area.
        selected_item = ComboBox2.Text
        Select Case selected_item
            Case " [表領域確定]ボタンを先に押す事"
                Label4.Text = "[表領域確定]ボタンが押されていません。"
                Beep()
                Exit Sub
        End Select
        ''##################################################################

        For i = 0 To page_No - 1
            If selected_item = page_String(i) Then
                page_objno = i
                Exit For
            End If
        Next i

        If TbGraphFlag = 1 Then
            g2.DrawString("エクステント表示", font11, Bru(19), 3, 3)
        Else
            g2.DrawString("ブロック表示", font11, Bru(19), 3, 3)
        End If

        ' The legend swatches sit at fixed x positions, each followed by its caption 10 pixels to
        ' the right.
        g2.FillRectangle(Bru(23), 140, 6, 7, 7)
        g2.DrawRectangle(Pens.Black, 140, 6, 7, 7)
        g2.DrawString("表領域へッダーブロック", Font0, MyBrush, 150, 3)

        g2.FillRectangle(System.Drawing.Brushes.White, 290, 6, 7, 7)
        g2.DrawRectangle(Pens.Black, 290, 6, 7, 7)
        g2.DrawString("未使用ブロック", Font0, MyBrush, 300, 3)

        g2.FillRectangle(Bru2(13), 400, 6, 7, 7)
        g2.DrawRectangle(Pens.Black, 400, 6, 7, 7)
        g2.DrawString("ﾛｰﾙﾊﾞｯｸ以外使用ﾌﾞﾛｯｸ", Font0, MyBrush, 410, 3)
        g2.FillRectangle(Bru2(103), 580, 6, 7, 7)
        g2.DrawRectangle(Pens.Black, 580, 6, 7, 7)
        g2.DrawString("ﾛｰﾙﾊﾞｯｸ制御用ﾌﾞﾛｯｸ", Font0, MyBrush, 590, 3)

        g2.DrawString("ブロックサイズ=" + Gra_Block_Size.ToString + " バイト", Font0, MyBrush, 760, 3)

        ' Each page covers 12800 consecutive 0-based block ids. For example, page 2 spans 25600 to
        ' 38399.
        s_block_id = page_objno * 12800
        e_block_id = (page_objno + 1) * 12800 - 1

        ' ObjColorSet runs right after the object count is fetched, before any object is drawn
        ' with Gra_Obj_Color.
        Gra_Obj_Count = GetRollBackObject(Gra_Sel_ts_name, s_block_id, e_block_id)
        Call ObjColorSet()

        ' The page's set_count cells are laid out before any block is coloured. G_Rect_WakuTab
        ' reuses the same count afterwards.
        set_count = page_block(page_objno)
        G_Rect_Free(set_count, 1, AppCode)
        G_Rect_Dimm(set_count, page_objno, AppCode)

        Call TableNameDisp()

        ' Only the first page gets the eight G_Rect_Red cells, for block ids 0 to 7.
        If page_objno = 0 Then
            For i = 0 To 7
                G_Rect_Red(i, 1, AppCode)
            Next i
        End If

        ' The counter advances for every block of a run. For example, a run with Gra_Block_Id
        ' 12805 and 4 blocks on page 1 starts at 0-based id 12804 and paints cells 4 to 7.
        For i = 0 To Gra_Block_Count - 1
            orevoc = Gra_Block_Id(i) - 1
            no = Gra_Blocks(i)
            loop_cou = Gra_Seg_Type(i)
            For j = 0 To no - 1
                ' The counter advances with every block, so only the part of a run that lies
                ' inside the page is drawn.
                If s_block_id <= orevoc And orevoc <= e_block_id Then
                    block_no = orevoc - page_objno * 12800
                    G_Rect_UseTabExp(block_no, TbGraphFlag, 13)
                End If
                orevoc = orevoc + 1
            Next j
        Next i

        ' Objects are painted after the runs, so where they share a cell the object colour
        ' replaces colour 13.
        For i = 0 To Gra_Obj_Count - 1
            orevoc = Gra_Obj_Id(i) - 1
            no = Gra_Obj_Blocks(i)
            Dim obj_color As Integer
            obj_color = Gra_Obj_Color(i)

            ' In automatic undo mode, an object of exactly 7 blocks also gets a colour-103 cell
            ' (the legend's rollback-control swatch). That cell is one block before the object's
            ' first block, at 0-based id Gra_Obj_Id - 2.
            If rbAutoFlag = 1 And no = 7 Then
                Dim rb_no As Integer

                rb_no = orevoc - 1
                Dim no2 As Integer
                no2 = rb_no - page_objno * 12800
                G_Rect_UseRb(no2, TbGraphFlag, 103)

            End If

            For j = 0 To no - 1
                If s_block_id <= orevoc And orevoc <= e_block_id Then
                    block_no = orevoc - page_objno * 12800
                    G_Rect_UseTab(block_no, TbGraphFlag, obj_color)
                End If
                orevoc = orevoc + 1
            Next j
        Next i

        Label4.Text = selected_item + " の範囲を表示しています。"
        ' Called after every cell is coloured, so whatever it draws lands on top of the fills.
        G_Rect_WakuTab(set_count)

        ' In the extent pass each block is drawn again and then marked 0 for the first block of a
        ' run, 2 for the last and 1 in between. A one-block run gets only 0, because j = 0 is
        ' tested first. A two-block run gets 0 then 2.
        If TbGraphFlag = 1 Then

            For i = 0 To Gra_Block_Count - 1
                orevoc = Gra_Block_Id(i) - 1
                no = Gra_Blocks(i)
                loop_cou = Gra_Seg_Type(i)
                For j = 0 To no - 1
                    Dim segtype As Integer
                    If j = 0 Then
                        segtype = 0
                    ElseIf j = no - 1 Then
                        segtype = 2
                    Else
                        segtype = 1
                    End If
                    If s_block_id <= orevoc And orevoc <= e_block_id Then
                        block_no = orevoc - page_objno * 12800
                        G_Rect_UseTabExp(block_no, TbGraphFlag, 13)
                        G_Rect_BlockTb(block_no, segtype)
                    End If
                    orevoc = orevoc + 1
                Next j
            Next i

            ' Objects are marked after the runs, so their colour and marks win on shared cells.
            For i = 0 To Gra_Obj_Count - 1
                orevoc = Gra_Obj_Id(i) - 1
                no = Gra_Obj_Blocks(i)
                Dim obj_color As Integer
                obj_color = Gra_Obj_Color(i)
                Dim segtype As Integer
                For j = 0 To no - 1
                    If j = 0 Then
                        segtype = 0
                    ElseIf j = no - 1 Then
                        segtype = 2
                    Else
                        segtype = 1
                    End If
                    If s_block_id <= orevoc And orevoc <= e_block_id Then
                        block_no = orevoc - page_objno * 12800
                        G_Rect_UseTab(block_no, TbGraphFlag, obj_color)
                        G_Rect_BlockTb(block_no, segtype)
                    End If
                    orevoc = orevoc + 1
                Next j
            Next i

        End If

        ' The fonts, brush and graphics are created in this routine, so they are released here.
        Font0.Dispose()
        font11.Dispose()
        MyBrush.Dispose()
        g2.Dispose()

    End Sub

    ''' <summary>
    ''' Prepares the rollback view but draws nothing. It exits at once if LoginCheck returns 0.
    ''' Collapsing Panel1 and TreeView1 leaves the picture area visible.
    ''' </summary>
    Public Sub RollbackUseCG()
        ''ロールバックセグメント使用グラフのための処理

        Dim cls9 As New Cl1
        If cls9.LoginCheck() = 0 Then Exit Sub

        Panel1.Height = 0
        TreeView1.Width = 0

        Dim I As Integer = 0

        Dim al1 As String
        Dim chkReader As Integer = 0

        ''TBS 所属ブロック数

        oleCmd = New OleDbCommand(SQL(100), oleCn)
        oleReader = oleCmd.ExecuteReader()

        chkReader = 1

        SystemNo = -1

        Do While oleReader.Read
            rbTsName(I) = oleReader.GetValue(0)
            rbTsBlockSize(I) = oleReader.GetValue(1)
            If rbTsName(I) = "SYSTEM" Then
                SystemNo = I
            End If
            I = I + 1
            If I = 2 Then
                Exit Do
            End If
        Loop

        oleReader.Close()
        oleCmd.Dispose()

        chkReader = 0
        ' The quoted parameter name is appended to SQL(31). Column 1 of the first row is the
        ' setting's value, and only the exact value "AUTO" sets undoFlag to 1.
        al1 = SQL(31) + "'undo_management'"
        oleCmd = New OleDbCommand(al1, oleCn)
        oleReader = oleCmd.ExecuteReader()

        chkReader = 1
        oleReader.Read()
        Dim undoType As String
        undoType = oleReader.GetValue(1)

        oleReader.Close()
        oleCmd.Dispose()

        chkReader = 0

        If undoType = "AUTO" Then
            undoFlag = 1
        Else
            undoFlag = 0
        End If

        Label3.Text = "ロールバック・セグメント使用状況"

        ' Button5 only starts the drawing later; this routine just labels and shows it.
        Button5.Text = "描画開始"
        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = B6Left

        Label4.Text = "[描画開始]ボタンを押すと作図します。"

    End Sub

    ''' <summary>
    ''' Draws the rollback segment bar chart. Segment names and sizes come from SQL(99), and a KB
    ''' scale is chosen from the largest segment. Tables from SQL(98) are then listed on the left,
    ''' each with an arrow to its segment row and a coloured share stacked inside that segment's
    ''' bar. Labels with used and total size finish the chart.
    ''' </summary>
    Public Sub G_Rollback89()

        Dim winTopY As Integer
        Dim blk_count As Integer
        Dim cls8 As New Cl1
        Dim recCount As Integer

        Dim g2 As System.Drawing.Graphics
        g2 = PictureBox1.CreateGraphics
        Dim mmax, rebase_x, i As Integer
        Dim loop_cou, seg_length, rbNo As Integer
        Dim perKB As Double
        Dim rbSize As Integer
        Dim UnitSizeKB, Kiri As Double
        Dim Kb_Mb_Flag, charCount As Integer
        Dim rbSizeDis, kiriDis, sizeDis As String
        Dim dsize As Double
        Dim rb_start_x, rb_return_x, rb_Box_x, rb_Box_x2, tab_srtSizeY As Double
        Dim nokx, nosx, hsg, tab_lineX, hok, hks, fsx_old, fkh, zxo, zxs As Integer
        Dim startpos_y2, ln_sx, ln_sy, ln_ex, ln_ey As Integer

        Dim chkReader As Integer

        Dim rollback_seg_pen As New Pen(Color.LightSeaGreen, 1)
        Dim rb_addLine As New Pen(Color.Black)
        Dim rb_addLine2 As New Pen(Color.DarkBlue)

        Dim Font0 As New Font("Times New Roman", 7)
        Dim Font1 As New Font("Times New Roman", 8)
        Dim font11 As New Font("Times New Roman", 10)

        Dim SolidBrush2 As New SolidBrush(Color.CadetBlue)
        Dim solidBrush3 As New SolidBrush(Color.Red)
        Dim solidBrush4 As New SolidBrush(Color.DarkBlue)
        Dim solidBrush5 As New SolidBrush(Color.Black)

        Dim limit As Integer

        Dim table_name(200) As String
        Dim rsSize(200), rsNo(200), rbBlkSize(200) As Integer
        Dim last_width(200), tableNo(200) As Integer
        Dim rbUseSize(200) As Long

        Dim WorkString2 As String

        ''##############################################

        Dim t1 As DateTime = Now
        Dim ss As String

        ' The row count is checked after each row is stored. A 51st row is therefore written to
        ' index 50 before the warning jumps to ErrHandle2, which closes the reader and draws
        ' nothing more.
        limit = 50 '2024/10/21
        chkReader = 0

        rollback_seg_pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        rb_addLine2.EndCap = System.Drawing.Drawing2D.LineCap.ArrowAnchor

        G_Clear()

        ' Layout in pixels: nokx is the left table column, hsg the segment-name column, and nosx
        ' the bar origin with fsx_old its width. tab_lineX and hok are the arrow ends, hks the
        ' chart top and fkh its height, and zxo and zxs the top and bottom scales.
        nokx = 10
        nosx = 320
        hsg = 220
        tab_lineX = 150
        hok = hsg - 3
        hks = 54
        fsx_old = 810
        fkh = 800
        zxo = 43
        zxs = 865

        ss = Format(t1, "yyyy" & "年" & "M" & "月" & "d" & "日" & " " & "H:mm:ss tt")

        recCount = 0

        WorkString2 = CStr(0)

        ' The arrays are reset for all 201 slots, because last_width and rbUseSize are accumulated
        ' per segment below.
        For i = 0 To 200
            last_width(i) = 0
            rbUseSize(i) = 0
        Next i

        oleCmd = New OleDbCommand(SQL(99), oleCn)
        oleReader = oleCmd.ExecuteReader()

        chkReader = 1
        ''rollbackセグメントのサイズを取得

        While oleReader.Read
            rbNameG(recCount) = oleReader.GetValue(0)
            rbSizeG(recCount) = oleReader.GetValue(1)
            recCount += 1
            If recCount > limit Then
                MsgBox("ロールバックセグメントの数が制限数 : " + CStr(limit) + " を超えました。処理を終了します。", 0, "警告")
                GoTo ErrHandle2
            End If
        End While

        oleReader.Close()
        oleCmd.Dispose()

        chkReader = 0

        rb_nameG_count = recCount

        ''使用ロールバックの設定
        For i = 0 To rb_nameG_count - 1
            If rbNameG(i) = "SYSTEM" Then
                rbBlkSize(i) = rbTsBlockSize(SystemNo)
            Else
                rbBlkSize(i) = rbTsBlockSize(1 - SystemNo)
            End If
        Next

        ' The 800-pixel height is split into one row per segment. With 16 segments a row is 50
        ' pixels, the bar is 25 pixels high and it is offset 12.5 pixels from the row top to
        ' centre it.
        rb_start_x = fkh / rb_nameG_count
        rb_return_x = rb_start_x / 2
        rb_Box_x = (rb_start_x - rb_return_x) / 2 + rb_return_x
        rb_Box_x2 = (rb_start_x - rb_return_x) / 2

        ''###################
        ''グラフ作成
        Dim width1 As Integer = rb_start_x
        Dim width2 As Integer = rb_return_x
        Dim width3 As Integer = rb_Box_x
        Dim width4 As Integer = rb_Box_x2

        Dim max1 As Integer

        ' GetMax's result is used as an index into rbSizeG, not as a size.
        max1 = cls8.GetMax(rbSizeG, rb_nameG_count)

        G_Clear()

        Dim rbMaxSize As Integer
        rbMaxSize = rbSizeG(max1) / 1024

        ' The tick step grows with the largest segment in KB. For example, 3000 KB is above 2048,
        ' so the step is 200.
        If rbMaxSize > 512000 Then
            mmax = 51200
        ElseIf rbMaxSize > 102400 Then
            mmax = 10240
        ElseIf rbMaxSize > 51200 Then
            mmax = 5120
        ElseIf rbMaxSize > 10240 Then
            mmax = 1024
        ElseIf rbMaxSize > 5120 Then
            mmax = 512
        ElseIf rbMaxSize > 2048 Then
            mmax = 200
        ElseIf rbMaxSize > 1024 Then
            mmax = 100
        ElseIf rbMaxSize > 512 Then
            mmax = 50
        Else
            mmax = 10
        End If

        Kb_Mb_Flag = 0
        rbSizeDis = "(KB)"
        ' Labels switch to MB once the step is 512 or more, that is, when the largest segment
        ' exceeds 5120 KB.
        If mmax >= 512 Then
            Kb_Mb_Flag = 1
            rbSizeDis = "(MB)"
        End If

        ''単位成長点

        UnitSizeKB = rbMaxSize / mmax
        ' The axis maximum is rounded up to a whole number of steps. For example, 3000 KB with
        ' step 200 gives 3000, while 3100 KB gives 15.5, which becomes 16 steps and 3200 KB. perKB
        ' is then 810 / 3200, about 0.25 pixels per KB.
        UnitSizeKB = Math.Ceiling(UnitSizeKB) * mmax

        perKB = fsx_old / UnitSizeKB 'Kb単位の時の目盛りの間隔

        Dim msg2, msg3 As String

        If undoFlag = 1 Then
            msg2 = "＊このロールバック・セグメントの管理方法は自動です。"
        Else
            msg2 = "＊このロールバック・セグメントは管理方法は手動です。"
        End If

        msg3 = "ロールバック・セグメントの数 : " + CStr(rb_nameG_count)

        g2.DrawString(msg2, Font1, solidBrush3, 10, 2)
        g2.DrawString(msg3, Font1, solidBrush4, 360, 2)

        g2.DrawString("ｾｸﾞﾒﾝﾄ名", Font1, solidBrush4, hsg, 35)
        g2.DrawString("SID 使用ﾕｰｻﾞ名 (ｻｲｽﾞ)", Font1, solidBrush4, nokx + 3, 35)

        g2.DrawString(ss, Font1, solidBrush5, 1050, 2)

        g2.DrawLine(rb_addLine, nosx, zxs, nosx + fsx_old, zxs)
        g2.DrawLine(rb_addLine, nosx, zxo, nosx + fsx_old, zxo)


        ' Ticks every mmax KB are drawn pointing inward from both the top and bottom scale lines.
        For i = 0 To Int(UnitSizeKB) Step mmax

            rebase_x = nosx + Int(i * perKB)
            g2.DrawLine(rb_addLine, rebase_x, zxs, rebase_x, zxs - 5)
            g2.DrawLine(rb_addLine, rebase_x, zxo, rebase_x, zxo + 5)
        Next i
        ''単位成長
        Dim KiriRoop As Double

        ' In MB mode a tick's KB value is divided by 1024, so 10240 is labelled 10. Labels are
        ' roughly centred at 4 pixels per character.
        For Kiri = 0 To Int(UnitSizeKB) Step mmax

            rebase_x = nosx + Int(Kiri * perKB)
            winTopY = rb_nameG_count * rb_start_x + hks
            g2.DrawLine(rollback_seg_pen, rebase_x, winTopY, rebase_x, hks)

            If Kb_Mb_Flag = 1 Then
                KiriRoop = Kiri / 1024
                kiriDis = Format(KiriRoop, "#######0")
            Else
                kiriDis = Kiri.ToString
            End If

            charCount = kiriDis.Length
            g2.DrawString(kiriDis, Font1, solidBrush4, rebase_x - charCount * 4 + 1, zxs + 2)
            g2.DrawString(kiriDis, Font1, solidBrush4, rebase_x - charCount * 4 + 1, zxo - 18)

        Next Kiri

        ' winTopY still holds the chart bottom from the last tick iteration, and the tick loop
        ' always runs at least once, for 0.
        g2.DrawLine(rollback_seg_pen, tab_lineX, winTopY, tab_lineX, hks)
        g2.DrawLine(rollback_seg_pen, hok, winTopY, hok, hks)

        g2.DrawString(rbSizeDis, Font1, solidBrush5, nosx + fsx_old + 20, zxo - 18)
        g2.DrawString(rbSizeDis, Font1, solidBrush5, nosx + fsx_old + 20, zxs + 2)

        g2.DrawLine(rollback_seg_pen, nokx, hks, nosx + fsx_old + 120, hks)

        For i = 0 To rb_nameG_count - 1

            ' The bar length is proportional to the segment size. For example, 1600 KB on a 3200
            ' KB axis gives 405 pixels.
            seg_length = fsx_old * (rbSizeG(i) / 1024) / UnitSizeKB

            winTopY = i * rb_start_x + hks + rb_Box_x2
            g2.FillRectangle(SolidBrush2, nosx, winTopY, seg_length, width2)

            g2.DrawRectangle(Pens.Black, nosx, winTopY, seg_length, width2)

            ' The last row's separator extends left across the table column so the chart is closed
            ' at the bottom. The other separators start at the name column.
            winTopY = (i + 1) * rb_start_x + hks

            If i = rb_nameG_count - 1 Then
                g2.DrawLine(rollback_seg_pen, nokx, winTopY, nosx + fsx_old + 100, winTopY)
            Else
                ''rollback 表示線
                g2.DrawLine(rollback_seg_pen, hsg - 2, winTopY, nosx + fsx_old + 100, winTopY)

            End If

        Next i

        ''table （使用ロールバック）数　取得

        recCount = 0

        ' Column 0 is the table number, 1 the table name, 3 the segment name and 4 the block
        ' count. The size in KB is blocks times the segment's block size divided by 1024, so 64
        ' blocks of 8192 bytes give 512 KB.
        oleCmd = New OleDbCommand(SQL(98), oleCn)
        oleReader = oleCmd.ExecuteReader()

        chkReader = 1

        Dim rb_name2 As String

        While oleReader.Read
            tableNo(recCount) = oleReader.GetValue(0)
            table_name(recCount) = oleReader.GetValue(1)
            rb_name2 = oleReader.GetValue(3)
            blk_count = oleReader.GetValue(4)
            rbNo = cls8.GetRbNo(rb_nameG_count, rbNameG, rb_name2) ''ロールバック セグメントの順番を求める
            rbSize = blk_count * rbBlkSize(rbNo) / 1024
            rsNo(recCount) = rbNo
            rsSize(recCount) = rbSize
            recCount = recCount + 1

        End While

        oleReader.Close()
        oleCmd.Dispose()

        chkReader = 0

        WorkString2 = CStr(recCount)

        ' With no table rows the listing is skipped and only the segment labels are drawn.
        If WorkString2 = 0 Then
            GoTo Label1
        End If

        ' Fewer than 9 tables are spread evenly. For example, 3 tables start at y 200 (800 / 4)
        ' and are spaced (800 - 12) / 3, about 263 pixels apart.
        If WorkString2 < 9 Then
            startpos_y2 = fkh / (WorkString2 + 1)
        Else
            startpos_y2 = hks
        End If

        tab_srtSizeY = (fkh - 12) / WorkString2

        Dim varibl As String

        For i = 0 To WorkString2 - 1
            winTopY = i * tab_srtSizeY + startpos_y2 - 8

            g2.FillRectangle(Bru2(Color_Table(i)), nokx, winTopY + 2, 6, 6)
            g2.DrawRectangle(Pens.Black, nokx, winTopY + 2, 6, 6)

            varibl = CStr(tableNo(i)) + " : " + table_name(i) + " (" + CStr(rsSize(i)) + "kb)"

            g2.DrawString(varibl, Font1, solidBrush5, nokx + 8, winTopY)

            ln_sx = tab_lineX
            ln_sy = winTopY + 4
            ln_ex = hok
            loop_cou = rsNo(i)
            ' rbUseSize adds up each segment's total table usage in KB for the labels drawn after
            ' Label1.
            rbUseSize(loop_cou) = rbUseSize(loop_cou) + rsSize(i)
            ' The arrow ends at the vertical centre of the segment's row.
            winTopY = loop_cou * rb_start_x + hks + rb_start_x / 2
            ln_ey = winTopY
            g2.DrawLine(rb_addLine2, ln_sx, ln_sy, ln_ex, ln_ey)
            g2.FillPie(Brushes.Black, ln_sx - 2, ln_sy - 2, 4, 4, 0, 360)

            ''rollback segment 幅
            seg_length = fsx_old * rsSize(i) / UnitSizeKB

            winTopY = loop_cou * rb_start_x + hks + rb_Box_x2

            ' Each table's coloured share is stacked from the segment's running offset. The black
            ' outline is redrawn at the segment's full length after each share is added.
            g2.FillRectangle(Bru2(Color_Table(i)), nosx + last_width(loop_cou), winTopY, seg_length, width2)

            seg_length = fsx_old * (rbSizeG(loop_cou) / 1024) / UnitSizeKB

            g2.DrawRectangle(Pens.Black, nosx, winTopY, seg_length, width2)

            ' The next table's share on this segment starts where this one ends.
            last_width(loop_cou) = last_width(loop_cou) + fsx_old * rsSize(i) / UnitSizeKB

        Next

Label1:
        ' Total size is shown in MB with two decimals or in whole KB, following the axis unit, and
        ' is preceded by the used KB.
        For i = 0 To rb_nameG_count - 1

            If Kb_Mb_Flag = 1 Then
                dsize = rbSizeG(i) / 1024 / 1024
                sizeDis = Format(dsize, "######.00" + " M")
            Else
                dsize = rbSizeG(i) / 1024
                sizeDis = Format(dsize, "#########" + " K")
            End If

            varibl = Format(rbUseSize(i), "#######0" + " K")

            ' Larger segment counts give narrower rows, so the text is nudged up. For example, 25
            ' segments give 0, 10 segments give 3, and more than 30 segments also switch to the
            ' 7-point font.
            loop_cou = 3

            If rb_nameG_count > 40 Then
                loop_cou = -3
            ElseIf rb_nameG_count > 30 Then
                loop_cou = -2
            ElseIf rb_nameG_count > 20 Then
                loop_cou = 0
            ElseIf rb_nameG_count > 15 Then
                loop_cou = 1
            End If

            winTopY = i * rb_start_x + hks + rb_Box_x2 + loop_cou

            If rb_nameG_count > 30 Then
                g2.DrawString(rbNameG(i), Font0, solidBrush4, hsg, winTopY)
                g2.DrawString(varibl + "/" + sizeDis, Font0, solidBrush3, CInt(nosx + fsx_old + 10), winTopY)

            Else
                g2.DrawString(rbNameG(i), Font1, solidBrush4, hsg, winTopY)
                g2.DrawString(varibl + "/" + sizeDis, Font1, solidBrush3, CInt(nosx + fsx_old + 10), winTopY)

            End If

        Next i

        ''解放
        rollback_seg_pen.Dispose()
        rb_addLine.Dispose()
        rb_addLine2.Dispose()
        Font0.Dispose()
        Font1.Dispose()
        font11.Dispose()
        SolidBrush2.Dispose()
        solidBrush3.Dispose()
        solidBrush4.Dispose()
        solidBrush5.Dispose()
        g2.Dispose()

        Button8.Text = "ﾃﾞｰﾀ更新"
        Button9.Text = "ﾀｲﾏｰ設定"
        Button10.Text = "ﾀｲﾏｰ停止"
        Button11.Text = "ﾀｲﾏｰ開始"

        ' These buttons are shown only after a chart completes. The limit-exceeded path skips this
        ' step.
        Button8.Visible = True
        Button9.Visible = True
        Button10.Visible = True
        Button11.Visible = True

        Label4.Text = "左側のボタンが機能します。"
        Label4.Visible = True

        Exit Sub

        ''エラー 処理

ErrHandle2:

        ' chkReader is 1 only while a reader is open, so the error path closes the reader and
        ' command only in that case.
        If chkReader = 1 Then

            oleReader.Close()
            oleCmd.Dispose()

            chkReader = 0

        End If

    End Sub


End Class
