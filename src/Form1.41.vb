' Draws a storage breakdown for one selected owner onto PictureBox1 and prepares the form for the
' overall diagram. SelectUserUseCG2 first draws that owner's total as a stacked bar split over
' seven segment types from SegData. It then groups the owner's detail rows from the OwnerNameU,
' SegTypeCodeU, TableSpaceNameU and BytesU arrays by segment type and tablespace, sorts the groups
' largest first and draws one bar per group on a second scale. Lines join each group bar to a box
' for its tablespace, and the box shows that tablespace's summed usage. Both scales are built the
' same way from Cl1.ScaleSet92, and SY28 carries the KB factor into every bar width.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub SelectUserUseCG2()
        Dim A1 As New Cl1
        ' The drawing goes straight onto the control surface through CreateGraphics rather than
        ' into its Image, so it lasts only until PictureBox1 next repaints.
        Dim GM As Drawing.Graphics = PictureBox1.CreateGraphics
        Dim SY2 As Integer
        Dim SY5 As Integer
        Dim SY6 As Integer
        Dim SY7 As Integer
        Dim SY8 As Integer
        Dim SY9 As Integer
        Dim SY12 As Integer
        Dim SY13 As Integer
        Dim SY15 As Integer
        Dim SY16 As Integer
        Dim SY17 As Integer
        Dim SY18 As Integer
        Dim SY20 As Integer
        Dim SY21 As Integer
        Dim SY25 As Integer
        Dim SY28 As Integer
        Dim WX0 As Double
        Dim WSX0 As Double
        Dim WSX3 As Double
        Dim P1 As New Pen(Color.LightSeaGreen)
        Dim PS As New Pen(Color.Black)
        Dim F10B As New Font("Times New Roman", 7)
        Dim F10 As New Font("Times New Roman", 8)
        Dim F12 As New Font("Times New Roman", 9)
        Dim F14 As New Font("Times New Roman", 10)
        Dim BRUS7 As New SolidBrush(Color.CadetBlue)
        Dim BRUS9 As New SolidBrush(Color.Black)
        Dim BRUS10 As New SolidBrush(Color.DarkBlue)
        Dim BRUS11 As New SolidBrush(Color.Green)
        Dim BRUS12 As New SolidBrush(Color.DarkGoldenrod)
        Dim BRUS13 As New SolidBrush(Color.Red)
        Dim BRUS14 As New SolidBrush(Color.LightGoldenrodYellow)
        Dim BRUS15 As New SolidBrush(Color.Gainsboro)
        Dim wSTR As String = ""
        Dim WN2 As Integer
        Dim WC1 As Single
        Dim WBY(50) As Double
        Dim WBY6(50) As Integer
        Dim WN6 As Integer
        Dim WX2 As Double
        Dim WSTR1 As String
        Dim WDY As Date = Now
        Dim WSTR2 As String
        Dim WTSNM(50) As String
        Dim WOWN(10) As String
        Dim WOBY(10) As Double
        Dim WN3, WN4, WN5 As Integer
        Dim WN10, WN11, WN12 As Integer
        Dim WNN, WK1, WK2, WK3, WK4, WN, WN1, WN8, WN9, WC2, WC3, WS1, WS2, TBI, ON1 As Integer
        Dim TSYT As String
        ' Maps segment type codes 1 to 7, as index code minus 1, to palette numbers for Bru. The
        ' legend, the stacked bar and the group bars all use this same order, so their colours
        ' match.
        Dim SegColors() As Integer = {34, 1, 3, 0, 4, 11, 5}

        P1.DashStyle = Drawing2D.DashStyle.Dash

        '座標設定1

        SY2 = 10
        ' Pixel layout: the top scale spans x 160 to 1160 between the axis lines SY12 and SY13.
        ' The lower chart spans x 130 to 830. Group rows and tablespace boxes share the vertical
        ' band from SY15 to SY16, and SY7 is the left edge of the boxes.
        SY5 = 160   'Ｘ０

        SY6 = 130
        SY7 = 1040
        SY8 = 3
        SY9 = 173
        SY12 = 50   'Ｙ１
        SY13 = 105  'Ｙ２
        SY15 = 160
        SY16 = 820
        SY17 = 1000
        SY18 = 700
        SY25 = 230
        SY28 = 1

        G_Clear()

        WSTR2 = SelectOwnerName
        WN3 = SelectOwnerNo

        WSTR1 = Format(WDY, "yyyy年M月d日 H:mm:ss tt")

        WX0 = TMByte(WN3)
        ' ScaleSet92 returns the tick step WC1 for the maximum WX0 and sets WN4. When WN4 is 1 the
        ' scale runs in KB, so the maximum is multiplied by 1024 and SY28 becomes the factor that
        ' turns MB values into scale units.
        WC1 = A1.ScaleSet92(WX0, WN4)
        If WN4 = 1 Then
            WX0 = WX0 * 1024
            SY28 = 1024
        End If

        ' Rounds the axis maximum up to a whole number of ticks and derives pixels per unit. For
        ' example, a maximum of 37 with step 10 gives WSX0 = 40 and WSX3 = 1000 / 40 = 25, so the
        ' tick at 10 lands at x = 160 + 250 = 410.
        WSX0 = WX0 / WC1
        WSX0 = Math.Ceiling(WSX0) * WC1
        WSX3 = SY17 / WSX0

        ' Moves the legend start to x 233. Each swatch and its caption below are offset from this
        ' point.
        SY25 = SY8 + SY25


        GM.DrawString("＜ユーザ別詳細データ＞", F14, BRUS10, SY8 + 10, 4)
        GM.FillRectangle(Bru(SegColors(0)), SY25 + 10, 7, 8, 8)
        GM.DrawString("TABLE", F14, BRUS9, SY25 + 22, 4)
        GM.FillRectangle(Bru(SegColors(1)), SY25 + 90, 7, 8, 8)
        GM.DrawString("INDEX", F14, BRUS9, SY25 + 102, 4)
        GM.FillRectangle(Bru(SegColors(2)), SY25 + 170, 7, 8, 8)
        GM.DrawString("ROLLBACK", F14, BRUS9, SY25 + 182, 4)
        GM.FillRectangle(Bru(SegColors(3)), SY25 + 270, 7, 8, 8)
        GM.DrawString("UNDO", F14, BRUS9, SY25 + 282, 4)
        GM.FillRectangle(Bru(SegColors(4)), SY25 + 340, 7, 8, 8)
        GM.DrawString("LOB", F14, BRUS9, SY25 + 352, 4)
        GM.FillRectangle(Bru(SegColors(5)), SY25 + 405, 7, 8, 8)
        GM.DrawString("CACHE", F14, BRUS9, SY25 + 417, 4)
        GM.FillRectangle(Bru(SegColors(6)), SY25 + 480, 7, 8, 8)
        GM.DrawString("CLUSTER", F14, BRUS9, SY25 + 492, 4)

        GM.DrawString(WSTR1, F10, BRUS9, 1050, 2)

        ' Each tick gets a short mark on both axis lines and a dashed guide between them.
        For WX2 = 0 To WSX0 Step WC1
            WN6 = SY5 + Int(WX2 * WSX3)
            GM.DrawLine(PS, WN6, SY12, WN6, SY12 + 5)
            GM.DrawLine(PS, WN6, SY13, WN6, SY13 - 5)
            GM.DrawLine(P1, WN6, SY12 + 10, WN6, SY13 - 10)
        Next

        GM.DrawLine(PS, SY5, SY12, SY5 + SY17, SY12)
        GM.DrawLine(PS, SY5, SY13, SY5 + SY17, SY13)
        GM.DrawLine(P1, SY2, SY12 + 10, SY2, SY13 - 10)
        '目盛書き込み
        For WX2 = 0 To WSX0 Step WC1
            WN6 = SY5 + Int(WX2 * WSX3)
            WSTR = WX2.ToString
            WNN = WSTR.Length
            ' Each label is roughly centred on its tick by shifting it left about 4 pixels per
            ' character.
            GM.DrawString(WSTR, F10, BRUS10, WN6 - WNN * 4, SY12 - 18)
            GM.DrawString(WSTR, F10, BRUS10, WN6 - WNN * 4, SY13 + 6)
        Next
        GM.DrawString(WSTR, F10, BRUS10, WN6 - WNN * 4, SY13 + 6)

        GM.DrawString("選択されたユーザ", F12, BRUS10, SY8 + 10, SY12 - 10)

        If WN4 = 1 Then
            GM.DrawString("目盛りの単位 KB", F10, BRUS10, SY2 + 40, SY13 + 6)
        Else
            GM.DrawString("目盛りの単位 MB", F10, BRUS10, SY2 + 40, SY13 + 6)
        End If


        WN2 = SY17 * TMByte(WN3) * SY28 / WSX0
        WK1 = SY12 + 15


        GM.DrawString(WSTR2, F12, BRUS10, SY8 + 10, WK1 + 3)

        ' Sizes are held in MB, so totals under 1 MB are shown in KB instead.
        If TMByte(WN3) < 1.0# Then
            TSYT = Format(TMByte(WN3) * 1024, "######### KB")
        Else
            TSYT = Format(TMByte(WN3), "######0.00 MB")
        End If

        GM.DrawString(TSYT, F12, BRUS10, SY5 + SY17 + 10, WK1 + 3)

        ' Stacks the seven segment types from left to right. Each positive SegData value becomes a
        ' 25-pixel-high block scaled like the axis, and WC3, which starts at 0, adds up the widths
        ' so each block begins where the previous one ended. Zero or negative entries take no
        ' space.
        WN12 = 1
        Do
            If SegData(WN3, WN12) > 0.0# Then
                WN1 = SY17 * SegData(WN3, WN12) * SY28 / WSX0
                GM.FillRectangle(Bru(SegColors(WN12 - 1)), SY5 + WC3, WK1, WN1, 25)
                WC3 = WC3 + WN1

            End If
            WN12 = WN12 + 1
        Loop While WN12 <= 7
        GM.DrawLine(P1, SY2, WK1 - 5, SY5 + SY17 + 70, WK1 - 5)
        GM.DrawLine(P1, SY2, WK1 + 30, SY5 + SY17 + 70, WK1 + 30)

        '（表）表領域名とセグメントサイズ表示

        WN11 = 0
        ' Merges the rows whose owner name equals the selected name into groups keyed by segment
        ' type code and tablespace name. A row matching an existing group adds its bytes to that
        ' group, and the GoTo skips creating a new one. Otherwise the row opens a new group at
        ' index WN10. The arrays have 51 slots.
        WN10 = 0
        For WN5 = 0 To NoOfUCount - 1
            If WSTR2 = OwnerNameU(WN5) Then
                If WN10 = 0 Then
                    WBY6(WN10) = SegTypeCodeU(WN5)
                    WTSNM(WN10) = TableSpaceNameU(WN5)
                    WBY(WN10) = BytesU(WN5)
                    WN10 = WN10 + 1
                Else

                    For WN12 = 0 To WN10 - 1
                        If (SegTypeCodeU(WN5) = WBY6(WN12)) And _
                                (TableSpaceNameU(WN5) = WTSNM(WN12)) Then
                            WBY(WN12) = WBY(WN12) + BytesU(WN5)
                            GoTo NEXTU9
                        End If
                    Next

                    WBY6(WN10) = SegTypeCodeU(WN5)
                    WTSNM(WN10) = TableSpaceNameU(WN5)
                    WBY(WN10) = BytesU(WN5)
                    WN10 = WN10 + 1
                End If
            End If
