' Fills the form's ListView4 with a report of one user's tables or indexes, and draws a pie chart
' of four memory sizes on PictureBox1. SubUserTableIndexSqlMoni picks the table or index report.
' Each report runs one OLE DB query for the row details, then a second query whose rows are
' matched back to the first by name to fill the size columns. Both reports share the form's oleCn,
' oleCmd and oleReader, and they copy every cell into the PrintA arrays and the PrintTitle,
' PrintHeader and PrintLineCount fields as well as the list. SGAGraph resets the counters and
' shows the buttons, and SGAProcess later draws the chart.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form


#Region " Windows フォーム デザイナで生成されたコード "

    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

#End Region

#Region "  ******************************** ORACLE ********************************  "
    '*********************************************************************
    '*    関数名　：
    '*    機能　　：
    '*    処理概要：
    '*    注意事項：
    '*********************************************************************
    Public Sub SubUserTableIndexSqlMoni(ByVal usernameOrText As String, ByVal StrNo As String, ByVal SelectionCode As Integer)
        Dim username As String
        Dim countDim As Integer
        username = usernameOrText
        ' StrNo must hold a whole number. Text that CInt cannot convert raises an error here,
        ' outside any handler, so it reaches the caller. The value becomes the top index of the
        ' row arrays in the chosen report.
        countDim = CInt(StrNo.ToString)
        '1:user_tables, 2:user_indexes
        Select Case SelectionCode
            Case 1
                SubUserTable(username, countDim)
            Case 2
                SubUserIndex(username, countDim)
        End Select
    End Sub

    '*********************************************************************
    '*    関数名　：
    '*    機能　　：
    '*    処理概要： ユーザー表
    '*    注意事項：
    '*********************************************************************
    Public Sub SubUserTable(ByVal username As String, ByVal countDim As Integer)
        ' Any runtime error jumps to L0, which shows the error number and text and closes a reader
        ' that is still open. Rows already added stay in ListView4.
        On Error GoTo L0
        Dim sqlText, tblDblkText, idxText, minextText, maxextText, incrementText, logFlag As String
        ' Arrays declared with countDim hold countDim + 1 entries, indexes 0 to countDim. A query
        ' row beyond that raises an index error, which is handled at L0.
        Dim tableNames(countDim) As String
        ' Both start empty, so the PrintA10 and PrintA11 slots written in the first loop hold
        ' empty text until the size pass replaces them.
        Dim tblsizeText As String = "", tblextText As String = ""
        Dim idxKbText, maxextsizeText As String, idxminext, idxcurrsizeText As String
        Dim tblsize(countDim) As Integer, tblext(countDim) As Integer
        Dim a As Integer, tier As Integer, wkCurrsize As Integer, wkCurrext As Integer, wkInitial As Integer, wkNext As Integer
        Dim wkMinext As Integer, wkMaxext As Integer, wkIncrease As Integer, SelectFlag As Integer, printHi As Integer
        ' Pixel height per ten list rows, used at the end to size ListView4.
        Dim lineHi As Integer = 134
        PrintTitle = "ユーザー " + username + " の表"
        PrintHeader(0) = "No"
        PrintHeader(1) = "表の名前"
        PrintHeader(2) = "表領域名"
        PrintHeader(3) = "pctfree"
        PrintHeader(4) = "pctused"
        PrintHeader(5) = "ｲﾆｼｬﾙ値KB"
        PrintHeader(6) = "ﾈｸｽﾄ値KB"
        PrintHeader(7) = "minｴｸｽﾃﾝﾄ"
        PrintHeader(8) = "maxｴｸｽﾃﾝﾄ"
        PrintHeader(9) = "増加率"
        PrintHeader(10) = "現ｻｲｽﾞ"             '2bite
        PrintHeader(11) = "現ｴｸｽﾃﾝﾄ"           '2bite
        PrintHeader(12) = "削除標識"
        Label6.Text = PrintTitle
        Label6.Left = 40
        Label6.Top = 335     'オリジナルは、375
        Label6.Visible = True
        Panel1.Height = Panel1Hi
        ListView4.Left = 15    'オリジナルは55
        ListView4.Top = 360     'オリジナルは420
        ListView4.Width = 975
        ListView4.Height = 23       'ﾍｯﾀﾞー部　ｵﾘｼﾞﾅﾙは20

        ' Clearing lets the same ListView4 switch between the table and index layouts. The
        ' thirteen columns added next match the thirteen cells each row ends with: ten from the
        ' first loop and three from the size pass.
        ListView4.Columns.Clear()
        ListView4.Items.Clear()

        ListView4.Columns.Add(PrintHeader(0), 25, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(1), 200, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(2), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(3), 55, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(4), 55, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(5), 68, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(6), 60, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(7), 68, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(8), 68, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(9), 50, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(10), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(11), 60, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(12), 70, HorizontalAlignment.Left)
        ListView4.Visible = True

        Dim relationalName As String
        Dim tableName As String, x As Integer
        Dim clX As New Cl1

        tier = 0
        relationalName = username
        ' Single quotes in the user name are doubled so the name stays one quoted literal when
        ' appended to the stored SQL(73) text; for example AB'C becomes 'AB''C'.
        sqlText = SQL(73) + "'" + Replace(relationalName, "'", "''") + "'"   '同じ名前の複数表対応　済み
        oleCmd = New OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()
        ' SelectFlag is 1 exactly while a reader is open, which tells L0 whether to close it.
        SelectFlag = 1
        While oleReader.Read = True
            ' Columns 0 to 9 are read by position, so their order in SQL(73) must match. Column 0
            ' is kept in tableNames for the later match by name. A database null fails the
            ' implicit conversion to String or Integer and goes to L0.
            tableNames(tier) = oleReader.GetValue(0)
            tableName = oleReader.GetValue(1)
            wkInitial = oleReader.GetValue(2)
            wkNext = oleReader.GetValue(3)
            wkMinext = oleReader.GetValue(4)
            wkMaxext = oleReader.GetValue(5)
            wkIncrease = oleReader.GetValue(6)
            wkCurrsize = oleReader.GetValue(7)
            wkCurrext = oleReader.GetValue(8)
            tblDblkText = oleReader.GetValue(9)

            ' Row number, one-based and right-aligned to three characters by RSet; for example,
            ' tier 4 gives "  5".
            idxText = (tier + 1).ToString
            idxText = RSet(idxText, 3)

            ' A value of -999 in a reader column is shown as 未定義. Other values are right-aligned
            ' to six characters.
            If wkInitial = -999 Then
                minextText = "未定義"
            Else
                minextText = wkInitial.ToString
                minextText = RSet(minextText, 6)
            End If
            If wkNext = -999 Then
                maxextText = "未定義"
            Else
                maxextText = wkNext.ToString
                maxextText = RSet(maxextText, 6)
            End If
            If wkMinext = -999 Then
                incrementText = "未定義"
            Else
                Dim ztext As Double
                ' This value and the next are divided by 1024 as Double before display, so 2048
                ' shows as "     2" and 1536 as "   1.5".
                ztext = wkMinext / 1024
                incrementText = ztext.ToString
                incrementText = RSet(incrementText, 6)
            End If
            If wkMaxext = -999 Then
                idxKbText = "未定義"
            Else
                Dim ztext As Double
                ztext = wkMaxext / 1024
                idxKbText = ztext.ToString
                idxKbText = RSet(idxKbText, 6)
            End If

            idxcurrsizeText = wkIncrease.ToString
            idxcurrsizeText = RSet(idxcurrsizeText, 6)

            If wkIncrease = -999 Then
                idxcurrsizeText = "未定義"
            Else
                idxcurrsizeText = wkIncrease.ToString
                idxcurrsizeText = RSet(idxcurrsizeText, 6)
            End If
            ' Reader column 7 above 100000000 shows as 無制限. That range cannot overlap the -999
            ' test that follows.
            If wkCurrsize > 100000000 Then
                maxextsizeText = "無制限"
            ElseIf wkCurrsize = -999 Then
                maxextsizeText = "未定義"
            Else
                maxextsizeText = wkCurrsize.ToString
                maxextsizeText = RSet(maxextsizeText, 6)
            End If

            If wkCurrext = -999 Then
                idxminext = "未定義"
            Else
                idxminext = wkCurrext.ToString
                idxminext = RSet(idxminext, 6)
            End If
            ' Only exactly "YES" in column 9 sets the marker " 削除"; anything else, including other
            ' letter cases, shows " ----".
            If tblDblkText = "YES" Then
                logFlag = " 削除"
            Else
                logFlag = " ----"
            End If

            ' Cells go into the PrintA arrays at index tier. Slots 10 and 11 get the empty
            ' placeholders and slot 12 the marker; none of these three is added to the row until
            ' the size pass.
            PrintA0(tier) = idxText
            PrintA1(tier) = tableNames(tier)
            PrintA2(tier) = tableName
            PrintA3(tier) = minextText
            PrintA4(tier) = maxextText
            PrintA5(tier) = incrementText
            PrintA6(tier) = idxKbText
            PrintA7(tier) = idxcurrsizeText
            PrintA8(tier) = maxextsizeText
            PrintA9(tier) = idxminext
            PrintA10(tier) = tblsizeText
            PrintA11(tier) = tblextText
            PrintA12(tier) = logFlag

            ' Items.Add appends the row with tier as its image index. Because the list was cleared
            ' above, Items(tier) is the row just added.
            ListView4.Items.Add(PrintA0(tier), tier)
            ListView4.Items(tier).SubItems.Add(PrintA1(tier))
            ListView4.Items(tier).SubItems.Add(PrintA2(tier))
            ListView4.Items(tier).SubItems.Add(PrintA3(tier))
            ListView4.Items(tier).SubItems.Add(PrintA4(tier))
            ListView4.Items(tier).SubItems.Add(PrintA5(tier))
            ListView4.Items(tier).SubItems.Add(PrintA6(tier))
            ListView4.Items(tier).SubItems.Add(PrintA7(tier))
            ListView4.Items(tier).SubItems.Add(PrintA8(tier))
            ListView4.Items(tier).SubItems.Add(PrintA9(tier))
            tier += 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        SelectFlag = 0
        ' printHi is the number of rows read. tblsize and tblext are preset to -999 so that rows
        ' the second query never matches display 未定義.
        printHi = tier
        For tier = 0 To printHi - 1
            tblsize(tier) = -999
            tblext(tier) = -999
        Next
        '表の情報取得後に、別のfor文で使用量を取得する
        relationalName = username
        sqlText = SQL(74) + "'" + Replace(relationalName, "'", "''") + "'" '同じ名前の複数表対応　済み
        oleCmd = New OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()
        SelectFlag = 1
        Dim sura As Integer
        While oleReader.Read = True
            tableName = oleReader.GetValue(0)
            sura = oleReader.GetValue(1)
            wkInitial = oleReader.GetValue(2)

            ' The result of GetTableNo is used as a row index only when it lies in 0 to printHi -
            ' 1; any other result drops the row. A later row with the same index overwrites the
            ' earlier values.
            a = clX.GetTableNo(printHi, tableNames, tableName)
            If a >= 0 And a < printHi Then '表名が検索された場合
                tblsize(a) = sura
                tblext(a) = wkInitial
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        SelectFlag = 0
        ' Adds the last three cells to every row in column order. The size is right-aligned to
        ' eight characters and the count to six.
        For tier = 0 To printHi - 1
            If tblsize(tier) = -999 Then
                tblsizeText = "未定義"
            Else
                tblsizeText = tblsize(tier).ToString
                tblsizeText = RSet(tblsizeText, 8)
            End If
            If tblext(tier) = -999 Then
                tblextText = "未定義"
            Else
                tblextText = tblext(tier).ToString
                tblextText = RSet(tblextText, 6)
            End If
            PrintA10(tier) = tblsizeText
            PrintA11(tier) = tblextText

            ListView4.Items(tier).SubItems.Add(PrintA10(tier))
            ListView4.Items(tier).SubItems.Add(PrintA11(tier))
            ListView4.Items(tier).SubItems.Add(PrintA12(tier))

        Next
        ' Height grows with the row count, capped at 39. For example, 9 rows give CInt(134 * 10 /
        ' 10 + 6) = 140, and 39 or more give 542. The / operator divides as Double, so 0 rows give
        ' 19.4, which rounds to 19.
        x = printHi
        If x >= 39 Then
            x = 39
        End If
        ListView4.Height = CInt(lineHi * (x + 1) / 10 + 6)
        ListView4.Visible = True
        Label2.Left = 360
        Label2.Top = 204
        Label2.Text = "表の数 : " & printHi
        Label2.Visible = True
        PrintSubTitle = Label2.Text
        ' After the loop, tier equals printHi, even when no rows were read, so this is the row
        ' count.
        PrintLineCount = tier
        SectionButton1()

        ProcessTimeDisp()
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True
        ListView3.FullRowSelect = True

        ' Return keeps the normal path out of the L0 handler.
        Return
