' Draws and clears the scale area of a file I/O chart on PictureBox1, using a Graphics object from
' CreateGraphics rather than a Paint handler. Both methods rebuild the same horizontal layout: a
' left panel for read counts and a right panel for write counts, each 450 pixels wide with a label
' column beside it. FileIoMemori draws the mode caption, the colour legend and the tick marks. The
' form's FileIoDispMode selects which captions appear. FileIoAreaClear repaints the per-row bar
' and label regions in Azure, so the form's Count_FileIO must already hold the row count.
Imports EXCEL = Microsoft.Office.Interop.Excel
Imports OPA = Microsoft.Office.Interop
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the chart's frame decorations for the current FileIoDispMode. If the mode is neither 0
    ''' nor 1, nothing is drawn, but the pens, brushes and Graphics are still disposed.
    ''' </summary>
    Public Sub FileIoMemori()

        On Error GoTo ErrHND

        Dim Grf As Graphics
        Dim Title As String

        Grf = PictureBox1.CreateGraphics()

        Dim Pen1 As Pen = New Pen(Color.DarkGreen, 2)
        Dim Font1 As Font = New Font("Times New Roman", 9)
        Dim Font2 As Font = New Font("Times New Roman", 8)
        Dim BruShBlue As SolidBrush = New SolidBrush(Color.Blue)
        Dim BruShLime As SolidBrush = New SolidBrush(Color.LimeGreen)
        Dim BruShGold As SolidBrush = New SolidBrush(Color.Gold)
        Dim BruSkyBlue As SolidBrush = New SolidBrush(Color.SkyBlue)
        Dim BruShDarkGreen As SolidBrush = New SolidBrush(Color.DarkGreen)
        Dim BruShDarkRed As SolidBrush = New SolidBrush(Color.DarkRed)
        Dim BruPechBlue As SolidBrush = New SolidBrush(Color.PeachPuff)
        Dim I As Integer

        'FileIoTerm : 経過時間
        Title = "0.0"

        Dim X1 As Integer  'X軸上限仮設定用
        Dim X2 As Integer  '目盛り始点1
        Dim X3 As Integer  '目盛り始点2
        Dim X4 As Integer  '目盛り終点1(X2-X4:読み込み回数)
        Dim X5 As Integer  '目盛り終点1(X4-終点:書き込み回数)
        Dim X9 As Integer
        Dim Y1 As Integer  'Y軸上限仮設定用
        Dim Y2 As Integer  'Y軸下限仮設定用
        Dim LineInterval As Single
        Dim MetDis As Single

        ' With X1 = 12: X3 = 632, X2 = 532, X5 = 732, X4 = 82, X9 = 1182. The left panel spans X4
        ' to X2 and the right panel spans X5 to X5 + 450.
        X1 = 12
        X3 = X1 + 620
        X2 = X3 - 100
        X5 = X3 + 100
        X4 = X1 + 70
        X9 = X5 + (X2 - X4)

        Y1 = 50         'Y軸上限位置設定
        Y2 = 820        'Y軸下限位置設定
        ' This is one tenth of the 450-pixel panel width, so MetDis = 45, giving 11 ticks per
        ' panel, 45 pixels apart.
        MetDis = (X2 - X4) / 10

        ' Mode 0 labels the chart as plain count mode and mode 1 as block count mode. Apart from
        ' the legend strip width, the tick drawing is identical in both branches.
        If FileIoDispMode = 0 Then
            ' The Azure fill wipes the previous caption before the new text is drawn over it, so
            ' switching modes leaves no overlapping text. The same is done below the bottom axis
            ' at Y2 + 4.
            Grf.FillRectangle(Brushes.Azure, X2 + 10, Y1 - 18, 150, 16) 'NOiodisp背景の白消し
            Grf.DrawString("回数表示モード", Font2, BruShDarkGreen, X2 + 55, Y1 - 18)
            Grf.FillRectangle(Brushes.Azure, X2 + 10, Y2 + 4, 150, 16) 'NOiodisp背景の白消し
            Grf.DrawString("回数表示モード", Font2, BruShDarkGreen, X2 + 55, Y2 + 4)

            '凡例
            Grf.FillRectangle(Brushes.Azure, 340, 3, 520, 15)
            ' Four 8×8 swatches with black outlines: lime and peach for read count increased or
            ' unchanged, sky blue and gold for write count increased or unchanged.
            Grf.FillRectangle(BruShLime, 350, 7, 8, 8)
            Grf.FillRectangle(BruPechBlue, 470, 7, 8, 8)
            Grf.FillRectangle(BruSkyBlue, 610, 7, 8, 8)
            Grf.FillRectangle(BruShGold, 730, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 350, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 470, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 610, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 730, 7, 8, 8)
            Grf.DrawString("読み込み回数増加", Font2, BruShBlue, 362, 5)
            Grf.DrawString("読み込み回数変化なし", Font2, BruShBlue, 482, 5)
            Grf.DrawString("書き込み回数増加", Font2, BruShBlue, 622, 5)
            Grf.DrawString("書き込み回数変化なし", Font2, BruShBlue, 742, 5)

            LineInterval = 1    'ライン間隔(pixel)

            ' Left panel ticks run from x = 81 to 531. Each is a 5-pixel stub just below Y2
            ' (821–826) and just above Y1 (49–44).
            For I = 0 To 10
                X1 = CInt(X4 + (I * MetDis) - 1)
                Grf.DrawLine(Pen1, X1, Y2 + 1, X1, Y2 + 6)
                Grf.DrawLine(Pen1, X1, Y1 - 1, X1, Y1 - 6)
            Next

            LineInterval = 0    'ライン間隔(pixel)

            ' Right panel ticks start at X5 without the −1 shift, so they run from x = 732 to
            ' 1182.
            For I = 0 To 10
                X1 = CInt(X5 + (I * MetDis))
                Grf.DrawLine(Pen1, X1, Y2 + 1, X1, Y2 + 6)
                Grf.DrawLine(Pen1, X1, Y1 - 1, X1, Y1 - 6)
            Next

        ElseIf FileIoDispMode = 1 Then

            ' The captions start at X2 + 35 instead of X2 + 55 because the block-mode text is
            ' longer. The legend wipe is 540 wide instead of 520.
            Grf.FillRectangle(Brushes.Azure, X2 + 10, Y1 - 18, 150, 16) 'NOiodisp背景の白消し
            Grf.DrawString("ﾌﾞﾛｯｸ回数表示モード", Font2, BruShDarkGreen, X2 + 35, Y1 - 18)
            Grf.FillRectangle(Brushes.Azure, X2 + 10, Y2 + 4, 150, 16) 'NOiodisp背景の白消し
            Grf.DrawString("ﾌﾞﾛｯｸ回数表示モード", Font2, BruShDarkGreen, X2 + 35, Y2 + 4)

            '凡例
            Grf.FillRectangle(Brushes.Azure, 340, 3, 540, 15)
            Grf.FillRectangle(BruShLime, 350, 7, 8, 8)
            Grf.FillRectangle(BruPechBlue, 470, 7, 8, 8)
            Grf.FillRectangle(BruSkyBlue, 610, 7, 8, 8)
            Grf.FillRectangle(BruShGold, 730, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 350, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 470, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 610, 7, 8, 8)
            Grf.DrawRectangle(Pens.Black, 730, 7, 8, 8)
            Grf.DrawString("ﾌﾞﾛｯｸ読込回数増加", Font2, BruShBlue, 362, 5)
            Grf.DrawString("ﾌﾞﾛｯｸ読込回数変化なし", Font2, BruShBlue, 482, 5)
            Grf.DrawString("ﾌﾞﾛｯｸ書込回数増加", Font2, BruShBlue, 622, 5)
            Grf.DrawString("ﾌﾞﾛｯｸ書込回数変化なし", Font2, BruShBlue, 742, 5)

            For I = 0 To 10
                X1 = CInt(X4 + (I * MetDis) - 1)
                Grf.DrawLine(Pen1, X1, Y2 + 1, X1, Y2 + 6)
                Grf.DrawLine(Pen1, X1, Y1 - 1, X1, Y1 - 6)
            Next

            For I = 0 To 10
                X1 = CInt(X5 + (I * MetDis))
                Grf.DrawLine(Pen1, X1, Y2 + 1, X1, Y2 + 6)
                Grf.DrawLine(Pen1, X1, Y1 - 1, X1, Y1 - 6)
            Next

        End If

        ' Every drawing object created above is released on the normal path. The Graphics is
        ' released last because it was used by all the draws.
        Pen1.Dispose()
        Font1.Dispose()
        Font2.Dispose()
        BruShBlue.Dispose()
        BruShLime.Dispose()
        BruShGold.Dispose()
        BruSkyBlue.Dispose()
        BruShDarkGreen.Dispose()
        BruShDarkRed.Dispose()
        BruPechBlue.Dispose()
        Grf.Dispose()

        Exit Sub

