' Reads a tablespace's block layout from the database and draws it as a block map in PictureBox1,
' one page of 12800 blocks at a time. Select_Ts_81 must run first: it fills the shared page arrays
' (page_block, page_String, Page_No), the block size and the extent arrays (Gra_Block_Id,
' Gra_Blocks, Gra_Seg_Type), and it loads the page labels into ComboBox2. G_Table82 and G_TableCad
' then read ComboBox2.Text, find the matching page_String entry and paint only the blocks in that
' page's range. Button5_Click picks the drawing routine by AppCode. TableNameDisp and
' TableNamePartialDisp list the object names down the left side, 60 names per list page.
Option Strict Off
Option Explicit On

Partial Public Class Form1
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the shared state used by the drawing routines. Y_Dev is set to 1 while a reader is
    ''' open, so the error handler knows whether it has to close the reader and the command.
    ''' </summary>
    Public Sub Select_Ts_81()
        ' Any failure below, such as a query error or a missing row, jumps to ErrorR81, which
        ' shows the error number and text.
        On Error GoTo ErrorR81
        Dim b As New Cl1
        Dim k, Y_Dev, IRec, Wk_Page_No, i As Integer
        Dim Lo_Blk, Total_Block, e As Long
        Dim Start_End_MByte, Lo_Segment As String

        Y_Dev = 0

        G_Clear()
        '表領域名を取得する
        Gra_Sel_ts_name = ComboBox1.Text

        ' If no name matches, IRec stays 0 and the block count of the first tablespace in the list
        ' is used.
        For i = 0 To Gra_ts_count - 1
            If Gra_Sel_ts_name = Gra_ts_name(i) Then
                IRec = i
                Exit For
            End If
        Next i
        Lo_Blk = Gra_TSBlocks(IRec)
        '---------------------------------()
        Page_No = CInt(Lo_Blk \ 12800) ' トータルページ数を求める
        ' Example: Lo_Blk = 30000 gives Page_No = 2 full pages of 12800 blocks. The remainder of
        ' 4400 becomes page_block(2), and Page_No becomes 3.
        For i = 0 To Page_No - 1
            page_block(i) = 12800
        Next i
        Total_Block = Lo_Blk - 12800 * Page_No
        ' An exact multiple such as 25600 blocks adds no partial page and leaves Page_No at 2.
        If Total_Block > 0 Then
            page_block(Page_No) = Total_Block
            Page_No = Page_No + 1
        End If
        '-----------------------------------------------------------------
        Dim Block_Size_Str As String
        ' The tablespace name is bound to the trailing "?" as an OleDb positional parameter, so it
        ' is never spliced into the SQL text.
        Block_Size_Str = SQL(53) & "?"
        oleCmd = New System.Data.OleDb.OleDbCommand(Block_Size_Str, oleCn)
        oleCmd.Parameters.AddWithValue("?", Gra_Sel_ts_name)
        oleReader = oleCmd.ExecuteReader
        Y_Dev = 1
        ' Only the first row is read. If there is none, GetValue raises an error and the handler
        ' closes the open reader because Y_Dev is 1.
        oleReader.Read()

        Gra_Block_Size = oleReader.GetValue(0)
        oleReader.Close()
        oleCmd.Dispose()
        Y_Dev = 0
        '------------------------------------------------------------------------------------
        Dim TB_Frm_Start_Mbyte, TB_To_Start_Mbyte As Long

        Wk_Page_No = Page_No
        ComboBox2.Items.Clear()
        For Wk_Page_No = 0 To Page_No - 1
            ' Megabyte bounds of the page. Example with an 8192-byte block: page 1 starts at
            ' 1*8192*12800/1048576 = 100 MB and ends at 100 + 100 = 200 MB. A final page of 4400
            ' blocks adds 34.375 MB, which CLng rounds to 34.
            TB_Frm_Start_Mbyte = CLng(Wk_Page_No * Gra_Block_Size * 12800 / 1024.0 / 1024.0)
            TB_To_Start_Mbyte = CLng(TB_Frm_Start_Mbyte + (Gra_Block_Size * page_block(Wk_Page_No)) / 1024.0 / 1024.0)
            '----------------------------------------------------------------------------------------------------------------------------------------
            Start_End_MByte = TB_Frm_Start_Mbyte.ToString & "MB" & " -> " & TB_To_Start_Mbyte.ToString & "MB"
            ' This exact text is the lookup key that G_Table82 and G_TableCad compare against
            ' ComboBox2.Text, so the format must be the same here and when the text is read back.
            page_String(Wk_Page_No) = (Wk_Page_No + 1).ToString & "page : " & page_block(Wk_Page_No).ToString & "ﾌﾞﾛｯｸ " & Start_End_MByte
            ComboBox2.Items.Add(page_String(Wk_Page_No))
            '----------------------------------------------------------------------------------------------------------
        Next Wk_Page_No
        ' Preselects the first page so that a drawing call can run right away.
        ComboBox2.Text = page_String(0)
        '--------------------------------------------------------------------------
        Block_Size_Str = SQL(44) & "? ORDER BY BLOCK_ID"
        ' Each row gives a starting block id, a block count and a segment text, sorted by block
        ' id. Rows are stored from index 0 in query order, and nothing checks the array bounds.
        oleCmd = New System.Data.OleDb.OleDbCommand(Block_Size_Str, oleCn)
        oleCmd.Parameters.AddWithValue("?", Gra_Sel_ts_name)
        oleReader = oleCmd.ExecuteReader
        Y_Dev = 1
        k = 0
        Do While (oleReader.Read())
            Gra_Block_Id(k) = oleReader.GetValue(0)
            Gra_Blocks(k) = oleReader.GetValue(1)
            Lo_Segment = oleReader.GetValue(2)
            '使用セグメント・タイプを求める
            Gra_Seg_Type(k) = b.GetSegCode(Lo_Segment)
            e = Gra_Block_Id(k)
            e = Gra_Blocks(k)
            k = k + 1
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        Y_Dev = 0
        ' The drawing loops use this as the number of valid entries in the three extent arrays.
        Gra_Block_Count = k
        ' The beep signals that loading is finished.
        Beep()
        '---------------------------------------
        Exit Sub
