' Draws SGA shared pool memory bar charts onto PictureBox1 and drives the setup for the form's
' tablespace and table placement screens. SGAProcess2 reads per-component sizes through SQLClass
' and folds them into 51 slots. It scales those slots to a 960-pixel axis and compares each one
' with the size kept from the previous call to draw an increase, decrease or unchanged arrow.
' TablespaceCG and TableCG collapse the tree view and object panel, then load every tablespace
' with its block count from SQL(45) into Gra_ts_name and Gra_TSBlocks to fill ComboBox1. Button4
' then dispatches on AppCode to a selection routine such as Select_Tb_82, which splits the chosen
' tablespace into pages and loads its extents and table names into shared Gra_ arrays. Button6
' restores the layout and stops both timers.
Imports System.Data
Imports System.Data.OleDb
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Button17 As System.Windows.Forms.Button

    ''' <summary>
    ''' Fills a band that starts haba1 units into a run of rows, each TotalWidth wide and LineHi
    ''' tall, and extends haba2 units, wrapping onto later rows 20 px from the left. Example with
    ''' TotalWidth 1000, haba1 2500 and haba2 700: k is 2 and x2 is 500, and the end offset of 3200
    ''' gives k2 3. So 500 units are filled at x 520 on row 2 and the remaining 200 at x 20 on row
    ''' 3. A band crossing more than four rows draws nothing.
    ''' </summary>
    Public Sub SenGraph(ByVal colCode As Integer, ByVal haba1 As Integer, ByVal haba2 As Integer)
        Dim g As Graphics = Me.PictureBox1.CreateGraphics()
        Dim k, x1, x2, y1, y2, y3 As Integer
        ' x1 holds the vertical origin, not an x position; y1 becomes the top of the starting row.
        x1 = SgaLineBase
        k = haba1 \ TotalWidth
        y1 = x1 + LineHi * k
        y2 = LineHi
        x2 = haba1 - TotalWidth * k
        y3 = haba1 + haba2
        Dim k2 As Integer
        ' k2 is the row holding the end offset; an end exactly on a row boundary counts as the
        ' next row, so the last rectangle there has zero width.
        k2 = y3 \ TotalWidth

        If k = k2 Then  '１行内
            g.FillRectangle(Bru(colCode), x2 + 20, y1, haba2, y2)

        ElseIf k + 1 = k2 Then  '２行
            ' The first piece runs from the start offset to the end of its row, and haba2 is then
            ' reduced to what is left for the following row.
            g.FillRectangle(Bru(colCode), x2 + 20, y1, TotalWidth - x2, y2)
            haba2 = haba2 - (TotalWidth - x2)
            g.FillRectangle(Bru(colCode), 20, y1 + y2, haba2, y2)

        ElseIf k + 2 = k2 Then  ' 3行
            g.FillRectangle(Bru(colCode), x2 + 20, y1, TotalWidth - x2, y2)
            g.FillRectangle(Bru(colCode), 20, y1 + y2, TotalWidth, y2)
            haba2 = haba2 - TotalWidth - (TotalWidth - x2)
            ' The third and fourth rows sit at fixed offsets of 84 and 126 pixels below the
            ' starting row rather than at multiples of y2.
            g.FillRectangle(Bru(colCode), 20, y1 + 84, haba2, y2)

        ElseIf k + 3 = k2 Then  ' 4行
            g.FillRectangle(Bru(colCode), x2 + 20, y1, TotalWidth - x2, y2)
            g.FillRectangle(Bru(colCode), 20, y1 + y2, TotalWidth, y2)
            g.FillRectangle(Bru(colCode), 20, y1 + 84, TotalWidth, y2)
            haba2 = haba2 - TotalWidth - TotalWidth - (TotalWidth - x2)
            g.FillRectangle(Bru(colCode), 20, y1 + 126, haba2, y2)

        End If
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Renders one row per slot 0 to 50: a bar scaled against the largest slot, a size label and a
    ''' change arrow. Because sgaSizeOld is overwritten row by row, each repeated call shows how
    ''' every slot changed since the previous call.
    ''' </summary>
    Public Sub SGAProcess2()

        '-----------------------

        Dim clsDB As New SQLClass
        Dim cls1 As New Cl1
        Dim g As Graphics = Me.PictureBox1.CreateGraphics()

        Dim PenUpDn As New Pen(Color.LightSeaGreen)
        Dim PenBase As New Pen(Color.Black)
        Dim fontTime8 As New Font("Times New Roman", 8)
        Dim fontTime9 As New Font("Times New Roman", 9)
        Dim fontTime10 As New Font("Times New Roman", 10)

        Dim BrushBlue As New SolidBrush(Color.DarkBlue)
        Dim BrushBlack As New SolidBrush(Color.Black)

        ' The pool arrays hold up to 651 entries from ReadSGAStat2; sgaSize2 holds the 51
        ' formatted size labels.
        Dim size(650) As Long
        Dim tbX(52) As Single
        Dim PoolName(650) As String
        Dim Scomp(650) As String
        Dim sgaSize2(52) As String
        Dim nowtime As Date
        nowtime = Now

        Dim kosuu As Integer
        Dim y1, y2, x1, x2, kariX, kariRight As Integer
        Dim LineTotalW As Integer

        Dim title0 As String
        Dim kariY1, kariY2, kariY3 As Integer
        Dim kariY5, kariY9 As Integer
        Dim kariY41, kariY42 As Integer
        Dim kariMoji As String
        Dim kariRetu As Integer

        Dim sgaSizeTotal As Long
        Dim i, gaderohu As Integer
        Dim gadgets, wariai As Double
        Dim sgaSizeMax As Long
        Dim SgaSizeUnit As Long
        Dim gadget As Double
        Dim GaderhoMaxSga As Integer
        Dim stdiz As Long
        Dim StrMoji As String  '2014.07.01   Modi

        Const SgaMoji1 = "########## KB"

        G_Clear()
        PenUpDn.DashStyle = Drawing2D.DashStyle.Dot

        ' Component names start at x 6 and bars at x 195, the chart spans y 42 to 860, and the bar
        ' axis is 960 pixels wide.
        x1 = 6
        x2 = 195

        y1 = 42

        y2 = 860

        LineTotalW = 960

        kosuu = clsDB.ReadSGAStat2(PoolName, Scomp, size)

        title0 = Format(nowtime, "yyyy年M月d日 H:mm:ss tt")

        ' The scale starts from the largest single entry. Slots 0 to 49 copy single entries, so
        ' only the summed slot 50 can exceed it, which is checked after the loop.
        GaderhoMaxSga = cls1.GetMax(size, kosuu)
        sgaSizeMax = size(GaderhoMaxSga)

        ' sgaSize is shared state that the change arrows read, so it is reset before each
        ' accumulation.
        For i = 0 To 51
            sgaSize(i) = 0
        Next i

        For i = 0 To kosuu - 1	' 20040404　kosuu = 642 で登録が0641
            sgaSizeTotal = sgaSizeTotal + size(i)
            kariMoji = PoolName(i) & " " & Scomp(i)

            ' Entries 0 to 49 each keep their own slot, while every entry from index 50 upward is
            ' summed into slot 50. The first two cases behave identically.
            Select Case i
                'PX_0, NONPX_1, SHAKE_5, UTLJAVA_13, JAVA_OTHER_6, JAVA_JAVA_10, JAVA_load_11, JAVA_DTS_12, JAVA_L_15, JAVA_S_16, JAVA_D_17
                'JAVA_State_18, DBMS_49, Sliding_8, AQ_Notify_9, KeptBuffer_2, RecycleBuffer_3, DefaultBuffer_4, FixedIndex_7, ASM_DBW0_29,ASM_LSMON_27
                'ASM_LEMON_28, ASM_LGWR_30, ASM_DIA0_31, ASM_VKTM_25, ASM_MMAN_24, Other_50

                Case 0 To 10
                    sgaSize(i) = sgaSize(i) + size(i)
                Case 11 To 49
                    sgaSize(i) = sgaSize(i) + size(i)
                Case Is >= 50
                    sgaSize(50) = sgaSize(50) + size(i)
            End Select

        Next i
        If sgaSize(50) > sgaSizeMax Then
            sgaSizeMax = sgaSize(50)
        End If

        ' wariai is the largest slot in MB and sets the axis range. gaderohu picks the gridline
        ' step so that about 5 to 10 gridlines appear below 3000 MB; for example, 350 MB gives a
        ' 40 MB step.
        wariai = sgaSizeMax / 1024 / 1024

        If wariai < 50 Then
            gaderohu = 5
        ElseIf wariai < 100 Then
            gaderohu = 10
        ElseIf wariai < 200 Then
            gaderohu = 20
        ElseIf wariai < 300 Then
            gaderohu = 30
        ElseIf wariai < 400 Then
            gaderohu = 40
        ElseIf wariai < 500 Then
            gaderohu = 50
        ElseIf wariai < 1000 Then
            gaderohu = 100
        ElseIf wariai < 2000 Then
            gaderohu = 200
        ElseIf wariai < 3000 Then
            gaderohu = 300
        Else
            gaderohu = 500
        End If

        ' Pixels per MB; with 350 MB this is 960 / 350 ≈ 2.74.
        gadget = LineTotalW / wariai

        For i = 0 To 50
            tbX(i) = (sgaSize(i) / sgaSizeTotal) * 3880
            stdiz = sgaSize(i)
            ' Zero and values under 1024 are labelled in bytes; larger ones are labelled in whole
            ' KB by integer division, so 5,000,000 becomes 4882 KB.
            If stdiz = 0 Then
                sgaSize2(i) = "0 B"
            ElseIf stdiz < 1024 Then
                sgaSize2(i) = stdiz.ToString & " B"
            Else
                SgaSizeUnit = sgaSize(i) \ 1024
                sgaSize2(i) = Format(SgaSizeUnit, SgaMoji1)

            End If
        Next i
        Const str As String = ("<ＳＧＡ共有プール・メモリー棒グラフ>")

        g.DrawString(str, fontTime10, BrushBlue, 10, 2)
        g.DrawString("ＳＧＡコンポーネント名", fontTime8, BrushBlack, 10, 36)

        ' ::::: メモリー増加
        kariX = 310
        ' Legend for the per-row change arrows: a rising diagonal for increase at x 310, a falling
        ' one for decrease at x 410 and a horizontal arrow for no change at x 510, matching the
        ' shapes drawn in each row.
        kariRight = kariX + 12
        kariY41 = 4
        kariY42 = kariY41 + 12
        g.DrawLine(PenBase, kariX, kariY42, kariRight, kariY41)
        g.DrawLine(PenBase, kariRight - 6, kariY41, kariRight, kariY41)
        g.DrawLine(PenBase, kariRight, kariY41, kariRight, kariY41 + 6)
        Const kariString1 = " : 増加"
        g.DrawString(kariString1, fontTime8, BrushBlack, 330, 4)
        '
        ' ::::: メモリー減少
        kariX = 410
        kariRight = kariX + 12
        g.DrawLine(PenBase, kariX, kariY41, kariRight, kariY42)
        g.DrawLine(PenBase, kariRight - 6, kariY42, kariRight, kariY42)
        g.DrawLine(PenBase, kariRight, kariY42, kariRight, kariY42 - 6)
        Const kariString2 = " : 減少"
        g.DrawString(kariString2, fontTime8, BrushBlack, 430, 4)
        '
        ' ::::: メモリー不変
        kariX = 510
        kariRight = kariX + 12
        kariY9 = 10
        g.DrawLine(PenBase, kariX, kariY9, kariRight, kariY9)
        g.DrawLine(PenBase, kariRight - 4, kariY9 - 4, kariRight, kariY9)
        g.DrawLine(PenBase, kariRight - 4, kariY9 + 4, kariRight, kariY9)
        Const kariString3 = " : 変化なし"
        g.DrawString(kariString3, fontTime8, BrushBlack, 530, 4)
        '
        Const str1 = "●メモリの単位 MB"
        g.DrawString(str1, fontTime8, BrushBlack, 70, 865)

        g.DrawString(title0, fontTime8, BrushBlack, 1060, 2)


        Dim haba, barHi1, barHi2, SgaBarKanki As Single
        Dim BarTopY As Integer
        ' Row pitch is (860 − 42 − 16) / 51 ≈ 15.73 px. The bar takes 60% of it and barHi2 20%, so
        ' SgaBarKanki = 0.6 + 0.2 + 0.2 of haba equals the pitch itself.
        haba = ((y2 - y1 - 16) / 51)    ' 列の高さ ： ２段で
        barHi1 = (haba * 0.6)   ' 棒グラフの高さ


        barHi2 = haba / 5     ' 変化量の棒グラフの高さ
        SgaBarKanki = barHi1 + barHi2 + barHi2

        g.DrawLine(PenBase, x2, y1, x2 + LineTotalW, y1)
        g.DrawLine(PenBase, x2, y2, x2 + LineTotalW, y2)
        ' Gridlines fall at every gaderohu MB up to the whole-MB part of wariai. For 350 MB they
        ' are at 0, 40 … 320, the last at x 195 + Int(320 × 2.74) ≈ 1072. Each gets a short tick
        ' at both axis edges and a dotted line between them.
        For i = 0 To Int(wariai) Step gaderohu
            kariX = x2 + Int(i * gadget)
            g.DrawLine(PenBase, kariX, y1, kariX, y1 + 5)
            g.DrawLine(PenBase, kariX, y2, kariX, y2 - 5)
            g.DrawLine(PenUpDn, kariX, y1 + 8, kariX, y2 - 8)
        Next i

        ' The right end of the axis always corresponds to the largest slot, so it gets its own
        ' tick whether or not a grid step lands there.
        kariX = x2 + LineTotalW
        g.DrawLine(PenBase, kariX, y1, kariX, y1 + 5)
        g.DrawLine(PenBase, kariX, y2, kariX, y2 - 5)
        g.DrawLine(PenUpDn, kariX, y1 + 8, kariX, y2 - 8)

        ' Each scale label is shifted left about 4 px per character so it sits roughly centred on
        ' its gridline.
        For gadgets = 0 To Int(wariai) Step gaderohu
            kariX = x2 + Int(gadgets * gadget)
            StrMoji = gadgets.ToString
            kariRetu = StrMoji.Length
            '
            g.DrawString(StrMoji, fontTime8, BrushBlue, kariX - (kariRetu * 4) - 1, y1 - 18)
            g.DrawString(StrMoji, fontTime8, BrushBlue, kariX - (kariRetu * 4) - 1, y2 + 6)
        Next

        ' The exact maximum in MB, with two decimals, labels the right end at both the top and
        ' bottom of the chart.
        StrMoji = Format(wariai, "########.00")
        g.DrawString(StrMoji & " MB", fontTime8, BrushBlue, x2 + LineTotalW + 5, y1 - 18)
        g.DrawString(StrMoji & " MB", fontTime8, BrushBlue, x2 + LineTotalW + 5, y2 + 6)

        kariX = x2 + LineTotalW + 30
        g.DrawLine(PenUpDn, kariX, y1 + 7, kariX, y2 - 7)


        ' Slot 50 holds the sum of all entries from index 50 on, so its component name is
        ' replaced.
        Scomp(50) = "その他"


        For i = 0 To 50

            ' Row i's bar top is 42 + i × pitch + barHi2 + 8, which leaves barHi2 above the bar
            ' for the separator line.
            BarTopY = y1 + i * SgaBarKanki + barHi2 + 8  ' 改行　１行の高さ分だけ改行

            '棒グラフ描画
            haba = LineTotalW * sgaSize(i) / sgaSizeMax
            g.FillRectangle(Bru(i), x2, BarTopY, haba + 1, barHi1)

            'SGA名繰り
            g.DrawString(Scomp(i), fontTime10, BrushBlue, x1, BarTopY - 2)

            'SGA境
            g.DrawLine(PenUpDn, x1, BarTopY - barHi2, x2 + LineTotalW + 120, BarTopY - barHi2)

            ' SGA名繰り
            g.DrawString(sgaSize2(i), fontTime8, BrushBlue, x2 + LineTotalW + 35, BarTopY)


            ' ::::: メモリー変化
            kariY1 = x2 + LineTotalW + 10
            kariY2 = kariY1 + barHi1
            kariY3 = BarTopY + barHi1
            kariY5 = (BarTopY + kariY3) / 2

            ' The comparison is against the value stored by the previous call.
            If sgaSize(i) > sgaSizeOld(i) Then   ' Modi 20040107   旧　－＞　新 メモリー増加
                g.DrawLine(PenBase, kariY1, kariY3, kariY2, BarTopY)
                g.DrawLine(PenBase, kariY2 - 6, BarTopY, kariY2, BarTopY)
                g.DrawLine(PenBase, kariY2, BarTopY, kariY2, BarTopY + 6)
            ElseIf sgaSize(i) < sgaSizeOld(i) Then   ' メモリー減少
                g.DrawLine(PenBase, kariY1, BarTopY, kariY2, kariY3)
                g.DrawLine(PenBase, kariY2 - 6, kariY3, kariY2, kariY3)
                g.DrawLine(PenBase, kariY2, kariY3, kariY2, kariY3 - 6)
            Else                                        ' Modi 20040107   旧　＝  新 メモリー不変
                g.DrawLine(PenBase, kariY1, kariY5, kariY2, kariY5)
                g.DrawLine(PenBase, kariY2 - 4, kariY5 - 4, kariY2, kariY5)
                g.DrawLine(PenBase, kariY2 - 4, kariY5 + 4, kariY2, kariY5)
            End If


            ' This must follow the comparison, because the size stored here is what the next call
            ' compares against.
            sgaSizeOld(i) = sgaSize(i)	' 20040107
        Next i			' 20040107

        ' Closes the last row with a separator placed where a row 51 would begin.
        BarTopY = y1 + 51 * SgaBarKanki + barHi2 + 8
        g.DrawLine(PenUpDn, x1, BarTopY - barHi2, x2 + LineTotalW + 170, BarTopY - barHi2)


        PenUpDn.Dispose()
        PenBase.Dispose()
        fontTime8.Dispose()
        fontTime9.Dispose()
        fontTime10.Dispose()
        BrushBlue.Dispose()
        BrushBlack.Dispose()
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Prepares the tablespace placement screen. It requires a login, collapses the tree view and
    ''' object panel, relabels and shows the combo boxes and buttons, and fills ComboBox1 with the
    ''' tablespaces from SQL(45). The user then picks one and presses Button4.
    ''' </summary>
    Public Sub TablespaceCG()
        On Error GoTo err_ '修正日付 2010/03/01

        ' 表領域配下にある表を選択し、その表の容量とブロック数を表示

        Dim cls1 As New Cl1
        Dim k, j As Integer
        Const Gra_ts_maxCount = 200 ' 表領域の最大登録数
        ' Set to 1 while oleReader is open, so the error path knows to close it.
        Dim kariReader As Integer = 0


        If cls1.LoginCheck = 0 Then Exit Sub

        ' A width or height of 0 collapses the tree view and object panel; Button6_Click restores
        ' them.
        Panel1.Height = 0
        TreeView1.Width = 0

        Label3.Text = "表領域内配置情報"
        Button4.Text = "表領域確定"
        Button5.Text = "ページ確定"

        Button8.Text = "ｾｸﾞﾒﾝﾄ表示"
        Button9.Text = "ｾｸﾞﾒﾝﾄ中止"
        Button10.Text = "ｴｸｽﾃﾝﾄ表示"
        Button11.Text = "ﾌﾞﾛｯｸ表示"

        ComboBox1.Visible = True
        ComboBox2.Visible = True
        Button4.Visible = True
        Button5.Visible = True
        Button6.Visible = True
        Button8.Visible = True
        Button9.Visible = True
        Button10.Visible = True
        Button11.Visible = True

        '-----------------
        Button6.Left = B6Left   ' ステータスパネルの幅

        '---------------------------------------
        ' 表領域選択リストの取得
        '---------------------------------------


        oleCmd = New System.Data.OleDb.OleDbCommand(SQL(45), oleCn)
        oleReader = oleCmd.ExecuteReader()

        kariReader = 1

        '
        j = 0
        ' At most 200 names are accepted, but the 201st row is stored before the check fires, so
        ' the arrays need room for index 200. Gra_ts_count is updated only after the check, so it
        ' stays 200 when the limit is hit and keeps its previous value when no rows return.
        While oleReader.Read()
            Gra_ts_name(j) = oleReader.GetValue(0)
            Gra_TSBlocks(j) = oleReader.GetValue(1)
            j += 1
            If j > Gra_ts_maxCount Then
                MsgBox("表領域の数が制限数 : " & Gra_ts_maxCount & _
                " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
                GoTo EndOut
            End If

            Gra_ts_count = j
        End While

        ' コンボボックスに値を代入
        ComboBox1.Items.Clear()
        ' ComboBox1 defaults to the first name. ComboBox2 only gets a prompt, because its page
        ' list is built by the routine that Button4 runs.
        ComboBox1.Text = Gra_ts_name(0)

        ComboBox2.Items.Clear()
        ComboBox2.Text = " [表領域確定]ボタンを先に押す事"

        For k = 0 To Gra_ts_count - 1
            ComboBox1.Items.Add(Gra_ts_name(k))
        Next

        oleReader.Close()
        oleCmd.Dispose()
        kariReader = 0
        Button5.Text = "ページ確定"
        Label4.Text = "表領域を選択して[表領域確定]ボタンを押して下さい。"
        Exit Sub

' The error number and description are shown, then control falls through to EndOut, which closes
' the reader if it is still open.
err_:
        MsgBox(Err.Number & ":" & Err.Description)
EndOut:

        If kariReader = 1 Then
            oleReader.Close()
            oleCmd.Dispose()

            kariReader = 0
        End If
    End Sub
    ''' <summary>
    ''' Same setup as TablespaceCG for the table placement screen, with different button captions
    ''' and Button11 left untouched. With no On Error handler, a database exception propagates to
    ''' the caller.
    ''' </summary>
    Public Sub TableCG()

        ' 表配下にあるパーティションＩｎｄｅｘ選択し、その表の容量とブロック数を表示
        '
        Dim cls1 As New Cl1
        Dim k, j As Integer
        Const Gra_ts_maxCount = 200 ' 表領域の最大登録数
        Dim kariReader As Integer = 0


        If cls1.LoginCheck = 0 Then Exit Sub
        Panel1.Height = 0
        TreeView1.Width = 0

        Label3.Text = "表配置グラフ"

        ComboBox1.Visible = True
        ComboBox2.Visible = True
        Button4.Text = "表領域確定"
        Button5.Text = "ページ確定"
        Button4.Visible = True
        Button5.Visible = True

        Button6.Visible = True
        Button6.Left = B6Left   ' ステータスパネルの幅

        Button8.Text = "ﾌﾞﾛｯｸ表示"
        Button9.Text = "ｴｸｽﾃﾝﾄ表示"
        Button10.Text = "表選択表示"
        Button8.Visible = True
        Button9.Visible = True
        Button10.Visible = True


        '---------------------------------------
        ' 表領域選択リストの取得
        '---------------------------------------


        oleCmd = New System.Data.OleDb.OleDbCommand(SQL(45), oleCn)
        oleReader = oleCmd.ExecuteReader()

        kariReader = 1
        j = 0
        ' Gra_ts_count is set after this loop. When the 200-name limit is exceeded, the jump to
        ' EndOut skips that assignment, so the count keeps its previous value.
        While oleReader.Read()
            Gra_ts_name(j) = oleReader.GetValue(0)
            Gra_TSBlocks(j) = oleReader.GetValue(1)
            j = j + 1
            If j > Gra_ts_maxCount Then
                MsgBox("表領域の数が制限数 : " & Gra_ts_maxCount & _
                " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
                GoTo EndOut
            End If
        End While
        Gra_ts_count = j

        oleReader.Close()

        oleCmd.Dispose()
        kariReader = 0
        ComboBox1.Items.Clear()
        ComboBox1.Text = Gra_ts_name(0)
        '-------------------- コンボボックスに値を代入

        ComboBox2.Items.Clear()
        ComboBox2.Text = " [表領域確定]ボタンを先に押す事"

        For k = 0 To Gra_ts_count - 1
            ComboBox1.Items.Add(Gra_ts_name(k))
        Next
        Button5.Text = "ページ確定"
        Label4.Text = "表領域を選択して[表領域確定]ボタンを押して下さい。"

        Exit Sub

EndOut:
        If kariReader = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            kariReader = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns from a chart screen. It clears the picture, restores the tree view width to 146 and
    ''' the object panel to Panel1Hi, and hides Button8 through Button17, re-enabling 8 and 9 for
    ''' the next screen. It then stops both timers and clears the status line.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        G_Clear()
        TreeView1.Width = 146 ' ツリービュー幅復元
        Panel1.Height = Panel1Hi   ' オブジェクトパネル
        Button8.Visible = False
        Button8.Enabled = True      ' 20050706
        Button9.Visible = False
        Button9.Enabled = True      ' 20050706
        Button10.Visible = False
        Button11.Visible = False
        Button12.Visible = False
        Button13.Visible = False
        Button14.Visible = False
        Button15.Visible = False
        Button16.Visible = False
        Button17.Visible = False

        Timer1.Enabled = False
        Timer2.Enabled = False

        Label4.Text = ""
    End Sub

    ''' <summary>
    ''' Confirms the tablespace in ComboBox1 by dispatching on AppCode to the matching selection
    ''' routine. Codes other than 81, 82, 83, 87 and 95 do nothing, and only 95 asks for a table
    ''' choice instead of a page.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        If AppCode = 81 Then
            Select_Ts_81()
            Label4.Text = "[ページ確定]ボタンを押して下さい。"
        ElseIf AppCode = 82 Then
            Select_Tb_82()
            Label4.Text = "[ページ確定]ボタンを押して下さい。"
        ElseIf AppCode = 83 Then
            Select_Rb_83()
            Label4.Text = "[ページ確定]ボタンを押して下さい。"
        ElseIf AppCode = 87 Then
            Select_Idx_87()
            Label4.Text = "[ページ確定]ボタンを押して下さい。"
        ElseIf AppCode = 95 Then
            Select_TabInd_95()
            Label4.Text = "[表選択]ボタンを押して下さい。"
        End If
    End Sub

    ''' <summary>
    ''' Loads what the table chart needs for the tablespace in ComboBox1: its page split, block
    ''' size, extents ordered by block id and table names, all in shared Gra_ arrays. Each query
    ''' binds the name to a trailing ? placeholder; OleDb binds by position, so the parameter name
    ''' itself is not matched.
    ''' </summary>
    Public Sub Select_Tb_82()
        On Error GoTo err_

        ' 表領域選択
        ' 表選択   DESC 　・・・　容量ＯＫ
        Dim cls1 As New Cl1
        Dim fName As String
        Dim i, ii, j As Integer
        Dim kariBlockId, kariBlocks As Long
        Dim now1, k1 As Integer
        Dim now2, kariTBS, Page_No_temp As Long
        Dim kariReader As Integer = 0

        G_Clear()

        Gra_Sel_ts_name = ComboBox1.Text
        ' If the name is not in the list, now1 stays 0 and the first tablespace's block count is
        ' used.
        For i = 0 To Gra_ts_count - 1
            If Gra_Sel_ts_name = Gra_ts_name(i) Then
                now1 = i
                Exit For
            End If
        Next

        ' 対象表領域の総ブロック数
        kariTBS = Gra_TSBlocks(now1)
        '
        ' ページ数の算出
        Gra_TSBlocks_Max = kariTBS
        ' Pages hold Gra_TSBlocks_Max_Page blocks each, plus one shorter page for any remainder.
        ' For example, 25000 blocks at 10000 per page gives two full pages and a third of 5000, so
        ' Page_No ends at 3.
        Page_No = Gra_TSBlocks_Max \ Gra_TSBlocks_Max_Page   ' dbbufrw.vb
        '
        ' ページ毎の総ブロック数リストの作成
        For i = 0 To Page_No - 1
            page_block(i) = Gra_TSBlocks_Max_Page
        Next
        kariTBS = kariTBS - Gra_TSBlocks_Max_Page * Page_No   ' ページの平均化で端数が発生した場合の処理
        If kariTBS > 0 Then
            page_block(Page_No) = kariTBS
            Page_No = Page_No + 1
        End If

        '
        ' ブロックサイズの取得
        '
        fName = SQL(53) & "?"
        oleCmd = New System.Data.OleDb.OleDbCommand(fName, oleCn)
        oleCmd.Parameters.AddWithValue("@TS_NAME", Gra_Sel_ts_name)
        oleReader = oleCmd.ExecuteReader()

        kariReader = 1

        ' Only the first returned row is read, for the block size.
        oleReader.Read()

        Gra_Block_Size = oleReader.GetValue(0)  ' ブロックサイズ

        oleReader.Close()
        oleCmd.Dispose()

        kariReader = 0
        '
        ' ベースのオブジェクトをＰC-Value付きにした表ＳＱＬのために、
        '  Gra_Obj_Table_Master_Name() 作成を先に行う。
        '
        Page_No_temp = Page_No
        ComboBox2.Items.Clear()

        ' Each label gives a page's block count and MB range: the start uses the full page size,
        ' and the end adds this page's own blocks, truncated by integer division. With 8192-byte
        ' blocks and 10000 per page, this gives 0MB -> 78MB, 78MB -> 156MB, and 156MB -> 195MB for
        ' a 5000-block third page.
        For ii = 0 To Page_No - 1   ' 20050127　オーバーラップ
            now2 = ii * Gra_Block_Size * Gra_TSBlocks_Max_Page \ 1024 \ 1024
            k1 = now2 + Gra_Block_Size * page_block(ii) \ 1024 \ 1024
            kariTBS = Gra_Block_Size * page_block(ii)
            fName = now2.ToString & "MB -> " & k1.ToString & "MB"
            page_String(ii) = (ii + 1).ToString & "page : " & page_block(ii).ToString & "ﾌﾞﾛｯｸ " & fName
            ComboBox2.Items.Add(page_String(ii))
        Next

        ComboBox2.Text = page_String(0)

        fName = SQL(44) & "? ORDER BY BLOCK_ID"   ' 20050128

        oleCmd = New System.Data.OleDb.OleDbCommand(fName, oleCn)
        oleCmd.Parameters.AddWithValue("@TS_NAME", Gra_Sel_ts_name)
        oleReader = oleCmd.ExecuteReader()

        kariReader = 1

        j = 0

        ' Each extent keeps its start block, its length and a segment code from GetSegCode.
        ' Exceeding Gra_Block_Count_Max clears the page list, shows msg1 and leaves with
        ' Gra_Block_Count unchanged.
        While oleReader.Read()
            Gra_Block_Id(j) = oleReader.GetValue(0)
            Gra_Blocks(j) = oleReader.GetValue(1)
            Dim kariMoji As String
            kariMoji = oleReader.GetValue(2)
            Gra_Seg_Type(j) = cls1.GetSegCode(kariMoji)
            kariBlockId = Gra_Block_Id(j)
            kariBlocks = Gra_Blocks(j)
            j = j + 1
            If j > Gra_Block_Count_Max Then
                ComboBox2.Items.Clear()
                ComboBox2.Text = msg1
                MsgBox("ブロックのデータが制限数 " & Gra_Block_Count_Max & _
                " を越えました。" & msg1, MsgBoxStyle.OkOnly, "警告")
                oleReader.Close()
                oleCmd.Dispose()
                kariReader = 0
                ComboBox2.Items.Clear()
                Exit Sub
            End If
        End While

        oleReader.Close()
        oleCmd.Dispose()
        kariReader = 0
        Gra_Block_Count = j

        '
        ' Gra_Obj_Table_Master_Name作成
        '
        fName = SQL(55) & "?"

        oleCmd = New System.Data.OleDb.OleDbCommand(fName, oleCn)
        oleCmd.Parameters.AddWithValue("@TS_NAME", Gra_Sel_ts_name)
        oleReader = oleCmd.ExecuteReader()

        kariReader = 1
        j = 0

        While oleReader.Read()

            Gra_Obj_Table_Master_Name(j) = oleReader.GetValue(0)
            ' Each table name starts with its flag at 0, and exceeding Gra_Obj_Table_Master_Max is
            ' handled the same way as the extent limit.
            Gra_Obj_Table_Master_Flag(j) = 0
            j = j + 1
            If j > Gra_Obj_Table_Master_Max Then
                ComboBox2.Items.Clear()
                ComboBox2.Text = msg1
                MsgBox("表のデータが制限数 " & Gra_Obj_Table_Master_Max & _
                " を越えました。" & msg1, MsgBoxStyle.OkOnly, "警告")
                oleReader.Close()
                oleCmd.Dispose()
                kariReader = 0
                ComboBox2.Items.Clear()
                Exit Sub
            End If
        End While
        Gra_Obj_Table_Master_Count = j

        oleReader.Close()
        oleCmd.Dispose()

        kariReader = 0
        ' The beep signals that all three queries completed.
        Beep()
        Exit Sub

' Reports the error, then closes the reader only if it was left open.
err_:
        MsgBox(Err.Number & ":" & Err.Description)
        If kariReader = 1 Then
            ' Err.Number = 13 型が違います。　取得時、NULLだった場合
            oleReader.Close()
            oleCmd.Dispose()
            kariReader = 0
        End If

    End Sub
End Class