L0:
        MsgBox(Err.Number & ":" & Err.Description)
        ' Only a reader that is still open is closed. An error raised outside a query leaves
        ' SelectFlag at 0 and skips this block.
        If SelectFlag = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            SelectFlag = 0
        End If
    End Sub

    '*****************************************************
    '*    sub名　：
    '*    機能　　：
    '*    処理概要：ユーザー索引
    '*    注意事項：
    '*****************************************************
    Public Sub SubUserIndex(ByVal username As String, ByVal countDim As Integer)
        ' Same two-query shape as SubUserTable: index details first, then sizes matched by index
        ' name. Errors end at L0 in the same way.
        On Error GoTo L0
        Dim sqlText, idxText As String
        Dim relationalName As String
        Dim tableName, idxKbText, idxcurrsizeText As String
        Dim idxType, tblName, tblOwner, uniqueText, tblspaceName As String
        ' These arrays hold countDim + 1 entries, so SQL(75) must return no more rows than that,
        ' or the index error goes to L0.
        Dim indexNames(countDim) As String
        Dim tblsize(countDim) As Integer, tblext(countDim) As Integer
        Dim a As Integer, tier As Integer, sura As Integer, wkExtents As Integer
        Dim xl As New Cl1, printHi As Integer
        Dim x As Integer
        ' Set to 0 so that L0 skips the close when an error occurs before the first query.
        Dim SelectFlag As Integer = 0
        Dim lineHi As Integer = 133
        PrintTitle = "ユーザー " + username + " の索引"
        PrintHeader(0) = "No"
        PrintHeader(1) = "索引の名前"
        PrintHeader(2) = "索引のﾀｲﾌﾟ"
        PrintHeader(3) = "表の名前"
        PrintHeader(4) = "表の所有者"
        PrintHeader(5) = "ﾕﾆｰｸ性"
        PrintHeader(6) = "所属表領域"
        PrintHeader(7) = "現ｻｲｽﾞ"             '2bite
        PrintHeader(8) = "現ｴｸｽﾃﾝﾄ"           '2bite

        Label6.Text = PrintTitle
        Label6.Left = 40
        Label6.Top = 335     'オリジナルは、375
        Label6.Visible = True
        Panel1.Height = Panel1Hi
        ListView4.Left = 15    'オリジナルは55
        ListView4.Top = 360     'オリジナルは420
        ListView4.Width = 880
        ListView4.Height = 23       'ﾍｯﾀﾞー部　ｵﾘｼﾞﾅﾙは20

        ListView4.Columns.Clear()
        ListView4.Items.Clear()

        ListView4.Columns.Add(PrintHeader(0), 25, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(1), 190, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(2), 73, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(3), 140, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(4), 75, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(5), 75, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(6), 120, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(7), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader(8), 70, HorizontalAlignment.Left)

        relationalName = username
        ' The user name is quoted with doubled single quotes, as in the table report, before it is
        ' appended to SQL(75).
        sqlText = SQL(75) + "'" + Replace(relationalName, "'", "''") + "'"
        tier = 0
        oleCmd = New OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()
        SelectFlag = 1
        While oleReader.Read = True

            idxText = (tier + 1).ToString
            ' Columns 0 to 5 are read by position, and the index name is kept for matching. Each
            ' row has seven cells after this loop; the last two come from the size pass.
            indexNames(tier) = oleReader.GetValue(0)
            idxType = oleReader.GetValue(1)
            tblName = oleReader.GetValue(2)
            tblOwner = oleReader.GetValue(3)
            uniqueText = oleReader.GetValue(4)
            tblspaceName = oleReader.GetValue(5)

            PrintA0(tier) = idxText
            PrintA1(tier) = indexNames(tier)
            PrintA2(tier) = idxType
            PrintA3(tier) = tblName
            PrintA4(tier) = tblOwner
            PrintA5(tier) = uniqueText
            PrintA6(tier) = tblspaceName

            ListView4.Items.Add(PrintA0(tier), tier)
            ListView4.Items(tier).SubItems.Add(PrintA1(tier))
            ListView4.Items(tier).SubItems.Add(PrintA2(tier))
            ListView4.Items(tier).SubItems.Add(PrintA3(tier))
            ListView4.Items(tier).SubItems.Add(PrintA4(tier))
            ListView4.Items(tier).SubItems.Add(PrintA5(tier))
            ListView4.Items(tier).SubItems.Add(PrintA6(tier))
            tier += 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        SelectFlag = 0
        printHi = tier
        For tier = 0 To printHi - 1
            ' The -999 presets show as 未定義 for indexes that SQL(76) never returns.
            tblsize(tier) = -999
            tblext(tier) = -999
        Next
        relationalName = username
        sqlText = SQL(76) + "'" + Replace(relationalName, "'", "''") + "'"
        oleCmd = New OleDbCommand(sqlText, oleCn)
        oleReader = oleCmd.ExecuteReader()
        SelectFlag = 1
        While oleReader.Read = True
            tableName = oleReader.GetValue(0)
            sura = oleReader.GetValue(1)
            wkExtents = oleReader.GetValue(2)

            ' Rows from SQL(76) are matched against indexNames. A result outside 0 to printHi - 1
            ' drops the row.
            a = xl.GetTableNo(printHi, indexNames, tableName)
            If a >= 0 And a < printHi Then '索引名が検索された場合
                tblsize(a) = sura
                tblext(a) = wkExtents
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        SelectFlag = 0
        ' The size is right-aligned to eight characters and the count to six, then both are added
        ' as the eighth and ninth cells.
        For tier = 0 To printHi - 1
            If tblsize(tier) = -999 Then
                idxKbText = "未定義"
            Else
                idxKbText = tblsize(tier).ToString
                idxKbText = RSet(idxKbText, 8)
            End If
            If tblext(tier) = -999 Then
                idxcurrsizeText = "未定義"
            Else
                idxcurrsizeText = tblext(tier).ToString
                idxcurrsizeText = RSet(idxcurrsizeText, 6)
            End If
            PrintA7(tier) = idxKbText
            PrintA8(tier) = idxcurrsizeText

            ListView4.Items(tier).SubItems.Add(PrintA7(tier))
            ListView4.Items(tier).SubItems.Add(PrintA8(tier))
        Next
        ' tier equals printHi here. The height rule is the same as the table list but uses 133 per
        ' ten rows, so 39 or more rows give 538.
        x = tier
        If x >= 39 Then
            x = 39
        End If
        ListView4.Height = CInt(lineHi * (x + 1) / 10 + 6)
        ListView4.Visible = True
        Label2.Left = 360
        Label2.Top = 200
        Label2.Text = "索引の数 : " & tier
        Label2.Visible = True
        PrintSubTitle = Label2.Text
        PrintLineCount = tier
        SectionButton1()

        ProcessTimeDisp()
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True

        Return