' Any drawing error jumps here and is reported as "number:description" in a message box. The
' Dispose calls above are not reached on this path.
ErrHND:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' Covers each of the Count_FileIO rows with Azure in four places: the left label column, the
    ''' left bar area, the right bar area and the right label column.
    ''' </summary>
    Public Sub FileIoAreaClear()

        On Error GoTo ErrHND

        Dim Grf As Graphics
        Grf = PictureBox1.CreateGraphics

        Dim I As Integer
        Dim X4 As Integer
        Dim X7 As Integer
        Dim J As Integer
        Dim X1 As Integer  'X軸上限仮設定用
        Dim X2 As Integer  '目盛り始点１
        Dim X3 As Integer  '目盛り始点２
        Dim X5 As Integer  'X軸上限仮設定用
        Dim Y1 As Integer  'Y軸上限仮設定用
        Dim Y2 As Integer  'Y軸下限仮設定用
        Dim M_W As Single  '文字列の長さ
        Dim LineInterval As Integer
        Dim CharSpace As Integer  'グラフのX軸とY軸の間隔
        Dim LineSpace As Integer  'グラフのX軸とY軸の間隔

        CharSpace = 2

        ' The X layout matches FileIoMemori, and X7 = 1182 is its X9. The bottom here is 620, not
        ' 820.
        X1 = 12       'X軸下限位置設定
        X3 = X1 + 620 'X軸上限位置設定
        X2 = X3 - 100
        X5 = X3 + 100
        X4 = X1 + 70
        X7 = X5 + (X2 - X4)
        Y1 = 50           'Y軸上限位置設定
        Y2 = 620           'Y軸下限位置設定
        M_W = (Y2 - Y1) / Count_FileIO
        J = X2 - X4

        For I = 0 To Count_FileIO - 1
            LineSpace = CInt(Y1 + (I * M_W))
            LineInterval = 2
            ' The last row's bar fill is one pixel shorter. With M_W = 57, inner rows fill 55
            ' pixels and the last fills 54, starting one pixel below the row top.
            If I = (Count_FileIO - 1) Then
                LineInterval = 3
            End If

            ' The label columns are 66 pixels wide at x = 2 and x = 1185. The bar fills start at
            ' 81 and 733 and are 450 pixels wide.
            Grf.FillRectangle(Brushes.Azure, CharSpace, LineSpace, 66, M_W)
            Grf.FillRectangle(Brushes.Azure, X4 - 1, LineSpace + 1, J, M_W - LineInterval) '左
            Grf.FillRectangle(Brushes.Azure, X7 + 3, LineSpace, 66, M_W)
            Grf.FillRectangle(Brushes.Azure, X5 + 1, LineSpace + 1, J, M_W - LineInterval)
        Next I
        ' Only the Graphics needs disposing here, because the fills use shared system brushes.
        Grf.Dispose()

        Exit Sub

ErrHND:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)

    End Sub
End Class
