' Partial Form1 code that reads tablespace, extent and index data over OleDb and draws block maps
' on PictureBox1. RollbackSegCG loads tablespace names and block counts into Gra_ts_name and
' Gra_TSBlocks and fills ComboBox1. Select_Rb_83 then splits the chosen tablespace into pages of
' 12800 blocks (page_block, page_String, ComboBox2) and loads its extents into Gra_Block_Id,
' Gra_Blocks and Gra_Seg_Type. G_TableSpace and G_IndexCad draw the page picked in ComboBox2 from
' those shared arrays, so they rely on that load order. PictureBox1_MouseDown turns clicks into
' row or item selections according to AppCode.
Imports Microsoft.Office.Core
Imports VBIDE
Imports System.Data.OleDb                       'oledb接続に必要
Imports Microsoft.VisualBasic.DateAndTime
Imports system.Text
Imports Microsoft.Win32.Registry
Imports System.ComponentModel

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws one 12800-block page of the selected tablespace, with extents coloured by whether
    ''' their segment type code is 2 (index colour 68) or anything else (colour 13). It matches the
    ''' legend drawn at the top.
    ''' </summary>
    Sub G_IndexCad()
        On Error GoTo DbError
        Dim i, s As Integer, i1 As Integer, no As Integer, ds As Long, bg As Long
        Dim i2, linesuu, ColPoint As Integer
        Dim j As Integer
        Dim Gra As Graphics

        Dim SolidBrush1 As SolidBrush
        Dim Font2 As New Drawing.Font("Times New Roman", 9)
        Dim Font3 As New Drawing.Font("Times New Roman", 10)
        SolidBrush1 = New System.Drawing.SolidBrush(System.Drawing.Color.DarkBlue)
        Dim DbReadFlag As Integer = 0

        Dim color As Integer
        Dim SelectPage As Integer
        Dim obj As New Cl1
        Gra = PictureBox1.CreateGraphics()
        G_Clear()
        obj.Gra_Obj_Sel_Flg_Cl()
        Dim page As String
        Dim segTypeNo As Integer
        page = ComboBox2.Text
        ' ComboBox2 still shows the prompt text set by RollbackSegCG, so no page has been chosen
        ' yet. The GDI objects are disposed before leaving because the normal cleanup at the end
        ' is skipped.
        If page = " [表領域確定]ボタンを先に押す事" Then
            Label4.Text = " [表領域確定]ボタンが押されていません。"
            Beep()
            Font2.Dispose()
            Font3.Dispose()
            SolidBrush1.Dispose()
            Gra.Dispose()
            Exit Sub
        End If
        If page = msg1 Then
            Label4.Text = page
            Beep()
            Font2.Dispose()
            Font3.Dispose()
            SolidBrush1.Dispose()
            Gra.Dispose()
            Exit Sub
        End If


        '選択した表領域の第何ページかを調べる

        For s = 0 To page_No - 1
            If page = page_String(s) Then
                SelectPage = s
                Exit For
            End If
        Next

        Gra.DrawString("索引選択表示", Font3, Bru(19), 3, 3)

        Gra.FillRectangle(Bru(23), 190, 6, 7, 7)   'oftheader
        Gra.DrawRectangle(System.Drawing.Pens.Black, 190, 6, 7, 7)
        Gra.DrawString("表領域へッダーブロック", Font2, SolidBrush1, 200, 3)

        Gra.FillRectangle(System.Drawing.Brushes.White, 340, 6, 7, 7)   'unused
        Gra.DrawRectangle(System.Drawing.Pens.Black, 340, 6, 7, 7)
        Gra.DrawString("未使用ブロック", Font2, SolidBrush1, 350, 3)

        Gra.FillRectangle(Bru2(68), 450, 6, 7, 7)   'ブロック色(索引)
        Gra.DrawRectangle(System.Drawing.Pens.Black, 450, 6, 7, 7)
        Gra.DrawString("索引使用ﾌﾞﾛｯｸ", Font2, SolidBrush1, 460, 3)

        Gra.FillRectangle(Bru2(13), 560, 6, 7, 7)   'ブロック色(索引以外)
        Gra.DrawRectangle(System.Drawing.Pens.Black, 560, 6, 7, 7)
        Gra.DrawString("索引以外使用ﾌﾞﾛｯｸ", Font2, SolidBrush1, 570, 3)

        Gra.DrawString("ブロックサイズ=" & Gra_Block_Size.ToString & " バイト", Font2, SolidBrush1, 760, 3)

        ' Page p covers zero-based block indexes p*12800 to (p+1)*12800-1. For SelectPage = 1 that
        ' is 12800 to 25599.
        ds = SelectPage * 12800
        bg = (SelectPage + 1) * 12800 - 1
        '文字表示を行う
        Gra_Obj_Count = GetIndexObject(Gra_Sel_ts_name, ds, bg)

        ObjColorSet()

        '選択ページの青枠セット
        no = page_block(SelectPage)
        G_Rect_Free(no, 1, AppCode)
        G_Rect_Dimm(no, SelectPage, AppCode)

        TableNameDisp()

        ' Block indexes 0 to 7 exist only on page 0, so only that page calls G_Rect_Red for them.
        If SelectPage = 0 Then
            For i = 0 To 7
                G_Rect_Red(i, 1, AppCode)
            Next
        End If

        ' Each extent is expanded block by block. Block_Id is made zero-based by subtracting 1,
        ' and only blocks inside the page range are drawn, at offset i2 within the page. Example:
        ' an extent with Block_Id 12801 and 3 blocks on page 1 gives cells 0, 1 and 2. Extents
        ' that start on an earlier page and cross into this page still draw their tail.
        For s = 0 To Gra_Block_Count - 1
            i = Gra_Block_Id(s) - 1
            i1 = Gra_Blocks(s)
            segTypeNo = Gra_Seg_Type(s)
            For j = 0 To i1 - 1
                ' This test is made for each block rather than each extent, so an extent that
                ' straddles a page boundary is clipped correctly.
                If ds <= i And i <= bg Then
                    '表示対象のセグメントナンバーがある場合
                    color = 0
                    i2 = i - 12800 * SelectPage
                    Select Case segTypeNo
                        Case 2
                            color = 68
                        Case Else
                            color = 13
                    End Select
                    G_Rect_UseTabExp(i2, TbGraphFlag, color)

                End If
                i = i + 1
            Next

        Next
        G_Rect_WakuTab(no)
        Label4.Text = "左側の索引名をマウスでヒットして下さい。"

        Font2.Dispose()
        Font3.Dispose()
        SolidBrush1.Dispose()
        Gra.Dispose()
        Exit Sub
DbError:
        MsgBox(Err.Number & ":" & Err.Description)
        If DbReadFlag = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            DbReadFlag = 0
        End If
    End Sub



    ''' <summary>
    ''' Fills ComboBox2 with one entry per table, showing how many distinct index names that table
    ''' has. It reads the same query twice: once to size the arrays, and once to count.
    ''' </summary>
    Sub Select_TabInd_95()
        ' 2008/02/07 表領域の索引の選択表示（５～９ｉ）
        ' 照会処理例 : 表SCOTT.EMP,DEPT,SALGRADEの索引選択のため
        Dim ss() As Integer, wrk3() As String, si As Integer
        Dim i, i1, objectCn, s As Integer, obn As String, sc As String
        Dim wrk As String, wrk2, wrk4 As String
        Dim flg As Integer
        Dim DbReadFlag As Integer = 0
        Dim sqlText As String

        G_Clear()

        wrk4 = ComboBox1.Text

        ' Single quotes in the owner name are doubled so it stays one SQL literal. SQL(115) must
        ' end with the opening quote that the appended "'" closes.
        sqlText = SQL(115) & wrk4.Replace("'", "''") & "' order by table_name,index_name"

        oleCmd = New OleDb.OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()

        wrk = ""
        objectCn = 0

        ' The first pass counts distinct table names in column 0. This relies on the ORDER BY to
        ' keep rows of one table together.
        While oleReader.Read()
            wrk2 = oleReader.GetValue(0)

            If wrk = "" Then
                objectCn = objectCn + 1 '初回はINDEXの数をカウント
                wrk = wrk2
            Else
                If wrk2 = wrk Then
                    Continue While
                Else      '表名が立ち変わった時
                    If wrk2 <> wrk Then objectCn = objectCn + 1 '新しい表ならINDEXの数をカウント
                End If
            End If
        End While

        oleReader.Close()
        oleCmd.Dispose()

        ' The arrays get 10 spare slots beyond the table count from the first pass, so the second
        ' pass can index up to that count without running past the end.
        si = objectCn + 10
        ReDim wrk3(si)
        ReDim ss(si)
        For i = 0 To si : ss(i) = 0 : Next
        ' Selectを実行する SQLコマンド
        oleCmd = New OleDb.OleDbCommand(sqlText, oleCn)
        'SQLの処理結果を読み取るためオブジェクトを作成する
        oleReader = oleCmd.ExecuteReader()
        flg = 1 '2008/01/22
        wrk = ""
        sc = ""
        objectCn = -1
        ' Second pass. A new table opens a slot with count 1. A new index name under the same
        ' table adds 1. A repeat of the same table and index on consecutive rows adds nothing.
        ' Example: rows EMP/PK, EMP/PK, EMP/IX1, DEPT/PK give EMP 2 and DEPT 1.
        While oleReader.Read()
            wrk2 = oleReader.GetValue(0)
            obn = oleReader.GetValue(1)

            If wrk = "" And sc = "" Then
                objectCn = objectCn + 1
                wrk3(objectCn) = wrk2
                ss(objectCn) = ss(objectCn) + 1
                wrk = wrk2
                sc = obn
            Else
                If wrk2 = wrk And obn = sc Then
                    i = objectCn
                Else
                    If wrk2 = wrk And obn <> sc Then
                        ss(objectCn) = ss(objectCn) + 1
                        sc = obn
                    Else
                        If wrk2 <> wrk Then
                            objectCn = objectCn + 1
                            wrk3(objectCn) = wrk2
                            ss(objectCn) = ss(objectCn) + 1
                            wrk = wrk2
                            sc = obn
                        End If
                    End If
                End If
            End If

        End While
        oleReader.Close()
        oleCmd.Dispose()

        ' objectCn started at -1 and holds the last filled slot, so adding 1 turns it into the
        ' table count. With no rows it becomes 0, the loop adds nothing, and only the Text line
        ' below runs.
        objectCn = objectCn + 1

        ComboBox2.Items.Clear()

        For i = 0 To objectCn - 1
            wrk = wrk3(i)
            ComboBox2.Items.Add(LengSet(wrk) & ss(i))
        Next

        wrk = wrk3(0)
        ComboBox2.Text = LengSet(wrk) & ss(0)

    End Sub

    ''' <summary>
    ''' Pads a name plus one space with dashes up to 23 characters, then appends the arrow label.
    ''' Example: "EMP" becomes "EMP " (4 characters) plus 19 dashes. Names of 22 or more characters
    ''' get no dashes, so the columns no longer line up.
    ''' </summary>
    Function LengSet(ByVal name As String) As String
        Dim leng As Integer, sss As String
        sss = name & " "
        leng = sss.Length
        If leng < 23 Then
            sss = sss & StrDup((23 - leng), "-")
        End If
        LengSet = sss & "---> 索引:"

    End Function

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        Dim dy, dx, y0, w0, y As Integer
        Dim TsName As String
        Dim s, sss As Integer

        ' For table (82) and index (87) views, a click in the name column at x 5 to 120 selects a
        ' row. Rows start 22 pixels down and are 14 pixels tall. Only their top 10 pixels count as
        ' a hit, and each list page shows 60 rows.
        If AppCode = 82 And (TbCadFlag = 1 Or TbGraphFlag = 1) Then     ' 2008/09/08  TbCadFlag = 1 Or を追加
            'オブジェクトのシーク位置取得
            dx = e.X
            dy = e.Y

            If 5 <= dx And dx <= 120 Then

                dy = dy - 22
                If dy < 0 Then
                    Exit Sub
                End If

                ' Example: e.Y = 50 gives dy = 28, y0 = 2 and w0 = 0. That is a hit on row 2,
                ' which becomes item 62 when Current_Table_Page_No is 2. A w0 of 10 to 13 lands in
                ' the gap between rows and is ignored.
                y0 = dy \ 14
                '各行の位置を求める
                w0 = dy - y0 * 14
                If w0 > 9 Then Exit Sub
                s = y0 + 60 * (Current_Table_Page_No - 1)
                ' Clicks below the last loaded object are ignored, so DisplayTable only receives
                ' indexes below Gra_Obj_Table_Count.
                If s > Gra_Obj_Table_Count - 1 Then Exit Sub
                DisplayTable(s)

            End If
        ElseIf AppCode = 87 And (IndCadFlag = 1 Or TbGraphFlag = 1) Then
            'オブジェクトのシーク位置取得
            dx = e.X
            dy = e.Y

            If 5 <= dx And dx <= 120 Then

                dy = dy - 22
                If dy < 0 Then
                    Exit Sub
                End If

                y0 = dy \ 14
                '各行の位置を求める
                w0 = dy - y0 * 14
                If w0 > 9 Then Exit Sub
                s = y0 + 60 * (Current_Table_Page_No - 1)
                If s > Gra_Obj_Table_Count - 1 Then Exit Sub
                DisplayTable(s)

            End If
        ElseIf AppCode = 84 And ts_page = 0 Then
            dx = e.X '表領域
            dy = e.Y
            For s = 0 To ts_nameG_count - 1
                If dy >= HitAreaY(s) And dy <= HitAreaY(s) + HitAreaH(s) _
                   And dx >= HitAreaX(s) And dx <= HitAreaX(s) + HitAreaW(s) Then
                    TsName = ts_nameG(s)
                    SelectTablespace(TsName, s)
                    TableSpaceName84 = TsName '追加
                    TableSpacei84 = s
                    ts_page = 1
                    Exit Sub
                End If
            Next

        ElseIf AppCode = 92 Then 'ロックサマリー
            dx = e.X
            dy = e.Y

            ' Lock summary. Only x 40 to 80 is checked. The row for owner s starts at iy1User +
            ' s*itaka3User + itaka2User + 8, rounded by CInt, and the click must lie strictly
            ' inside that row's itaka1User height.
            If 40 <= dx And dx <= 80 Then
                For s = 0 To NoOfOwner - 1
                    iy4User = CInt(iy1User + s * itaka3User + itaka2User + 8)

                    If dy > iy4User And dy < iy4User + itaka1User Then
                        SelectOwnerName = OwnerName(s)
                        SelectOwnerNo = s

                        SelectUserUseCG2()
                        Exit Sub
                    End If
                Next s

            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the selected page either as plain blocks (TsGraphFlag2 not 1) or as extents. When
    ''' TsGraphFlag is 1 it adds the segment-type legend from SegTypeDisp, and the plain "used
    ''' block" legend entry is shown only when TsGraphFlag is 0.
    ''' </summary>
    Sub G_TableSpace()
        Dim i, s As Integer, i1 As Integer, no As Integer, ds As Long, bg As Long
        Dim i2, linesuu As Integer
        Dim j As Integer
        Dim Gf As Graphics
        Dim SelectPage As Integer
        Dim color, segTypeNo As Integer
        Dim SolidBrush2 As SolidBrush
        Dim SolidBrush1 As SolidBrush
        Dim SolidBrush3 As SolidBrush
        Dim Font2 As Font
        Dim Font3 As Font
        Dim page As String
        Dim Gra_Block_Size2 As Integer

        Gf = PictureBox1.CreateGraphics()

        SolidBrush2 = New System.Drawing.SolidBrush(System.Drawing.Color.Red)

        SolidBrush3 = New System.Drawing.SolidBrush(System.Drawing.Color.PowderBlue)

        Font2 = New Drawing.Font("Times New Roman", 9)
        Font3 = New Drawing.Font("Times New Roman", 10)

        SolidBrush1 = New System.Drawing.SolidBrush(System.Drawing.Color.DarkBlue)


        G_Clear()
        page = ComboBox2.Text
        If page = " [表領域確定]ボタンを先に押す事" Then
            Label4.Text = "[表領域確定]ボタンが押されていません。"
            Beep()
            SolidBrush2.Dispose()
            SolidBrush3.Dispose()
            Font2.Dispose()
            Font3.Dispose()
            SolidBrush1.Dispose()
            Gf.Dispose()
            Exit Sub
        End If


        '選択した表領域の第何ページかを調べる
        For s = 0 To page_No - 1
            If page = page_String(s) Then
                SelectPage = s
                Exit For
            End If
        Next

        If TsGraphFlag2 = 1 Then
            Gf.DrawString("エクステント表示", Font3, Bru(19), 3, 3)
        Else
            Gf.DrawString("ブロック表示", Font3, Bru(19), 3, 3)
        End If
        Gf.FillRectangle(Bru(23), 150, 6, 8, 8) 'ヘッダーブロック
        Gf.DrawRectangle(System.Drawing.Pens.Black, 150, 6, 8, 8)
        Gf.DrawString("表領域ヘッダーブロック", Font2, SolidBrush1, 160, 3)
        Gf.FillRectangle(System.Drawing.Brushes.White, 300, 6, 8, 8) '未使用ブロック
        Gf.DrawRectangle(System.Drawing.Pens.Black, 300, 6, 8, 8)
        Gf.DrawString("未使用ブロック", Font2, SolidBrush1, 310, 3)
        If TsGraphFlag = 0 Then
            Gf.FillRectangle(System.Drawing.Brushes.Aquamarine, 410, 6, 8, 8) '使用ブロック '2008/12/02
            Gf.DrawRectangle(System.Drawing.Pens.Black, 410, 6, 8, 8)
            Gf.DrawString("使用ブロック", Font2, SolidBrush1, 420, 3)
        End If
        Gf.DrawString("ブロックサイズ=" & Gra_Block_Size.ToString & " バイト", Font2, SolidBrush1, 580, 3)

        ' Same page range rule as G_IndexCad: page p holds zero-based block indexes p*12800 to
        ' (p+1)*12800-1.
        ds = SelectPage * 12800
        bg = (SelectPage + 1) * 12800 - 1

        If TsGraphFlag = 1 Then SegTypeDisp()

        '青枠セット(selectPage)
        no = page_block(SelectPage)
        G_Rect_Free(no, TsGraphFlag, AppCode)
        G_Rect_Dimm(no, SelectPage, AppCode)

        If SelectPage = 0 Then
            For i = 0 To 7
                G_Rect_Red(i, TsGraphFlag, AppCode)
            Next
        End If

        ' Every in-range block of every extent is passed to G_Rect_Use with its segment type code,
        ' and the block offset within the page is i - 12800*SelectPage.
        For s = 0 To Gra_Block_Count - 1
            i = Gra_Block_Id(s) - 1
            i1 = Gra_Blocks(s)
            segTypeNo = Gra_Seg_Type(s)
            For j = 0 To i1 - 1
                If ds <= i And i <= bg Then
                    '表示対象のセグメントナンバーがある場合
                    i2 = i - 12800 * SelectPage
                    G_Rect_Use(i2, TsGraphFlag, segTypeNo)
                End If
                i = i + 1
            Next

        Next
        Label4.Text = page & " の範囲を表示しています。"
        G_Rect_Block(no, TsGraphFlag)   'ﾌﾞﾛｯｸ番号、表示する時

        ' In extent mode a second pass marks each block's position inside its extent: 0 for the
        ' first, 2 for the last and 1 for the rest. A one-block extent gets only 0, and a
        ' two-block extent gets 0 then 2. The pass repeats G_Rect_Use before G_Rect_Block2 for the
        ' same cell.
        If TsGraphFlag2 = 1 Then  'ｴｸｽﾃﾝﾄ表示の場合
            For s = 0 To Gra_Block_Count - 1 'ｴｸｽﾃﾝﾄ先頭ブロックidセット
                i = Gra_Block_Id(s) - 1
                i1 = Gra_Blocks(s)
                segTypeNo = Gra_Seg_Type(s)

                For j = 0 To i1 - 1
                    If j = 0 Then
                        color = 0
                    ElseIf j = i1 - 1 Then
                        color = 2
                    Else
                        color = 1
                    End If
                    If ds <= i And i <= bg Then
                        '表示対象のセグメントナンバーがある場合
                        i2 = i - 12800 * SelectPage
                        G_Rect_Use(i2, TsGraphFlag, segTypeNo)
                        G_Rect_Block2(i2, color, segTypeNo)
                    End If
                    i = i + 1
                Next
            Next
        End If

        SolidBrush2.Dispose()
        SolidBrush3.Dispose()
        Font2.Dispose()
        Font3.Dispose()
        SolidBrush1.Dispose()
        Gf.Dispose()
    End Sub

    ''' <summary>
    ''' ブロック色の分類を表示する。ブロック表示の場合
    ''' </summary>
    ''' <remarks></remarks>
    Sub SegTypeDisp()
        Dim s As Integer, l As Integer
        Dim SolidBrush1 As SolidBrush
        Dim Font2 As Font
        Dim Gra As Graphics

        Gra = PictureBox1.CreateGraphics()

        Font2 = New Drawing.Font("Times New Roman", 9)
        SolidBrush1 = New System.Drawing.SolidBrush(System.Drawing.Color.DarkBlue)

        ' Swatch colours 0 to 6 are placed on rows 0, 3, 5, 7, 9, 10 and 11, leaving the other
        ' rows without a swatch.
        For s = 0 To 6
            Select Case s
                Case 0
                    l = 0
                Case 1
                    l = 3
                Case 2
                    l = 5
                Case 3
                    l = 7
                Case 4
                    l = 9
                Case 5
                    l = 10
                Case 6
                    l = 11
            End Select
            Gra.FillRectangle(Bru(s), 15, 43 + 18 * l, 8, 8)
            Gra.DrawRectangle(Pen(50), 15, 43 + 18 * l, 8, 8)
        Next

        ' The 11 segment names fill rows 0 to 5, then 7, 9, 10, 11 and 12. This keeps rows 6 and 8
        ' free for the two rollback captions drawn below.
        For s = 0 To 10
            l = s
            If s = 6 Then l = 7
            If s = 7 Then l = 9
            If s = 8 Then l = 10
            If s = 9 Then l = 11
            If s = 10 Then l = 12
            Gra.DrawString(Gra_Seg_Name(s), Font2, SolidBrush1, 25, 40 + 18 * l)
        Next
        l = 6
        Gra.DrawString("(手動ﾛｰﾙﾊﾞｯｸｾｸﾒﾝﾄﾞ)", Font2, SolidBrush1, 20, 40 + 18 * l)
        l = 8
        Gra.DrawString("(自動ﾛｰﾙﾊﾞｯｸｾｸﾒﾝﾄﾞ)", Font2, SolidBrush1, 20, 40 + 18 * l)

        Font2.Dispose()
        SolidBrush1.Dispose()
        Gra.Dispose()

    End Sub

    ''' <summary>
    ''' Prepares the rollback-segment screen. It sets up the buttons and combo boxes, records
    ''' whether undo management is AUTO in rbAutoFlag, and loads every tablespace name with its
    ''' block count for Select_Rb_83 to use.
    ''' </summary>
    Sub RollbackSegCG()
        On Error GoTo DbError
        Dim i1, ts, ii As Integer
        Dim obj As New Cl1
        Dim DbReadFlag As Integer = 0
        Dim R_SM_TS_LI2, LineMax As Integer
        Dim sqlText As String
        Dim Rb_Auto As String

        LineMax = 200
        R_SM_TS_LI2 = 0
        ' A LoginCheck result of 0 leaves the screen unchanged.
        If obj.LoginCheck() = 0 Then Exit Sub

        Panel1.Height = 0
        TreeView1.Width = 0

        Label3.Text = "ロールバック・セグメント配置情報"
        Button6.Left = B6Left
        Button8.Text = "ﾌﾞﾛｯｸ表示"
        Button9.Text = "ｴｸｽﾃﾝﾄ表示"
        Button4.Text = "表領域確定"
        Button5.Text = "ページ確定"

        Button4.Visible = True
        Button6.Visible = True
        Button8.Visible = True
        Button9.Visible = True
        ComboBox1.Visible = True
        ComboBox2.Visible = True


        ' Only the first row is read, and its column 1 is compared with "AUTO". Any other value,
        ' including a different letter case, sets rbAutoFlag to 0.
        sqlText = SQL(31) & "'undo_management'"
        oleCmd = New OleDb.OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()
        oleReader.Read()
        Rb_Auto = oleReader.GetValue(1)
        oleReader.Close()
        oleCmd.Dispose()

        If Rb_Auto = "AUTO" Then
            rbAutoFlag = 1
        Else
            rbAutoFlag = 0
        End If

        ' Selectを実行する SQLコマンド
        oleCmd = New OleDb.OleDbCommand(SQL(60), oleCn)
        'SQLの処理結果を読み取るためオブジェクトを作成する
        oleReader = oleCmd.ExecuteReader()
        DbReadFlag = 1
        ts = 0
        ' The name is stored before the limit test, so index 200 is written when the 201st row
        ' arrives. Gra_ts_name therefore needs room for 201 entries. Hitting the limit jumps to
        ' Proc_End3 without setting Gra_ts_count.
        While oleReader.Read()
            Gra_ts_name(ts) = oleReader.GetValue(0)

            ts = ts + 1

            If ts > LineMax Then
                MsgBox("表領域の数が制限数 : " & LineMax & " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
                GoTo Proc_End3
            End If
        End While

        oleReader.Close()
        oleCmd.Dispose()
        DbReadFlag = 0

        Gra_ts_count = ts

        ' One query per tablespace reads its total block count from column 0 into Gra_TSBlocks, at
        ' the same index as the name. Select_Rb_83 later pages the map with these counts.
        For i1 = 0 To Gra_ts_count - 1
            sqlText = SQL(61) & "'" & Gra_ts_name(i1).Replace("'", "''") & "'"
            oleCmd = New OleDb.OleDbCommand(sqlText, oleCn)
            oleReader = oleCmd.ExecuteReader()
            DbReadFlag = 1
            oleReader.Read()
            Gra_TSBlocks(i1) = oleReader.GetValue(0)


            oleReader.Close()
            oleCmd.Dispose()
            DbReadFlag = 0
        Next

        ComboBox1.Items.Clear()
        ComboBox1.Text = Gra_ts_name(1)

        ComboBox2.Items.Clear()
        ComboBox2.Text = " [表領域確定]ボタンを先に押す事"

        For ii = 0 To Gra_ts_count - 1
            ComboBox1.Items.Add(Gra_ts_name(ii))
        Next

        Button5.Text = "ページ確定"

        Button5.Visible = True

        Label4.Text = "表領域を選択して[表領域確定]ボタンを押して下さい。"

        ' Leaves before the labels so a normal run does not reach the error message.
        Exit Sub

DbError:
        MsgBox(Err.Number & ":" & Err.Description)
' Reached both after an error message and from the tablespace-limit jump. An open reader is closed
' only while DbReadFlag is 1.
Proc_End3:
        If DbReadFlag = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            DbReadFlag = 0
        End If
    End Sub

    ''' <summary>
    ''' Splits the tablespace chosen in ComboBox1 into display pages and loads its extents ordered
    ''' by block id. This state must be set before G_TableSpace or G_IndexCad can draw a page.
    ''' </summary>
    Sub Select_Rb_83()
        ' 2007/01/28 ： ページ数が整数で割り切れない場合ループで例外エラーになる。
        '
        Dim obj As New Cl1
        Dim Page_No_No, ts As Integer
        Dim i As Integer
        Dim ii As Integer
        Dim page_Start As Long
        Dim page_End As Long
        Dim DbReadFlag As Integer = 0
        Dim sqlText, objectby, turn, objectds As String
        Dim flg, page_start2, page_end2, blocks As Long

        Dim SEGMENT_NAME As String
        Dim sflg As Long
        Dim INDEX_NAME As String
        Dim OBJECT_NAME As String

        Dim L_SM_TS_LI3 As Integer

        G_Clear()
        Gra_Sel_ts_name = ComboBox1.Text()

        ' Page_No_No stays 0 when the name is not in the list, so the first tablespace's block
        ' count is used.
        For ii = 0 To Gra_ts_count - 1
            If Gra_Sel_ts_name = Gra_ts_name(ii) Then
                Page_No_No = ii
                Exit For
            End If
        Next

        blocks = Gra_TSBlocks(Page_No_No)
        ' Integer division gives the full 12800-block pages, and any remainder becomes one shorter
        ' last page. Example: 30000 blocks gives pages of 12800, 12800 and 4400, and page_No = 3.
        page_No = blocks \ 12800

        For ii = 0 To page_No - 1
            page_block(ii) = 12800
        Next

        blocks = blocks - (12800 * page_No)

        '補正
        If blocks > 0 Then
            page_block(page_No) = blocks
            page_No = page_No + 1
        End If

        ' Selectを実行する SQLコマンド
        sqlText = SQL(53) & "'" & Gra_Sel_ts_name.Replace("'", "''") & "'"
        oleCmd = New OleDb.OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()
        DbReadFlag = 1
        oleReader.Read()
        Gra_Block_Size = oleReader.GetValue(0)

        oleReader.Close()
        oleCmd.Dispose()
        DbReadFlag = 0

        ts = page_No

        ComboBox2.Items.Clear()
        For i = 0 To page_No - 1
            ' Converting i to Long first makes the product Long arithmetic. As Integer, 21 × 8192
            ' × 12800 would already exceed Integer's range. Assigning the Double quotient to Long
            ' rounds to the nearest MB. Example: block size 8192 and page 1 of 4400 blocks gives a
            ' start of 100 and an end of 100 + 34.375, shown as 134.
            page_Start = CLng(i) * Gra_Block_Size * 12800 / 1024 / 1024
            page_End = page_Start + ((Gra_Block_Size * page_block(i)) / 1024 / 1024)
            objectds = page_Start.ToString & "MB -> " & page_End.ToString & "MB"
            page_String(i) = (i + 1).ToString & "page : " & page_block(i).ToString & "ﾌﾞﾛｯｸ " & objectds
            ComboBox2.Items.Add(page_String(i))
        Next

        ComboBox2.Text = page_String(0)

        ' Selectを実行する SQLコマンド
        sqlText = SQL(44) & "'" & Gra_Sel_ts_name.Replace("'", "''") & "' ORDER BY BLOCK_ID"
        ' Each extent row gives its starting block id, its block count and a segment type name,
        ' which GetSegCode turns into the code stored in Gra_Seg_Type. Gra_Block_Count then bounds
        ' the drawing loops.
        oleCmd = New OleDb.OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()
        DbReadFlag = 1
        ts = 0
        While oleReader.Read()
            Gra_Block_Id(ts) = oleReader.GetValue(0)
            Gra_Blocks(ts) = oleReader.GetValue(1)
            objectby = oleReader.GetValue(2)
            Gra_Seg_Type(ts) = obj.GetSegCode(objectby)

            ts = ts + 1
        End While

        oleReader.Close()
        oleCmd.Dispose()
        DbReadFlag = 0

        Gra_Block_Count = ts
        Beep()
    End Sub
End Class
