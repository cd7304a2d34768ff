' Draws an index placement map of a tablespace on PictureBox1, one page of 12800 blocks at a time.
' IndexCG prepares the screen and loads tablespace names and sizes into ComboBox1. Select_Idx_87
' then splits the chosen tablespace into pages, fills ComboBox2 and loads every used block range.
' G_Index87 paints the selected page from those arrays and from the objects gathered by
' GetIndexObject, and DisplayTable toggles the highlight of one entry of the object list. All four
' share form-level arrays and flags (page_No, page_String, Gra_Block_*, Gra_Obj_*, TbGraphFlag),
' so they have to run in that order; placeholder or msg1 text left in ComboBox2 marks a missing or
' failed earlier step.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data.OleDb
Imports System.Convert
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles the highlight of list entry TabNo. The first call marks the entry selected, repaints
    ''' the blocks of every segment with that name in the current page and shows its extent and
    ''' block counts in the status strip; the next call clears the flag and repaints those blocks
    ''' the other way. Gra_Obj_Select_Flag(TabNo) keeps the toggle state between calls.
    ''' </summary>
    Public Sub DisplayTable(ByVal TabNo As Integer)
        Dim g As Graphics = PictureBox1.CreateGraphics
        Dim ExtentCount As Integer
        Dim BlockCount As Long

        Dim ExtentBlocks As Integer
        Dim SearchBlk As Integer
        Dim ElmFlag As Integer
        Dim StartPage As Integer, EndPage As Integer
        Dim Select_ts_Pos As Integer
        Dim Wku_State As Integer
        Dim ShowBlocks As Integer
        Dim strLength As Integer
        Dim No As Integer
        Dim i As Integer, j As Integer

        On Error GoTo Err9

        Dim font1 As New Font("Times New Roman", 8)
        Dim font2 As New Font("Times New Roman", 9)
        Dim font3 As New Font("Times New Roman", 7)
        Dim font4 As New Font("Times New Roman", 6)
        Dim br1 As New SolidBrush(Color.MediumBlue)
        Dim br2 As New SolidBrush(Color.Red)
        Dim br3 As New SolidBrush(Color.Azure)

        ' Paint code used for the blocks when deselecting in CAD mode, passed to G_Rect_UseTabExp.
        Dim AppCode As Integer = 68


        Gra_Sel_ts_name = ComboBox1.Text

        ' Finds the chosen page by matching the ComboBox2 text against page_String built by
        ' Select_Idx_87; if nothing matches, Select_ts_Pos stays 0 and the first page is used.
        Dim Sel_Text_Page As String = ComboBox2.Text
        For i = 0 To page_No - 1
            If Sel_Text_Page = page_String(i) Then
                Select_ts_Pos = i

            End If
        Next i
        Dim Sel_Obj_Name As String = Gra_Obj_Name_Table(TabNo)
        Label4.Text = " 表 " + Sel_Obj_Name + "をヒットしてしました。"
        Beep()
        ' Zero-based block window of the page: page index 1 covers blocks 12800 to 25599.
        StartPage = Select_ts_Pos * 12800
        EndPage = ((Select_ts_Pos + 1) * 12800) - 1

        If Gra_Obj_Select_Flag(TabNo) = 0 Then      '表示する
            Gra_Obj_Select_Flag(TabNo) = 1
            ' SQL(109) ends just before the tablespace placeholder; OleDb binds the two question
            ' marks by position, so the parameters must be added in this order.
            Dim SQLX As String = SQL(109) & "? and SEGMENT_NAME=?"

            oleCmd = New OleDbCommand(SQLX, oleCn)
            oleCmd.Parameters.AddWithValue("TABLESPACE_NAME", Gra_Sel_ts_name)
            oleCmd.Parameters.AddWithValue("SEGMENT_NAME", Sel_Obj_Name)
            oleReader = oleCmd.ExecuteReader()
            ' If several rows come back the last one wins; with no rows both counts stay 0.
            While oleReader.Read()
                ExtentCount = oleReader.GetValue(0)
                BlockCount = oleReader.GetValue(1)
            End While
            oleReader.Close()
            oleCmd.Dispose()


            ' In CAD mode each matching object's blocks are repainted in its own color; otherwise
            ' they are painted only in extent mode (TbGraphFlag = 1), with fixed code 481 as the
            ' highlight.
            If TbCadFlag = 1 Or IndCadFlag = 1 Then
                For i = 0 To Gra_Obj_Count - 1
                    If Sel_Obj_Name = Gra_Obj_Name(i) Then
                        ' Block ids are 1-based, so subtracting 1 gives the zero-based position
                        ' compared against the page window.
                        SearchBlk = Gra_Obj_Id(i) - 1
                        ExtentBlocks = Gra_Obj_Blocks(i)
                        Wku_State = Gra_Obj_Color(i)
                        ' ElmFlag tells G_Rect_BlockTb where a block sits in its extent: 0 for the
                        ' first, 2 for the last, 1 for those between. A one-block extent gets 0
                        ' because j = 0 is tested first, and a two-block extent gets 0 then 2.
                        For j = 0 To ExtentBlocks - 1
                            If j = 0 Then
                                ElmFlag = 0
                            Else
                                If j = ExtentBlocks - 1 Then
                                    ElmFlag = 2
                                Else
                                    ElmFlag = 1
                                End If
                            End If
                            ' Blocks outside the shown page are skipped but SearchBlk still
                            ' advances, so an extent crossing a page border draws only its in-page
                            ' part.
                            If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                                ' Position within the page: block 12805 on page index 1 becomes 5.
                                ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                                G_Rect_UseTab(ShowBlocks, TbGraphFlag, Wku_State)
                                G_Rect_BlockTb(ShowBlocks, ElmFlag)
                            End If
                            SearchBlk = SearchBlk + 1
                        Next j
                    End If
                Next i
            Else
                If TbGraphFlag = 1 Then
                    For i = 0 To Gra_Obj_Count - 1
                        If Sel_Obj_Name = Gra_Obj_Name(i) Then
                            SearchBlk = Gra_Obj_Id(i) - 1
                            ExtentBlocks = Gra_Obj_Blocks(i)
                            Wku_State = Gra_Obj_Color(i)
                            For j = 0 To ExtentBlocks - 1
                                If j = 0 Then
                                    ElmFlag = 0
                                Else
                                    If j = ExtentBlocks - 1 Then
                                        ElmFlag = 2
                                    Else
                                        ElmFlag = 1
                                    End If
                                End If
                                If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                                    ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                                    G_Rect_UseTab(ShowBlocks, TbGraphFlag, 481)
                                    G_Rect_BlockTb(ShowBlocks, ElmFlag)
                                End If
                                SearchBlk = SearchBlk + 1
                            Next j
                        End If
                    Next i
                End If


            End If
            ' Redraws the name in the list in red to show it is selected. No is the row on the
            ' current list page of 60 entries; for example, TabNo 65 on list page 2 gives row 5 at
            ' y = 22 + 70 = 92. Names over 27 characters use 6 pt and names of 24 to 27 characters
            ' use 7 pt, so they fit the column.
            strLength = Gra_Obj_Name_Table(TabNo).Length
            No = TabNo - (60 * (Current_Table_Page_No - 1))
            If strLength > 27 Then
                g.DrawString(Gra_Obj_Name_Table(TabNo), font4, br2, 14, 22 + (14 * No))
            ElseIf strLength > 23 Then
                g.DrawString(Gra_Obj_Name_Table(TabNo), font3, br2, 14, 22 + (14 * No))
            Else
                g.DrawString(Gra_Obj_Name_Table(TabNo), font1, br2, 14, 22 + (14 * No))

            End If
            ' Blanks the status strip first so that text from an earlier selection does not show
            ' through the new name and counts.
            g.FillRectangle(br3, 180, 874, 860, 20)
            g.DrawString(" 処理した表名 : " + Gra_Obj_Name_Table(TabNo), font1, br1, 190, 875)

            g.DrawString(" エクステント数 : " + ExtentCount.ToString, font1, br1, 500, 875)
            g.DrawString(" ブロック数 : " + BlockCount.ToString, font1, br1, 600, 875)

        Else               '表示を解除する
            ' The deselect path mirrors the select path. CAD mode repaints the blocks with AppCode
            ' and a small frame, extent mode restores each object's own color, and in block mode
            ' the map is left untouched.
            Gra_Obj_Select_Flag(TabNo) = 0

            If TbCadFlag = 1 Or IndCadFlag = 1 Then
                For i = 0 To Gra_Obj_Count - 1
                    If Sel_Obj_Name = Gra_Obj_Name(i) Then
                        SearchBlk = Gra_Obj_Id(i) - 1
                        ExtentBlocks = Gra_Obj_Blocks(i)
                        Wku_State = Gra_Obj_Color(i)
                        For j = 0 To ExtentBlocks - 1
                            If j = 0 Then
                                ElmFlag = 0
                            Else
                                If j = ExtentBlocks - 1 Then
                                    ElmFlag = 2
                                Else
                                    ElmFlag = 1
                                End If
                            End If
                            If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                                ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                                G_Rect_UseTabExp(ShowBlocks, TbGraphFlag, AppCode)
                                G_Rect_Mini_Waku(ShowBlocks)

                            End If
                            SearchBlk = SearchBlk + 1
                        Next j
                    End If
                Next i
            Else

                If TbGraphFlag = 1 Then
                    For i = 0 To Gra_Obj_Count - 1
                        If Sel_Obj_Name = Gra_Obj_Name(i) Then
                            SearchBlk = Gra_Obj_Id(i) - 1
                            ExtentBlocks = Gra_Obj_Blocks(i)
                            Wku_State = Gra_Obj_Color(i)
                            For j = 0 To ExtentBlocks - 1
                                If j = 0 Then
                                    ElmFlag = 0
                                Else
                                    If j = ExtentBlocks - 1 Then
                                        ElmFlag = 2
                                    Else
                                        ElmFlag = 1
                                    End If
                                End If
                                If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                                    ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                                    G_Rect_UseTab(ShowBlocks, TbGraphFlag, Wku_State)
                                    G_Rect_BlockTb(ShowBlocks, ElmFlag)

                                End If
                                SearchBlk = SearchBlk + 1
                            Next j
                        End If
                    Next i

                End If

            End If
            ' Redraws the name in blue with the same font-size rule and row position as the select
            ' path, then blanks the status strip.
            strLength = Gra_Obj_Name_Table(TabNo).Length
            No = TabNo - (60 * (Current_Table_Page_No - 1))
            If strLength > 27 Then
                g.DrawString(Gra_Obj_Name_Table(TabNo), font4, br1, 14, 22 + (14 * No))
            ElseIf strLength > 23 Then
                g.DrawString(Gra_Obj_Name_Table(TabNo), font3, br1, 14, 22 + (14 * No))
            Else
                g.DrawString(Gra_Obj_Name_Table(TabNo), font1, br1, 14, 22 + (14 * No))
            End If
            g.FillRectangle(br3, 180, 874, 860, 20)
        End If

        br1.Dispose()
        br2.Dispose()
        br3.Dispose()
        font1.Dispose()
        font2.Dispose()
        font3.Dispose()
        font4.Dispose()
        g.Dispose()
        Exit Sub