ErrorR81:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        ' Reader and command are only closed if the failure happened while a reader was open.
        If Y_Dev = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            Y_Dev = 0
        End If
        Exit Sub

    End Sub
    '-----------------------------------------------------------------------------------------------
    Private Sub Button5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button5.Click

        ' Dispatches the draw button by AppCode. Code 82 is split further: TbCadFlag 0 draws the
        ' block or extent map, and any other value draws the selection view. Codes with no branch
        ' do nothing.
        If AppCode = 80 Then
            SGAProcess()
        ElseIf AppCode = 81 Then
            G_TableSpace()
        ElseIf AppCode = 82 Then
            If TbCadFlag = 0 Then
                G_Table82()
            Else
                G_TableCad()
            End If
        ElseIf AppCode = 83 Then
            G_Rollback83()
        ElseIf AppCode = 89 Then
            G_Rollback89()
        ElseIf AppCode = 84 Then
            TableSpaceGraph()
        ElseIf AppCode = 85 Then
            CacheHitCG()
        ElseIf AppCode = 86 Then
            FileIoCG2()
        ElseIf AppCode = 87 Then
            G_Index87()
        ElseIf AppCode = 90 Then
            SubCursorCG()
        ElseIf AppCode = 91 Then
            subPGACG()
        ElseIf AppCode = 92 Then
            SubUserUseCG()
        ElseIf AppCode = 88 Then
            OraZentai()
        ElseIf AppCode = 93 Then
            SessionCGMain()
        ElseIf AppCode = 94 Then
            ProcessCGMain()
        ElseIf AppCode = 95 Then
            TableIndCGMain()
        End If
    End Sub
    '-------------------------11/23/16------------------------------
    Public Sub G_Table82()
        ' Draws the selected page of the block map. All extents are painted first in colour 13,
        ' and then each table object's blocks are painted over them in that object's colour. With
        ' TbGraphFlag = 1, both passes are repeated with extent boundary marks.
        Dim IRec, e, Seg_Type, EXT As Integer
        Dim St_Blk, Lo_Blk As Integer
        Dim B_CL As New Cl1
        Dim Color_Sw, Wk_PageNo, i, j As Integer
        Dim Start_Blk, Stop_Blk As Long
        Dim g As Graphics
        ' Drawing from CreateGraphics goes straight onto the control and is not kept when the
        ' control repaints itself.
        g = PictureBox1.CreateGraphics()
        Dim Font9 As New Font("Times New Roman", 9)
        Dim Font7 As New Font("Times New Roman", 10)
        Dim Brush2 As New SolidBrush(Color.DarkBlue)
        Dim Total_Block As Integer
        Dim Target_PageNo As String
        Dim PageNo As Integer

        G_Clear()
        '======================================================
        B_CL.Gra_Obj_Sel_Flg_Cl()
        '======================================================
        '----------------------------------------------------------
        Target_PageNo = ComboBox2.Text
        ' ComboBox2 still shows this prompt when Select_Ts_81 has not been run. Every early exit
        ' disposes the graphics object, fonts and brush it created.
        If Target_PageNo = " [表領域確定]ボタンを先に押す事" Then
            Label4.Text = "[表領域確定]ボタンが押されていません。"
            Beep()
            g.Dispose()
            Font9.Dispose()
            Font7.Dispose()
            Brush2.Dispose()
            Exit Sub
        End If
        ' msg1 is written into ComboBox2 when the object limit is exceeded (see below), so a
        ' repeated click stops here until a page is chosen again.
        If Target_PageNo = msg1 Then
            Label4.Text = Target_PageNo
            Beep()
            g.Dispose()
            Font9.Dispose()
            Font7.Dispose()
            Brush2.Dispose()
            Exit Sub
        End If
        '------------------------------------------------------------------
        For Wk_PageNo = 0 To Page_No - 1
            ' If no label matches, PageNo stays 0 and the first page is drawn.
            If Target_PageNo = page_String(Wk_PageNo) Then
                PageNo = Wk_PageNo
                Exit For
            End If
        Next Wk_PageNo
        ' Example: PageNo 2 covers 0-based blocks 25600 to 38399.
        Start_Blk = PageNo * 12800
        Stop_Blk = (PageNo + 1) * 12800 - 1

        Gra_Obj_Count = GetTableObject(Gra_Sel_ts_name, Start_Blk, Stop_Blk)
        'ｵﾌﾞｼﾞｪｸﾄ単位の色分け
        Color_Sw = ObjColorSet()
        ' A return of -1 from ObjColorSet means there are more tables than Gra_Obj_Table_Max. The
        ' warning is shown and drawing stops before anything is painted.
        If Color_Sw = -1 Then
            MsgBox("表数が制限数 " & Gra_Obj_Table_Max & " を越えました。" & msg1, MsgBoxStyle.OkOnly, "警告")
            ComboBox2.Text = msg1
            Label4.Text = msg1
            g.Dispose()
            Font9.Dispose()
            Font7.Dispose()
            Brush2.Dispose()
            Exit Sub
        End If

        '--------------------------------------------------------------------------
        If TbGraphFlag = 1 Then
            g.DrawString("エクステント表示", Font7, Bru(19), 3, 3)
        Else
            g.DrawString("ブロック表示", Font7, Bru(19), 3, 3)
        End If
        ' The legend swatches sit at x 190, 340 and 450, with their captions 10 pixels to the
        ' right.
        g.FillRectangle(Bru(23), 190, 6, 7, 7)           '色分け開始位置=|||
        g.DrawRectangle(Pens.Black, 190, 6, 7, 7)
        g.DrawString("表領域ヘッダーブロック", Font9, Brush2, 200, 3)

        g.FillRectangle(Brushes.White, 340, 6, 7, 7)           '色分け開始位置=|||
        g.DrawRectangle(Pens.Black, 340, 6, 7, 7)
        g.DrawString("未使用ブロック", Font9, Brush2, 350, 3)

        g.FillRectangle(Bru2(13), 450, 6, 7, 7)           '色分け開始位置=|||
        g.DrawRectangle(Pens.Black, 450, 6, 7, 7)
        g.DrawString("表以外使用ブロック", Font9, Brush2, 460, 3)
        g.DrawString("ブロックサイズ=" & Gra_Block_Size.ToString & " バイト", Font9, Brush2, 630, 3)
        '-------------------------------------------------------------------------------------------------------
        Total_Block = page_block(PageNo)
        ' Free cells are laid out for the page's real block count, so a short last page draws
        ' fewer cells.
        Call G_Rect_Free(Total_Block, 1, AppCode)
        Call G_Rect_Dimm(Total_Block, PageNo, AppCode)
        Call TableNameDisp()
        'MENU BARを表示
        If PageNo = 0 Then
            ' Only on page 0 are cells 0 to 7 drawn with G_Rect_Red.
            For i = 0 To 7
                Call G_Rect_Red(i, 1, AppCode)
            Next i
        End If
        '-------------------------------------------------------------------------------------------------------
        For i = 0 To Gra_Block_Count - 1
            ' Block ids start at 1, while the map uses 0-based positions, so id 1 becomes position
            ' 0.
            St_Blk = Gra_Block_Id(i) - 1
            Lo_Blk = Gra_Blocks(i)
            EXT = Gra_Seg_Type(i)
            ' Seg_Type is used here only as a loop counter over the extent's blocks.
            For Seg_Type = 0 To Lo_Blk - 1
                ' Blocks outside the page range are skipped, but St_Blk still advances. Example:
                ' id 25601 on page 2 gives St_Blk 25600 and IRec 0.
                If Start_Blk <= St_Blk And St_Blk <= Stop_Blk Then
                    IRec = St_Blk - (PageNo * 12800)
                    Call G_Rect_UseTabExp(IRec, TbGraphFlag, 13)
                End If
                St_Blk = St_Blk + 1
            Next
        Next

        ' This pass must come after the extent pass so that table colours overwrite colour 13 on
        ' the blocks they own.
        For i = 0 To Gra_Obj_Count - 1
            St_Blk = Gra_Obj_Id(i) - 1
            Lo_Blk = Gra_Obj_Blocks(i)
            Color_Sw = Gra_Obj_Color(i)
            For j = 0 To Lo_Blk - 1
                If Start_Blk <= St_Blk And St_Blk <= Stop_Blk Then
                    IRec = St_Blk - (PageNo * 12800)
                    Call G_Rect_UseTab(IRec, TbGraphFlag, Color_Sw)
                End If
                St_Blk = St_Blk + 1
            Next
        Next
        ' The selected page label is reported as the range now shown.
        Label4.Text = Target_PageNo & "の範囲を表示しています。"
        '-----------------------------------------------------------

        Call G_Rect_WakuTab(Total_Block)
        '-----------------------------------------------------------------------------------------------------------------------------------
        If TbGraphFlag = 1 Then
            ''表領域でサーチしていたのを、ブロック単位にサ－チ
            For i = 0 To Gra_Block_Count - 1
                St_Blk = Gra_Block_Id(i) - 1
                Lo_Blk = Gra_Blocks(i)
                EXT = Gra_Seg_Type(i) '使用セグメント・タイプを取り込む
                For j = 0 To Lo_Blk - 1
                    ' e marks where the block sits in its extent: 0 for the first block, 2 for the
                    ' last and 1 for the others. A one-block extent gets 0, because j = 0 is
                    ' tested first.
                    If j = 0 Then
                        e = 0
                    ElseIf j = Lo_Blk - 1 Then
                        e = 2
                    Else
                        e = 1
                    End If
                    If Start_Blk <= St_Blk And St_Blk <= Stop_Blk Then
                        IRec = St_Blk - (PageNo * 12800)
                        ' The cell is repainted and then overlaid by G_Rect_BlockTb with the
                        ' boundary mark chosen by e.
                        Call G_Rect_UseTabExp(IRec, TbGraphFlag, 13)
                        Call G_Rect_BlockTb(IRec, e)
                    End If
                    St_Blk = St_Blk + 1
                Next
            Next
            '--------------------------------------------------------------------
            ''表領域でサーチしていたのを、ブロック単位にサ－チ
            For i = 0 To Gra_Obj_Count - 1
                St_Blk = Gra_Obj_Id(i) - 1
                Lo_Blk = Gra_Obj_Blocks(i)
                Color_Sw = Gra_Obj_Color(i)
                For j = 0 To Lo_Blk - 1
                    If j = 0 Then
                        e = 0
                    ElseIf j = Lo_Blk - 1 Then
                        e = 2
                    Else
                        e = 1
                    End If
                    If Start_Blk <= St_Blk And St_Blk <= Stop_Blk Then
                        IRec = St_Blk - (PageNo * 12800)
                        Call G_Rect_UseTab(IRec, TbGraphFlag, Color_Sw)
                        Call G_Rect_BlockTb(IRec, e)
                    End If
                    St_Blk = St_Blk + 1
                Next
            Next
        End If
        ' The fonts, brush and graphics created at the start are released.
        Font9.Dispose()
        Font7.Dispose()
        Brush2.Dispose()
        g.Dispose()
    End Sub
    Public Sub G_TableCad()
        ' Selection view: every extent in the page is coloured by segment type instead of by
        ' object, and the object list is drawn so that the user can pick a table by clicking it.
        Dim IRec, Seg_Type, EXT As Integer
        Dim St_Blk, Lo_Blk As Integer
        Dim B_CL As New Cl1
        Dim Color_Sw, Wk_PageNo, i As Integer
        Dim Start_Blk, Stop_Blk As Long
        Dim g As Graphics
        g = PictureBox1.CreateGraphics()
        Dim Font9 As New Font("Times New Roman", 9)
        Dim Font7 As New Font("Times New Roman", 10)
        Dim Brush2 As New SolidBrush(Color.DarkBlue)
        Dim Total_Block As Integer
        Dim Target_PageNo As String
        Dim PageNo As Integer

        G_Clear()
        '======================================================
        B_CL.Gra_Obj_Sel_Flg_Cl()
        '======================================================
        '----------------------------------------------------------
        Target_PageNo = ComboBox2.Text
        ' Same guard as in G_Table82 for a tablespace that has not been loaded, but this exit and
        ' the next dispose only the graphics object.
        If Target_PageNo = " [表領域確定]ボタンを先に押す事" Then
            Label4.Text = "[表領域確定]ボタンが押されていません。"
            g.Dispose()
            Exit Sub
        End If
        If Target_PageNo = msg1 Then
            Label4.Text = Target_PageNo
            Beep()
            g.Dispose()
            Exit Sub
        End If
        '------------------------------------------------------------------
        For Wk_PageNo = 0 To Page_No - 1
            If Target_PageNo = page_String(Wk_PageNo) Then
                PageNo = Wk_PageNo
                Exit For
            End If
        Next Wk_PageNo
        '--------------------------------------------------------------------------
        g.DrawString("表領域選択表示", Font9, Bru(19), 3, 3)
        g.FillRectangle(Bru(23), 190, 6, 7, 7)           '色分け開始位置=|||
        g.DrawRectangle(Pens.Black, 190, 6, 7, 7)
        g.DrawString("表領域ヘッダーブロック", Font9, Brush2, 200, 3)

        g.FillRectangle(Brushes.White, 340, 6, 7, 7)           '色分け開始位置=|||
        g.DrawRectangle(Pens.Black, 340, 6, 7, 7)
        g.DrawString("未使用ブロック", Font9, Brush2, 350, 3)

        g.FillRectangle(Bru2(68), 450, 6, 7, 7)           '色分け開始位置=|||
        g.DrawRectangle(Pens.Black, 450, 6, 7, 7)
        g.DrawString("表使用ブロック", Font9, Brush2, 460, 3)

        g.FillRectangle(Bru2(13), 560, 6, 7, 7)           '色分け開始位置=|||
        g.DrawRectangle(Pens.Black, 560, 6, 7, 7)
        g.DrawString("表以外使用ブロック", Font9, Brush2, 570, 3)
        g.DrawString("ブロックサイズ=" & Gra_Block_Size.ToString & " バイト", Font9, Brush2, 760, 3)
        '-------------------------------------------------------------------------------------------------------
        Start_Blk = PageNo * 12800
        ' Uses the same page range rule as G_Table82: page n covers 0-based blocks n*12800 to
        ' (n+1)*12800-1.
        Stop_Blk = (PageNo + 1) * 12800 - 1
        Gra_Obj_Count = GetTableObject(Gra_Sel_ts_name, Start_Blk, Stop_Blk)
        Color_Sw = ObjColorSet()
        Total_Block = page_block(PageNo)
        Call G_Rect_Free(Total_Block, 1, AppCode)
        Call G_Rect_Dimm(Total_Block, PageNo, AppCode)
        Call TableNameDisp()
        '--------------------------------------------------------------
        'MENU BARを表示
        If PageNo = 0 Then
            For i = 0 To 7
                Call G_Rect_Red(i, 1, AppCode)
            Next i
        End If
        '-------------------------------------------------------------------------------------------------------
        For i = 0 To Gra_Block_Count - 1
            St_Blk = Gra_Block_Id(i) - 1
            Lo_Blk = Gra_Blocks(i)
            EXT = Gra_Seg_Type(i)
            For Seg_Type = 0 To Lo_Blk - 1
                If Start_Blk <= St_Blk And St_Blk <= Stop_Blk Then
                    IRec = St_Blk - (PageNo * 12800)
                    ' Segment code 1 from GetSegCode gets colour 68, which the legend calls table
                    ' blocks. Every other code gets colour 13, which the legend calls non-table
                    ' blocks.
                    If EXT = 1 Then
                        Color_Sw = 68
                    Else
                        Color_Sw = 13
                    End If
                    Call G_Rect_UseTabExp(IRec, TbGraphFlag, Color_Sw)
                End If
                St_Blk = St_Blk + 1
            Next
        Next

        '------------------------------------------------------------------------------
        Call G_Rect_WakuTab(Total_Block)
        ' The prompt asks the user to click a table name in the left-hand list.
        Label4.Text = "左側の表名をマウスでヒットして下さい。"
        Font9.Dispose()
        Font7.Dispose()
        Brush2.Dispose()
        g.Dispose()
    End Sub
    ''表名表示
    Public Sub TableNameDisp()
        ' Counts the 60-name list pages by rounding up. Example: 130 objects gives 129\60 + 1 = 3
        ' pages. With 0 objects, -1\60 truncates to 0, so this gives 1 page and a TabStop of -1,
        ' which TableNamePartialDisp reports as no objects.
        Total_table_page = (Gra_Obj_Table_Count - 1) \ 60 + 1
        Dim Last_Page_Objects = Gra_Obj_Table_Count - (Total_table_page - 1) * 60
        Dim TabStart, TabStop As Integer
        If Total_table_page = 1 Then
            TabStart = 0
            TabStop = Gra_Obj_Table_Count - 1
        Else
            TabStart = 0
            TabStop = 59
        End If
        ' Always shows the first list page and resets the shared current page number to 1.
        Current_Table_Page_No = 1
        ''最初の60表名のみを表示する
        Call TableNamePartialDisp(TabStart, TabStop, Current_Table_Page_No)
        Select Case AppCode
            Case 82
                Button11.Text = "表次ﾍﾟｰｼﾞ"
                Button12.Text = "表前ﾍﾟｰｼﾞ"
            Case 87
                Button11.Text = "索引次ﾍﾟｰｼﾞ"
                Button12.Text = "索引前ﾍﾟｰｼﾞ"
            Case 83
        End Select
        ' The next and previous buttons are hidden when all names fit on one list page.
        If Total_table_page = 1 Then
            Button11.Visible = False
            Button12.Visible = False
        Else
            Button11.Visible = True
            Button12.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Draws the names from index TabStart to TabStop. Each one goes on row TabEnd = IRec -
    ''' (Cur_PageNo - 1)*60. Example: page 2 and IRec 65 give row 5 at y = 22 + 14*5 = 92. The
    ''' colour swatch is taken from Color_Table by row, not by object index.
    ''' </summary>
    Public Sub TableNamePartialDisp(ByVal TabStart As Integer, ByVal TabStop As Integer, ByVal Cur_PageNo As Integer)
        Dim g As Graphics
        g = PictureBox1.CreateGraphics()
        Dim Font7 As New Font("Times New Roman", 8)
        Dim Font9 As New Font("Times New Roman", 9)
        Dim Font7b As New Font("Times New Roman", 7)
        Dim Font6 As New Font("Times New Roman", 6)

        Dim Brush2 As New SolidBrush(Color.MediumBlue)
        Dim Brush3 As New SolidBrush(Color.DarkGreen)
        Dim Brush4 As New SolidBrush(Color.Red)
        Dim LL, Table_Count, IRec As Integer
        Dim Total, TabEnd, LenP, Mo, Max_Data As Integer
        Dim Stat_Msg, Obj_Mei As String
        Obj_Mei = ""
        ' Obj_Mei names the kind of object in the captions. For any other AppCode it stays empty.
        If AppCode = 82 Then
            Obj_Mei = "表"
        ElseIf AppCode = 83 Then
            Obj_Mei = "ﾛｰﾙﾊﾞｯｸ"
        ElseIf AppCode = 87 Then
            Obj_Mei = "索引"
        End If
        Call G_TableAreaClear()
        '表名を60の表を表示
        Max_Data = 60
        LL = 14
        Table_Count = Gra_Obj_Table_Count
        For IRec = TabStart To TabStop
            TabEnd = IRec - (Cur_PageNo - 1) * 60
            LenP = Gra_Obj_Name_Table(IRec).Length
            g.FillRectangle(Bru2(Color_Table(TabEnd)), 5, 25 + (LL * TabEnd), 6, 6)
            g.DrawRectangle(Pen(50), 5, 25 + (LL * TabEnd), 6, 6)
            ' Objects with a select flag of 0 are drawn in blue, and selected ones in red.
            If Gra_Obj_Select_Flag(IRec) = 0 Then

                ' Long names get smaller fonts: more than 27 characters use 6 point, 24 to 27 use
                ' 7 point, and shorter names use 8 point.
                If LenP > 27 Then
                    g.DrawString(Gra_Obj_Name_Table(IRec), Font6, Brush2, 14, 22 + (LL * TabEnd))
                ElseIf LenP > 23 Then
                    g.DrawString(Gra_Obj_Name_Table(IRec), Font7b, Brush2, 14, 22 + (LL * TabEnd))
                Else
                    g.DrawString(Gra_Obj_Name_Table(IRec), Font7, Brush2, 14, 22 + (LL * TabEnd))
                End If
            Else
                If LenP > 27 Then
                    g.DrawString(Gra_Obj_Name_Table(IRec), Font6, Brush4, 14, 22 + (LL * TabEnd))
                ElseIf LenP > 23 Then
                    g.DrawString(Gra_Obj_Name_Table(IRec), Font7b, Brush4, 14, 22 + (LL * TabEnd))
                Else
                    g.DrawString(Gra_Obj_Name_Table(IRec), Font7, Brush4, 14, 22 + (LL * TabEnd))
                End If
            End If
        Next
        '-------------------------------------------
        Total = Gra_Obj_Table_Count \ Max_Data
        ' Counts list pages by rounding up. Example: 130 objects gives Total 2 and Mo 10, so
        ' TabEnd is 3. A zero count gives 0 pages.
        Mo = Gra_Obj_Table_Count Mod Max_Data
        If Mo = 0 Then
            TabEnd = Total
        Else
            TabEnd = Total + 1
        End If
        If Gra_Obj_Table_Count = 0 Then
            TabEnd = 0
        End If

        ' The object total and page count are drawn at fixed y positions of 925 and 912, near the
        ' bottom of the picture box.
        g.DrawString("この表領域に属する" & Obj_Mei & "の数 : " & Gra_Obj_Table_Count.ToString, Font7, Brush3, 10, 925)
        g.DrawString(Obj_Mei & "の表示ﾍﾟｰｼﾞ数 : " & TabEnd.ToString, Font7, Brush3, 10, 912)
        ' The page number goes on row 60 (y = 862), just below the last name row, and the range
        ' message goes on row 61 (y = 876).
        g.DrawString("　  　< PAGE NO. : " & Cur_PageNo.ToString & " >", Font7, Brush3, 14, 22 + (LL * Max_Data))

        ' TabStart is greater than TabStop only when there are no objects, as happens with TabStop
        ' -1 from TableNameDisp.
        If TabStart > TabStop Then
            Stat_Msg = Obj_Mei & " は存在しない"
        Else
            Stat_Msg = "NO. " & (TabStart + 1).ToString & "=====> NO. " & (TabStop + 1).ToString
        End If
        g.DrawString(Stat_Msg, Font7, Brush2, 14, 22 + (LL * (Max_Data + 1)))
        Font7.Dispose()
        Font9.Dispose()
        Font7b.Dispose()
        Font6.Dispose()
        Brush2.Dispose()
        Brush3.Dispose()
        Brush4.Dispose()
        g.Dispose()
    End Sub

End Class
