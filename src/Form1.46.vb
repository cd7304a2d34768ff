' Draws an Oracle table and its indexes as a diagram on PictureBox1, and provides the clearing,
' scale-mark and block-grid painters that share that surface. TableIndCGMain reads the owner from
' ComboBox1 and the table name from ComboBox2, then queries the columns, the tablespace and the
' index columns through oleCn. It puts the column list in a central box and up to six index boxes
' around it, each joined by coloured connector lines. GetTabCol maps an index column to its row,
' and GrowCol2Rows enlarges the two-dimensional column array. All painting goes straight to
' control surfaces through CreateGraphics, so each call paints over what is already there.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " Windows フォーム デザイナで生成されたコード "

#End Region

    'VisualCからテーブルインデックス管理関係図の指示
    Sub TableIndCGMain()
        Dim MJI As Integer, i As Integer, j As Integer
        Dim k As Integer
        Dim TabSpace As String
        Dim sp1 As Integer, sp2 As Integer, sp3 As Integer, sp4 As Integer
        Dim toTopDx As Integer, fromTopSave As Integer, fromBtmSave As Integer
        ' Created before the Try block so the Finally block can dispose it along with the pens,
        ' brushes and fonts, even when an early Return leaves the method.
        Dim g As Graphics = PictureBox1.CreateGraphics()
        Dim w12 As Integer
        Dim rad As Double
        Dim Jyouge As Integer, Chuu As Integer, Sita As Integer, Kotei As Integer
        Dim SraDy As Integer, WakuC1 As Integer, WakuC2 As Integer
        Dim SraDyL As Integer, SraDyR As Integer
        Dim SraX As Integer, SraY As Integer, SraDyH As Integer, LinkDx As Integer
        Dim IndX As Integer, IndY As Integer
        Dim SraColNo As Integer

        Dim wakuP1 As New SolidBrush(Color.Red)
        Dim wakuP2 As New SolidBrush(Color.PowderBlue)
        Dim wakuP1G As New Pen(Color.SeaGreen, 2.0F)
        Dim wakuP2G As New Pen(Color.Black, 1.0F)
        Dim wakuP2Ga As New Pen(Color.Red, 1.0F)
        Dim wakuP2Gb As New Pen(Color.Green, 1.0F)
        Dim wakuP2Gc As New Pen(Color.Blue, 1.0F)
        Dim wakuP2Gd As New Pen(Color.Magenta, 1.0F)
        Dim wakuP2Ge As New Pen(Color.DarkBlue, 1.0F)
        Dim wakuP2Gf As New Pen(Color.DarkOrange, 1.0F)
        Dim wakuP3 As New Font("Times New Roman", 9.0F)
        Dim wakuP4 As New Font("Times New Roman", 10.0F)
        Dim wakuP5 As New SolidBrush(Color.DarkBlue)
        Dim wakuP6 As New SolidBrush(Color.LemonChiffon)
        Dim wakuP7 As New SolidBrush(Color.DarkGreen)
        Dim wakuP8 As New SolidBrush(Color.Blue)
        Dim wakuP4c As New Font("Times New Roman", 10.0F)
        Dim wakuP9 As New Font("Times New Roman", 9.0F)
        Dim wakuP9c As New Font("Times New Roman", 8.0F)
        Dim wakuP10c As New Font("Times New Roman", 7.0F)
        Dim wakuP11c As New Font("Times New Roman", 6.0F)

        ' Per-index slots filled by the index query: row i of col2 holds the column names of index
        ' i in position order, and SgP(i) counts them.
        Dim IndName2(20) As String, col2(20, 20) As String
        Dim TabSpace2(20) As String, IndType2(20) As String, IndUniq2(20) As String
        Dim SSS As String, TabKazu As Integer, IndKazu As Integer
        Dim INDEX_NAME1 As String, INDEX_KIND1 As String, UNIQUE_KIND1 As String
        Dim TABLESPACE_NAME As String, COLUMN_NAME1 As String, COLUMN_NAME2 As String
        Dim tabNamTmp As String, sa1 As String, sa2 As String
        ' Starts with room for 201 column names (0 to 200) and grows in the read loop below when
        ' a table has more columns.
        Dim tabTmp(200) As String
        ' Next free column position within the index currently being read. It is reset to 0
        ' whenever a new index name appears.
        Dim PosB As Integer = 0
        Dim SgP(20) As Integer
        Try

        ' Wipes the whole PictureBox1 drawing area before anything is drawn, so a previous diagram
        ' does not show through.
        Call G_Clear()

        ' The placeholder text means the user has not yet loaded a list of tables. The method
        ' warns and exits before running any query.
        SSS = ComboBox2.Text
        If SSS = " [ユーザ選択]ボタンを先に押す事" Then
            Label4.Text = "[ユーザ選択]ボタンが押されていません。"
            Beep()
            Return
        End If
        For k = 0 To 19
            SgP(k) = 0
        Next
        SSS = ComboBox1.Text
        tabNamTmp = ComboBox2.Text
        ' Without " ---" in ComboBox2 no table is selected and nothing is drawn. The table name is
        ' the text before it.
        j = InStr(tabNamTmp, " ---")                        '区切り位置をJに代入
        If j = 0 Then
            Return
        End If
        sa2 = Microsoft.VisualBasic.Left(tabNamTmp, j - 1)   '項目名の取出し
        ' Single quotes are doubled because owner and table name are pasted directly into SQL
        ' string literals.
        Dim ownerSql As String = SSS.Replace("'", "''")
        Dim tableSql As String = sa2.Replace("'", "''")

        ' SQL(117) supplies the start of a column query that ends in an open owner literal. The
        ' rows come back in column_id order, so row i of tabTmp is the (i)th column drawn in the
        ' table box.
        sa1 = SQL(117) + ownerSql + "' and table_name='" + tableSql + "' order by column_id" ' Get Table All Column Count
        oleCmd = New OleDbCommand(sa1, oleCn)
        oleReader = oleCmd.ExecuteReader()
        w12 = 1
        i = 0
        Do While oleReader.Read()
            ' Grows the array one slot at a time once more than 201 columns arrive. ReDim Preserve
            ' keeps the earlier names.
            If i > UBound(tabTmp) Then ReDim Preserve tabTmp(i)
            tabTmp(i) = CStr(oleReader.GetValue(0))
            i = i + 1
        Loop
        ' TabKazu is the column count. It sets the height of the table box and bounds every
        ' GetTabCol search.
        TabKazu = i
        oleReader.Close()
        oleCmd.Dispose()

        ' NVL makes a table with no tablespace show 'UNDEF'. Read() is called once without
        ' checking its result, so this assumes the owner and table pair exists in DBA_TABLES.
        sa1 = "SELECT NVL(TABLESPACE_NAME,'UNDEF') FROM DBA_TABLES WHERE OWNER ='"
        sa1 = sa1 + ownerSql + "' and TABLE_NAME='" + tableSql + "'"
        oleCmd = New OleDbCommand(sa1, oleCn)
        oleReader = oleCmd.ExecuteReader()
        oleReader.Read()
        TabSpace = CStr(oleReader.GetValue(0))
        oleReader.Close()
        oleCmd.Dispose()

        ' Header line at the top left of the picture, giving table name, column count and
        ' tablespace.
        sa1 = "表名：" + sa2 + "　　" + " 項目数：" + CStr(TabKazu) + "　　" + " 所属表領域：" + TabSpace
        g.DrawString(sa1, wakuP4c, wakuP8, 10, 3)

        ' SQL(116) supplies the start of the index query, and this text appends the owner and
        ' table filters. Columns 0 to 4 of each row are read below as index name, column name,
        ' tablespace, index type and uniqueness.
        sa1 = SQL(116) + "'" + ownerSql + "' and dt.table_name='" + tableSql + "'"
        sa1 += " order by index_name,column_position"

        oleCmd = New OleDbCommand(sa1, oleCn)
        oleReader = oleCmd.ExecuteReader()
        w12 = 1
        i = 0
        ' Rows arrive ordered by index name and column position, so each index's columns come in a
        ' run. A change of name starts the next slot i and resets PosB. col2 and the other arrays
        ' start with room for 21 indexes of 21 columns each and grow when more arrive.
        Do While oleReader.Read()
            INDEX_NAME1 = CStr(oleReader.GetValue(0))
            COLUMN_NAME1 = CStr(oleReader.GetValue(1))
            TABLESPACE_NAME = CStr(oleReader.GetValue(2))
            INDEX_KIND1 = CStr(oleReader.GetValue(3))
            UNIQUE_KIND1 = CStr(oleReader.GetValue(4))
            ' The first row always opens slot 0, because there is no earlier name to compare with.
            If i = 0 Then
                IndName2(i) = INDEX_NAME1
                TabSpace2(i) = TABLESPACE_NAME
                IndType2(i) = INDEX_KIND1
                IndUniq2(i) = UNIQUE_KIND1
                col2(i, PosB) = COLUMN_NAME1
                SgP(i) = SgP(i) + 1
                PosB = PosB + 1
                i = i + 1
            Else
                If IndName2(i - 1) <> INDEX_NAME1 Then
                    PosB = 0
                    ' The arrays were first sized 0 to 20, so a 22nd index (i = 21) grows every
                    ' per-index array to upper bound i before it is written.
                    If i > UBound(IndName2) Then
                        ReDim Preserve IndName2(i), TabSpace2(i), IndType2(i), IndUniq2(i), SgP(i)
                        ' ReDim Preserve can only resize the last dimension of a multi-dimensional
                        ' array, so adding rows to col2 needs a full copy.
                        col2 = GrowCol2Rows(col2, i)
                    End If
                    IndName2(i) = INDEX_NAME1
                    TabSpace2(i) = TABLESPACE_NAME
                    IndType2(i) = INDEX_KIND1
                    IndUniq2(i) = UNIQUE_KIND1
                    col2(i, PosB) = COLUMN_NAME1
                    SgP(i) = SgP(i) + 1
                    PosB = PosB + 1
                    i = i + 1
                Else
                    ' An index with more columns than col2 has positions grows the last dimension,
                    ' which ReDim Preserve allows. The widening applies to every index row.
                    If PosB > col2.GetUpperBound(1) Then ReDim Preserve col2(col2.GetUpperBound(0), PosB)
                    col2(i - 1, PosB) = COLUMN_NAME1
                    SgP(i - 1) = SgP(i - 1) + 1
                    PosB = PosB + 1
                End If
            End If
        Loop
        ' Number of distinct indexes read. Only slots 0 to 5 get a box below, so any further
        ' indexes are counted but not drawn.
        IndKazu = i
        oleReader.Close()
        oleCmd.Dispose()

        ' 1テーブル情報のの表示座標とビット座標の設定

        MJI = 630
        ' Diagram geometry in pixels. MJI is the horizontal centre, and sp1 is the vertical centre
        ' of the table box and the left and right index boxes. The later assignment of 500 to sp4
        ' replaces the 350.
        sp1 = 450                'TableLeftStartY point
        sp2 = 100                'TableLeftStartX point
        sp3 = 70                 'TableRightStartX point
        sp4 = 350               'TableDistanceX point
        sp4 = 500               'TableDistanceX point

        'テーブル項目の各間隔
        rad = 3.14159 / 180
        SraDy = 14              'TableGroup one Roku Dyouge
        ' The table box is 200 wide (2 × sp2) and each index box is 140 wide (2 × sp3). Each row
        ' is 14 high, and an index box has four rows, so it is 56 high.
        WakuC1 = sp2 * 2              'SraWaku Width One
        WakuC2 = sp3 * 2            'SraWaku Widtth self
        SraDyL = SraDy * 4         'Sra yokouDyouge wakuKousinn
        ' The table box grows with the column count and is centred on y = 450. For example, 10
        ' columns give a height of 140 and SraY = 450 − 70 = 380, so the box spans y 380 to 520 at
        ' x 530 to 730.
        SraDyR = TabKazu * SraDy                        'SraWaku Dyougewakukaku
        SraX = MJI - sp2

        'SraY Top
        ' Group1 Wakuchuosin - (SraDyR/2)
        SraY = sp1 - (SraDyR / 2)
        LinkDx = 220
        SraDyH = 280               'Sra yokouDyouge
        Jyouge = 40
        Chuu = 80
        Sita = 120               'RisoudoSita
        Kotei = 160             'IndexTitleKoteiTop
        'Sra Farm
        g.FillRectangle(wakuP6, SraX, SraY, WakuC1, SraDyR)
        g.DrawRectangle(wakuP2G, SraX, SraY, WakuC1, SraDyR)

        ' Draws one divider under each column row. The last one lies on the bottom edge of the
        ' box.
        For i = 1 To TabKazu
            g.DrawLine(wakuP2G, SraX, SraY + i * SraDy, SraX + WakuC1, SraY + i * SraDy)
        Next

        g.DrawString("表名：" + sa2, wakuP9c, wakuP7, SraX, SraY - SraDy)

        For i = 0 To TabKazu - 1
            g.DrawString(tabTmp(i), wakuP9c, wakuP5, SraX + 2, SraY + i * SraDy)
        Next

        ' The box for index 0 is always drawn, at x = 630 + 500 − 70 = 1060 and y = 450 − 28 =
        ' 422, to the right of the table.
        IndX = MJI + sp4 - sp3                'WakuCourner Buttom
        IndY = sp1 - (SraDyL / 2)
        g.FillRectangle(wakuP6, IndX, IndY, WakuC2, SraDyL)
        g.DrawRectangle(wakuP2G, IndX, IndY, WakuC2, SraDyL)

        ' The title sits one row above the box. The four rows below give type, uniqueness, column
        ' count and tablespace.
        g.DrawString("索引名:" + IndName2(0), wakuP9c, wakuP7, IndX, IndY - SraDy)

        For i = 1 To 4
            g.DrawLine(wakuP2G, IndX, IndY + i * SraDy, IndX + WakuC2, IndY + i * SraDy)
        Next

        g.DrawString("索引タイプ：" + IndType2(0), wakuP9c, wakuP5, IndX, IndY)
        g.DrawString("ユニーク性：" + IndUniq2(0), wakuP9c, wakuP5, IndX, IndY + SraDy)
        g.DrawString("索引項目数：" + CStr(SgP(0)), wakuP9c, wakuP5, IndX, IndY + 2 * SraDy)
        g.DrawString("所属表領域：" + TabSpace2(0), wakuP9c, wakuP5, IndX, IndY + 3 * SraDy)

        ' For each index column, draws a short red stub from the table's right edge to x = 950.
        ' Along the way it tracks the highest (fromTopSave) and lowest (fromBtmSave) stub y.
        For j = 0 To SgP(0) - 1
            COLUMN_NAME2 = col2(0, j)
            ' Returns the column's row in the table box, or −1 if the name is not in tabTmp. A −1
            ' places the stub half a row above the box.
            SraColNo = GetTabCol(TabKazu, tabTmp, COLUMN_NAME2)
            toTopDx = SraY + SraColNo * SraDy
            ' Middle of that row, less 1 pixel. Other indexes use +1 or +3 instead, so their stubs
            ' to the same column do not lie on top of one another. For example, row 2 with SraY
            ' 380 gives 380 + 28 + 7 − 1 = 414.
            toTopDx = toTopDx + (SraDy / 2) - 1
            'toTopdは項目列の各中点座標(Y方向)
            If j = 0 Then
                fromTopSave = toTopDx
                fromBtmSave = toTopDx
                'fromTopSaveは上のテーブルから指示する各項目列
                '原点fromTopSave(Sra Farm)
            Else
                If toTopDx < fromTopSave Then
                    fromTopSave = toTopDx
                    'テーブルの複数の項目間で、
                    '接続方向が縦方向のとき（１）
                    '最上位の整数、それより下位になる整数がfromTopSave
                    'それを繰り返えして最小値、最大後が決定される。
                End If
                If toTopDx > fromBtmSave Then
                    fromBtmSave = toTopDx
                End If
            End If

            'テーブル項目１hon の直線
            g.DrawLine(wakuP2Ga, (SraX + WakuC1), toTopDx, (SraX + WakuC1 + LinkDx), toTopDx)

        Next
        ' With several columns, a vertical bar joins all stubs at x = 950, and the route leaves
        ' from its midpoint. The Integer assignment rounds the half-value, so 387 and 429 give
        ' 408. With one column, the route leaves from that stub.
        If SgP(0) > 1 Then
            g.DrawLine(wakuP2Ga, (SraX + WakuC1 + LinkDx), fromTopSave, (SraX + WakuC1 + LinkDx), fromBtmSave)
            toTopDx = (fromTopSave + fromBtmSave) / 2
        End If
        ' Target y is the middle of the box's third row (IndY + 28 + 7), the row showing the
        ' column count. Here that is 422 + 35 = 457.
        fromTopSave = IndY + (2 * SraDy) + (SraDy / 2)

        ' A three-segment route: across to x = 1010, then vertically to the target row, then
        ' across to the box's left edge at 1060.
        g.DrawLine(wakuP2Ga, (SraX + WakuC1 + LinkDx), toTopDx, (SraX + WakuC1 + SraDyH), toTopDx)
        g.DrawLine(wakuP2Ga, (SraX + WakuC1 + SraDyH), toTopDx, (SraX + WakuC1 + SraDyH), fromTopSave)
        g.DrawLine(wakuP2Ga, (SraX + WakuC1 + SraDyH), fromTopSave, IndX, fromTopSave)

        ' A single slanted stroke from 10 left and 4 above the end point, marking where the route
        ' meets the box.
        g.DrawLine(wakuP2Ga, IndX - 10, fromTopSave - 4, IndX, fromTopSave)

        ' Index 1 mirrors index 0 on the left: box at x = 630 − 500 − 70 = 60. Its green stubs
        ' leave the table's left edge toward x = 310, and its route turns at x = 250 to reach the
        ' box's right edge at 200.
        If IndKazu > 1 Then
            ' --------------------------------------------------------------------------------------
            ' 索引Table
            ' --------------------------------------------------------------------------------------

            IndX = MJI - sp4 - sp3          'WakuCourner Top
            IndY = sp1 - (SraDyL / 2)
            g.FillRectangle(wakuP6, IndX, IndY, WakuC2, SraDyL)
            g.DrawRectangle(wakuP2G, IndX, IndY, WakuC2, SraDyL)

            g.DrawString("索引名：" + IndName2(1), wakuP9c, wakuP7, IndX, IndY - SraDy)
            For i = 1 To 4
                g.DrawLine(wakuP2G, IndX, IndY + i * SraDy, IndX + WakuC2, IndY + i * SraDy)
            Next
            g.DrawString("索引タイプ：" + IndType2(1), wakuP9c, wakuP5, IndX, IndY)
            g.DrawString("ユニーク性：" + IndUniq2(1), wakuP9c, wakuP5, IndX, IndY + SraDy)
            g.DrawString("索引項目数：" + CStr(SgP(1)), wakuP9c, wakuP5, IndX, IndY + 2 * SraDy)
            g.DrawString("所属表領域：" + TabSpace2(1), wakuP9c, wakuP5, IndX, IndY + 3 * SraDy)

            For j = 0 To SgP(1) - 1
                COLUMN_NAME2 = col2(1, j)
                SraColNo = GetTabCol(TabKazu, tabTmp, COLUMN_NAME2)
                toTopDx = SraY + SraColNo * SraDy
                toTopDx = toTopDx + (SraDy / 2) - 1
                'toTopdは項目列の各中点座標(Y方向)
                If j = 0 Then
                    fromTopSave = toTopDx
                    fromBtmSave = toTopDx
                    'fromTopSaveは上のテーブルから指示する各項目列
                    '原点fromTopSave(Sra Farm)
                Else
                    If toTopDx < fromTopSave Then
                        fromTopSave = toTopDx
                        'テーブルの複数の項目間で、
                        '接続方向が縦方向のとき（１）
                        '最上位の整数、それより下位になる整数がfromTopSave
                        'それを繰り返えして最小値、最大後が決定される。
                    End If
                    If toTopDx > fromBtmSave Then
                        fromBtmSave = toTopDx
                    End If
                End If

                'テーブル項目１hon の直線
                g.DrawLine(wakuP2Gb, SraX, toTopDx, (SraX - LinkDx), toTopDx)
            Next
            If SgP(1) > 1 Then
                g.DrawLine(wakuP2Gb, (SraX - LinkDx), fromTopSave, (SraX - LinkDx), fromBtmSave)
                toTopDx = (fromTopSave + fromBtmSave) / 2
            End If
            fromTopSave = IndY + (2 * SraDy) + (SraDy / 2)
            ' Same routing as index 0, mirrored, with x decreasing from the table toward the box's
            ' right edge.
            g.DrawLine(wakuP2Gb, (SraX - LinkDx), toTopDx, (SraX - SraDyH), toTopDx)
            g.DrawLine(wakuP2Gb, (SraX - SraDyH), toTopDx, (SraX - SraDyH), fromTopSave)
            g.DrawLine(wakuP2Gb, (SraX - SraDyH), fromTopSave, (IndX + WakuC2), fromTopSave)

            ' The marker stroke comes from the right, because this route arrives at the right-hand
            ' edge of the box.
            g.DrawLine(wakuP2Gb, (IndX + WakuC2 + 10), fromTopSave - 4, (IndX + WakuC2), fromTopSave)
        End If


        '索引表示
        If IndKazu > 2 Then
            ' --------------------------------------------------------------------------------------
            ' 索引Table ２番目
            ' --------------------------------------------------------------------------------------
            IndX = MJI - sp3 + 300     'WakuCourner 3 Top
            ' Index 2 is at the top right: x = 630 − 70 + 300 = 860 and y = 90 − 28 = 62. Its blue
            ' bar is only 40 px from the table (x = 770), and it turns at x = 810.
            IndY = 90 - (SraDyL / 2)
            g.FillRectangle(wakuP6, IndX, IndY, WakuC2, SraDyL)
            g.DrawRectangle(wakuP2G, IndX, IndY, WakuC2, SraDyL)

            g.DrawString("索引名：" + IndName2(2), wakuP9c, wakuP7, IndX, IndY - SraDy)

            For i = 1 To 4
                g.DrawLine(wakuP2G, IndX, IndY + i * SraDy, IndX + WakuC2, IndY + i * SraDy)
            Next
            g.DrawString("索引タイプ：" + IndType2(2), wakuP9c, wakuP5, IndX, IndY)
            g.DrawString("ユニーク性：" + IndUniq2(2), wakuP9c, wakuP5, IndX, IndY + SraDy)
            g.DrawString("索引項目数：" + CStr(SgP(2)), wakuP9c, wakuP5, IndX, IndY + 2 * SraDy)
            g.DrawString("所属表領域：" + TabSpace2(2), wakuP9c, wakuP5, IndX, IndY + 3 * SraDy)


            For j = 0 To SgP(2) - 1
                COLUMN_NAME2 = col2(2, j)
                SraColNo = GetTabCol(TabKazu, tabTmp, COLUMN_NAME2)
                toTopDx = SraY + SraColNo * SraDy
                ' Offset +1 rather than −1 keeps these stubs 2 px apart from those of indexes 0
                ' and 1 when they share a column.
                toTopDx = toTopDx + (SraDy / 2) + 1
                'toTopdは項目列の各中点座標(Y方向)
                If j = 0 Then
                    fromTopSave = toTopDx
                    fromBtmSave = toTopDx
                    'fromTopSaveは上のテーブルから指示する各項目列
                    '原点fromTopSave(Sra Farm)
                Else
                    If toTopDx < fromTopSave Then
                        fromTopSave = toTopDx
                        'テーブルの複数の項目間で、
                        '接続方向が縦方向のとき（１）
                        '最上位の整数、それより下位になる整数がfromTopSave
                        'それを繰り返えして最小値、最大後が決定される。
                    End If
                    If toTopDx > fromBtmSave Then
                        fromBtmSave = toTopDx
                    End If
                End If

                'テーブル項目１hon の直線
                g.DrawLine(wakuP2Gc, (SraX + WakuC1), toTopDx, (SraX + WakuC1 + Jyouge), toTopDx)

            Next
            If SgP(2) > 1 Then
                ' Same join and midpoint rule as index 0, at the closer bar position.
                g.DrawLine(wakuP2Gc, (SraX + WakuC1 + Jyouge), fromTopSave, (SraX + WakuC1 + Jyouge), fromBtmSave)
                toTopDx = (fromTopSave + fromBtmSave) / 2

            End If
            fromTopSave = IndY + (2 * SraDy) + (SraDy / 2)

            ' Route: across to x = 810, then up to the top box's third row, then right to its left
            ' edge at 860.
            g.DrawLine(wakuP2Gc, (SraX + WakuC1 + Jyouge), toTopDx, (SraX + WakuC1 + Chuu), toTopDx)
            g.DrawLine(wakuP2Gc, (SraX + WakuC1 + Chuu), toTopDx, (SraX + WakuC1 + Chuu), fromTopSave)
            g.DrawLine(wakuP2Gc, (SraX + WakuC1 + Chuu), fromTopSave, IndX, fromTopSave)

            g.DrawLine(wakuP2Gc, IndX - 10, fromTopSave - 4, IndX, fromTopSave)
        End If


        '索引表示
        If IndKazu > 3 Then
            ' --------------------------------------------------------------------------------------
            ' テーブル ３番目
            ' --------------------------------------------------------------------------------------
            IndX = MJI - sp3 - 300      'WakuCourner 3 Top
            ' Index 3 is at the bottom left: x = 630 − 70 − 300 = 260 and y = 800 − 28 = 772. Its
            ' magenta stubs leave the table's left edge to x = 490, and the route turns at x =
            ' 450.
            IndY = 800 - (SraDyL / 2)
            g.FillRectangle(wakuP6, IndX, IndY, WakuC2, SraDyL)
            g.DrawRectangle(wakuP2G, IndX, IndY, WakuC2, SraDyL)

            g.DrawString("索引名：" + IndName2(3), wakuP9c, wakuP7, IndX, IndY - SraDy)

            For i = 1 To 4
                g.DrawLine(wakuP2G, IndX, IndY + i * SraDy, IndX + WakuC2, IndY + i * SraDy)
            Next
            g.DrawString("索引タイプ：" + IndType2(3), wakuP9c, wakuP5, IndX, IndY)
            g.DrawString("ユニーク性：" + IndUniq2(3), wakuP9c, wakuP5, IndX, IndY + SraDy)
            g.DrawString("索引項目数：" + CStr(SgP(3)), wakuP9c, wakuP5, IndX, IndY + 2 * SraDy)
            g.DrawString("所属表領域：" + TabSpace2(3), wakuP9c, wakuP5, IndX, IndY + 3 * SraDy)

            For j = 0 To SgP(3) - 1
                COLUMN_NAME2 = col2(3, j)
                SraColNo = GetTabCol(TabKazu, tabTmp, COLUMN_NAME2)
                toTopDx = SraY + SraColNo * SraDy
                ' Also +1, but these stubs run to the left, so they do not overlap the +1 stubs of
                ' index 2 on the right.
                toTopDx = toTopDx + (SraDy / 2) + 1
                'toTopdは項目列の各中点座標(Y方向)
                If j = 0 Then
                    fromTopSave = toTopDx
                    fromBtmSave = toTopDx
                    'fromTopSaveは上のテーブルから指示する各項目列
                    '原点fromTopSave(Sra Farm)
                Else
                    If toTopDx < fromTopSave Then
                        fromTopSave = toTopDx
                        'テーブルの複数の項目間で、
                        '接続方向が縦方向のとき（１）
                        '最上位の整数、それより下位になる整数がfromTopSave
                        'それを繰り返えして最小値、最大後が決定される。
                    End If
                    If toTopDx > fromBtmSave Then
                        fromBtmSave = toTopDx
                    End If
                End If

                'テーブル項目１hon の直線
                g.DrawLine(wakuP2Gd, SraX, toTopDx, (SraX - Jyouge), toTopDx)

            Next
            If SgP(3) > 1 Then
                g.DrawLine(wakuP2Gd, (SraX - Jyouge), fromTopSave, (SraX - Jyouge), fromBtmSave)
                toTopDx = (fromTopSave + fromBtmSave) / 2
            End If
            fromTopSave = IndY + (2 * SraDy) + (SraDy / 2)


            ' Route: left to x = 450, then down to the bottom box's third row, then left to its
            ' right edge at 400.
            g.DrawLine(wakuP2Gd, (SraX - Jyouge), toTopDx, (SraX - Chuu), toTopDx)
            g.DrawLine(wakuP2Gd, (SraX - Chuu), toTopDx, (SraX - Chuu), fromTopSave)
            g.DrawLine(wakuP2Gd, (SraX - Chuu), fromTopSave, (IndX + WakuC2), fromTopSave)

            g.DrawLine(wakuP2Gd, (IndX + WakuC2 + 10), fromTopSave - 4, (IndX + WakuC2), fromTopSave)
        End If

        If IndKazu > 4 Then
            ' --------------------------------------------------------------------------------------
            ' テーブル ４番目
            ' --------------------------------------------------------------------------------------
            IndX = MJI - sp3 - 370          'WakuCourner 3 Top

            ' Index 4 is at the top left: x = 630 − 70 − 370 = 190 and y = 62. Its dark-blue bar
            ' is at x = 410 (530 − 120), and the route turns at x = 370.
            IndY = 90 - (SraDyL / 2)
            g.FillRectangle(wakuP6, IndX, IndY, WakuC2, SraDyL)
            g.DrawRectangle(wakuP2G, IndX, IndY, WakuC2, SraDyL)

            g.DrawString("索引名：" + IndName2(4), wakuP9c, wakuP7, IndX, IndY - SraDy)
            For i = 1 To 4
                g.DrawLine(wakuP2G, IndX, IndY + i * SraDy, IndX + WakuC2, IndY + i * SraDy)
            Next
            g.DrawString("索引タイプ：" + IndType2(4), wakuP9c, wakuP5, IndX, IndY)
            g.DrawString("ユニーク性：" + IndUniq2(4), wakuP9c, wakuP5, IndX, IndY + SraDy)
            g.DrawString("索引項目数：" + CStr(SgP(4)), wakuP9c, wakuP5, IndX, IndY + 2 * SraDy)
            g.DrawString("所属表領域：" + TabSpace2(4), wakuP9c, wakuP5, IndX, IndY + 3 * SraDy)

            For j = 0 To SgP(4) - 1
                COLUMN_NAME2 = col2(4, j)
                SraColNo = GetTabCol(TabKazu, tabTmp, COLUMN_NAME2)
                toTopDx = SraY + SraColNo * SraDy
                ' Offset +3 separates these left-side stubs from those of indexes 1 and 3 at −1
                ' and +1.
                toTopDx = toTopDx + (SraDy / 2) + 3
                'toTopdは項目列の各中点座標(Y方向)
                If j = 0 Then
                    fromTopSave = toTopDx
                    fromBtmSave = toTopDx
                    'fromTopSaveは上のテーブルから指示する各項目列
                    '原点fromTopSave(Sra Farm)
                Else
                    If toTopDx < fromTopSave Then
                        fromTopSave = toTopDx
                        'テーブルの複数の項目間で、
                        '接続方向が縦方向のとき（１）
                        '最上位の整数、それより下位になる整数がfromTopSave
                        'それを繰り返えして最小値、最大後が決定される。
                    End If
                    If toTopDx > fromBtmSave Then
                        fromBtmSave = toTopDx
                    End If
                End If

                '索引テーブル1hon の直線
                g.DrawLine(wakuP2Ge, SraX, toTopDx, (SraX - Sita), toTopDx)

            Next
            If SgP(4) > 1 Then
                g.DrawLine(wakuP2Ge, (SraX - Sita), fromTopSave, (SraX - Sita), fromBtmSave)
                toTopDx = (fromTopSave + fromBtmSave) / 2
            End If
            fromTopSave = IndY + (2 * SraDy) + (SraDy / 2)


            ' Route: left to x = 370, then up to the top-left box's third row, then left to its
            ' right edge at 330.
            g.DrawLine(wakuP2Ge, (SraX - Sita), toTopDx, (SraX - Kotei), toTopDx)
            g.DrawLine(wakuP2Ge, (SraX - Kotei), toTopDx, (SraX - Kotei), fromTopSave)
            g.DrawLine(wakuP2Ge, (SraX - Kotei), fromTopSave, (IndX + WakuC2), fromTopSave)

            g.DrawLine(wakuP2Ge, (IndX + WakuC2 + 10), fromTopSave - 4, (IndX + WakuC2), fromTopSave)
        End If

        If IndKazu > 5 Then
            ' --------------------------------------------------------------------------------------
            ' テーブル ５番目
            ' --------------------------------------------------------------------------------------
            IndX = MJI - sp3 + 370          'WakuCourner 3 Top

            ' Index 5 is at the bottom right: x = 630 − 70 + 370 = 930 and y = 772. Its orange bar
            ' is at x = 850 (730 + 120), and the route turns at x = 890.
            IndY = 800 - (SraDyL / 2)
            g.FillRectangle(wakuP6, IndX, IndY, WakuC2, SraDyL)
            g.DrawRectangle(wakuP2G, IndX, IndY, WakuC2, SraDyL)

            g.DrawString("索引名：" + IndName2(5), wakuP9c, wakuP7, IndX, IndY - SraDy)
            For i = 1 To 4
                g.DrawLine(wakuP2G, IndX, IndY + i * SraDy, IndX + WakuC2, IndY + i * SraDy)
            Next
            g.DrawString("索引タイプ：" + IndType2(5), wakuP9c, wakuP5, IndX, IndY)
            g.DrawString("ユニーク性：" + IndUniq2(5), wakuP9c, wakuP5, IndX, IndY + SraDy)
            g.DrawString("索引項目数：" + CStr(SgP(5)), wakuP9c, wakuP5, IndX, IndY + 2 * SraDy)
            g.DrawString("所属表領域：" + TabSpace2(5), wakuP9c, wakuP5, IndX, IndY + 3 * SraDy)

            For j = 0 To SgP(5) - 1
                COLUMN_NAME2 = col2(5, j)
                SraColNo = GetTabCol(TabKazu, tabTmp, COLUMN_NAME2)
                toTopDx = SraY + SraColNo * SraDy
                ' Offset +3 on the right side, apart from the −1 of index 0 and the +1 of index 2.
                toTopDx = toTopDx + (SraDy / 2) + 3
                'toTopdは項目列の各中点座標(Y方向)
                If j = 0 Then
                    fromTopSave = toTopDx
                    fromBtmSave = toTopDx
                    'fromTopSaveは上のテーブルから指示する各項目列
                    '原点fromTopSave(Sra Farm)
                Else
                    If toTopDx < fromTopSave Then
                        fromTopSave = toTopDx
                        'テーブルの複数の項目間で、
                        '接続方向が縦方向のとき（１）
                        '最上位の整数、それより下位になる整数がfromTopSave
                        'それを繰り返えして最小値、最大後が決定される。
                    End If
                    If toTopDx > fromBtmSave Then
                        fromBtmSave = toTopDx
                    End If
                End If

                g.DrawLine(wakuP2Gf, SraX + WakuC1, toTopDx, SraX + WakuC1 + Sita, toTopDx)

            Next
            If SgP(5) > 1 Then
                g.DrawLine(wakuP2Gf, SraX + WakuC1 + Sita, fromTopSave, SraX + WakuC1 + Sita, fromBtmSave)
                toTopDx = (fromTopSave + fromBtmSave) / 2
            End If
            fromTopSave = IndY + (2 * SraDy) + (SraDy / 2)

            ' Route: right to x = 890, then down to the bottom-right box's third row, then right
            ' to its left edge at 930.
            g.DrawLine(wakuP2Gf, SraX + WakuC1 + Sita, toTopDx, (SraX + WakuC1 + Kotei), toTopDx)
            g.DrawLine(wakuP2Gf, SraX + WakuC1 + Kotei, toTopDx, (SraX + WakuC1 + Kotei), fromTopSave)
            g.DrawLine(wakuP2Gf, (SraX + WakuC1 + Kotei), fromTopSave, IndX, fromTopSave)

            g.DrawLine(wakuP2Gf, IndX - 10, fromTopSave - 4, IndX, fromTopSave)
        End If

        ' Runs only when the drawing finishes without an exception, because an error skips it and
        ' goes straight to Finally.
        Call GraphTimeDisp()                    '時間表示
        Finally
            ' Disposes the Graphics object and every pen, brush and font created above, on normal
            ' completion, early Return or exception alike.
            For Each res As IDisposable In New IDisposable() {g, wakuP1, wakuP2, wakuP1G, wakuP2G, wakuP2Ga, wakuP2Gb, wakuP2Gc, wakuP2Gd, wakuP2Ge, wakuP2Gf, wakuP3, wakuP4, wakuP5, wakuP6, wakuP7, wakuP8, wakuP4c, wakuP9, wakuP9c, wakuP10c, wakuP11c}
                res.Dispose()
            Next
        End Try

    End Sub

    ''' <summary>
    ''' Returns a copy with row upper bound rows and the same column upper bound. Each existing cell
    ''' is copied, and the added rows start as Nothing.
    ''' </summary>
    Private Function GrowCol2Rows(ByVal src(,) As String, ByVal rows As Integer) As String(,)
        Dim dst(rows, src.GetUpperBound(1)) As String
        For r As Integer = 0 To src.GetUpperBound(0)
            For c As Integer = 0 To src.GetUpperBound(1)
                dst(r, c) = src(r, c)
            Next
        Next
        Return dst
    End Function


    ''' <summary>
    ''' Table ColName Primary
    ''' </summary>
    Function GetTabCol(ByVal count As Integer, ByRef tabCol() As String, ByVal colNam As String) As Integer
        Dim i As Integer
        ' Linear search over the first count names only. Returns the first matching position, so a
        ' duplicate name maps to its earliest row.
        For i = 0 To count - 1
            If colNam = tabCol(i) Then
                Return i
            End If
        Next
        Return -1
    End Function

    'VisualCテーブルカラム情報の表示
    Public Sub TableColDisp()
        ' Passes the selection to Form4 through the fields userName99 and tableName99, which are
        ' set before the form is shown.
        Dim Fm4 As New Form4()
        Dim i As Integer, sa1 As String

        userName99 = ComboBox1.Text
        sa1 = ComboBox2.Text
        ' Text before " ---" is the table name. Without that separator, nothing is set and no form
        ' is shown.
        i = InStr(sa1, " ---")                        '区切り位置をiに代入
        If i = 0 Then
            Return
        Else
            tableName99 = Microsoft.VisualBasic.Left(sa1, i - 1)   '項目名の取出し Library名
            Fm4.Visible = True
        End If

    End Sub

    'VisualCTable領域情報のクリア
    Public Sub G_Clear()
        ' Fills a 12800 × 1020 area in Azure over PictureBox1, wider than anything drawn here,
        ' which resets the whole visible surface.
        Dim G2 As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim G3 As New SolidBrush(Color.Azure)
        G2.FillRectangle(G3, 0, 0, 12800, 1020)       '(G,X,Y,W,H)
        G3.Dispose()
        G2.Dispose()

    End Sub
    Public Sub G_Clear2()                            ' 情報Columnクリア.
        ' Same kind of reset for Panel1, in the LemonChiffon colour also used for the diagram
        ' boxes.
        Dim G4 As System.Drawing.Graphics = Panel1.CreateGraphics()
        Dim G5 As New SolidBrush(Color.LemonChiffon)
        G4.FillRectangle(G5, 0, 0, 1280, 1020)       '(G,X,Y,W,H)
        G5.Dispose()
        G4.Dispose()

    End Sub

    'VisualCテーブル領域情報のクリア
    Public Sub G_TableAreaClear()                            ' TableAreaクリア
        Dim G2 As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim G3 As New SolidBrush(Color.Azure)
        ' Clears only the strip at x 4 to 180 and y 24 to 914, leaving the block grid that starts
        ' further right.
        G2.FillRectangle(G3, 4, 24, 176, 890)           'TabArea
        G3.Dispose()
        G2.Dispose()

    End Sub


    'VisualCTimerのbaclk
    Public Sub G_Rect_Dimm(ByVal Blocks As Integer, ByVal page As Integer, ByVal Appcode As Integer)           ' GraphTimeColumnBack
        ' Draws scale marks, one every 80 px down the grid. Each mark has an arrowed tick and a
        ' label at the right (Dim100) and an arrow tick at the left (SP7).
        Dim G1 As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim i As Integer, YPos As Integer, SP7 As Integer, Dim100 As Integer, Dimm As String, DimmText As String
        Dim TimerWait As Integer
        Dim wakuP10 As Font = New Font("Times New Roman", 9.0F)
        Dim DimC As New SolidBrush(Color.Green)

        Dim TimerBlock4 As Integer, TimerDimming4 As Integer

        ' Appcode picks the unit suffix and the tick positions. Any code other than 81, 82, 83 or
        ' 87 leaves no suffix, TimerWait at 0 and SP7 at 0.
        Dimm = ""
        If Appcode = 81 Then         '<SP27>
            TimerWait = 0
            Dimm = " mb"
            ' For code 81, the left tick sits just before the grid's first cell. The flag chosen
            ' here, read from the field TsGraphFlag, matches the two layouts of G_Rect_Block,
            ' whose first cells start at x 29 and x 156.
            If TsGraphFlag = 0 Then
                SP7 = 23                'Dimm100Position
            Else
                SP7 = 23 + 123                'Dimm100Position
            End If
        End If
        ' Codes 82, 83 and 87 set identical values, which shift both the right label (to 1216) and
        ' the left tick (to 182) by 30.
        If Appcode = 82 Then         '<RP27,SC27>
            Dimm = " m"
            TimerWait = 30
            SP7 = 152 + TimerWait     'Dimm100Position
        End If
        If Appcode = 83 Then
            Dimm = " m"
            TimerWait = 30
            SP7 = 152 + TimerWait     'Dimm100Position      SC27
        End If
        If Appcode = 87 Then
            Dimm = " m"
            TimerWait = 30
            SP7 = 152 + TimerWait     'Dimm100Position
        End If


        Dim100 = 1186 + TimerWait              'Dimm100
        ' A mark every 1280 blocks, which is 10 grid rows of 128 cells at 8 px each, so 80 px. The
        ' loop runs from 0, so at least one mark is drawn even when Blocks is under 1280.
        TimerBlock4 = Blocks \ 1280
        For i = 0 To TimerBlock4
            ' Label value. For example, Blocks = 3000 and page = 1 give three marks labelled 100,
            ' 110 and 120 at y 24, 104 and 184.
            TimerDimming4 = i * 10 + 100 * page
            YPos = i * 80 + 24               '80 = CharaDy    , 24 = AreaYTop
            DimmText = (TimerDimming4).ToString + Dimm
            G1.DrawLine(Pens.Green, Dim100, YPos, Dim100 + 30, YPos)  'Bar700
            G1.DrawLine(Pens.Green, Dim100, YPos, Dim100 + 5, YPos - 5)
            G1.DrawLine(Pens.Green, SP7, YPos, SP7 - 10, YPos)        'Bar700of right
            G1.DrawLine(Pens.Green, SP7, YPos, SP7 - 5, YPos - 5)
            G1.DrawString(DimmText, wakuP10, DimC, Dim100 + 6, YPos - 14)
        Next
        wakuP10.Dispose()
        DimC.Dispose()
        G1.Dispose()
    End Sub

    Public Sub G_Rect_WakuTab(ByVal Blocks As Integer)                            ' RectTabWaku
        ' Outlines one 8 × 8 cell per block, in rows of 128 and up to 100 rows, stopping as soon
        ' as Blocks cells are drawn.
        Dim g As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim i As Integer, w31 As Integer, Dy As Integer, dx As Integer, BoxDy As Integer
        Dim wk As Integer, sumBlocks As Integer, RowY As Integer, ColX As Integer

        wk = 182
        dx = 8
        Dy = 16
        BoxDy = 8
        For i = 1 To 100                            'Column 1-100
            ' The first row sits at y = 8 + 16 = 24, the same top that G_Rect_Dimm uses for its
            ' first mark. The first cell is at x = 8 + 182 = 190.
            RowY = i * BoxDy + Dy
            For w31 = 1 To 128                        'Row1-128
                ColX = w31 * dx + wk
                g.DrawRectangle(Pens.Black, ColX, RowY, dx, BoxDy)
                sumBlocks = sumBlocks + 1
                ' Blocks of 0, a negative number or more than 12800 never match, so all 12800
                ' cells are drawn.
                If sumBlocks = Blocks Then
                    g.Dispose()
                    Exit Sub
                End If
            Next
        Next
        g.Dispose()
    End Sub

    Public Sub G_Rect_Block(ByVal Blocks As Integer, ByVal TsGraphFlag As Integer)          'RectTabBlocks
        ' The parameter TsGraphFlag hides the form field of the same name, so the caller's value
        ' decides the layout here.
        Dim g As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim i As Integer, w31 As Integer, Dy As Integer, dx As Integer, BoxDy As Integer
        Dim wk As Integer, sumBlocks As Integer, RowY As Integer, ColX As Integer

        sumBlocks = 0

        ' Layout 0 uses 9 px cells from x 29, and the other layout uses 8 px cells from x 156.
        ' Both end at about x 1180, just left of the scale labels at 1186.
        If TsGraphFlag = 0 Then
            wk = 20
            Dy = 16
            dx = 9
            BoxDy = 8
        Else
            wk = 148
            Dy = 16
            dx = 8
            BoxDy = 8
        End If
        For i = 1 To 100                              'Column 1-100
            RowY = i * BoxDy + Dy
            For w31 = 1 To 128                        'Row 1-128
                ColX = w31 * dx + wk
                g.DrawRectangle(Pens.Black, ColX, RowY, dx, BoxDy)
                sumBlocks = sumBlocks + 1
                ' Same stop rule as G_Rect_WakuTab: the grid is cut off after exactly Blocks
                ' cells, or is full when Blocks never matches.
                If sumBlocks = Blocks Then
                    g.Dispose()
                    Exit Sub
                End If
            Next
        Next
        g.Dispose()
    End Sub

End Class