NEXTU9:

        Next

        ' Sorts the groups by bytes, largest first. Name, bytes and type are swapped together so
        ' the three arrays stay aligned. With exactly two groups, one comparison is enough.
        If WN10 = 2 Then
            If WBY(0) < WBY(1) Then
                A1.SwapString(WTSNM(0), WTSNM(1))
                A1.SwapDouble(WBY(0), WBY(1))
                A1.SwapInteger(WBY6(0), WBY6(1))
            End If
        ElseIf WN10 > 2 Then
            For WN5 = 0 To WN10 - 2
                For WN12 = WN5 + 1 To WN10 - 1
                    If WBY(WN5) < WBY(WN12) Then
                        A1.SwapString(WTSNM(WN5), WTSNM(WN12))
                        A1.SwapDouble(WBY(WN5), WBY(WN12))
                        A1.SwapInteger(WBY6(WN5), WBY6(WN12))
                    End If
                Next
            Next
        End If

        '表領域数を調べる
        For WN5 = 0 To WN10 - 1
            ' SetTs takes and returns the running count WN11 while it builds the tablespace name
            ' list in WOWN. GetTsNo later searches that list to turn a name into a box index.
            WN11 = A1.SetTs(WN11, WTSNM(WN5), WOWN)
        Next

        ' The per-tablespace totals start at zero and are filled while the group rows are drawn.
        For WN5 = 0 To WN11 - 1
            WOBY(WN5) = 0.0#
        Next

        '表領域のコードと使用容量の最大値を求める
        WN = A1.GetMax2(WBY, WN10)

        ' GetMax2 gives the index of the largest group, and its size becomes the maximum of the
        ' second scale. That scale is rebuilt like the first but spread over SY18 pixels.
        WX0 = WBY(WN)


        WC1 = A1.ScaleSet92(WX0, WN4)
        If WN4 = 1 Then
            WX0 = WX0 * 1024
            SY28 = 1024
        End If

        WSX0 = WX0 / WC1
        WSX0 = Math.Ceiling(WSX0) * WC1
        WSX3 = SY18 / WSX0

        ' Splits the band from 160 to 820 into WN10 equal rows and insets the grid by a quarter of
        ' each row's spare height. For example, 4 groups give WS1 = 165, SY20 = 160 + 36.25,
        ' stored as 196, and SY21 = 820 − 36.25, stored as 784.
        WS1 = (SY16 - SY15) / WN10
        SY20 = SY15 + (WS1 - 20) / 4
        SY21 = SY16 - (WS1 - 20) / 4

        '表軸書き込み
        For WX2 = 0 To WSX0 Step WC1
            WN6 = SY6 + Int(WX2 * WSX3)
            GM.DrawLine(PS, WN6, SY20 - 5, WN6, SY20 - 10)
            GM.DrawLine(PS, WN6, SY21 + 5, WN6, SY21 + 10)
            GM.DrawLine(P1, WN6, SY20, WN6, SY21)
        Next

        GM.DrawLine(PS, SY6, SY20 - 10, SY6 + SY18, SY20 - 10)
        GM.DrawLine(PS, SY6, SY21 + 10, SY6 + SY18, SY21 + 10)
        GM.DrawString("表領域名と使用容量", F14, BRUS10, SY7 - 10, SY20 - 16)
        ' The two adjacent lines make a double underline under the tablespace title.
        GM.DrawLine(PS, SY7 - 10, SY20 - 1, SY7 + 122, SY20 - 1)
        GM.DrawLine(PS, SY7 - 10, SY20, SY7 + 122, SY20)

        GM.DrawString("セグメント名　容量", F10, BRUS10, SY2, SY20 - 18)
        '目盛書き込み
        For WX2 = 0 To WSX0 Step WC1
            WN6 = SY6 + Int(WX2 * WSX3)
            WSTR = WX2.ToString
            WNN = WSTR.Length
            GM.DrawString(WSTR, F10, BRUS10, WN6 - WNN * 4, SY20 - 25)
            GM.DrawString(WSTR, F10, BRUS10, WN6 - WNN * 4, SY21 + 12)
        Next
        If WN4 = 1 Then
            GM.DrawString("目盛りの単位 KB", F10, BRUS10, SY2 + 20, SY21 + 12)
        Else
            GM.DrawString("目盛りの単位 MB", F10, BRUS10, SY2 + 20, SY21 + 12)
        End If

        WS1 = (SY16 - SY15) / WN10

        '表にあるデータベースセグメントを書き込む
        For WN = 0 To WN10 - 1
            ' Each row's separator sits at the row's top edge, except the first row, which uses
            ' the grid top SY20. Each bar is 20 pixels high and centred on the row, since WK1 =
            ' WC2 − 10.
            WK2 = SY15 + WN * WS1
            If WN = 0 Then WK2 = SY20
            WC2 = SY15 + WN * WS1 + WS1 / 2
            WK1 = WC2 - 10
            GM.DrawLine(P1, 10, WK2, SY6 + SY18, WK2)
            ' Segment type codes start at 1, hence the minus 1 when indexing SegColors.
            TBI = SegColors(WBY6(WN) - 1)
            ' The bar width uses the second scale, and SY28 converts MB to KB units when that
            ' scale is in KB.
            WN1 = SY18 * WBY(WN) * SY28 / WSX0
            GM.FillRectangle(Bru(TBI), SY6, WK1, WN1, 20)

            'セグメントのサイズを記入する
            TSYT = A1.GetSegName(WBY6(WN))
            If WBY(WN) < 1.0# Then
                TSYT = TSYT + " (" + Format(WBY(WN) * 1024, "#########kb)")
            Else
                TSYT = TSYT + " (" + Format(WBY(WN), "######0.##mb)")
            End If
            GM.DrawString(TSYT, F10, BRUS10, SY8 + 5, WK1)

            ' Adds this group's bytes to the total of its tablespace, found by looking up its name
            ' in WOWN.
            ON1 = A1.GetTsNo(WN11, WTSNM(WN), WOWN)

            WOBY(ON1) = WOBY(ON1) + WBY(WN)
        Next


        GM.DrawLine(P1, 10, SY21, SY6 + SY18, SY21)

        '表領域を書き込む
        WS2 = (SY16 - SY15) / WN11
        ' Each tablespace gets a grey box with its name directly above a pale yellow box with its
        ' total. Both boxes are 150 by 16 and centred on WK3, in WN11 equal slices of the same
        ' vertical band.
        For WN = 0 To WN11 - 1
            WK3 = SY15 + WN * WS2 + WS2 / 2
            WK4 = WK3 - 16
            GM.FillRectangle(BRUS15, SY7, WK4, 150, 16)
            GM.DrawRectangle(PS, SY7, WK4, 150, 16)
            GM.FillRectangle(BRUS14, SY7, WK3, 150, 16)
            GM.DrawRectangle(PS, SY7, WK3, 150, 16)
            GM.DrawString(WOWN(WN), F12, BRUS9, SY7 + 5, WK4 + 1)
            TSYT = "使用容量 :　"
            If WOBY(WN) < 1.0# Then
                TSYT = TSYT + " " + Format(WOBY(WN) * 1024, "######### KB")
            Else
                TSYT = TSYT + " " + Format(WOBY(WN), "######0.00 MB")
            End If
            GM.DrawString(TSYT, F12, BRUS9, SY7 + 5, WK3 + 1)

        Next


        ' Joins each group row to its tablespace box with a line between two dots. One dot is at
        ' the row centre just right of the chart (x 834), and the other is at the box's left edge
        ' (x 1036). WN2, WN3 and WN4 are reused here as coordinates and an index, so their earlier
        ' values are lost.
        For WN = 0 To WN10 - 1
            WN8 = SY6 + SY18 + 4
            WN2 = SY15 + WN * WS1 + WS1 / 2
            GM.FillEllipse(BRUS9, WN8 - 2, WN2 - 2, 4, 4)
            WN3 = A1.GetTsNo(WN11, WTSNM(WN), WOWN)
            WN9 = SY7 - 4
            WN4 = SY15 + WN3 * WS2 + WS2 / 2
            GM.FillEllipse(BRUS9, WN9 - 2, WN4 - 2, 4, 4)
            GM.DrawLine(PS, WN8, WN2, WN9, WN4)
        Next

        ' Button10 is offered as a way back to the previous drawing, while Button8 and Button9 are
        ' disabled at the end.
        Button10.Text = "前描画に戻る"
        Button10.Visible = True

        Label4.Text = "ユーザー画面を表示しました。"


        ' Releases the Graphics and every pen, font and brush created above.
        GM.Dispose()
        P1.Dispose()
        PS.Dispose()
        F10B.Dispose()
        F10.Dispose()
        F12.Dispose()
        F14.Dispose()
        BRUS7.Dispose()
        BRUS9.Dispose()
        BRUS10.Dispose()
        BRUS11.Dispose()
        BRUS12.Dispose()
        BRUS13.Dispose()
        BRUS14.Dispose()
        BRUS15.Dispose()
        Button8.Enabled = False
        Button9.Enabled = False

    End Sub

    ''' <summary>
    ''' When LoginCheck returns 0, nothing changes. Otherwise Panel1 and TreeView1 collapse to zero
    ''' size, Button5 shows as the start-drawing button, Button6 appears at B6Left, and the labels
    ''' name the diagram and prompt the user to press start.
    ''' </summary>
    Public Sub Zentaizu()
        Dim A1 As New Cl1
        If A1.LoginCheck() = 0 Then
        Else

            Panel1.Height = 0
            TreeView1.Width = 0
            Button5.Text = "描画開始"
            Button5.Visible = True
            Button6.Visible = True
            Button6.Left = B6Left
            Label3.Text = "Ｏｒａｃｌｅ構成図"
            Label4.Text = "[描画開始] ボタンを押すと作図が開始します。"
        End If
    End Sub
End Class
