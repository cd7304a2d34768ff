' Draws process maps and prepares the table/index relationship view on Form1. ProcessCGFrame
' paints a labelled circle onto PictureBox1 for each session row held in the form's PrintA arrays.
' It draws background processes first, when ProcessBGFlag is 1, and then user processes, in rows
' whose length depends on ProcessCircSize. TableIndexCG checks the login and reconfigures the
' form's buttons and combo boxes for the table/index view. It then fills ComboBox1 from the first
' column of SQL(114) over the shared oleCn connection, using the form-level oleCmd and oleReader
' fields.
Imports System.Data.OleDb

Partial Public Class Form1
   Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region

    ''' <summary>
    ''' Draws with CreateGraphics instead of a Paint handler. Each index j from 0 to
    ''' ProcessUserCount-1 reads the parallel PrintA1, PrintA2, PrintA3 and PrintA6 arrays, so each
    ''' must hold at least that many entries.
    ''' </summary>
    Public Sub ProcessCGFrame()

        Dim LeftB As Integer                               '各ブロックの左位置
        Dim i, j, TopB, PrCnt0, PrCnt, ProUserCount As Integer
        Dim g As Graphics = PictureBox1.CreateGraphics() 'PictureBox作成

        Dim penA As New Pen(Color.SeaGreen, 2)

        Dim penB As New Pen(Color.Black, 1)
        Dim f6 As New Font("Times New Roman", 10)
        Dim f9 As New Font("Times New Roman", 9)
        Dim f8 As New Font("Times New Roman", 8)
        Dim f7 As New Font("Times New Roman", 7)
        Dim f6e As New Font("Times New Roman", 6)

        Dim sbBlue As New SolidBrush(Color.Blue)
        Dim sbOliveDrab As New SolidBrush(Color.OliveDrab)
        Dim sbLemonChiffon As New SolidBrush(Color.LemonChiffon)
        Dim sbDarkMagenta As New SolidBrush(Color.DarkMagenta)

        Dim sbMistyRose As New SolidBrush(Color.MistyRose)
        Dim sbPaleGreen As New SolidBrush(Color.PaleGreen)
        Dim sbBack As New SolidBrush(Color.Black)
        Dim sbPaleTurquoise As New SolidBrush(Color.PaleTurquoise)
        Dim sbYellow As New SolidBrush(Color.Yellow)

        Dim LtopX As Integer
        Dim TopY As Integer
        Dim Col, X0 As Integer
        Dim LpY, LpX As Integer
        ' a0 lists the supported radii and a0b the number of circles per row for each. For
        ' example, radius 20 is at index 3, giving 23 circles per row. If ProcessCircSize is not
        ' in a0, cntX stays 0, Col never equals -1, and no row ever wraps.
        Dim a0() As Integer = {14, 16, 18, 20, 22, 24, 26, 28, 30, 32, 34, 36, 38, 40, 42}
        Dim a0b() As Integer = {30, 28, 25, 23, 21, 20, 18, 17, 16, 15, 15, 14, 13, 13, 12}
        Dim cntX As Integer
        Dim B As Integer

        Dim X As Integer
        Dim BHGh, BHGw, CirH, CirW As Integer
        Dim dd As Integer


        B = 15

        ' LpY and LpX are reused: here they are the start of the divider line, and later the left
        ' and top of each circle.
        LpY = 100 : LpX = 30 : BHGw = 100 : BHGh = 890
        dd = ProcessCircSize
        For i = 0 To B - 1
            If dd = a0(i) Then
                cntX = a0b(i)
                Exit For
            End If
        Next i
        X = 0
        CirW = dd * 2
        CirH = dd * 2

        G_Clear() '2006.10.16

        ProUserCount = ProcessUserCount

        'ﾌﾚｰﾑ描画    'ﾌﾚｰﾑ描画    'ﾌﾚｰﾑ描画    'ﾌﾚｰﾑ描画    'ﾌﾚｰﾑ描画
        g.DrawString(PrintA0(1) + "  (平面描画)", f6, sbBlue, 5, 5)
        g.DrawString(PrintA0(0), f9, sbBlue, 1050, 5)
        g.DrawString("セッション数 : " & ProUserCount, f8, sbBack, 230, 5)

        ' With these values the line is vertical at x=100, from y=30 to y=890. It separates the
        ' section headings from the circles, which start at x=105.
        g.DrawLine(penA, LpY, LpX, BHGw, BHGh)

        '----------------------------------------
        'バックグラウンドプロセスを先に描く

        If ProcessBGFlag = 1 Then

            Col = 0 : TopY = 0 : PrCnt0 = 0

            ' Rows sit on a pitch of 2*dd+10 pixels; with dd=20 and X=0 the heading is at y=38.
            LeftB = X * (2 * dd + 10) + dd + 18
            g.DrawString("BGプロセス", f8, sbBack, 10, LeftB)

            TopB = LeftB 'z:位置　スクロール時のために残置
            For j = 0 To ProUserCount - 1

                If StrComp(PrintA3(j), "2") = 0 Then '2:バックグラウンドプロセス

                    ' Worked example with dd=20, Col=2 and X=1: LtopX=225 and LeftB=98, so the
                    ' circle's box starts at (205, 78) and is 40 wide. LpY is the horizontal
                    ' coordinate and LpX the vertical one.
                    LtopX = Col * (2 * dd + 10) + dd + 105 : LeftB = X * (2 * dd + 10) + dd + 28
                    LpY = LtopX - dd : LpX = LeftB - dd
                    X0 = ExistCheck(SesProCount, PrintA6(j))
                    ' A circle is yellow when ExistCheck returns 0 for its PID; other background
                    ' circles are MistyRose.
                    If X0 = 0 Then
                        g.FillPie(sbYellow, LpY, LpX, CirW, CirH, 0, 360)
                    Else
                        g.FillPie(sbMistyRose, LpY, LpX, CirW, CirH, 0, 360)
                    End If
                    g.DrawEllipse(penB, LpY, LpX, CirW, CirH)

                    ' Radii up to 22 get 7-point text with a 4-pixel inset. Larger circles get
                    ' 8-point names with an 8-pixel inset, while the PID line stays 7-point.
                    If dd <= 22 Then
                        g.DrawString(PrintA1(j), f7, sbBlue, LpY + 4, LpX + dd - 15)
                        g.DrawString(PrintA2(j), f7, sbBlue, LpY + 4, LpX + dd - 4)
                        g.DrawString("PID:" & PrintA6(j), f7, sbBlue, LpY + 4, LpX + dd + 5)
                    Else
                        g.DrawString(PrintA1(j), f8, sbBlue, LpY + 8, LpX + dd - 16)
                        g.DrawString(PrintA2(j), f8, sbBlue, LpY + 8, LpX + dd - 4)
                        g.DrawString("PID:" & PrintA6(j), f7, sbBlue, LpY + 8, LpX + dd + 6)
                    End If

                    PrCnt0 = PrCnt0 + 1

                    ' After cntX circles the column resets and X moves down one row. TopY counts
                    ' these wraps so the test after the loop can tell whether any happened.
                    If Col = cntX - 1 Then
                        X = X + 1 : TopY = TopY + 1 : Col = 0
                    Else
                        Col = Col + 1
                    End If
                End If

            Next j

            ' Only a final partial row of one or more circles, or a group that never wrapped,
            ' moves the next group down a row. A group that ends with Col of 0 after wrapping
            ' does not advance X.
            If Col > 0 Or TopY = 0 Then
                X = X + 1
            End If

            ' TopB still holds the heading position, so the count is printed just under the
            ' heading however many rows were drawn.
            g.DrawString("( 個数 = " & PrCnt0 & " )", f7, sbBlue, 14, TopB + 12)

        End If

        '--------------------------------------------
        'ユーザーセッション関連

        Col = 0 : TopY = 0 : PrCnt = 0

        ' The user section starts at the row X left by the background group, or at row 0 when
        ' ProcessBGFlag is not 1.
        LeftB = X * (2 * dd + 10) + dd + 18
        g.DrawString("ユーザプロセス", f8, sbBack, 10, LeftB)

        TopB = LeftB 'z:位置　スクロール時のために残置
        For j = 0 To ProUserCount - 1
            ' Only status "0" rows are drawn here; status "2" rows went to the background group
            ' and other values are skipped.
            If StrComp(PrintA3(j), "0") = 0 Then '0:ユーザープロセス(1はアイドル状態の2重カウント)

                LtopX = Col * (2 * dd + 10) + dd + 105 : LeftB = X * (2 * dd + 10) + dd + 28
                LpY = LtopX - dd : LpX = LeftB - dd
                X0 = ExistCheck(SesProCount, PrintA6(j))
                ' Same colour rule as the background group, but non-zero results are
                ' PaleTurquoise.
                If X0 = 0 Then
                    g.FillPie(sbYellow, LpY, LpX, CirW, CirH, 0, 360)
                Else
                    g.FillPie(sbPaleTurquoise, LpY, LpX, CirW, CirH, 0, 360)
                End If
                g.DrawEllipse(penB, LpY, LpX, CirW, CirH)

                If dd <= 22 Then
                    g.DrawString(PrintA1(j), f7, sbBlue, LpY + 4, LpX + dd - 15)
                    g.DrawString(PrintA2(j), f7, sbBlue, LpY + 4, LpX + dd - 4)
                    g.DrawString("PID:" & PrintA6(j), f7, sbBlue, LpY + 4, LpX + dd + 5)
                Else
                    g.DrawString(PrintA1(j), f8, sbBlue, LpY + 8, LpX + dd - 16)
                    g.DrawString(PrintA2(j), f8, sbBlue, LpY + 8, LpX + dd - 4)
                    g.DrawString("PID:" & PrintA6(j), f7, sbBlue, LpY + 8, LpX + dd + 6)
                End If

                PrCnt = PrCnt + 1

                If Col = cntX - 1 Then
                    X = X + 1 : TopY = TopY + 1 : Col = 0
                Else
                    Col = Col + 1
                End If
            End If

        Next j

        If Col > 1 Or TopY = 0 Then
            X = X + 1
        End If

        g.DrawString("( 個数 = " & PrCnt & " )", f7, sbBlue, 14, TopB + 12)

        ' Every font, brush and pen created above is released here, and the Graphics object last.
        f6.Dispose()
        f9.Dispose()
        f8.Dispose()
        f7.Dispose()
        sbBlue.Dispose()
        sbLemonChiffon.Dispose()
        sbOliveDrab.Dispose()
        sbDarkMagenta.Dispose()
        sbMistyRose.Dispose()
        sbPaleGreen.Dispose()
        sbBack.Dispose()
        sbPaleTurquoise.Dispose()
        penA.Dispose()
        penB.Dispose()
        f6e.Dispose()
        sbYellow.Dispose()
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Nothing on the form changes when LoginCheck returns 0. Otherwise the user list from the
    ''' query replaces ComboBox1's items, and ComboBox2 is emptied to wait for a user choice.
    ''' </summary>
    Public Sub TableIndexCG()
        Dim oC As New Cl1
        Dim i, j, count As Integer
        ' This starts with room for 301 names and grows when more rows arrive.
        Dim aryA(300) As String

        If oC.LoginCheck = 0 Then Exit Sub
        Panel1.Height = 0 : TreeView1.Width = 0 '項目描画エリアをクリア
        SectionButton3_1()
        Button9.Text = "項目詳細"
        Label3.Text = "表、索引相関図"

        Button9.Visible = True

        Button10.Visible = False : Button11.Visible = False : Button12.Visible = False : Button13.Visible = False
        Button14.Visible = False : Button15.Visible = False : Button16.Visible = False : Button17.Visible = False
        ComboBox1.Visible = True : ComboBox2.Visible = True : Button4.Visible = True : Button5.Visible = True : Button6.Visible = True

        Button4.Text = "ユーザ選択"
        Button5.Text = "表選択"
        Button6.Left = B6Left

        ' A failure while the query runs is raised before the Try, so the Finally block only runs
        ' once a reader has been opened.
        oleCmd = New OleDbCommand(SQL(114), oleCn)
        oleReader = oleCmd.ExecuteReader
        Try
        j = 1
        i = 0
        While oleReader.Read()

            ' When i reaches 301 it exceeds the upper bound 300, so the array grows to bounds
            ' 0..602, roughly doubling and keeping the names already read.
            If i > UBound(aryA) Then ReDim Preserve aryA(i * 2)
            aryA(i) = oleReader.GetValue(0)

            i = i + 1
        End While
        count = i

        ComboBox1.Items.Clear()                                   'ComboBoxの初期化
        ' With no rows, count is 0 and the loop below adds no items.
        ComboBox1.Text = aryA(0)                                'デフォルト表示
        ComboBox2.Items.Clear()      'ComboBoxの初期化
        ComboBox2.Text = " [ユーザ選択]ボタンを先に押す事" 'デフォルト表示

        For i = 0 To count - 1                    'DBからセッションユーザリストをｱｯﾌﾟ
            ComboBox1.Items.Add(aryA(i))
        Next i
        Finally
        ' The reader is closed and the command disposed even if filling the combo boxes throws;
        ' oleCn itself is left open.
        oleReader.Close()                        'データリーダーを閉じる
        oleCmd.Dispose()                        'コマンドの解放
        End Try
        j = 0
    End Sub

End Class