' Shows the error number and text, closes a reader left open by the failing query, and releases
' the Graphics.
Err9:
        MsgBox(Err.Number.ToString + ":" + Err.Description)
        If Not oleReader Is Nothing AndAlso Not oleReader.IsClosed Then
            oleReader.Close()
            oleCmd.Dispose()
        End If
        g.Dispose()
    End Sub
    '  関数　　Sub IndexCG()
    '  関数機能　　索引配置グラフの初期画面を表示する

    Public Sub IndexCG()
        '入力データ変数宣言

        Dim Tbcount As Integer
        ' flg is 1 only while oleReader is open, so the exit path knows whether it has to close
        ' it.
        Dim flg As Integer
        Dim j As Integer

        On Error GoTo Err9

        flg = 0

        Dim clLogin As Cl1
        clLogin = New Cl1
        ' Leaves before changing the screen when LoginCheck returns 0.
        If clLogin.LoginCheck = 0 Then
            Exit Sub
        End If

        Panel1.Height = 0       'パネルを消す
        TreeView1.Width = 0     'ツリービューを消す
        Label3.Text = "索引配置グラフ"      'SubMenuメニューラベルヘ機能名セット
        ComboBox1.Visible = True        'コンボボックスを表示する
        ComboBox2.Visible = True
        Button4.Text = "表領域確定"
        Button5.Text = "ページ確定"
        Button4.Visible = True         ' ボタン4を表示する
        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = B6Left
        Button8.Text = "ﾌﾞﾛｯｸ表示"       'ボタンを表示する
        Button9.Text = "ｴｸｽﾃﾝﾄ表示"
        Button10.Text = "索引選択表示"

        Button8.Visible = True
        Button9.Visible = True
        Button10.Visible = True

        ' Each row of SQL(45) gives a tablespace name and its total block count, stored at the
        ' same index of two parallel arrays.
        oleCmd = New OleDbCommand(SQL(45), oleCn)
        oleReader = oleCmd.ExecuteReader()
        flg = 1
        Tbcount = 0
        While oleReader.Read()                        '表領域サイズ取得ループ
            Gra_ts_name(Tbcount) = oleReader.GetValue(0)
            Gra_TSBlocks(Tbcount) = oleReader.GetValue(1)
            Tbcount = Tbcount + 1
            ' The limit is checked after storing, so the entry at index Gra_ts_Count_Max is
            ' written before the overflow is reported. The jump to Exit9 closes the reader and
            ' leaves Gra_ts_count and ComboBox1 as they were.
            If Tbcount > Gra_ts_Count_Max Then
                MsgBox("表領域の数が制限数 : " & Gra_ts_Count_Max & " を超えました。処理を終了します。", MsgBoxStyle.Information, "警告")
                GoTo Exit9
            End If
        End While
        Gra_ts_count = Tbcount

        oleReader.Close()
        oleCmd.Dispose()
        flg = 0

        ComboBox1.Items.Clear()
        ' Preselects the first tablespace. G_Index87 compares the ComboBox2 placeholder text word
        ' for word to detect that no tablespace has been confirmed yet.
        ComboBox1.Text = Gra_ts_name(0)

        ComboBox2.Items.Clear()
        ComboBox2.Text = " [表領域確定]ボタンを先に押す事"


        For j = 0 To Gra_ts_count - 1
            ComboBox1.Items.Add(Gra_ts_name(j))
        Next j
        Button5.Text = "ページ確定"

        Label4.Text = " 表領域を選択して[表領域確定]ボタンを押して下さい。"
        Exit Sub
