' Draws a per-file I/O chart straight onto PictureBox1, one row per file, as two mirrored bar
' panels. The left panel grows leftward from x=532 with the cumulative counts, and the right panel
' grows rightward from x=732 with the Current counts. FileIoDispMode picks the data: 0 uses
' phyrds/phywrts and their Current arrays, and 1 uses phyblkrd/phyblkwrt and theirs. For each
' panel, the larger of the read and write maxima goes through GetMemori to give one full-scale
' value for both bar kinds. Each bar is coloured by comparing it with the value kept from the
' previous call in the matching Old array, which is then overwritten. After the bars come the axis
' labels and the elapsed-time text in Label4, and the Old arrays, Markble and ProcessTime stay on
' the form between calls.
Option Strict Off
Option Explicit On
Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Each call redraws the whole chart from the current contents of the form's arrays. What it
    ''' draws through CreateGraphics is not kept by the control, so a repaint of PictureBox1 removes
    ''' it until the next call.
    ''' </summary>
    Public Sub FileIoDispRD()

        ' Every statement up to the Cleanup label is covered by this handler, including the CInt
        ' conversions and the divisions by the full-scale values.
        On Error GoTo E_H
        ' MyClass1 is used only for GetMax, which returns an index into the array it is given, for
        ' GetMemori, which turns a maximum into the full-scale value, and for SeaLeng, which
        ' shifts labels left.
        Dim MyClass1 As New Cl1
        Dim i As Integer
        Dim FileIoGraph As System.Drawing.Graphics
        ' This Graphics is released together with the pens, brushes and fonts at Cleanup,
        ' whichever path the method takes.
        FileIoGraph = PictureBox1.CreateGraphics
        Dim DrawHeight As Integer
        Dim TitleFont, ValueFont, ScaleFont, ScaleFont2, ScaleFont3, ScaleFont4 As System.Drawing.Font
        Dim DrawStartX, DrawStartY, DrawSubWidth, AreaStartX, AreaStartY, ScaleStartY As Integer
        Dim AreaWidth, DrawPosY, DrawEndX, DrawEndCurrentX As Integer
        Dim DrawBarHeight, DrawAreaLeng, DrawYLeng As Single
        Dim ReadDrawBrush, WriteDrawBrush, ReadStringBrush, WriteStringBrush, ReadCheckBrush, WriteCheckBrush, ScaleBrush As System.Drawing.SolidBrush
        Dim FramePen, BarFramePen As System.Drawing.Pen
        Dim Scaleleng, ScaleTotal, DrawScale, ScaleValue As String
        Dim DrawAreaTotal, ReadCurrentTotal As Double
        Dim scalecode, scalecode2, ReadCodeMax, WriteCodeMax As Integer
        Dim Codemax, Codemax2, DrawMem, DrawAreaCurrentMem As Integer
        Dim TotalMem, CurrentTotalMem As Integer
        Dim ProcessDate2 As System.TimeSpan
        Dim FifthLineX1, FifthLineY1, FifthLineY2 As Integer
        Dim DrawStartCurrentY As Integer

        FramePen = New Pen(Color.Black, 1)
        BarFramePen = New Pen(Color.DarkGreen, 2)
        TitleFont = New Font("Times New Roman", 10)
        ScaleFont = New Font("Times New Roman", 9)
        ScaleFont2 = New Font("Times New Roman", 8)
        ScaleFont3 = New Font("Times New Roman", 7)
        ScaleFont4 = New Font("Times New Roman", 6)
        ReadDrawBrush = New SolidBrush(Color.LimeGreen)
        WriteDrawBrush = New SolidBrush(Color.LightSalmon)
        ReadCheckBrush = New SolidBrush(Color.SkyBlue)
        WriteCheckBrush = New SolidBrush(Color.Gold)
        ReadStringBrush = New SolidBrush(Color.DarkGreen)
        WriteStringBrush = New SolidBrush(Color.DarkRed)
        ScaleBrush = New SolidBrush(Color.Blue)
        ' With no files the method skips to the release of the drawing objects here, before the
        ' row height below divides by Count_FileIO.
        If Count_FileIO = 0 Then
            GoTo Cleanup
        End If

        ' These values fix the horizontal layout: ScaleStartY = 532 is the left panel's axis,
        ' DrawEndX = 82 is the left panel's full-scale end, DrawStartX = 732 is the right panel's
        ' axis, and DrawEndCurrentX = 732 + 450 = 1182 is its full-scale end.
        FifthLineX1 = 2
        AreaStartX = 12
        AreaWidth = 620
        AreaStartY = AreaStartX + AreaWidth
        ScaleStartY = AreaStartY - 100
        DrawStartX = AreaStartY + 100
        DrawEndX = AreaStartX + 70
        DrawEndCurrentX = DrawStartX + (ScaleStartY - DrawEndX)
        ' AreaStartY and AreaWidth are reused from here on as the top (50) and bottom (820) of the
        ' plot. The x positions above must be computed before this reassignment, or they would all
        ' shift.
        AreaStartY = 50
        AreaWidth = 820
        DrawHeight = TitleFont.Height
        ' The 770 pixels between y=50 and y=820 are split evenly across the files, for example 77
        ' per row when Count_FileIO is 10.
        DrawYLeng = (AreaWidth - AreaStartY) / Count_FileIO
        ' Markble is a quarter of a row and is the height of every bar. It is a form field, so its
        ' value outlives this call.
        Markble = DrawYLeng / 4
        DrawAreaLeng = ScaleStartY - DrawEndX
        ' These three calls run before any bar is drawn, so whatever they paint lies underneath
        ' the axis lines and bars.
        FileIoAreaClear()
        FileIoNameDisp()
        FileIoMemori()
        ' The two vertical lines are the zero axes of the left and right panels and span the full
        ' plot height.
        FileIoGraph.DrawLine(BarFramePen, ScaleStartY, AreaStartY, ScaleStartY, AreaWidth)
        FileIoGraph.DrawLine(BarFramePen, DrawStartX, AreaStartY, DrawStartX, AreaWidth)
        ' The number of rows sets the value-text font and DrawSubWidth. More than 33 files gives
        ' 6pt, 21 to 33 gives 7pt, and 11 to 20 or fewer give 8pt. DrawSubWidth is 2, 2, 1 and 0
        ' for those bands in turn and later picks where the two value texts sit in a row.
        If Count_FileIO > 33 Then
            ValueFont = ScaleFont4
            DrawSubWidth = 2
        Else
            If Count_FileIO > 20 Then
                ValueFont = ScaleFont3
                DrawSubWidth = 2
            Else
                If Count_FileIO > 10 Then
                    ValueFont = ScaleFont2
                    DrawSubWidth = 1
                Else
                    ValueFont = ScaleFont2
                    DrawSubWidth = 0
                End If
            End If
        End If
        ' A mode other than 0 or 1 draws no bars or labels, but the calls above have already run
        ' and Label4 is still updated.
        If FileIoDispMode = 0 Then
            ' GetMax returns an index, so the maximum is read back from the array. Taking the
            ' larger of the read and write maxima makes read and write bars share one scale.
            ReadCodeMax = MyClass1.GetMax(phyrds, Count_FileIO)
            Codemax = phyrds(ReadCodeMax)
            WriteCodeMax = MyClass1.GetMax(phywrts, Count_FileIO)
            Codemax2 = phywrts(WriteCodeMax)
            TotalMem = Codemax
            If TotalMem < Codemax2 Then
                TotalMem = Codemax2
            End If
            ' scalecode is declared here and only passed to GetMemori, so the label Select Case
            ' further down depends on what that call leaves in it. A value other than 1, 2 or 5
            ' draws only the 0 labels.
            DrawMem = MyClass1.GetMemori(TotalMem, scalecode)
            DrawAreaTotal = DrawMem

            ' The right panel gets its own full scale from the Current arrays, so its bars are not
            ' comparable in length to the left panel's.
            ReadCodeMax = MyClass1.GetMax(phyrdsCurrent, Count_FileIO)
            Codemax = phyrdsCurrent(ReadCodeMax)
            WriteCodeMax = MyClass1.GetMax(phywrtsCurrent, Count_FileIO)
            Codemax2 = phywrtsCurrent(WriteCodeMax)
            CurrentTotalMem = Codemax
            If CurrentTotalMem < Codemax2 Then
                CurrentTotalMem = Codemax2
            End If
            DrawAreaCurrentMem = MyClass1.GetMemori(CurrentTotalMem, scalecode2)
            ReadCurrentTotal = DrawAreaCurrentMem
            ' Both bars and both value texts of a row are drawn only when the read count is above
            ' zero. The Old values are updated for every row either way.
            For i = 0 To Count_FileIO - 1

                'Read GraphScaleCheck
                If phyrds(i) > 0 Then

                    ' The read bar sits one bar height above the row middle, and the write bar
                    ' sits on the middle. For 10 files, row 2 starts at 50 + 2 * 77 = 204, its
                    ' middle is 242.5, and the write bar starts at CInt(242.5) = 242.
                    DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                    ' With 2, the read text sits at the row top and the write text at the middle.
                    ' With 1, the read text sits 3 pixels above one bar height below the top. With
                    ' 0, it sits level with the read bar.
                    If DrawSubWidth = 2 Then
                        DrawStartY = CInt(AreaStartY + i * DrawYLeng)
                        DrawStartCurrentY = CInt(DrawStartY + DrawYLeng / 2)
                    Else
                        If DrawSubWidth = 1 Then
                            DrawStartY = CInt(AreaStartY + i * DrawYLeng + Markble - 3)
                            DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                        Else
                            DrawStartY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                            DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                        End If
                    End If

                    DrawScale = phyrds(i).ToString
                    ' Value texts for the left panel start at x=3, left of the bars' full-scale
                    ' end at 82.
                    FileIoGraph.DrawString(DrawScale, ValueFont, ReadStringBrush, FifthLineX1 + 1, DrawStartY)

                    DrawScale = phywrts(i).ToString
                    FileIoGraph.DrawString(DrawScale, ValueFont, ScaleBrush, FifthLineX1 + 1, DrawStartCurrentY)

                    'Read Draw
                    DrawBarHeight = ((ScaleStartY - DrawEndX) * phyrds(i)) / DrawAreaTotal
                    ' The bar length is 450 pixels times the value over the full scale: with a
                    ' full scale of 1000 and a value of 400 it is 180, drawn from x = 532 - 180 -
                    ' 1 = 351 so it ends just left of the axis. A read count that rose since the
                    ' last call gets LimeGreen, and an unchanged or lower one gets LightSalmon.
                    If phyrds(i) > readOld(i) Then
                        FileIoGraph.FillRectangle(ReadDrawBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                    Else
                        FileIoGraph.FillRectangle(WriteDrawBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                    End If
                    ' For the write bar, SkyBlue marks a count that rose since the last call, and
                    ' Gold marks one that did not.
                    DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)

                    DrawBarHeight = ((ScaleStartY - DrawEndX) * phywrts(i)) / DrawAreaTotal
                    If phywrts(i) > writeOld(i) Then
                        FileIoGraph.FillRectangle(ReadCheckBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                    Else
                        FileIoGraph.FillRectangle(WriteCheckBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                    End If

                End If
                ' CInt raises an overflow error for counts beyond the Integer range, which sends
                ' control to the handler and leaves later rows with their previous Old values.
                readOld(i) = CInt(phyrds(i))
                writeOld(i) = CInt(phywrts(i))
            Next i

            ' The right panel repeats the row layout of the left one, using the Current arrays,
            ' their own Old arrays and the Current full scale.
            For i = 0 To Count_FileIO - 1
                If phyrdsCurrent(i) > 0 Then

                    DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                    If DrawSubWidth = 2 Then
                        DrawStartY = CInt(AreaStartY + i * DrawYLeng)
                        DrawStartCurrentY = CInt(DrawStartY + DrawYLeng / 2)
                    Else
                        If DrawSubWidth = 1 Then
                            DrawStartY = CInt(AreaStartY + i * DrawYLeng + Markble - 3)
                            DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                        Else
                            DrawStartY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                            DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                        End If
                    End If

                    DrawScale = phyrdsCurrent(i).ToString
                    ' Current value texts are placed 4 pixels right of the panel's full-scale end
                    ' at x=1182.
                    FileIoGraph.DrawString(DrawScale, ValueFont, ReadStringBrush, DrawEndCurrentX + 4, DrawStartY)

                    DrawScale = phywrtsCurrent(i).ToString
                    FileIoGraph.DrawString(DrawScale, ValueFont, ScaleBrush, DrawEndCurrentX + 4, DrawStartCurrentY)

                    'Read CurrentBar Draw
                    DrawBarHeight = ((ScaleStartY - DrawEndX) * phyrdsCurrent(i)) / ReadCurrentTotal
                    If phyrdsCurrent(i) > readCurrentOld(i) Then
                        ' Right-panel bars start one pixel right of the axis at 732 and grow
                        ' rightward by the same 450-pixel proportion, for example a 180-pixel bar
                        ' runs from 733 to 913.
                        FileIoGraph.FillRectangle(ReadDrawBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                    Else
                        FileIoGraph.FillRectangle(WriteDrawBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                    End If
                    DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                    DrawBarHeight = ((ScaleStartY - DrawEndX) * phywrtsCurrent(i)) / ReadCurrentTotal
                    If phywrtsCurrent(i) > writeCurrentOld(i) Then
                        FileIoGraph.FillRectangle(ReadCheckBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                    Else
                        FileIoGraph.FillRectangle(WriteCheckBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                    End If
                End If
                ' Keeping these values lets the next call colour each Current bar by whether it
                ' rose.
                readCurrentOld(i) = CInt(phyrdsCurrent(i))
                writeCurrentOld(i) = CInt(phywrtsCurrent(i))
            Next i

            ' Labels go in a 15-pixel strip below the plot at y=827 and above it at y=28. Each
            ' strip is filled with Azure first so the previous call's labels do not show through.
            FifthLineY1 = AreaWidth + 7
            FifthLineY2 = AreaStartY - 22

            FileIoGraph.FillRectangle(Brushes.Azure, AreaStartX, FifthLineY1, ScaleStartY - AreaStartX + 10, 15)
            FileIoGraph.FillRectangle(Brushes.Azure, DrawStartX, FifthLineY1, 620, 15)
            FileIoGraph.FillRectangle(Brushes.Azure, AreaStartX, FifthLineY2, ScaleStartY - AreaStartX + 10, 15)
            FileIoGraph.FillRectangle(Brushes.Azure, DrawStartX, FifthLineY2, 620, 15)
            ' The 0 label is drawn 6 pixels left of the left axis at 532, once below and once
            ' above the plot.
            FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, ScaleStartY - 6, FifthLineY1)

            FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, ScaleStartY - 6, FifthLineY2)
            ' Cases 1 and 2 draw the full-scale value near x=82 and half of it near x=307, the
            ' midpoint of 82 and 532. Case 5 draws only the full-scale value. SeaLeng moves each
            ' label left by an amount that depends on its text.
            Select Case scalecode
                Case 1
                    ScaleValue = DrawAreaTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    ' The halving comes after the bar loops, so the bars were already sized
                    ' against the full value. Moving the labels ahead of the loops would double
                    ' every left bar.
                    DrawAreaTotal = DrawAreaTotal / 2
                    ScaleValue = DrawAreaTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                Case 2
                    ScaleValue = DrawAreaTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    DrawAreaTotal = DrawAreaTotal / 2
                    ScaleValue = DrawAreaTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                Case 5
                    ScaleValue = DrawAreaTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
            End Select

            ' The right panel's labels mirror the left ones: 0 at x=726, the full scale near 1182,
            ' and half near 957, the midpoint of 732 and 1182.
            FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, DrawStartX - 6, FifthLineY1)

            FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, DrawStartX - 6, FifthLineY2)
            Select Case scalecode2
                Case 1
                    ScaleValue = ReadCurrentTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    ReadCurrentTotal = ReadCurrentTotal / 2
                    ScaleValue = ReadCurrentTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                Case 2
                    ScaleValue = ReadCurrentTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    ReadCurrentTotal = ReadCurrentTotal / 2
                    ScaleValue = ReadCurrentTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                Case 5
                    ScaleValue = ReadCurrentTotal.ToString
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                    FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
            End Select

        Else
            ' Mode 1 follows the same steps with the block arrays and blkReadOld-style state. Its
            ' value texts always use the 9pt ScaleFont rather than the row-count font, and its
            ' right-panel texts sit 2 pixels rather than 4 past the end.
            If FileIoDispMode = 1 Then

                ReadCodeMax = MyClass1.GetMax(phyblkrd, Count_FileIO)
                Codemax = phyblkrd(ReadCodeMax)
                WriteCodeMax = MyClass1.GetMax(phyblkwrt, Count_FileIO)
                Codemax2 = phyblkwrt(WriteCodeMax)
                TotalMem = Codemax
                If TotalMem < Codemax2 Then
                    TotalMem = Codemax2
                End If
                DrawMem = MyClass1.GetMemori(TotalMem, scalecode)
                DrawAreaTotal = DrawMem

                ReadCodeMax = MyClass1.GetMax(phyblkrdCurrent, Count_FileIO)
                Codemax = phyblkrdCurrent(ReadCodeMax)
                WriteCodeMax = MyClass1.GetMax(phyblkwrtCurrent, Count_FileIO)
                Codemax2 = phyblkwrtCurrent(WriteCodeMax)
                CurrentTotalMem = Codemax
                If CurrentTotalMem < Codemax2 Then
                    CurrentTotalMem = Codemax2
                End If
                DrawAreaCurrentMem = MyClass1.GetMemori(CurrentTotalMem, scalecode2)
                ReadCurrentTotal = DrawAreaCurrentMem
                For i = 0 To Count_FileIO - 1

                    'Read GraphScaleCheck
                    If phyblkrd(i) > 0 Then

                        DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                        If DrawSubWidth = 2 Then
                            DrawStartY = CInt(AreaStartY + i * DrawYLeng)
                            DrawStartCurrentY = CInt(DrawStartY + DrawYLeng / 2)
                        Else
                            If DrawSubWidth = 1 Then
                                DrawStartY = CInt(AreaStartY + i * DrawYLeng + Markble - 3)
                                DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                            Else
                                DrawStartY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                                DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                            End If
                        End If

                        DrawScale = phyblkrd(i).ToString
                        ' Here the 9pt font is used regardless of row count, so with many rows the
                        ' texts can be taller than a row.
                        FileIoGraph.DrawString(DrawScale, ScaleFont, ReadStringBrush, FifthLineX1 + 1, DrawStartY)

                        DrawScale = phyblkwrt(i).ToString
                        FileIoGraph.DrawString(DrawScale, ScaleFont, ScaleBrush, FifthLineX1 + 1, DrawStartCurrentY)

                        'Read Draw
                        DrawBarHeight = ((ScaleStartY - DrawEndX) * phyblkrd(i)) / DrawAreaTotal
                        If phyblkrd(i) > blkReadOld(i) Then
                            FileIoGraph.FillRectangle(ReadDrawBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                        Else
                            FileIoGraph.FillRectangle(WriteDrawBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                        End If
                        DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)

                        DrawBarHeight = ((ScaleStartY - DrawEndX) * phyblkwrt(i)) / DrawAreaTotal
                        If phyblkwrt(i) > blkWriteOld(i) Then
                            FileIoGraph.FillRectangle(ReadCheckBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                        Else
                            FileIoGraph.FillRectangle(WriteCheckBrush, ScaleStartY - DrawBarHeight - 1, DrawPosY, DrawBarHeight, Markble)
                        End If

                    End If
                    blkReadOld(i) = CInt(phyblkrd(i))
                    blkWriteOld(i) = CInt(phyblkwrt(i))
                Next i

                For i = 0 To Count_FileIO - 1

                    'Read CurrentScaleCheck
                    If phyblkrdCurrent(i) > 0 Then

                        DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                        If DrawSubWidth = 2 Then
                            DrawStartY = CInt(AreaStartY + i * DrawYLeng)
                            DrawStartCurrentY = CInt(DrawStartY + DrawYLeng / 2)
                        Else
                            If DrawSubWidth = 1 Then
                                DrawStartY = CInt(AreaStartY + i * DrawYLeng + Markble - 3)
                                DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                            Else
                                DrawStartY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2 - Markble)
                                DrawStartCurrentY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                            End If
                        End If

                        DrawScale = phyblkrdCurrent(i).ToString
                        ' The Current texts in this mode start 2 pixels right of x=1182.
                        FileIoGraph.DrawString(DrawScale, ScaleFont, ReadStringBrush, DrawEndCurrentX + 2, DrawStartY)

                        DrawScale = phyblkwrtCurrent(i).ToString
                        FileIoGraph.DrawString(DrawScale, ScaleFont, ScaleBrush, DrawEndCurrentX + 2, DrawStartCurrentY)

                        'Read CurrentBar Draw
                        DrawBarHeight = ((ScaleStartY - DrawEndX) * phyblkrdCurrent(i)) / ReadCurrentTotal
                        If phyblkrdCurrent(i) > blkReadCurrentOld(i) Then
                            FileIoGraph.FillRectangle(ReadDrawBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                        Else
                            FileIoGraph.FillRectangle(WriteDrawBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                        End If
                        DrawPosY = CInt(AreaStartY + i * DrawYLeng + DrawYLeng / 2)
                        DrawBarHeight = ((ScaleStartY - DrawEndX) * phyblkwrtCurrent(i)) / ReadCurrentTotal
                        If phyblkwrtCurrent(i) > blkWriteCurrentOld(i) Then
                            FileIoGraph.FillRectangle(ReadCheckBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                        Else
                            FileIoGraph.FillRectangle(WriteCheckBrush, DrawStartX + 1, DrawPosY, DrawBarHeight, Markble)
                        End If
                    End If
                    blkReadCurrentOld(i) = CInt(phyblkrdCurrent(i))
                    blkWriteCurrentOld(i) = CInt(phyblkwrtCurrent(i))
                Next i

                FifthLineY1 = AreaWidth + 7
                FifthLineY2 = AreaStartY - 22

                FileIoGraph.FillRectangle(Brushes.Azure, AreaStartX, FifthLineY1, ScaleStartY - AreaStartX + 10, 15)
                FileIoGraph.FillRectangle(Brushes.Azure, DrawStartX, FifthLineY1, 620, 15)
                FileIoGraph.FillRectangle(Brushes.Azure, AreaStartX, FifthLineY2, ScaleStartY - AreaStartX + 10, 15)
                FileIoGraph.FillRectangle(Brushes.Azure, DrawStartX, FifthLineY2, 620, 15)
                FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, ScaleStartY - 6, FifthLineY1)

                FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, ScaleStartY - 6, FifthLineY2)
                Select Case scalecode
                    Case 1
                        ScaleValue = DrawAreaTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                        DrawAreaTotal = DrawAreaTotal / 2
                        ScaleValue = DrawAreaTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    Case 2
                        ScaleValue = DrawAreaTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                        DrawAreaTotal = DrawAreaTotal / 2
                        ScaleValue = DrawAreaTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (ScaleStartY + DrawEndX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    Case 5
                        ScaleValue = DrawAreaTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                End Select

                FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, DrawStartX - 6, FifthLineY1)

                FileIoGraph.DrawString("0", ScaleFont, ScaleBrush, DrawStartX - 6, FifthLineY2)
                Select Case scalecode2
                    Case 1
                        ScaleValue = ReadCurrentTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                        ReadCurrentTotal = ReadCurrentTotal / 2
                        ScaleValue = ReadCurrentTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    Case 2
                        ScaleValue = ReadCurrentTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                        ReadCurrentTotal = ReadCurrentTotal / 2
                        ScaleValue = ReadCurrentTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, (DrawStartX + DrawEndCurrentX) / 2 - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                    Case 5
                        ScaleValue = ReadCurrentTotal.ToString
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY1)
                        FileIoGraph.DrawString(ScaleValue, ScaleFont, ScaleBrush, DrawEndCurrentX - MyClass1.SeaLeng(ScaleValue), FifthLineY2)
                End Select
            End If
        End If
        ' ProcessTime keeps the moment of this refresh; the difference from InitialTime is the
        ' elapsed time. Whole days are counted into the hours.
        ProcessTime = Now
        ' TimeValue takes only the time-of-day part of InitialTime, so the start date is not
        ' shown.
        ProcessDate2 = ProcessTime.Subtract(InitialTime)
        ' The label text is fixed Japanese: the measurement start time, then the elapsed time in
        ' hours, minutes and seconds, then the timer interval Timer2Interval in seconds.
        Scaleleng = "測定開始時間 : " & TimeValue(CStr(InitialTime)) & "  経過時間 : "
        ScaleTotal = (ProcessDate2.Days * 24 + ProcessDate2.Hours) & "時間 " & ProcessDate2.Minutes & "分 " & ProcessDate2.Seconds & "秒  ﾀｲﾏｰ時間 : " & Timer2Interval & "秒"
        Label4.Text = Scaleleng & ScaleTotal
        Label4.Visible = True

Cleanup:
        ' Resume Next here means a failing Dispose does not stop the ones after it. ValueFont
        ' needs no Dispose of its own because it always refers to ScaleFont2, 3 or 4.
        On Error Resume Next
        FramePen.Dispose()
        BarFramePen.Dispose()
        TitleFont.Dispose()
        ScaleFont.Dispose()
        ScaleFont2.Dispose()
        ScaleFont3.Dispose()
        ScaleFont4.Dispose()
        ReadDrawBrush.Dispose()
        WriteDrawBrush.Dispose()
        ReadCheckBrush.Dispose()
        WriteCheckBrush.Dispose()
        ReadStringBrush.Dispose()
        WriteStringBrush.Dispose()
        ScaleBrush.Dispose()
        ' The Graphics from CreateGraphics is released on every path, including the early exit
        ' when there are no files and the error path.
        FileIoGraph.Dispose()

        Exit Sub
' Any runtime error shows its number and description in a message box. Statements after the
' failing one do not run, apart from the release of the drawing objects, so the remaining
' old-value updates are skipped and those rows compare against older values on the next refresh.
E_H:

        ' After the message, Resume Cleanup clears the error and continues at the releases, so the
        ' method still exits through the one Exit Sub.
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        Resume Cleanup
    End Sub

End Class
