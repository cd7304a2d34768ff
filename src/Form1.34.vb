' Draws onto PictureBox1 through CreateGraphics two charts for a tablespace and the frame, scale
' and row grid of a two-sided cache hit-rate chart; none of it persists, so anything painted over
' the box erases it. SelectTablespace runs two grouped queries for one tablespace, one by segment
' type and one by owner, and draws each as a stacked horizontal bar with a legend and leader
' lines. The cache routines share countC, DispMode and InitialTime with the rest of the form and
' repeat the same layout: plots at x 72 to 532 and 732 to 1192, rows between y 30 and 855.
' CacheHitCG draws the frame and row lines, then calls CacheMemori for the scale, then the data
' routines in a fixed order. CacheAreaClear, CacheLine and CacheStartSet repaint parts of that
' layout later.
Imports System.Drawing.Drawing2D

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Queries segment usage for tablespace ts_name, then draws a segment-type bar (lower) and a
    ''' per-owner bar (upper), each with legend boxes on the right and leader lines from each bar
    ''' slice to its legend row. ts_code selects the tablespace's total size through totalG.
    ''' </summary>
    Sub SelectTablespace(ByVal ts_name As String, ByVal ts_code As Integer)
        ' Any failure jumps to ErrJp, which shows the error, closes a reader left open and
        ' disposes every pen, brush, font and the Graphics.
        On Error GoTo ErrJp 'エラージャンプ
        Dim ClSub0 As New Cl1
        Dim i, GB_width, GB_left, GB_height, GB_half, GB_half2, GB_D, GB_size As Integer
        Dim MB_width, MB_width_t, MB_space, MB_left, MB_left2, MB_top, MB_top2, MB_h As Integer
        Dim ObjAry_count, ObjAry_count2, UnderTen, SumSegment2 As Integer
        Dim TotalSize, MB_SizeG As Double
        Dim TotalBlockSize, SumSpace, FregeG As Long
        Dim MB_UnitName, MB_text, SegmentName, TimeText As String
        Dim CommandTextG, CommandTextG2 As String

        Dim g As System.Drawing.Graphics = Me.PictureBox1.CreateGraphics() 'グラフィックオブジェクトの作成
        Dim myFont9 As New System.Drawing.Font("Times New Roman", 9) '場所表示用フォント
        Dim myFont10 As New System.Drawing.Font("Times New Roman", 10) '場所表示用フォント
        Dim myFont14 As New System.Drawing.Font("Times New Roman", 14) '場所表示用フォント
        Dim myFont16 As New System.Drawing.Font("Times New Roman", 16) '場所表示用フォント
        Dim myBrush1 As New System.Drawing.SolidBrush(Color.DarkBlue) 'ブラシの作成（文字用）
        Dim myBrush2 As New System.Drawing.SolidBrush(Color.DarkGreen) 'ブラシの作成（文字演用）
        Dim myBrush3 As New System.Drawing.SolidBrush(Color.Crimson) 'ブラシの作成（文字演用）
        Dim Pen1 As New System.Drawing.Pen(Color.DarkGreen, 2) 'ペンの作成
        Dim Pen1B As New System.Drawing.Pen(Color.DarkGreen, 1) 'ペンの作成
        Dim Pen2 As New System.Drawing.Pen(Color.Red, 2) 'ペンの作成
        Dim Pen2B As New System.Drawing.Pen(Color.Red, 1) 'ペンの作成
        ' Set to 1 only while a reader is open, so the error handler knows whether OleReader and
        ' OleCmd need closing.
        Dim reccnt As Integer = 0
        ' Starts with 51 slots; the owner loop grows it with ReDim Preserve when more rows arrive.
        Dim ObjAry(50) As String
        Dim SeginNoName(8) As String 'セグメント名
        ' Colour indexes passed to Bru2: MB_UsedT(i) colours segment slot i and MB_Used_YT(i)
        ' colours owner slot i, in both bar and legend.
        Dim MB_UsedT(50), MB_Used_YT(50) As Integer
        Dim Segment(7) As Long 'セグメントの容量
        Dim SumSegment As Long 'セグメントの合計容量
        Dim aaa As Long
        Dim objAryG(100) As Long 'オブジェクトサイズ
        ' Pos_t1/Pos_t2 hold a segment legend box's left x and mid y; Pos_t3/Pos_t4 hold its bar
        ' slice's centre x and bar bottom y.
        Dim Pos_t1(8), Pos_t2(8), Pos_t3(8), Pos_t4(8) As Integer '場所情報
        Dim HAB_Pos1(50), HAB_Pos2(50) As Integer '塗りつぶし場所
        Dim HAV_Pos1(50), HAV_Pos2(50) As Integer '塗りつぶし場所
        ' 1 marks an empty segment slot, whose leader line is later drawn dotted and without an
        ' arrow stroke.
        Dim UndarFlag(8) As Integer

        MB_UsedT(0) = 140
        MB_UsedT(1) = 124
        MB_UsedT(2) = 48
        MB_UsedT(3) = 26
        MB_UsedT(4) = 123
        MB_UsedT(5) = 101
        MB_UsedT(6) = 110
        MB_UsedT(7) = 77
        MB_UsedT(8) = 45
        MB_UsedT(9) = 55
        MB_UsedT(10) = 60
        MB_UsedT(11) = 65
        MB_UsedT(12) = 70

        MB_Used_YT(0) = 140
        MB_Used_YT(1) = 124
        MB_Used_YT(2) = 48
        MB_Used_YT(3) = 26
        MB_Used_YT(4) = 123
        MB_Used_YT(5) = 101
        MB_Used_YT(6) = 110
        MB_Used_YT(7) = 45
        MB_Used_YT(8) = 55
        MB_Used_YT(9) = 60
        MB_Used_YT(10) = 65
        MB_Used_YT(11) = 70
        MB_Used_YT(12) = 76
        MB_Used_YT(13) = 85

        MB_Used_YT(50) = 77

        ' Legend row i prints SeginNoName(i) beside Segment(7 - i), so name indexes run mirrored
        ' to segment slots: "空きエリア" labels Segment(7), the free space.
        SeginNoName(0) = "空きエリア"
        SeginNoName(1) = "CLUSTER"
        SeginNoName(2) = "CACHE"
        SeginNoName(3) = "LOB Type"
        SeginNoName(4) = "UNDO"
        SeginNoName(5) = "ROLLBACK"
        SeginNoName(6) = "INDEX"
        SeginNoName(7) = "TABLE"

        Pen1B.DashStyle = DashStyle.Dot

        MB_UnitName = "####0.00mb"
        GB_left = 20
        GB_width = 970
        MB_top = 300
        MB_left = 20
        MB_width = 970
        MB_space = 20

        ' The ? placeholder is bound by position; OLE DB commands ignore the parameter name given
        ' to AddWithValue.
        CommandTextG = SQL(67) & "? GROUP BY SEGMENT_TYPE"

        ' Owners come back largest first, so the folding step below merges the smallest ones into
        ' the "other users" entry.
        CommandTextG2 = SQL(68) & "? GROUP BY OWNER ORDER BY "
        CommandTextG2 = CommandTextG2 & "SUM(BYTES) DESC"

        ' Clears the picture box before the new charts are drawn.
        G_Clear()

        For i = 0 To 7
            Segment(i) = 0
        Next i

        SumSegment = 0
        OleCmd = New System.Data.OleDb.OleDbCommand(CommandTextG, Module1.oleCn)
        OleCmd.Parameters.AddWithValue("@ts_name", ts_name)

        OleReader = OleCmd.ExecuteReader()
        reccnt = 1
        Do While OleReader.Read() = True

            SegmentName = OleReader.GetValue(0)
            aaa = OleReader.GetValue(1)
            ' GetSegCode is 1-based, so the slot is code - 1; several segment types that map to
            ' one code add into the same slot.
            Segment(ClSub0.GetSegCode(SegmentName) - 1) += aaa
            SumSegment = SumSegment + aaa

        Loop
        'レコードセットをクローズ
        OleReader.Close()
        OleCmd.Dispose()
        reccnt = 0

        ' Total bytes of the tablespace; every slice width is scaled against this, so a zero total
        ' breaks the width divisions.
        TotalBlockSize = totalG(ts_code)

        ' Slot 7 is overwritten with free space (total minus used), whatever the query put there.
        Segment(7) = TotalBlockSize - SumSegment

        For i = 0 To 100
            objAryG(i) = 0
        Next i

        SumSpace = 0

        OleCmd = New System.Data.OleDb.OleDbCommand(CommandTextG2, Module1.oleCn)
        OleCmd.Parameters.AddWithValue("@ts_name", ts_name)

        OleReader = OleCmd.ExecuteReader()
        reccnt = 1
        i = 0
        Do While OleReader.Read() = True

            ' The arrays keep their declared sizes until i passes their upper bound, then grow one
            ' element at a time.
            If i > UBound(ObjAry) Then ReDim Preserve ObjAry(i)
            If i > UBound(objAryG) Then ReDim Preserve objAryG(i)
            ObjAry(i) = OleReader.GetValue(0)
            objAryG(i) = OleReader.GetValue(1)
            SumSpace = SumSpace + objAryG(i)
            i = i + 1

        Loop
        ' ObjAry_count is the real owner count; ObjAry_count2 is the number of bar entries,
        ' changed by folding and by the free-space entry.
        ObjAry_count = i
        ObjAry_count2 = i
        'レコードセットをクローズ
        OleReader.Close()
        OleCmd.Dispose()
        reccnt = 0

        ' With 15 or more owners, entries 15 onward are added into entry 14. Example: 20 owners
        ' gives entry 14 holding owners 14 to 19 and the label "その他ユーザ:6" (20 - 14), leaving 15
        ' entries.
        If ObjAry_count >= 15 Then
            For i = 15 To ObjAry_count - 1
                objAryG(14) = objAryG(14) + objAryG(i)
            Next i
            ObjAry(14) = "その他ユーザ:" & ObjAry_count - 14
            ObjAry_count2 = 15
        End If

        ' Appends free space (total minus owner bytes) as the last entry, so the owner bar spans
        ' the full width when scaled by the total.
        objAryG(ObjAry_count2) = TotalBlockSize - SumSpace
        ObjAry(ObjAry_count2) = "空きエリア"
        ObjAry_count2 = ObjAry_count2 + 1

        '表示部分
        TS_t = Now

        ' Up to 10 owners uses taller bars (50 px) and 22 px legend rows; more owners switch to 35
        ' px bars, 20 px rows and lower positions.
        If ObjAry_count <= 10 Then
            UnderTen = 0
            GB_height = 50
            GB_half = 50
            GB_half2 = 22
            MB_top = 480
            GB_D = 550
            MB_top2 = 300
        Else
            UnderTen = 1
            GB_height = 35
            GB_half = 35
            GB_half2 = 20
            MB_top = 550
            GB_D = 605
            MB_top2 = 370
        End If

        ' Draws the segment legend, one 215 x 15 box per slot, starting 20 px below the lower bar.
        For i = 0 To 7

            MB_text = Format(Segment(7 - i) / 1024 / 1024, MB_UnitName)
            MB_text = " (" & MB_text & ")"
            ' Example with 10 or fewer owners: row 0 is at 550 + 50 + 20 = 620 and each later row
            ' is 22 px lower, so row 7 is at 774.
            MB_width_t = i * GB_half2 + GB_D + GB_height + 20

            g.FillRectangle(Bru2(MB_UsedT(7 - i)), MB_left + MB_width, MB_width_t, 215, 15)

            g.DrawRectangle(Pens.Black, MB_left + MB_width, MB_width_t, 215, 15)

            g.DrawString(SeginNoName(i), myFont9, myBrush1, MB_left + MB_width + 3, MB_width_t + 1)
            g.DrawString(MB_text, myFont9, myBrush1, MB_left + MB_width + 85 + 30, MB_width_t + 1)

            '描画場所の座標
            Pos_t1(7 - i) = MB_left + MB_width
            ' The +8 aims the leader line at about the middle of the 15 px legend box.
            Pos_t2(7 - i) = MB_width_t + 8

        Next i

        ' Outlines of both bars; each is drawn again after the fills, which paint over them.
        g.DrawRectangle(Pens.Black, GB_left, MB_top, GB_width, GB_height)
        g.DrawRectangle(Pens.Black, MB_left, GB_D, MB_width, GB_half)

        '＜全体の線グラフの標記＞
        '----------------------------------------------------------------------
        TotalSize = 0

        ' Lays the segment slices left to right, each starting where the previous one ended.
        For i = 0 To 7

            ' The width is rounded to whole pixels. Example: total 1000 bytes and a 300-byte
            ' segment gives 970 * 300 / 1000 = 291 px.
            GB_size = (MB_width * Segment(i)) / TotalBlockSize

            ' TotalSize sums the rounded widths, so the slices join without gaps; rounding can
            ' leave the last edge a pixel or two short of the frame.
            MB_left2 = MB_left + TotalSize
            g.FillRectangle(Bru2(MB_UsedT(i)), MB_left2, GB_D, GB_size, GB_half)

            TotalSize = TotalSize + GB_size

            '描画場所の座標
            Pos_t3(i) = MB_left2 + GB_size / 2
            Pos_t4(i) = GB_D + GB_half

            ' An empty segment still gets a zero-width slice and a legend row, but its line is
            ' marked to be drawn dotted.
            If Segment(i) > 0 Then
                UndarFlag(i) = 0
            Else
                UndarFlag(i) = 1
            End If

        Next i

        ' Redraws the outline over the filled slices.
        g.DrawRectangle(Pens.Black, MB_left, GB_D, MB_width, GB_half)

        '＜ユーザー別の線グラフの標記＞
        '----------------------------------------------------------------------
        TotalSize = 0

        ' With the flag set, the free-space entry is zeroed and widths are scaled by owner bytes
        ' only, so the owners alone fill the bar.
        If TableSpaceUseFlag = 1 Then
            objAryG(ObjAry_count2 - 1) = 0
        End If
        For i = 0 To ObjAry_count2 - 1

            If TableSpaceUseFlag = 0 Then
                MB_SizeG = (GB_width * objAryG(i)) / TotalBlockSize
            Else
                MB_SizeG = (GB_width * objAryG(i)) / SumSpace
            End If
            GB_size = MB_SizeG

            MB_left2 = GB_left + TotalSize

            ' The last entry is always free space and always uses colour 77, whatever the owner
            ' count.
            If i = ObjAry_count2 - 1 Then
                g.FillRectangle(Bru2(77), MB_left2, MB_top, GB_size, GB_height)
            Else
                g.FillRectangle(Bru2(MB_Used_YT(i)), MB_left2, MB_top, GB_size, GB_height)
            End If

            TotalSize = TotalSize + MB_SizeG

            '描画場所の座標
            HAB_Pos1(i) = MB_left2 + GB_size / 2
            HAB_Pos2(i) = MB_top

        Next i

        g.DrawRectangle(Pens.Black, GB_left, MB_top, GB_width, GB_height)
        g.DrawString("全容量", myFont9, myBrush1, GB_left + GB_width + 10, MB_top)
        ' The "/" operator gives a fractional KB value, so the figure is not rounded.
        g.DrawString(": " & TotalBlockSize / 1024 & " KB", myFont10, myBrush1, GB_left + GB_width + 80, MB_top)
        g.DrawString("使用容量", myFont9, myBrush1, GB_left + GB_width + 10, MB_top + 15)
        g.DrawString(": " & SumSegment / 1024 & " KB", myFont10, myBrush1, GB_left + GB_width + 80, MB_top + 15)

        ' With 10 or more owners the gap drops to 10 px. This threshold includes exactly 10, while
        ' the layout switch above starts at 11.
        If ObjAry_count >= 10 Then
            MB_space = 10
        End If

        ' The legend start moves up by one row for each entry, so its bottom stays at MB_top2 +
        ' 160 - MB_space. Example: 5 owners plus free space, small layout: 300 - (22 * 6 + 20) +
        ' 160 = 308, and rows end at 308 + 132 = 440.
        MB_h = MB_top2 - (GB_half2 * ObjAry_count2 + MB_space) + 160

        For i = 0 To ObjAry_count2 - 1
            MB_text = Format(objAryG(i) / 1024 / 1024, MB_UnitName)
            MB_text = " (" & MB_text & ")"
            ' Rows go down by GB_half2 from MB_h, in the same order as the bar slices.
            MB_width_t = GB_half2 * i + MB_h

            If i = ObjAry_count2 - 1 Then
                g.FillRectangle(Bru2(77), MB_left + GB_width, MB_width_t, 215, 15)
            Else
                g.FillRectangle(Bru2(MB_Used_YT(i)), MB_left + GB_width, MB_width_t, 215, 15)
            End If

            g.DrawRectangle(Pens.Black, MB_left + GB_width, MB_width_t, 215, 15)

            ' In used-only mode the free-space row keeps its colour box but shows a note instead
            ' of a name and size.
            If TableSpaceUseFlag = 1 And i = ObjAry_count2 - 1 Then
                g.DrawString("空きエリアの表示は省略。", myFont9, myBrush1, MB_left + MB_width + 3, MB_width_t + 1)
            Else
                g.DrawString(ObjAry(i), myFont9, myBrush1, MB_left + MB_width + 3, MB_width_t + 1)
                g.DrawString(MB_text, myFont9, myBrush1, MB_left + MB_width + 85 + 30, MB_width_t + 1)
            End If

            '描画場所の座標
            HAV_Pos1(i) = MB_left + GB_width
            HAV_Pos2(i) = MB_width_t + 8

        Next i

        '項目の線
        For i = 0 To 7

            ' Leader lines go from the legend box across to the slice centre, then down to the bar
            ' bottom; filled slots also get a short arrow stroke.
            If UndarFlag(i) = 1 Then
                g.DrawLine(Pen1B, Pos_t3(i), Pos_t2(i), Pos_t1(i), Pos_t2(i))
                g.DrawLine(Pen1B, Pos_t3(i), Pos_t2(i), Pos_t3(i), Pos_t4(i))
            Else
                g.DrawLine(Pen1, Pos_t3(i), Pos_t2(i), Pos_t1(i), Pos_t2(i))
                g.DrawLine(Pen1, Pos_t3(i), Pos_t2(i), Pos_t3(i), Pos_t4(i))
                g.DrawLine(Pen1, Pos_t3(i), Pos_t4(i), Pos_t3(i) - 4, Pos_t4(i) + 8)
            End If

        Next i

        '項目の線
        For i = 0 To ObjAry_count2 - 1

            ' Owner lines go from the legend row to the slice centre, then to the bar top; the
            ' layout with more than 10 owners uses the thinner red pen.
            If UnderTen = 0 Then
                g.DrawLine(Pen2, HAB_Pos1(i), HAV_Pos2(i), HAV_Pos1(i), HAV_Pos2(i))
                g.DrawLine(Pen2, HAB_Pos1(i), HAV_Pos2(i), HAB_Pos1(i), HAB_Pos2(i))
                g.DrawLine(Pen2, HAB_Pos1(i), HAB_Pos2(i), HAB_Pos1(i) - 4, HAB_Pos2(i) - 8)
            Else
                g.DrawLine(Pen2B, HAB_Pos1(i), HAV_Pos2(i), HAV_Pos1(i), HAV_Pos2(i))
                g.DrawLine(Pen2B, HAB_Pos1(i), HAV_Pos2(i), HAB_Pos1(i), HAB_Pos2(i))
                g.DrawLine(Pen2B, HAB_Pos1(i), HAB_Pos2(i), HAB_Pos1(i) - 4, HAB_Pos2(i) - 8)
            End If

        Next i

        '----------------------------------------------------------------------

        '＜セグメントの数＞
        '----------------------------------------------------------------------
        SumSegment2 = 0
        ' Counts the non-empty segment types in slots 0 to 6; slot 7, the free space, is left out.
        For i = 0 To 6
            If Segment(i) > 0 Then
                SumSegment2 = SumSegment2 + 1
            End If
        Next

        ' Same value as Segment(7), shown in bytes in the header.
        FregeG = TotalBlockSize - SumSegment

        '----------------------------------------------------------------------
        'テキストの記述
        g.DrawString("表領域名", myFont14, myBrush1, 370, 5)          '文字列の表示
        g.DrawString(": " & ts_name, myFont14, myBrush1, 460, 3)          '文字列の表示
        g.DrawString("使用ユーザ数", myFont9, myBrush2, 750, 20)          '文字列の表示
        g.DrawString(": " & ObjAry_count, myFont10, myBrush2, 825, 20)          '文字列の表示
        g.DrawString("セグメント種類数", myFont9, myBrush1, MB_left + MB_width + 10, GB_D + GB_half / 2)          '文字列の表示
        g.DrawString(": " & SumSegment2, myFont9, myBrush1, MB_left + MB_width + 110, GB_D + GB_half / 2)          '文字列の表示

        '---

        g.DrawString("全容量(バイト)", myFont9, myBrush2, 5, 2)          '文字列の表示
        g.DrawString(": " & TotalBlockSize, myFont10, myBrush2, 120, 2)          '文字列の表示
        g.DrawString("使用容量(バイト)", myFont9, myBrush2, 5, 16)          '文字列の表示
        g.DrawString(": " & SumSegment, myFont10, myBrush2, 120, 16)          '文字列の表示
        g.DrawString("空き容量(バイト)", myFont9, myBrush2, 5, 30)          '文字列の表示
        g.DrawString(": " & FregeG, myFont10, myBrush2, 120, 30)          '文字列の表示

        '----------------------------------------------------------------------

        '----------------------------------------------------------------------
        g.DrawString("線が点線の場合はデータがない事を意味します。", myFont9, myBrush3, 340, 24)          '文字列の表示

        '----------------------------------------------------------------------

        '----時間表示
        TimeText = "測定時間 : " & Format(TS_t, "yyyy年M月d日 H:mm:ss tt")
        g.DrawString(TimeText, myFont9, myBrush1, 750, 2) '文字列の表示

        ' Shows the back and zoom buttons that apply to this chart view.
        Button8.Text = "前グラフに戻る"
        Button9.Text = "使用域拡大"
        Button10.Text = "使用域標準"

        Button8.Visible = True
        Button8.Enabled = True

        Button9.Visible = True
        Button10.Visible = True

        Label4.Text = "前グラフに戻る時は [前グラフに戻る] ボタンを押して下さい。"


        'フォントの解放
        myFont9.Dispose()
        myFont10.Dispose()
        myFont14.Dispose()
        myFont16.Dispose()
        myBrush1.Dispose()
        myBrush2.Dispose()
        myBrush3.Dispose()

        Pen1.Dispose()
        Pen1B.Dispose()
        Pen2.Dispose()
        Pen2B.Dispose()
        g.Dispose()

        Exit Sub


        'エラーがあった場合の処理---
ErrJp:

        Call MsgBox(Err.Number & ":" & Err.Description)
        ' Closes the reader only if the failure came while it was open.
        If reccnt = 1 Then
            'レコードセットをクローズ
            OleReader.Close()
            OleCmd.Dispose()
            reccnt = 0
        End If

        ' Releases the same drawing objects the normal path disposes one by one.
        DisposeAll(myFont9, myFont10, myFont14, myFont16, myBrush1, myBrush2, myBrush3, Pen1, Pen1B, Pen2, Pen2B, g)

        Exit Sub
    End Sub

    ''' <summary>
    ''' Prepares the form for the cache hit-rate view: checks login, hides the panel and tree,
    ''' relabels the buttons and zeroes the cache counters.
    ''' </summary>
    Sub CacheCG()

        'クラス式の定義
        Dim ClAF As New Cl1
        Dim i As Integer

        'ログインチェック
        If ClAF.LoginCheck = 0 Then
            Exit Sub
        End If

        ' Mode 0 makes CacheMemori draw the hit-rate scale rather than the data scale.
        Module1.DispMode = 0

        Panel1.Height = 0
        ' Setting the size to zero hides these controls without changing their Visible state.
        TreeView1.Width = 0

        Button5.Text = "描画開始" 'ボタンの名前を変更
        Button5.Visible = True 'ボタンの表示

        Button6.Visible = True '★戻るボタンの表示
        Button6.Left = B6Left '★初期位置に移動

        Label3.Text = "キャッシュ・ヒット率"

        ' Zeroes indexes 0 to 27 of each of the six counter arrays, so later readings start with
        ' no previous values.
        For i = 0 To 27
            CPercent(i) = 0
            CUPercent(i) = 0
            CgetsOld(i) = 0
            CgetmissesOld(i) = 0
            CgetsCurrentOld(i) = 0
            CgetmissesCurrentOld(i) = 0
        Next i

        Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"
        Exit Sub
    End Sub

    'キャッシュ・ヒット率作図
    '------------------------------------------------------------------------------------------
    Sub CacheHitCG()


        '--ローカル変数定義
        Dim ClSub1 As New SQLClass
        '-----
        Dim g As System.Drawing.Graphics = Me.PictureBox1.CreateGraphics() 'グラフィックオブジェクトの作成

        ' Builds the cache chart: the frame and dashed row lines here, then the scale, sub-chart,
        ' names and current values through the calls below.
        Dim i, LineHeight, G1, G2, G4, G5, G6, G7, G8, G9, LineWidth As Integer
        Dim MyBrush_Text As System.Drawing.SolidBrush
        Dim Font1 As System.Drawing.Font
        Dim MyPen_Sub As System.Drawing.Pen
        Dim Pen1 As System.Drawing.Pen
        Dim LineInterval As Single
        Dim G10 As Single

        Pen1 = New System.Drawing.Pen(Color.SpringGreen, 1)
        Pen1.DashStyle = DashStyle.Dash

        MyPen_Sub = New System.Drawing.Pen(Color.DarkGreen, 2)

        Font1 = New System.Drawing.Font("Times New Roman", 9)
        MyBrush_Text = New System.Drawing.SolidBrush(Color.Blue)

        ' Geometry shared with CacheLine, CacheAreaClear and CacheMemori: G6 = 72 and G4 = 532
        ' bound the left plot, G5 = 732 and G7 = 1192 the right, and the gap between holds the
        ' names.
        G1 = 12 'X座標の始点
        G2 = G1 + 500 + 120
        G4 = G2 - 100
        G5 = G2 + 100
        G6 = G1 + 60
        G7 = G5 + (G4 - G6)

        'X座標のレコード等間隔線の表示---
        LineWidth = 30
        G8 = 855

        LineInterval = (G4 - G6) / 10

        ' The frame spans both plots plus 2 px on each side, from y 30 to 855.
        g.DrawRectangle(MyPen_Sub, G6 - 2, LineWidth, G7 - G6 + 4, G8 - LineWidth)

        ' Vertical lines at the inner edges of the two plots.
        g.DrawLine(MyPen_Sub, G4, LineWidth, G4, G8)
        g.DrawLine(MyPen_Sub, G5, LineWidth, G5, G8)

        G9 = 860
        ' Row pitch is 825 / countC. Example: countC = 25 gives 33 px, with dashed separators
        ' after rows 1 to 24 and none at the frame edges.
        G10 = (G8 - LineWidth) / countC
        For i = 1 To countC - 1
            LineHeight = LineWidth + (i * G10) '行の幅を補完
            g.DrawLine(Pen1, G6, LineHeight + 1, G4 - 1, LineHeight + 1)
            g.DrawLine(Pen1, G5 + 1, LineHeight + 1, G7, LineHeight + 1)
        Next

        'キャッシュ・メモリーの表示
        CacheMemori()

        'キャッシュ・サブの作図---
        ClSub1.SubCacheHitCG()

        ' The start time is stamped before the data routines run; ProcessTime begins equal to it.
        InitialTime = Now
        ProcessTime = InitialTime

        'DataBase参照回数の概要表示
        CacheNameDisp()
        ' These run in a fixed order: names, then base values, then current readings, then the
        ' plot of current values.
        TransferHitBase()
        GetCurrentHit()
        SubCurrentHitCG() 'DataBase参照回数の作図（実数)

        Dim TimeText As String
        TimeText = "( 測定時間 : " & TimeValue(CStr(Module1.InitialTime)) & " )"
        g.DrawString(TimeText, Font1, MyBrush_Text, 1040, 3) '文字列の表示

        ' Sets Timer2 to 3000 ms and resets the matching 3-second counter.
        Timer2.Interval = 3000 '秒に設定
        Timer2Interval = 3 'カウンターのリセット

        'ボタンの決定
        SectionButton2_1()

        Button12.Text = "再計測"
        Button12.Visible = True

        Button13.Text = "率表示"
        Button13.Visible = True
        Button14.Text = "ﾃﾞｰﾀ表示"
        Button14.Visible = True

        'フォントの解放
        Font1.Dispose()
        MyBrush_Text.Dispose()
        MyPen_Sub.Dispose()
        Pen1.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Restarts timing: stamps a new InitialTime, overwrites the old start-time text and redraws
    ''' the row lines.
    ''' </summary>
    Sub CacheStartSet()
        Dim g As System.Drawing.Graphics = Me.PictureBox1.CreateGraphics() 'グラフィックオブジェクトの作成
        Dim myFont9 As New System.Drawing.Font("Times New Roman", 9) '場所表示用フォント
        Dim myBrush_T As New System.Drawing.SolidBrush(Color.Blue)
        Dim TimeText As String

        InitialTime = Now
        TimeText = "( 測定開始時間 : " & TimeValue(CStr(InitialTime)) & " )"

        ' Paints over the previous time text with the background colour before writing the new
        ' one.
        g.FillRectangle(Brushes.Azure, 740, 3, 200, 15)

        g.DrawString(TimeText, myFont9, myBrush_T, 740, 3)

        ' Redraws the dashed separators, which the clearing routines do not repaint.
        Call CacheLine()

        myFont9.Dispose()
        myBrush_T.Dispose()
        g.Dispose()

    End Sub

    '----------------------------------------------------------------------------------------------------
    ' キャッシュ・ヒット率表示ラインのみの作成
    '----------------------------------------------------------------------------------------------------
    Sub CacheLine()
        ' Redraws only the dashed row separators of the cache chart, with the same pitch as
        ' CacheHitCG, so rows drawn there and here line up.
        Dim g As System.Drawing.Graphics = Me.PictureBox1.CreateGraphics() 'グラフィックオブジェクトの作成
        Dim LineWidth As Integer
        Dim Pen1 As System.Drawing.Pen
        Dim LineInterval As Single
        Dim G1, G2, G3, G4, G5, G6, G7, G8, i As Integer
        Dim G9 As Single
        Dim LineHeight As Integer

        Pen1 = New System.Drawing.Pen(Color.SpringGreen, 1)
        Pen1.DashStyle = DashStyle.Dash

        G1 = 12 '---描画範囲の左側列
        G2 = G1 + 620
        G3 = G2 - 100
        G4 = G2 + 100
        G5 = G1 + 60
        G6 = G4 + (G3 - G5)

        'X座標のレコード等間隔線の表示---
        LineWidth = 30
        G7 = 855

        LineInterval = (G3 - G5) / 10

        G8 = 860
        ' Row pitch is (855 - 30) / countC, the same as in CacheHitCG.
        G9 = (G7 - LineWidth) / countC
        For i = 1 To countC - 1
            LineHeight = LineWidth + (i * G9) '行の幅を補完
            g.DrawLine(Pen1, G5, LineHeight + 1, G3 - 1, LineHeight + 1)
            g.DrawLine(Pen1, G4 + 1, LineHeight + 1, G6, LineHeight + 1)
        Next

        'ペンの解放
        Pen1.Dispose()
        g.Dispose()

    End Sub
    '----------------------------------------------------------------------------------------------------
    ' キャッシュ・ヒット率の計測値部分を消す
    '----------------------------------------------------------------------------------------------------
    Sub CacheAreaClear()
        Dim G As System.Drawing.Graphics = Me.PictureBox1.CreateGraphics() 'グラフィックオブジェクトの作成
        Dim i, a_pos_w As Integer
        Dim G1, G2, G3, G4, G5, G6, G7, LineHeight, Range_w As Integer
        Dim SectionWidth As Single

        ' Uses the layout shared with CacheHitCG: plots at x 72 to 532 and 732 to 1192, rows between y 30 and 855.
        ' For each row it paints over a 50 px label column beside each plot and a 15 px band
        ' starting 4 px below the row top inside each plot.
        G1 = 12 '---描画範囲の左側列
        G2 = G1 + 620
        G3 = G2 - 100
        G4 = G2 + 100
        G5 = G1 + 60
        G6 = G4 + (G3 - G5)
        G7 = 30
        LineHeight = 855


        ' Here LineHeight holds the chart's bottom y (855) rather than a row height; SectionWidth
        ' is the row pitch.
        SectionWidth = (LineHeight - G7) / countC
        Range_w = G3 - G5
        For i = 0 To countC - 1
            a_pos_w = G7 + (i * SectionWidth)
            G.FillRectangle(Brushes.Azure, G1 + 5, a_pos_w, 50, SectionWidth)
            ' The 15 px band starts 4 px down, clear of the dashed separator drawn 1 px below each
            ' row top, so the grid stays.
            G.FillRectangle(Brushes.Azure, G5 - 1, a_pos_w + 4, Range_w, 15)
            G.FillRectangle(Brushes.Azure, G6 + 5, a_pos_w, 50, SectionWidth)
            G.FillRectangle(Brushes.Azure, G4 + 1, a_pos_w + 4, Range_w, 15)
        Next
        G.Dispose()

    End Sub

    '-----------------------------------------------------------------------------------------
    ' キャッシュ・ヒット率のメモリーの作成
    '-----------------------------------------------------------------------------------------
    Sub CacheMemori()
        ' Draws the mode title, colour key and x-axis ticks under both plots, choosing its content
        ' by DispMode.
        Dim g As System.Drawing.Graphics = Me.PictureBox1.CreateGraphics() 'グラフィックオブジェクトの作成
        Dim DataFormat, ScaleText As String, i As Integer, SectionWidth As Single
        Dim G1, G2, G3, G4, G5, G6, G7, GH, ScaleSection_w As Integer
        Dim ScaleSection As Single
        Dim myBrush_Text As System.Drawing.SolidBrush
        Dim myBrush_Hit As System.Drawing.SolidBrush
        Dim myBrush_Data As System.Drawing.SolidBrush
        Dim myBrush_Data2 As System.Drawing.SolidBrush
        Dim myBrush_Data3 As System.Drawing.SolidBrush
        Dim myBrush_Data_Get As System.Drawing.SolidBrush
        Dim myBrush_Data_Hit As System.Drawing.SolidBrush
        Dim Font1 As System.Drawing.Font
        Dim Font_L As System.Drawing.Font
        Dim Font_Sub As System.Drawing.Font
        Dim MyPen_Sub As System.Drawing.Pen

        'ブラシの作成
        myBrush_Text = New System.Drawing.SolidBrush(Color.Blue)
        myBrush_Hit = New System.Drawing.SolidBrush(Color.LimeGreen)
        myBrush_Data = New System.Drawing.SolidBrush(Color.Gold)
        myBrush_Data2 = New System.Drawing.SolidBrush(Color.OrangeRed)
        myBrush_Data3 = New System.Drawing.SolidBrush(Color.DarkGreen)
        myBrush_Data_Get = New System.Drawing.SolidBrush(Color.DarkRed)
        myBrush_Data_Hit = New System.Drawing.SolidBrush(Color.DarkGoldenrod)

        MyPen_Sub = New System.Drawing.Pen(Color.DarkGreen, 2)

        Font1 = New System.Drawing.Font("Times New Roman", 10)
        Font_L = New System.Drawing.Font("Times New Roman", 9)
        Font_Sub = New System.Drawing.Font("Times New Roman", 8)

        DataFormat = "0.0"

        G1 = 12 '---描画範囲の左側列
        G2 = G1 + 620
        G3 = G2 - 100
        G4 = G2 + 100
        G5 = G1 + 60
        G6 = G4 + (G3 - G5)
        G7 = 30
        GH = 855 '---ライン表示の終了行

        ' Tick spacing: (532 - 72) / 10 = 46 px, eleven ticks per plot.
        SectionWidth = (G3 - G5) / 10

        '-----
        g.FillRectangle(Brushes.Azure, 10, 3, 100, 20)

        ' Both modes first clear the title box; any DispMode other than 0 or 1 leaves only that
        ' box cleared.
        If DispMode = 0 Then

            g.DrawString("ヒット率表示", Font1, myBrush_Text, 10, 3) '文字列の表示
            '-----色の基準表示
            g.FillRectangle(Brushes.Azure, 320, 9, 340, 13)

            g.FillRectangle(myBrush_Hit, 330, 10, 10, 10)
            g.FillRectangle(myBrush_Data_Hit, 430, 10, 10, 10)
            g.FillRectangle(myBrush_Data2, 550, 10, 10, 10)
            g.DrawRectangle(Pens.Black, 329, 10, 10, 10)
            g.DrawRectangle(Pens.Black, 429, 10, 10, 10)
            g.DrawRectangle(Pens.Black, 549, 10, 10, 10)

            g.DrawString("ヒット率増加", Font_Sub, myBrush_Data3, 342, 8) '文字列の表示
            g.DrawString("ヒット率変化なし", Font_Sub, myBrush_Data_Hit, 442, 8) '文字列の表示
            g.DrawString("ヒット率現減少", Font_Sub, myBrush_Data2, 562, 8) '文字列の表示

            '-----ヒット率メモリーの記述
            g.FillRectangle(Brushes.Azure, G5 - 20, GH + 7, 940, 14)

            '0〜1の値表示
            ScaleSection = 1
            ' The left plot is labelled from 1.0 at its outer edge down to 0.0 at the centre,
            ' mirroring the right plot's 0.0 to 1.0.
            For i = 0 To 10

                '作図の目盛の場所
                ScaleSection_w = G5 + (i * SectionWidth) - 1
                g.DrawLine(MyPen_Sub, ScaleSection_w, GH + 1, ScaleSection_w, GH + 6)

                ScaleText = Format(ScaleSection, DataFormat)
                g.DrawString(ScaleText, Font_L, myBrush_Text, ScaleSection_w - 12, GH + 7) '文字列の表示
                ScaleSection = ScaleSection - 0.1
            Next i
            ScaleSection = 0
            ' Right plot ticks start at G4 (732), 1 px further right than the left plot's tick
            ' offset.
            For i = 0 To 10

                '作図の目盛の場所
                ScaleSection_w = G4 + (i * SectionWidth)
                g.DrawLine(MyPen_Sub, ScaleSection_w, GH + 1, ScaleSection_w, GH + 6)

                ScaleText = Format(ScaleSection, DataFormat)
                g.DrawString(ScaleText, Font_L, myBrush_Text, ScaleSection_w - 12, GH + 7) '文字列の表示
                ScaleSection = ScaleSection + 0.1
            Next i

        ElseIf DispMode = 1 Then

            g.DrawString("データ率表示", Font1, myBrush_Text, 10, 3) '文字列の表示
            '-----色の基準表示
            g.FillRectangle(Brushes.Azure, 320, 9, 340, 13)
            g.FillRectangle(myBrush_Hit, 380, 10, 10, 10)
            g.FillRectangle(myBrush_Data2, 520, 10, 10, 10)
            g.DrawRectangle(Pens.Black, 379, 10, 10, 10)
            g.DrawRectangle(Pens.Black, 519, 10, 10, 10)

            g.DrawString("全体の回数のグラフ", Font_Sub, myBrush_Data3, 392, 8) '文字列の表示
            g.DrawString("ヒットミスの回数のグラフ", Font_Sub, myBrush_Data2, 532, 8) '文字列の表示

            '数値メモリーの記述
            g.FillRectangle(Brushes.Azure, G5 - 20, GH + 7, 1180, 14)

            ' In data mode the ticks are drawn without number labels, over a wider cleared band.
            For i = 0 To 10

                '作図の目盛の場所
                ScaleSection_w = G5 + (i * SectionWidth) - 1
                g.DrawLine(MyPen_Sub, ScaleSection_w, GH + 1, ScaleSection_w, GH + 6)
            Next i
            For i = 0 To 10

                '作図の目盛の場所
                ScaleSection_w = G4 + (i * SectionWidth)
                g.DrawLine(MyPen_Sub, ScaleSection_w, GH + 1, ScaleSection_w, GH + 6)
            Next i


        End If
        'フォントの解放
        MyPen_Sub.Dispose()
        Font_Sub.Dispose()
        Font_L.Dispose()
        Font1.Dispose()

        '----ブラシの解放
        myBrush_Text.Dispose()
        myBrush_Hit.Dispose()
        myBrush_Data.Dispose()
        myBrush_Data2.Dispose()
        myBrush_Data3.Dispose()
        myBrush_Data_Get.Dispose()
        myBrush_Data_Hit.Dispose()
        g.Dispose()

    End Sub

End Class