Err9:
        MsgBox(Err.Number.ToString + ":" + Err.Description)
Exit9:
        If flg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            flg = 0
        End If

    End Sub

    ''' <summary>
    ''' Runs when a tablespace is confirmed. It splits the tablespace into pages of 12800 blocks,
    ''' fills ComboBox2 with one entry per page, reads the block size, and loads every used block
    ''' range into Gra_Block_Id, Gra_Blocks and Gra_Seg_Type for G_Index87.
    ''' </summary>
    Public Sub Select_Idx_87()
        'ローカル変数宣言

        Dim k As Integer
        Dim Ts_Page_Block As Integer
        Dim SQLX As String
        Dim TsName As String
        Dim flg As Integer
        Dim Ts_Page As Integer
        Dim Pos As Integer
        Dim StartSize As Long
        Dim EndSize As Long
        Dim SizeStr As String
        Dim i As Integer

        Dim clSeg As Cl1 = New Cl1          'Segment ブロック種別コード変換

        On Error GoTo Err9
        flg = 0

        G_Clear()           '画面描画クリア
        Gra_Sel_ts_name = ComboBox1.Text

        '表領域コード取得
        For i = 0 To Gra_ts_Count - 1
            ' If the name is not found, Ts_Page keeps its default of 0 and the first tablespace's
            ' size is used.
            If Gra_Sel_ts_name = Gra_ts_name(i) Then
                Ts_Page = i
                Exit For
            End If
        Next i

        '表領域のページ(4Mバイト)数
        Ts_Page_Block = CInt(Gra_TSBlocks(Ts_Page))
        ' Full pages come first, then any remainder as a shorter last page: 30000 blocks gives two
        ' pages of 12800 and a third of 4400, so page_No ends at 3.
        page_No = Ts_Page_Block \ 12800

        For i = 0 To page_No - 1
            page_block(i) = 12800
        Next i

        Pos = Ts_Page_Block - (12800 * page_No)
        If Pos > 0 Then
            page_block(page_No) = Pos
            page_No = page_No + 1
        End If

        ' Takes a single positional parameter; if several rows come back, the last block size is
        ' kept.
        SQLX = SQL(53) + "?"

        oleCmd = New OleDbCommand(SQLX, oleCn)
        oleCmd.Parameters.AddWithValue("TABLESPACE_NAME", Gra_Sel_ts_name)
        oleReader = oleCmd.ExecuteReader()
        flg = 1
        While oleReader.Read()                        ' ブロックサイズ取得
            Gra_Block_Size = oleReader.GetValue(0)
        End While
        oleReader.Close()
        oleCmd.Dispose()
        flg = 0

        '表領域のコンボボックスの選択肢ページ選択のコンボボックスにセット
        Dim Tbcount As Integer
        Tbcount = page_No
        ComboBox2.Items.Clear()

        For i = 0 To page_No - 1
            ' Sizes in MB use floating division and are rounded into a Long. With 8192-byte blocks
            ' a full page is 100 MB, so the third page in the example above reads 200MB -> 234MB
            ' (4400 blocks = 34.375 MB).
            StartSize = CLng(i) * Gra_Block_Size * 12800 / 1024 / 1024
            EndSize = StartSize + (Gra_Block_Size * page_block(i) / 1024 / 1024)
            SizeStr = StartSize.ToString + "MB -> " + EndSize.ToString + "MB"
            ' page_String has to stay identical to the ComboBox2 item, because G_Index87 and
            ' DisplayTable find the page by comparing this text.
            page_String(i) = (i + 1).ToString + "page : " + page_block(i).ToString + "ﾌﾞﾛｯｸ " + SizeStr

            ComboBox2.Items.Add(page_String(i))

        Next i

        ComboBox2.Text = page_String(0)


        '表領域のblockの取得
        SQLX = SQL(44) & "? ORDER BY BLOCK_ID"

        oleCmd = New OleDbCommand(SQLX, oleCn)
        oleCmd.Parameters.AddWithValue("TABLESPACE_NAME", Gra_Sel_ts_name)
        oleReader = oleCmd.ExecuteReader()
        flg = 1
        k = 0
        While oleReader.Read()                        '表領域のblock取得ループ

            Gra_Block_Id(k) = oleReader.GetValue(0)
            Gra_Blocks(k) = oleReader.GetValue(1)
            TsName = oleReader.GetValue(2)
            Gra_Seg_Type(k) = clSeg.GetSegCode(TsName)
            k = k + 1
            ' On overflow ComboBox2 is emptied and set to msg1, which G_Index87 recognises and
            ' refuses to draw; Gra_Block_Count keeps its previous value.
            If k > Gra_Block_Count_Max Then
                ComboBox2.Items.Clear()
                ComboBox2.Text = msg1
                MsgBox("ブロックのデータが制限数 " & Gra_Block_Count_Max & " を越えました。" & msg1, 48, "警告")
                oleReader.Close()
                oleCmd.Dispose()
                flg = 0
                ComboBox2.Items.Clear()
                Exit Sub
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        flg = 0

        Gra_Block_Count = k


        Beep()
        Exit Sub
Err9:
        MsgBox(Err.Number.ToString + ":" + Err.Description)
        ' Closes the reader only if the error happened while it was open.
        If flg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            flg = 0
        End If
    End Sub
    '  関数　　Sub G_Index87()
    '  関数機能　　画面に索引配置グラフの描画するの代表面です

    Public Sub G_Index87()
        'ローカル変数宣言
        Dim StartBlock As Integer
        Dim BlockNo As Integer
        Dim SegCode As Integer

        Dim Select_ts_page As String
        Dim Select_ts_Pos As Integer
        Dim StartPage As Long, EndPage As Long
        Dim clSeg As Cl1 = New Cl1
        Dim ExtentBlocks As Integer
        Dim SearchBlk As Integer
        Dim ElmFlag As Integer
        Dim ShowBlocks As Integer
        Dim Wku_State As Integer
        Dim UnCnsProcFlag As Integer
        Dim g As Graphics = PictureBox1.CreateGraphics
        Dim Rb_Pos As Integer
        Dim k As Integer

        Dim font2 As New Font("Times New Roman", 9)
        Dim font1 As New Font("Times New Roman", 10)
        Dim br1 As New SolidBrush(Color.DarkBlue)

        UnCnsProcFlag = 0

        ' Draws one page. It first checks that the earlier steps succeeded and gathers the page's
        ' objects, then paints the legend, the page background, all used blocks, and each object
        ' in its color. In extent mode it repeats the last two passes with extent markers.
        G_Clear()           '画面描画クリア
        clSeg.Gra_Obj_Sel_Flg_Cl()

        Select_ts_page = ComboBox2.Text
        Dim i As Integer
        Dim j As Integer
        ' The placeholder set by IndexCG means no tablespace has been confirmed; msg1 means
        ' Select_Idx_87 hit its block limit.
        If Select_ts_page = " [表領域確定]ボタンを先に押す事" Then
            Label4.Text = "[表領域確定]ボタンが押されていません。"
            Beep()
            GoTo Exit9
        End If

        If Select_ts_page = msg1 Then
            Label4.Text = Select_ts_page
            Beep()
            GoTo Exit9
        End If

        ' Same page lookup as DisplayTable: text that matches nothing leaves page index 0.
        For i = 0 To page_No - 1
            If Select_ts_page = page_String(i) Then
                Select_ts_Pos = i
                Exit For
            End If
        Next i
        StartPage = Select_ts_Pos * 12800
        EndPage = ((Select_ts_Pos + 1) * 12800) - 1


        ' GetIndexObject returns the number of objects found in this block range. ObjColorSet then
        ' returns -1 when their count exceeds Gra_Obj_Table_Max, and in that case msg1 is shown
        ' and the page is not drawn.
        Gra_Obj_Count = GetIndexObject(Gra_Sel_ts_name, CInt(StartPage), CInt(EndPage))

        UnCnsProcFlag = ObjColorSet()

        If UnCnsProcFlag = -1 Then
            MsgBox("表数が制限数 " & Gra_Obj_Table_Max & " を越えました。" & msg1, MsgBoxStyle.OkOnly, "警告")
            ComboBox2.Text = msg1
            Label4.Text = msg1
            GoTo Exit9
        End If
        If TbGraphFlag = 1 Then
            g.DrawString("エクステント表示", font1, Bru(19), 3, 3)
        Else
            g.DrawString("ブロック表示", font1, Bru(19), 3, 3)
        End If
        g.FillRectangle(Bru(23), 220, 6, 7, 7)
        g.DrawRectangle(Pens.Black, 220, 6, 7, 7)
        g.DrawString("表領域へッダーブロック", font2, br1, 230, 3)

        g.FillRectangle(Brushes.White, 390, 6, 7, 7)
        g.DrawRectangle(Pens.Black, 390, 6, 7, 7)
        g.DrawString("未使用ブロック", font2, br1, 400, 3)

        g.FillRectangle(Bru2(13), 520, 6, 7, 7)
        g.DrawRectangle(Pens.Black, 520, 6, 7, 7)
        g.DrawString("索引以外使用ﾌﾞﾛｯｸ", font2, br1, 530, 3)

        g.DrawString("ブロックサイズ=" & Gra_Block_Size.ToString & " バイト", font2, br1, 760, 3)


        ' StartBlock is the number of blocks in this page (12800, or the remainder for the last
        ' page) rather than a block id, and it is passed to the free, dim and frame routines.
        StartBlock = page_block(Select_ts_Pos)

        G_Rect_Free(StartBlock, 1, AppCode)
        G_Rect_Dimm(StartBlock, Select_ts_Pos, AppCode)

        TableNameDisp()

        ' Only the first page holds the tablespace's first eight blocks, which are painted with
        ' G_Rect_Red.
        If Select_ts_Pos = 0 Then
            For j = 0 To 7
                G_Rect_Red(j, 1, AppCode)
            Next j
        End If

        ' First pass paints every used block range with code 13, the same Bru2 index as the
        ' legend's non-index swatch; objects are painted over these afterwards.
        For j = 0 To Gra_Block_Count - 1
            SearchBlk = Gra_Block_Id(j) - 1
            ExtentBlocks = Gra_Blocks(j)
            SegCode = Gra_Seg_Type(j)

            For k = 0 To ExtentBlocks - 1
                If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                    ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                    G_Rect_UseTabExp(ShowBlocks, TbGraphFlag, 13)
                End If
                SearchBlk = SearchBlk + 1
            Next k
        Next j


        For j = 0 To Gra_Obj_Count - 1
            SearchBlk = Gra_Obj_Id(j) - 1

            ExtentBlocks = Gra_Obj_Blocks(j)
            Wku_State = Gra_Obj_Color(j)

            ' With rbAutoFlag set, an object of exactly 7 blocks also has the block just before
            ' its first block marked with code 103.
            If rbAutoFlag = 1 And ExtentBlocks = 7 Then
                BlockNo = SearchBlk - 1
                Rb_Pos = BlockNo - (Select_ts_Pos * 12800)
                G_Rect_UseRb(Rb_Pos, TbGraphFlag, 103)
            End If


            For k = 0 To ExtentBlocks - 1

                If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                    ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                    G_Rect_UseTab(ShowBlocks, TbGraphFlag, Wku_State)
                End If
                SearchBlk = SearchBlk + 1
            Next k

        Next j

        Label4.Text = Select_ts_page & " の範囲を表示しています。"

        ' Drawn after all the fills, so the frame is not covered by them.
        G_Rect_WakuTab(StartBlock)


        ' Extent mode repeats both passes and adds G_Rect_BlockTb markers, using the same first,
        ' middle and last flags as DisplayTable.
        If TbGraphFlag = 1 Then
            For j = 0 To Gra_Block_Count - 1
                SearchBlk = Gra_Block_Id(j) - 1
                ExtentBlocks = Gra_Blocks(j)
                SegCode = Gra_Seg_Type(j)

                For k = 0 To ExtentBlocks - 1
                    If k = 0 Then
                        ElmFlag = 0
                    Else
                        If k = ExtentBlocks - 1 Then
                            ElmFlag = 2
                        Else
                            ElmFlag = 1
                        End If
                    End If

                    If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                        ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                        G_Rect_UseTabExp(ShowBlocks, TbGraphFlag, 13)
                        G_Rect_BlockTb(ShowBlocks, ElmFlag)
                    End If
                    SearchBlk = SearchBlk + 1

                Next k
            Next j


            For j = 0 To Gra_Obj_Count - 1
                SearchBlk = Gra_Obj_Id(j) - 1

                ExtentBlocks = Gra_Obj_Blocks(j)
                Wku_State = Gra_Obj_Color(j)

                For k = 0 To ExtentBlocks - 1
                    If k = 0 Then
                        ElmFlag = 0
                    Else
                        If k = ExtentBlocks - 1 Then
                            ElmFlag = 2
                        Else
                            ElmFlag = 1
                        End If
                    End If

                    If StartPage <= SearchBlk And SearchBlk <= EndPage Then
                        ShowBlocks = SearchBlk - (Select_ts_Pos * 12800)
                        G_Rect_UseTab(ShowBlocks, TbGraphFlag, Wku_State)
                        G_Rect_BlockTb(ShowBlocks, ElmFlag)
                    End If
                    SearchBlk = SearchBlk + 1
                Next k
            Next j
        End If


' The early exits and the normal end all arrive here to release the fonts, brush and Graphics.
Exit9:
        font2.Dispose()
        font1.Dispose()
        br1.Dispose()
        g.Dispose()
    End Sub

End Class