L0:
        MsgBox(Err.Number & ":" & Err.Description)
        If SelectFlag = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            SelectFlag = 0
        End If
    End Sub

#End Region

#Region "  ******************************** SQL Server ********************************  "

    '*********************************************************************
    '*    関数名　：SGAGraph()
    '*    機能　　：
    '*    処理概要：第一画面
    '*    注意事項：
    '*********************************************************************
    Public Sub SGAGraph()
        Dim clX As New Cl1
        Dim gr As Graphics = PictureBox1.CreateGraphics()
        Dim pe As New Pen(Color.Blue)
        gr.Dispose()
        pe.Dispose()
        '1 ダイアログ表示
        If clX.LoginCheck() = 0 Then Return

        ' Reached only when LoginCheck returns non-zero; a 0 result leaves the screen as it was.
        ButtonSet1()
        Dim a As Integer
        ' Current values start at 0 and their Old copies at -999, for sgaMinisize indexes 0 to 15
        ' and sgaSize indexes 0 to 50.
        For a = 0 To 15
            sgaMinisize(a) = 0
            sgaMinisizeOld(a) = -999
        Next
        For a = 0 To 50
            sgaSize(a) = 0
            sgaSizeOld(a) = -999
        Next
        ' Panel1 and TreeView1 are collapsed to free the area. Drawing waits for Button5, as the
        ' Label4 prompt says.
        Panel1.Height = 0
        TreeView1.Width = 0
        Label3.Text = "ＳＧＡグラフィックス"
        Button5.Text = "描画開始"
        Button5.Visible = True
        Button6.Visible = True
        Button6.Left = B6Left
        Label4.Text = "[描画開始]ボタンを押すと作図します。"

    End Sub


    '*********************************************************************
    '*    関数名　：
    '*    機能　　：
    '*    処理概要：
    '*    注意事項：
    '*********************************************************************
    Public Sub SGAProcess()

        ' SgaFlag 0 selects the full draw in SGAProcess1; any other value goes to SGAProcess2.
        If SgaFlag = 0 Then
            SGAProcess1()
        Else
            SGAProcess2()
        End If
    End Sub
    ''' <summary>
    ''' Draws the first screen. It sums four sizes, draws them as pie slices with a legend of kb and
    ''' percent figures, then shows buttons 8 to 13 and calls SGASubGraph. Fonts, brushes and the
    ''' Graphics made here are disposed at the end, but the Bru brushes are only used here.
    ''' </summary>
    Public Sub SGAProcess1()
        Dim emword, em As String, gr As Graphics
        Dim sga(), sgapercent() As Double, wkStr As String
        Dim a As Integer, x As Integer
        Dim wkSgaSize As Long
        Dim RedZ, ReBeY As System.Drawing.SolidBrush, Bgu2Z, Bgu3Z As System.Drawing.SolidBrush
        Dim FontSz, FontXZ, FontsmallZ, FontVerySmallZ As Font

        ' The control does not keep drawing done through CreateGraphics, so a repaint of
        ' PictureBox1 erases it until this method runs again.
        gr = PictureBox1.CreateGraphics()

        '1 駒・フォント数定義
        FontXZ = New Font("Times New Roman", 12)
        FontSz = New Font("Times New Roman", 11) '表題字体
        FontsmallZ = New Font("Times New Roman", 10)
        FontVerySmallZ = New Font("Times New Roman", 9)
        ReBeY = New System.Drawing.SolidBrush(Color.DarkBlue)
        RedZ = New System.Drawing.SolidBrush(Color.Red)
        Bgu2Z = New System.Drawing.SolidBrush(Color.Green)  '緑
        Bgu3Z = New System.Drawing.SolidBrush(Color.Black) '黒

        Dim clX As SQLClass

        ' sga holds indexes 0 to 5: indexes 0 to 3 are the four sizes, and index 4 is their total.
        ReDim sga(5), sgapercent(40)
        Dim JyouX, JyouY, JyouZ, JyouW, strPercetX, strPercetY, minisizeY, mastersY As Integer
        Dim pieFixedSize As Integer
        JyouX = 410 '赤囲み罫線左
        JyouY = 412 '赤囲み罫線上
        JyouZ = 950   '赤い罫線横幅

        strPercetX = 30 '円パイチャートX座標(左下端)
        strPercetY = 40   '円パイチャート　Y座標(上下)
        JyouW = 320

        minisizeY = 320
        mastersY = 460
        pieFixedSize = 30

        '1 データクリア
        G_Clear()
        '１円パイチャート　処理
        clX = New SQLClass
        em = "(##.0%)" ' %表示を小数点第一位まで示す演算式
        '1 円パイチャート
        clX.ReadSGA(sga(0), sga(1), sga(2), sga(3)) '最新情報を取得
        ' The total divides every angle and percent below. A total of 0 makes the divisions NaN,
        ' and converting NaN to Integer for FillPie raises an overflow error with no handler here.
        sga(4) = sga(0) + sga(1) + sga(2) + sga(3)
        gr.DrawString("＜SGA全体図＞", FontXZ, ReBeY, 120, 8)
        For x = 0 To 3
            ' Each size becomes a sweep in degrees; for example, sizes 10, 30, 50 and 10 give 36,
            ' 108, 180 and 36.
            sgapercent(x) = sga(x) / sga(4) * 360
        Next
        Dim WaXZ, WaXX As Double, tyuusin As Single
        ' Each slice starts where the previous one ended, so the example starts are 0, 36, 144 and
        ' 324. Assigning to Integer a and x rounds the Double angles to whole degrees, so 35.6
        ' becomes 36.
        WaXZ = 0
        WaXX = sgapercent(0)
        a = WaXZ
        x = WaXX
        ' All slices share the bounding box at (30, 40), 320 by 320, so the pie is a circle, and
        ' DrawEllipse then outlines it.
        gr.FillPie(Bru(0), strPercetX, strPercetY, JyouW, minisizeY, a, x)
        WaXZ = WaXX
        WaXX = sgapercent(1)
        a = WaXZ
        x = WaXX
        gr.FillPie(Bru(1), strPercetX, strPercetY, JyouW, minisizeY, a, x)
        WaXZ = WaXZ + WaXX
        WaXX = sgapercent(2)
        a = WaXZ
        x = WaXX
        gr.FillPie(Bru(2), strPercetX, strPercetY, JyouW, minisizeY, a, x) 'db_buffer
        WaXZ = WaXZ + WaXX
        WaXX = sgapercent(3)
        a = WaXZ
        x = WaXX
        gr.FillPie(Bru(3), strPercetX, strPercetY, JyouW, minisizeY, a, x)
        gr.DrawEllipse(Pens.Black, strPercetX, strPercetY, JyouW, minisizeY)

        '1 円パイチャート説明の円
        '1 色指定
        gr.FillRectangle(Bru(0), JyouX - 20, 65, 9, 9) 'fixed
        ' Each 9-pixel legend square sits at x 390, 20 left of the labels, at y 65, 100, 135 and
        ' 170, in the same brush order as the slices.
        gr.DrawRectangle(Pens.Black, JyouX - 20, 65, 9, 9)
        gr.FillRectangle(Bru(1), JyouX - 20, 100, 9, 9) 'variable
        gr.DrawRectangle(Pens.Black, JyouX - 20, 100, 9, 9)
        gr.FillRectangle(Bru(2), JyouX - 20, 135, 9, 9) 'db_buffer
        gr.DrawRectangle(Pens.Black, JyouX - 20, 135, 9, 9)
        gr.FillRectangle(Bru(3), JyouX - 20, 170, 9, 9) 'redo
        gr.DrawRectangle(Pens.Black, JyouX - 20, 170, 9, 9)
        '1 項目名表示
        gr.DrawString("Fixed Size", FontSz, ReBeY, JyouX, 60)
        ' The size is shown as sga(0) / 1024 rounded into a Long, so 1048576 gives "1024 kb". It
        ' is drawn at x JyouY (412), and the percent at 487.
        wkSgaSize = sga(0) / 1024
        wkStr = wkSgaSize.ToString
        tyuusin = sga(0) / sga(4)
        ' The % format multiplies by 100 and keeps one decimal, so a fraction of 0.256 prints
        ' "(25.6%)" and 0.05 prints "(5.0%)".
        emword = Format(tyuusin, em)
        gr.DrawString(wkStr + " kb", FontSz, ReBeY, JyouY, 75)
        gr.DrawString(emword, FontSz, ReBeY, JyouY + 75, 75)
        gr.DrawString("Variable Size", FontSz, ReBeY, JyouX, 95)
        wkSgaSize = sga(1) / 1024
        wkStr = wkSgaSize.ToString
        tyuusin = sga(1) / sga(4)
        emword = Format(tyuusin, em)
        gr.DrawString(wkStr + " kb", FontSz, ReBeY, JyouY, 110)
        gr.DrawString(emword, FontSz, ReBeY, JyouY + 75, 110)
        gr.DrawString("Database Buffers", FontSz, ReBeY, JyouX, 130)
        wkSgaSize = sga(2) / 1024
        wkStr = wkSgaSize.ToString
        tyuusin = sga(2) / sga(4)
        emword = Format(tyuusin, em)
        gr.DrawString(wkStr + " kb", FontSz, ReBeY, JyouY, 145)
        gr.DrawString(emword, FontSz, ReBeY, JyouY + 75, 145)
        gr.DrawString("Redo Buffers", FontSz, ReBeY, JyouX, 165)
        wkSgaSize = sga(3) / 1024
        wkStr = wkSgaSize.ToString
        tyuusin = sga(3) / sga(4)
        emword = Format(tyuusin, em)
        gr.DrawString(wkStr + " kb", FontSz, ReBeY, JyouY, 180)
        gr.DrawString(emword, FontSz, ReBeY, JyouY + 75, 180)
        gr.DrawString("TOTAL", FontSz, ReBeY, JyouX, 200)
        wkSgaSize = sga(4) / 1024
        wkStr = wkSgaSize.ToString
        gr.DrawString(wkStr + " kb", FontSz, ReBeY, JyouY, 215)
        '2 グラフ対象情報表示(コードで直接入力)
        gr.DrawString("＜共有プールメモリ概略＞ ", FontXZ, ReBeY, 700, 8)
        gr.DrawString("＜共有プールメモリ詳細＞", FontXZ, ReBeY, 360, 370)
        gr.DrawString("容量(kb)の説明", FontVerySmallZ, ReBeY, 580, 375)
        gr.DrawString("黒：変化なし", FontVerySmallZ, Bgu3Z, 680, 375)
        gr.DrawString("赤：減少", FontVerySmallZ, RedZ, 760, 375)
        gr.DrawString("緑：増加", FontVerySmallZ, Bgu2Z, 820, 375)

        Button8.Text = "ﾃﾞｰﾀ更新"
        Button9.Text = "ﾀｲﾏｰ設定"
        Button10.Text = "ﾀｲﾏｰ停止"
        Button11.Text = "ﾀｲﾏｰ開始"
        Button12.Text = "円棒ｸﾞﾗﾌ"
        Button13.Text = "棒ｸﾞﾗﾌ"
        Button8.Visible = True
        Button9.Visible = True
        Button10.Visible = True
        Button11.Visible = True
        Button12.Visible = True
        Button13.Visible = True
        ' SGASubGraph runs after the buttons are shown and before this method's fonts and Graphics
        ' are disposed. GraphFlag is set to 1 only after it returns.
        SGASubGraph()
        GraphFlag = 1
        Label4.Text = "左のボタンでデータの更新が可能です。"

        ' Each object created with New in this method is released here, with the Graphics last
        ' after all drawing.
        FontXZ.Dispose()
        FontSz.Dispose()
        FontsmallZ.Dispose()
        FontVerySmallZ.Dispose()
        ReBeY.Dispose()
        Bgu3Z.Dispose()
        Bgu2Z.Dispose()
        RedZ.Dispose()
        gr.Dispose()

    End Sub

#End Region

End Class
