' Reads named byte totals through SQLClass.ReadSGAStat2 and draws them on PictureBox1 in three
' linked views: a 16-slice pie with a legend and a percentage column, a 48-entry legend with size
' labels, and a run of strip segments passed to SenGraph. Rows go to slots by position: each of
' the first 15 rows gets its own pie slice and all later rows share slice 15, while the size slots
' follow row order up to 47. The current totals (sgaSize, sgaMinisize) and their copies from the
' previous call (sgaSizeOld, sgaMinisizeOld) are kept outside the method. Each figure is coloured
' by comparing the two, and the old copy is overwritten only after that figure is drawn.
' Everything is drawn directly onto the control, and GraphTimeDisp is called last.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Redraws the whole display in one pass and rebuilds the current slot totals from zero on
    ''' every call, so it can be run repeatedly. The colour of each figure shows how it changed
    ''' since the previous call.
    ''' </summary>
    Public Sub SGASubGraph()

        ' Drawing goes straight onto the control surface through CreateGraphics, so none of it is
        ' kept in the PictureBox image. Anything the control later repaints over stays lost until
        ' this method runs again.
        Dim gr As Graphics = PictureBox1.CreateGraphics
        Dim f7 As New Font("Times New Roman", 11)
        Dim fs10 As New Font("Times New Roman", 10)
        Dim fcblue As New SolidBrush(Color.DarkBlue)
        Dim fcred As New SolidBrush(Color.Red)
        Dim fcgreen As New SolidBrush(Color.Green)
        Dim fcblack As New SolidBrush(Color.Black)
        Dim Cl As New Cl1
        Dim k, kp As Integer
        Dim fm, fm2 As String
        Dim sgada As New SQLClass
        Dim kb(60) As Double
        Dim mb(40) As Double
        Dim e(650) As Long
        Dim w3(15) As String

        Dim oldname(650) As String
        Dim name2(650) As String
        Dim s(50) As String
        Dim ix, iy, ixt, e1, e2 As Integer
        Dim z11, z12, z13, z14, z21, z22 As Integer
        Dim z23, z24, z31, z32, z33, z34, z41, z42, z43, z44, z51, z52, z53, z54, z61 As Integer
        Dim m4 As Double
        ' ix is the x position of the upper legend swatches' text, and iy is the x position of its
        ' percentage column. ixt is the y position of the first row of the lower four-column
        ' legend.
        ix = 1000
        iy = 1200
        ixt = 400
        ' The lower legend has twelve rows, 20 px apart, from ixt to 620 (400, 420, …, 620). Each
        ' row pairs a swatch y with a text y a little higher. For example, e1=395 is the text for
        ' the row at 400, e2=420 is the next swatch and z11=415 is its text, and so on down to
        ' z54=620 and z61=615. The third row lifts its text by 3 px rather than 5 (z13=437).
        e1 = ixt - 5 : e2 = ixt + 20
        z11 = e2 - 5 : z12 = ixt + 40
        z13 = z12 - 3 : z14 = ixt + 60
        z21 = z14 - 5 : z22 = ixt + 80
        z23 = z22 - 5 : z24 = ixt + 100
        z31 = z24 - 5 : z32 = ixt + 120

        z33 = z32 - 5 : z34 = ixt + 140
        z41 = z34 - 5 : z42 = ixt + 160
        z43 = z42 - 5 : z44 = ixt + 180

        z51 = z44 - 5 : z52 = ixt + 200
        z53 = z52 - 5 : z54 = ixt + 220
        z61 = z54 - 5

        ' ix1..ix4 are the four column x positions of the lower legend. The pie's bounding box is
        ' x=iy2 (630), y=iy_pie (40), width ix5 (320) and height iy1 (320), so the pie is a
        ' circle.
        Dim ix1 As Integer = 20, ix2 As Integer = 330, ix3 As Integer = 640, ix4 As Integer = 950, ix5 As Integer = 320

        Dim iy1 As Integer = 320, iy2 As Integer = 630, iy_pie As Integer = 40

        ' sty1..sty4 are the tops of four strips stacked LineHi apart, starting at SgaLineBase.
        ' They are outlined at the end of the method.
        Dim sty1 As Integer = Module1.SgaLineBase
        Dim sty2 As Integer = sty1 + Module1.LineHi
        Dim sty3 As Integer = sty2 + Module1.LineHi
        Dim sty4 As Integer = sty3 + Module1.LineHi

        '' 1.ORACLEデータを読み込む
        k = sgada.ReadSGAStat2(oldname, name2, e)
        ' Format multiplies by 100 for a % pattern, so fm shows a fraction as a percentage with
        ' two decimals. fm2 shows a whole kilobyte count followed by KB.
        fm = "###.00%" : fm2 = "##########KB"

        ' The upper legend has 16 swatches at x=ix-20, 20 px apart from y=40, with their names 5
        ' px higher. Slot n uses Bru(n) in this legend, in the pie and in the lower legend, so the
        ' same slot has the same colour in every view.
        gr.FillRectangle(Bru(0), ix - 20, 40, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 40, 9, 9)
        gr.DrawString(name2(0), f7, fcblue, ix, 35)
        gr.FillRectangle(Bru(1), ix - 20, 60, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 60, 9, 9)
        gr.DrawString(name2(1), f7, fcblue, ix, 55)
        gr.FillRectangle(Bru(2), ix - 20, 80, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 80, 9, 9)
        gr.DrawString(name2(2), f7, fcblue, ix, 75)
        gr.FillRectangle(Bru(3), ix - 20, 100, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 100, 9, 9)
        gr.DrawString(name2(3), f7, fcblue, ix, 95)
        gr.FillRectangle(Bru(4), ix - 20, 120, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 120, 9, 9)
        gr.DrawString(name2(4), f7, fcblue, ix, 115)
        gr.FillRectangle(Bru(5), ix - 20, 140, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 140, 9, 9)
        gr.DrawString(name2(5), f7, fcblue, ix, 135)
        gr.FillRectangle(Bru(6), ix - 20, 160, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 160, 9, 9)
        gr.DrawString(name2(6), f7, fcblue, ix, 155)
        gr.FillRectangle(Bru(7), ix - 20, 180, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 180, 9, 9)
        gr.DrawString(name2(7), f7, fcblue, ix, 175)
        gr.FillRectangle(Bru(8), ix - 20, 200, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 200, 9, 9)
        gr.DrawString(name2(8), f7, fcblue, ix, 195)
        gr.FillRectangle(Bru(9), ix - 20, 220, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 220, 9, 9)
        gr.DrawString(name2(9), f7, fcblue, ix, 215)
        gr.FillRectangle(Bru(10), ix - 20, 240, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 240, 9, 9)
        gr.DrawString(name2(10), f7, fcblue, ix, 235)
        gr.FillRectangle(Bru(11), ix - 20, 260, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 260, 9, 9)
        gr.DrawString(name2(11), f7, fcblue, ix, 255)
        gr.FillRectangle(Bru(12), ix - 20, 280, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 280, 9, 9)
        gr.DrawString(name2(12), f7, fcblue, ix, 275)
        gr.FillRectangle(Bru(13), ix - 20, 300, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 300, 9, 9)
        gr.DrawString(name2(13), f7, fcblue, ix, 295)
        gr.FillRectangle(Bru(14), ix - 20, 320, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 320, 9, 9)
        gr.DrawString(name2(14), f7, fcblue, ix, 315)
        gr.FillRectangle(Bru(15), ix - 20, 340, 9, 9)
        gr.DrawRectangle(Pens.Black, ix - 20, 340, 9, 9)
        ' This fixed label ("other") stands for the sum of rows 15 onward, the same rows that fill
        ' pie slot 15, and not for name2(15).
        gr.DrawString("その他", f7, fcblue, ix, 335)

        ' The lower legend has 48 entries, four per row, filled row by row, so entry n sits in row
        ' n\4 and column n Mod 4. The size labels drawn later walk the same order. Entries 0–14
        ' repeat the pie legend's names and colours.
        gr.FillRectangle(Bru(0), ix1, ixt, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, ixt, 9, 9)
        gr.DrawString(name2(0), f7, fcblue, ix1 + 10, e1)
        gr.FillRectangle(Bru(1), ix2, ixt, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, ixt, 9, 9)
        gr.DrawString(name2(1), f7, fcblue, ix2 + 10, e1)
        gr.FillRectangle(Bru(2), ix3, ixt, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, ixt, 9, 9)
        gr.DrawString(name2(2), f7, fcblue, ix3 + 10, e1)
        gr.FillRectangle(Bru(3), ix4, ixt, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, ixt, 9, 9)
        gr.DrawString(name2(3), f7, fcblue, ix4 + 10, e1)
        gr.FillRectangle(Bru(4), ix1, e2, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, e2, 9, 9)
        gr.DrawString(name2(4), f7, fcblue, ix1 + 10, z11)
        gr.FillRectangle(Bru(5), ix2, e2, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, e2, 9, 9)
        gr.DrawString(name2(5), f7, fcblue, ix2 + 10, z11)
        gr.FillRectangle(Bru(6), ix3, e2, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, e2, 9, 9)
        gr.DrawString(name2(6), f7, fcblue, ix3 + 10, z11)
        gr.FillRectangle(Bru(7), ix4, e2, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, e2, 9, 9)
        gr.DrawString(name2(7), f7, fcblue, ix4 + 10, z11)

        gr.FillRectangle(Bru(8), ix1, z12, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z12, 9, 9)
        gr.DrawString(name2(8), f7, fcblue, ix1 + 10, z13)
        gr.FillRectangle(Bru(9), ix2, z12, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z12, 9, 9)
        gr.DrawString(name2(9), f7, fcblue, ix2 + 10, z13)
        gr.FillRectangle(Bru(10), ix3, z12, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z12, 9, 9)
        gr.DrawString(name2(10), f7, fcblue, ix3 + 10, z13)
        gr.FillRectangle(Bru(11), ix4, z12, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z12, 9, 9)
        gr.DrawString(name2(11), f7, fcblue, ix4 + 10, z13)

        gr.FillRectangle(Bru(12), ix1, z14, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z14, 9, 9)
        gr.DrawString(name2(12), f7, fcblue, ix1 + 10, z21)
        gr.FillRectangle(Bru(13), ix2, z14, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z14, 9, 9)
        gr.DrawString(name2(13), f7, fcblue, ix2 + 10, z21)
        gr.FillRectangle(Bru(14), ix3, z14, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z14, 9, 9)
        gr.DrawString(name2(14), f7, fcblue, ix3 + 10, z21)
        gr.FillRectangle(Bru(15), ix4, z14, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z14, 9, 9)
        gr.DrawString(name2(15), f7, fcblue, ix4 + 10, z21)
        gr.FillRectangle(Bru(16), ix1, z22, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z22, 9, 9)
        gr.DrawString(name2(16), f7, fcblue, ix1 + 10, z23)
        gr.FillRectangle(Bru(17), ix2, z22, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z22, 9, 9)
        gr.DrawString(name2(17), f7, fcblue, ix2 + 10, z23)
        gr.FillRectangle(Bru(18), ix3, z22, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z22, 9, 9)
        gr.DrawString(name2(18), f7, fcblue, ix3 + 10, z23)
        gr.FillRectangle(Bru(19), ix4, z22, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z22, 9, 9)
        gr.DrawString(name2(19), f7, fcblue, ix4 + 10, z23)


        gr.FillRectangle(Bru(20), ix1, z24, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z24, 9, 9)
        gr.DrawString(name2(20), f7, fcblue, ix1 + 10, z31)
        gr.FillRectangle(Bru(21), ix2, z24, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z24, 9, 9)
        gr.DrawString(name2(21), f7, fcblue, ix2 + 10, z31)
        gr.FillRectangle(Bru(22), ix3, z24, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z24, 9, 9)
        gr.DrawString(name2(22), f7, fcblue, ix3 + 10, z31)
        gr.FillRectangle(Bru(23), ix4, z24, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z24, 9, 9)
        gr.DrawString(name2(23), f7, fcblue, ix4 + 10, z31)


        gr.FillRectangle(Bru(24), ix1, z32, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z32, 9, 9)
        gr.DrawString(name2(24), f7, fcblue, ix1 + 10, z33)
        gr.FillRectangle(Bru(25), ix2, z32, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z32, 9, 9)
        gr.DrawString(name2(25), f7, fcblue, ix2 + 10, z33)
        gr.FillRectangle(Bru(26), ix3, z32, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z32, 9, 9)
        gr.DrawString(name2(26), f7, fcblue, ix3 + 10, z33)
        gr.FillRectangle(Bru(27), ix4, z32, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z32, 9, 9)
        gr.DrawString(name2(27), f7, fcblue, ix4 + 10, z33)

        gr.FillRectangle(Bru(28), ix1, z34, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z34, 9, 9)
        gr.DrawString(name2(28), f7, fcblue, ix1 + 10, z41)
        gr.FillRectangle(Bru(29), ix2, z34, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z34, 9, 9)
        gr.DrawString(name2(29), f7, fcblue, ix2 + 10, z41)
        gr.FillRectangle(Bru(30), ix3, z34, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z34, 9, 9)
        gr.DrawString(name2(30), f7, fcblue, ix3 + 10, z41)
        gr.FillRectangle(Bru(31), ix4, z34, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z34, 9, 9)
        gr.DrawString(name2(31), f7, fcblue, ix4 + 10, z41)


        gr.FillRectangle(Bru(32), ix1, z42, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z42, 9, 9)
        gr.DrawString(name2(32), f7, fcblue, ix1 + 10, z43)
        gr.FillRectangle(Bru(33), ix2, z42, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z42, 9, 9)
        gr.DrawString(name2(33), f7, fcblue, ix2 + 10, z43)
        gr.FillRectangle(Bru(34), ix3, z42, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z42, 9, 9)
        gr.DrawString(name2(34), f7, fcblue, ix3 + 10, z43)
        gr.FillRectangle(Bru(35), ix4, z42, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z42, 9, 9)
        gr.DrawString(name2(35), f7, fcblue, ix4 + 10, z43)

        gr.FillRectangle(Bru(36), ix1, z44, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z44, 9, 9)
        gr.DrawString(name2(36), f7, fcblue, ix1 + 10, z51)
        gr.FillRectangle(Bru(37), ix2, z44, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z44, 9, 9)
        gr.DrawString(name2(37), f7, fcblue, ix2 + 10, z51)
        gr.FillRectangle(Bru(38), ix3, z44, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z44, 9, 9)
        gr.DrawString(name2(38), f7, fcblue, ix3 + 10, z51)
        gr.FillRectangle(Bru(39), ix4, z44, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z44, 9, 9)
        gr.DrawString(name2(39), f7, fcblue, ix4 + 10, z51)

        gr.FillRectangle(Bru(40), ix1, z52, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z52, 9, 9)
        gr.DrawString(name2(40), f7, fcblue, ix1 + 10, z53)
        gr.FillRectangle(Bru(41), ix2, z52, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z52, 9, 9)
        gr.DrawString(name2(41), f7, fcblue, ix2 + 10, z53)
        gr.FillRectangle(Bru(42), ix3, z52, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z52, 9, 9)
        gr.DrawString(name2(42), f7, fcblue, ix3 + 10, z53)
        gr.FillRectangle(Bru(43), ix4, z52, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z52, 9, 9)
        gr.DrawString(name2(43), f7, fcblue, ix4 + 10, z53)
        gr.FillRectangle(Bru(44), ix1, z54, 9, 9)
        gr.DrawRectangle(Pens.Black, ix1, z54, 9, 9)
        gr.DrawString(name2(44), f7, fcblue, ix1 + 10, z61)
        gr.FillRectangle(Bru(45), ix2, z54, 9, 9)
        gr.DrawRectangle(Pens.Black, ix2, z54, 9, 9)
        gr.DrawString(name2(45), f7, fcblue, ix2 + 10, z61)

        gr.FillRectangle(Bru(46), ix3, z54, 9, 9)
        gr.DrawRectangle(Pens.Black, ix3, z54, 9, 9)
        gr.DrawString(name2(46), f7, fcblue, ix3 + 10, z61)
        gr.FillRectangle(Bru(47), ix4, z54, 9, 9)
        gr.DrawRectangle(Pens.Black, ix4, z54, 9, 9)
        gr.DrawString(name2(47), f7, fcblue, ix4 + 10, z61)

        ' total2 and total3 both end up as the sum of every row read. total2 scales the pie and
        ' the percentages, and total3 scales the strip widths.
        Dim msize2, total2 As Double
        total2 = 0.0
        Dim index As Integer
        Dim total3 As Double = 0
        ' The current-slot arrays are held outside this method and still contain the last call's
        ' values, so they must be zeroed before accumulating. sgaSize is cleared up to 50, so
        ' overflow slot 48 also starts at zero.
        For kp = 0 To 15
            sgaMinisize(kp) = 0
        Next
        For kp = 0 To 50
            sgaSize(kp) = 0
        Next

        Dim s1 As String
        ' Row kp goes to slot kp. Rows 0–14 count in both the pie slot and the size slot with the
        ' same index. Rows 15–47 add to pie slot 15 and to their own size slot, and the index > 10
        ' test is always true on that branch. Rows 48 onward add to pie slot 15 and to size slot
        ' 48, which the display loops over 0–47 do not draw. Example: with 20 rows, pie slot 15
        ' holds rows 15–19, and size slots 15–19 hold those same rows one each.
        For kp = 0 To k - 1
            total2 = total2 + e(kp)
            total3 = total3 + e(kp)
            s1 = oldname(kp) + " " + name2(kp)
            index = kp
            If index >= 0 And index <= 14 Then
                sgaSize(index) = sgaSize(index) + e(kp)
                sgaMinisize(index) = sgaMinisize(index) + e(kp)
            Else
                sgaMinisize(15) = sgaMinisize(15) + e(kp)
                If index > 10 And index <= 47 Then
                    sgaSize(index) = sgaSize(index) + e(kp)
                Else
                    sgaSize(48) = sgaSize(48) + e(kp)
                End If
            End If
        Next

        ' Each pie slice is measured in degrees, so a slot holding 25% of total2 gets 90. If no
        ' rows were read, the totals are set to 1 so every share is zero.
        If total2 = 0 Then total2 = 1
        If total3 = 0 Then total3 = 1
        For kp = 0 To 15
            mb(kp) = sgaMinisize(kp) / total2 * 360
        Next

        ' kb is the strip width of each size slot: its share of total3 times four TotalWidths.
        ' Example: with TotalWidth 1000, a slot holding 10% gets 400 px. CLng rounds only the
        ' product before the division, so the widths can be fractional. For the labels, zero gives
        ' "(0B)" padded with spaces, a value under 1024 gives the byte count, and larger values
        ' give whole kilobytes by integer division: 5000 bytes → 5000\1024 = 4 → "(4KB)".
        For kp = 0 To 47
            kb(kp) = CLng((Module1.TotalWidth * 4) * sgaSize(kp)) / total3
            msize2 = sgaSize(kp)
            If msize2 = 0 Then
                s(kp) = "(0B)     "
            ElseIf msize2 < 1024 Then
                s(kp) = "(" + msize2.ToString() + "B)"
            Else
                m4 = (sgaSize(kp) \ 1024)
                s(kp) = "(" + Format(m4, fm2) + ")"
            End If
        Next
        ' va1 is the running start angle and va2 the current slice's sweep, both in degrees taken
        ' from mb. startAngle and sweepAngle are Integers, so each assignment rounds to whole
        ' degrees. Slices 1–14 get one extra degree of sweep and so overlap the next slice, which
        ' hides gaps the rounding could leave; slices 0 and 15 use their plain rounded sweep.
        ' Example: mb(0)=90.4 and mb(1)=45.6 draw slice 0 from 0 with sweep 90, then slice 1 from
        ' 90 with sweep 47.
        Dim va1 As Double = 0.0, va2 As Double = 0.0
        va2 = mb(0)
        Dim startAngle, sweepAngle As Integer
        startAngle = va1 : sweepAngle = va2
        gr.FillPie(Bru(0), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)

        va1 = va2 : va2 = mb(1)
        ' Because of the extra degree, a slot with a zero share among 1–14 still shows as a
        ' one-degree sliver.
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(1), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        va1 = va1 + va2 : va2 = mb(2)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(2), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        va1 = va1 + va2 : va2 = mb(3)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(3), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        va1 = va1 + va2 : va2 = mb(4)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(4), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        va1 = va1 + va2 : va2 = mb(5)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(5), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)

        va1 = va1 + va2 : va2 = mb(6)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(6), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        va1 = va1 + va2 : va2 = mb(7)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(7), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)

        va1 = va1 + va2 : va2 = mb(8)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(8), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        va1 = va1 + va2 : va2 = mb(9)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(9), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)

        va1 = va1 + va2 : va2 = mb(10)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(10), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        va1 = va1 + va2 : va2 = mb(11)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(11), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        ' The circle outline is drawn again after each of the last five slices. The final draw,
        ' after slice 15, is the one left on top of every fill.
        gr.DrawEllipse(Pens.Black, iy2, iy_pie, ix5, iy1)
        va1 = va1 + va2 : va2 = mb(12)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(12), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        gr.DrawEllipse(Pens.Black, iy2, iy_pie, ix5, iy1)
        va1 = va1 + va2 : va2 = mb(13)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(13), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        gr.DrawEllipse(Pens.Black, iy2, iy_pie, ix5, iy1)
        va1 = va1 + va2 : va2 = mb(14)
        startAngle = va1 : sweepAngle = va2 + 1
        gr.FillPie(Bru(14), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        gr.DrawEllipse(Pens.Black, iy2, iy_pie, ix5, iy1)
        va1 = va1 + va2 : va2 = mb(15)
        startAngle = va1 : sweepAngle = va2
        gr.FillPie(Bru(15), iy2, iy_pie, ix5, iy1, startAngle, sweepAngle)
        gr.DrawEllipse(Pens.Black, iy2, iy_pie, ix5, iy1)

        Dim msize1 As Single

        ' The percentage column sits beside the upper legend at x=iy, on the same 20 px rows.
        ' Example: a share of 0.05 formats as "5.00%" and RSet pads it to " 5.00%". The Azure
        ' rectangle first erases the previous call's text. The colour depends on the value saved
        ' last call: blue when the old value is the -999 marker, black when equal, red when larger
        ' and green when smaller.
        For kp = 0 To 15
            msize1 = sgaMinisize(kp) / total2
            w3(kp) = Format(msize1, fm)
            w3(kp) = "(" + RSet(w3(kp), 6) + ")"
            gr.FillRectangle(Brushes.Azure, iy, kp * 20 + 35, 60, 20)
            If sgaMinisizeOld(kp) = -999 Then
                gr.DrawString(w3(kp), fs10, fcblue, iy, kp * 20 + 35)
            ElseIf sgaMinisize(kp) = sgaMinisizeOld(kp) Then
                gr.DrawString(w3(kp), fs10, fcblack, iy, kp * 20 + 35)
            ElseIf sgaMinisize(kp) > sgaMinisizeOld(kp) Then
                ''UpColor
                gr.DrawString(w3(kp), fs10, fcred, iy, kp * 20 + 35)
            ElseIf sgaMinisize(kp) < sgaMinisizeOld(kp) Then
                ''DownColor
                gr.DrawString(w3(kp), fs10, fcgreen, iy, kp * 20 + 35)
            End If
            ' This value is saved only after the comparison above. If it were saved earlier, every
            ' figure would compare equal and be drawn black.
            sgaMinisizeOld(kp) = sgaMinisize(kp)
        Next

        ' Size labels sit beside the lower legend. Row kp is drawn at y=397+20·kp, next to that
        ' row's legend text. The columns are at x=240+310·kp3, which is 220 px right of each
        ' legend column. index2 walks slots 0–47 in the legend's row-by-row order, and the labels
        ' follow the same colour rule as the percentages.
        Dim index2 As Integer = 0
        Dim ix8 As Integer = 0, ix9 As Integer = 0
        Dim kp3 As Integer
        For kp = 0 To 11
            ix8 = 437 + kp * 20 - 40
            For kp3 = 0 To 3
                ix9 = 240 + kp3 * 310
                gr.FillRectangle(Brushes.Azure, ix9, ix8, 65, 18)
                If sgaSizeOld(index2) = -999 Then
                    gr.DrawString(s(index2), fs10, fcblue, ix9, ix8)
                ElseIf sgaSize(index2) = sgaSizeOld(index2) Then
                    gr.DrawString(s(index2), fs10, fcblack, ix9, ix8)
                ElseIf sgaSize(index2) > sgaSizeOld(index2) Then
                    gr.DrawString(s(index2), fs10, fcred, ix9, ix8)
                ElseIf sgaSize(index2) < sgaSizeOld(index2) Then
                    gr.DrawString(s(index2), fs10, fcgreen, ix9, ix8)
                End If
                ' As with the percentages, the value is updated after drawing. The comparison uses
                ' raw byte totals, so a change under 1 KB can turn a label red or green while its
                ' text stays the same.
                sgaSizeOld(index2) = sgaSize(index2)
                index2 = index2 + 1
            Next
        Next

        ' For the strip segments, aa1 is the running offset (the sum of all earlier widths) and
        ' aa22 is the current width from kb. SenGraph receives slot kp, the rounded offset and the
        ' width rounded after adding one. Example: widths 120.4 and 79.8 give the calls (0, 0,
        ' 121) and (1, 120, 81). The widths of slots 0–47 add up to 4×TotalWidth minus slot 48's
        ' share.
        Dim aa1 As Double = 0.0
        Dim aa22 As Double = 0.0
        For kp = 0 To 47
            aa1 = aa1 + aa22
            aa22 = kb(kp)
            Dim cc1 As Integer = CInt(aa1)
            Dim cc2 As Integer = CInt(aa22 + 1)
            Call SenGraph(kp, cc1, cc2)
        Next

        ' These outlines draw the four strips, each TotalWidth wide at x=20. Their combined length
        ' matches the 4×TotalWidth scale used for kb.
        gr.DrawRectangle(Pens.Black, 20, sty1, Module1.TotalWidth, Module1.LineHi)
        gr.DrawRectangle(Pens.Black, 20, sty2, Module1.TotalWidth, Module1.LineHi)
        gr.DrawRectangle(Pens.Black, 20, sty3, Module1.TotalWidth, Module1.LineHi)
        gr.DrawRectangle(Pens.Black, 20, sty4, Module1.TotalWidth, Module1.LineHi)

        ' The caller of CreateGraphics owns gr, so it is disposed here along with the fonts and
        ' brushes. GraphTimeDisp runs only after gr has been released.
        f7.Dispose()
        fs10.Dispose()
        fcblue.Dispose()
        fcred.Dispose()
        fcgreen.Dispose()
        fcblack.Dispose()
        gr.Dispose()

        Call GraphTimeDisp()
    End Sub

End Class
