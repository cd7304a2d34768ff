' Fills the form's list views with three database reports (cache hit rates, rollback area details
' and tablespace details) and stages the same rows for printing. Each public method follows one
' path: it checks LoginCheck on a new Cl1 and quits if it returns 0, sets the title and headers,
' rebuilds the list view's columns, and runs one query from the shared SQL array through the
' shared oleCmd and oleReader. Each result row becomes padded strings, which are written to the
' parallel PrintA arrays at the row index and to the list view, so the two stay in step. After the
' loop the reader is closed, the list height is sized from the row count, and PrintLineCount is
' set. ProcessTimeDisp and SectionButton1 are then called.
Imports System.Data.OleDb

Imports System.ComponentModel
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "
#End Region
#Region "キャッシュメモリーのヒット率・・・HitInfo"
    'キャッシュメモリーのヒット率
    Public Sub HitInfo()
        ' Any runtime error jumps to ErrorHandler, including a failed query or a column value that
        ' cannot be converted. The handler closes the reader only when LoadFlg says it is open.
        On Error GoTo ErrorHandler
        Dim cHit As New Cl1
        Dim strSql As String
        Dim lngVal1 As Long
        ' LoadFlg is 1 exactly while oleReader is open. It starts at 0, so an error raised before
        ' ExecuteReader skips the close in the handler.
        Dim LoadFlg As Integer
        Dim strReturn As String
        Dim strFormat As String
        Dim strName As String
        Dim strHit As String
        Dim strMiss As String
        Dim strLine As String
        '作表関連
        Dim strNo As String
        Dim intNo As Integer
        Dim intRowNo As Integer
        Dim lngHit As Long
        Dim lngMiss As Long
        Dim HitRate As Single
        Dim strCount As String
        Dim intLine As Integer
        Dim intpage As Integer
        Dim intJoti As Integer
        Dim intPns As Integer
        Dim intLineHeight As Integer

        intNo = 0

        intLineHeight = 143

        ' Three decimals, so a rate of 95 prints as 95.000.
        strFormat = "###0.000"

        'DB接続
        If (cHit.LoginCheck = 0) Then Exit Sub

        ' Reached only when LoginCheck returned nonzero. PrintTitle and PrintHeader are shared
        ' fields kept alongside the PrintA arrays.
        PrintTitle = "キャッシュメモリーのヒット率"

        PrintHeader(0) = "No."
        PrintHeader(1) = " キャッシュの名前 "
        PrintHeader(2) = " 個数 "
        PrintHeader(3) = " usage "
        PrintHeader(4) = " gets "
        PrintHeader(5) = " getmisses "
        PrintHeader(6) = " ヒット率%"
        Label1.Text = PrintTitle
        Label2.Visible = False
        ' All three reports reset Panel1 to the shared Panel1Hi height.
        Panel1.Height = Panel1Hi

        ListView1.Visible = True
        ListView2.Visible = False

        ListView1.Left = 50
        ListView1.Top = 55
        ListView1.Width = 700


        ' Clearing both columns and items keeps each new item's index equal to intNo, which the
        ' Items(intNo) calls below rely on.
        ListView1.Columns.Clear()
        ListView1.Items.Clear()

        ' Seven columns match the item text plus six sub-items built per row.
        ListView1.Columns.Add(PrintHeader(0), 35, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(1), 185, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(2), 90, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(3), 90, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(4), 90, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(5), 90, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(6), 95, HorizontalAlignment.Left)

        'SQL作成
        oleCmd = New OleDbCommand(SQL(34), oleCn)
        strSql = SQL(34)
        ' The reader runs on the shared oleCn. LoadFlg is set right after this so the handler
        ' knows to close the reader.
        oleReader = oleCmd.ExecuteReader

        LoadFlg = 1

        While oleReader.Read
            strName = oleReader.GetString(0)

            ' GetValue returns Object and is converted implicitly, so a null or non-numeric value
            ' raises an error that ErrorHandler catches.
            lngVal1 = oleReader.GetValue(1)
            Dim lngSes As Long = oleReader.GetValue(2)

            ' Column 3 is shown under gets and used as the hit count. Column 4 is shown under
            ' getmisses.
            lngHit = oleReader.GetValue(3)
            lngMiss = oleReader.GetValue(4)

            ' A row with no gets and no misses shows "----" instead of a rate.
            If lngHit = 0 And lngMiss = 0 Then
                strReturn = "----"
            Else
                ' The rate is (gets − misses) / gets × 100. For example, 1000 gets and 50 misses
                ' give 950/1000*100 = 95, formatted as "95.000" and right-aligned to 9 characters.
                HitRate = (lngHit - lngMiss) / lngHit * 100
                strReturn = Format$(HitRate, strFormat)
            End If


            strNo = (intNo + 1).ToString
            ' RSet pads on the left to the given width and cuts longer text, so numbers line up
            ' right-aligned. For example, "7" becomes "  7".
            strNo = RSet(strNo, 3)

            strReturn = RSet(strReturn, 9)
            strHit = lngVal1.ToString
            strMiss = lngSes.ToString
            strCount = lngHit.ToString
            strLine = lngMiss.ToString

            strHit = RSet(strHit, 9)
            strMiss = RSet(strMiss, 9)
            strCount = RSet(strCount, 9)
            strLine = RSet(strLine, 9)

            ' The PrintA arrays are parallel, indexed from 0 by row, and hold exactly the text
            ' shown in the list.
            PrintA0(intNo) = strNo
            PrintA1(intNo) = strName
            PrintA2(intNo) = strHit
            PrintA3(intNo) = strMiss
            PrintA4(intNo) = strCount
            PrintA5(intNo) = strLine
            PrintA6(intNo) = strReturn

            ' The second argument is the image index, set to the row number.
            ListView1.Items.Add(PrintA0(intNo), intNo)
            ListView1.Items(intNo).SubItems.Add(PrintA1(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA2(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA3(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA4(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA5(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA6(intNo))

            intNo = intNo + 1
        End While

        intPns = intNo

        ' For example, 5 rows give 143*6/10+4 = 89.8, which CInt rounds to 90.
        ListView1.Height = CInt(intLineHeight * (intPns + 1) / 10 + 4)

        'DB切断
        oleReader.Close()
        ' Closing and disposing before LoadFlg returns to 0 keeps the handler from closing them a
        ' second time.
        oleCmd.Dispose()
        LoadFlg = 0

        ProcessTimeDisp()
        '印刷処理
        PrintLineCount = intNo


        '印刷ボタン行き先制御 
        SectionButton1()

        ' The print hint for this report is portrait A4.
        Label4.Text = "このデータのプリントは [A4縦] です。"
        Label4.Visible = True
        Exit Sub
ErrorHandler:
        ' After the message the sub ends. Any rows added before the error stay in the list and the
        ' arrays.
        MsgBox(Err.Number & ":" & Err.Description)
        If LoadFlg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            LoadFlg = 0
        End If
    End Sub
#End Region
#Region "ロールバック領域情報の作表・・・RollbackInf"

    'ロールバック領域情報の作表
    Public Sub RollbackInf()
        ' Error handling works as in HitInfo: LoadFlg guards the close in the handler.
        On Error GoTo ErrorHandler
        Dim cRb As New Cl1
        Dim LoadFlg As Integer

        '作表関連
        Dim intLine As Integer
        Dim intpage As Integer
        Dim strNo As String
        Dim intJoti As Integer
        Dim intNo As Integer
        Dim intLineCount As Integer
        Dim lngNextExtent As Long
        Dim intRowNo As Integer
        Dim intMaxRow As Integer
        Dim lngExtents As Long
        Dim lngOptSize As Long

        'DB接続
        If (cRb.LoginCheck = 0) Then Exit Sub

        LoadFlg = 0

        '行数チェック
        Dim intMaxLine As Integer
        ' intMaxLine caps only the list height, at 42 rows when DispSize is 1 and 58 otherwise.
        ' Every row is still added to the list and arrays.
        If DispSize = 1 Then intMaxLine = 42 Else intMaxLine = 58

        intNo = 0
        Dim intMinExtents As Integer
        Dim intMaxExtents As Integer
        Dim intLineHeight As Integer = 133
        Dim strJoti As String
        Dim lngFactor As Long
        Dim lngInitialExtent As Long
        Dim intTsStat As Integer
        Dim intStat As Integer
        Dim strStat As String
        Dim strPnsu As String
        Dim strPnc As String
        Dim strPnc2 As String
        Dim strPnp As String
        Dim strLine As String
        Dim strOptSize As String


        PrintTitle = "ロールバック領域情報"

        PrintHeader(0) = "No"
        PrintHeader(1) = "セグメント名"
        PrintHeader(2) = "表領域名 "
        PrintHeader(3) = "ステータス"
        PrintHeader(4) = "容量(KB)"
        PrintHeader(5) = "初期エクステント数"
        PrintHeader(6) = "次期エクステント数"
        PrintHeader(7) = "現エクステント数"
        PrintHeader(8) = "最小エクステント"
        PrintHeader(9) = "最大エクステント"
        PrintHeader(10) = "最適値"

        Label1.Text = PrintTitle
        Label1.Top = 10

        Label2.Visible = False
        Panel1.Height = Panel1Hi
        ListView3.Visible = True
        ListView2.Visible = False
        ListView3.Left = 20
        ListView3.Top = 45
        ListView3.Width = 1065
        ' This starting height is replaced after the loop.
        ListView3.Height = 22


        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 35, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 60, HorizontalAlignment.Left)

        ' Columns 0 to 9 of SQL(32) are read by position, so changing the query's column order
        ' changes what each table column shows.
        oleCmd = New OleDbCommand(SQL(32), oleCn)

        oleReader = oleCmd.ExecuteReader

        LoadFlg = 1


        While oleReader.Read

            Dim strSegmentName As String = oleReader.GetValue(0)

            Dim strPnm1 As String = oleReader.GetValue(1)

            strStat = oleReader.GetValue(2)

            ' An Object divided by 1024 gives a Double, which is rounded, not truncated, when
            ' stored in a Long. For example, 1536000 gives 1500 and 1000 gives 1.
            lngFactor = oleReader.GetValue(3) / 1024
            lngInitialExtent = oleReader.GetValue(4) / 1024
            lngNextExtent = oleReader.GetValue(5)

            lngExtents = oleReader.GetValue(6)


            intMinExtents = oleReader.GetValue(7)

            intMaxExtents = oleReader.GetValue(8)
            lngOptSize = oleReader.GetValue(9)

            strNo = (intNo + 1).ToString
            strNo = RSet(strNo, 3)

            strPnsu = lngFactor.ToString
            strPnsu = RSet(strPnsu, 9)
            strPnc = intMinExtents.ToString
            strPnc = RSet(strPnc, 8)
            strPnp = intMaxExtents.ToString
            strPnp = RSet(strPnp, 8)
            ' Only ONLINE and OFFLINE are translated. Any other status passes through as returned.
            If strStat = "ONLINE" Then
                strStat = "オンライン"

            Else
                If strStat = "OFFLINE" Then
                    strStat = "オフライン"

                End If
            End If

            ' A value of -999 shows as 未設定. Any other value is divided by 1024 and rounded, so
            ' 65536 gives 64.
            If lngNextExtent = -999 Then
                strLine = "未設定"
            Else
                lngNextExtent = lngNextExtent / 1024
                strLine = lngNextExtent.ToString
                strLine = RSet(strLine, 9)
            End If


            strJoti = lngExtents.ToString

            ' Extent counts in the later columns use width 6, narrower than the 8 used for strPnc.
            strJoti = RSet(strJoti, 6)
            strPnc2 = intMinExtents.ToString
            strPnc2 = RSet(strPnc2, 6)
            ' strPnp is rebuilt here at width 6, so this value, not the width-8 one above, reaches
            ' the row.
            strPnp = intMaxExtents.ToString
            strPnp = RSet(strPnp, 6)
            ' For column 9 the marker is -1, not -999, before the same /1024 conversion.
            If lngOptSize = -1 Then
                strOptSize = "未設定"
            Else
                lngOptSize = lngOptSize / 1024
                strOptSize = lngOptSize.ToString
                strOptSize = RSet(strOptSize, 9)
            End If

            ' PrintA5 and PrintA8 both come from intMinExtents, padded to widths 8 and 6.
            PrintA0(intNo) = strNo
            PrintA1(intNo) = strSegmentName
            PrintA2(intNo) = strPnm1
            PrintA3(intNo) = strStat
            PrintA4(intNo) = strPnsu
            PrintA5(intNo) = strPnc
            PrintA6(intNo) = strLine
            PrintA7(intNo) = strJoti
            PrintA8(intNo) = strPnc2
            PrintA9(intNo) = strPnp
            PrintA10(intNo) = strOptSize

            ListView3.Items.Add(strNo, intNo)
            ListView3.Items(intNo).SubItems.Add(strSegmentName)
            ListView3.Items(intNo).SubItems.Add(strPnm1)
            ListView3.Items(intNo).SubItems.Add(strStat)
            ListView3.Items(intNo).SubItems.Add(strPnsu)
            ListView3.Items(intNo).SubItems.Add(strPnc)
            ListView3.Items(intNo).SubItems.Add(strLine)
            ListView3.Items(intNo).SubItems.Add(strJoti)
            ListView3.Items(intNo).SubItems.Add(strPnc2)
            ListView3.Items(intNo).SubItems.Add(strPnp)
            ListView3.Items(intNo).SubItems.Add(strOptSize)


            intNo = intNo + 1
        End While
        intMaxRow = intNo
        If intMaxRow > intMaxLine Then
            intMaxRow = intMaxLine
        End If

        ' For example, 60 rows with DispSize 1 are capped at 42, giving 133*43/10+6 = 577.9, so
        ' the height is 578.
        ListView3.Height = CInt(intLineHeight * (intMaxRow + 1) / 10 + 6)
        'DB切断
        oleReader.Close()
        oleCmd.Dispose()
        LoadFlg = 0

        '印刷処理
        PrintLineCount = intNo

        ProcessTimeDisp()
        ' The subtitle reports the full row count intNo, not the capped intMaxRow.
        PrintSubTitle = "表領域数 : " & CStr(intNo)
        ' Label2 is hidden at the start and shown here only when the loop finishes without error.
        Label2.Top = 20
        Label2.Left = 330
        Label2.Text = PrintSubTitle
        Label2.Visible = True

        '印刷ボタン行き先制御 
        SectionButton1()

        Label4.Text = "このデータのプリントは [A4縦] です。"
        Label4.Visible = True
        Exit Sub
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
        If LoadFlg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            LoadFlg = 0
        End If
    End Sub

#End Region
#Region "表領域情報・・・TableSpaceInf"

    '表領域情報の作表
    Public Sub TableSpaceInf()

        ' Error handling works as in HitInfo: LoadFlg guards the close in the handler.
        On Error GoTo ErrorHandler
        Dim cTs As New Cl1
        Dim strSql As String
        Dim lngVal1 As Long
        Dim strVal1 As String
        Dim strReturn As String
        Dim strSBSize As String
        Dim strINKB As String
        Dim strMxMx As String
        Dim strDspBlks As String
        Dim strExtensN As String
        Dim LoadFlg As Integer

        '作表関連
        Dim intNo As Integer
        Dim intMaxCount As Integer
        Dim intMaxLine As Integer
        Dim strNo As String
        Dim intLineHeight As Integer
        Dim intSblk As Integer
        Dim strSBKB As String
        Dim lngIN As Long
        Dim lngMX As Long
        Dim lngNX As Long
        Dim lngMS As Long
        Dim lngTsStat As Long
        Dim strIN As String
        Dim strMS As String
        Dim strNX As String
        Dim strMX As String
        Dim strStat As String
        Dim strStatus As String
        Dim strStatus1 As String


        'DB接続
        If (cTs.LoginCheck = 0) Then Exit Sub

        ' The all-# pattern prints digits with no padding or separators and prints zero as
        ' nothing, so a zero in column 6 gets a literal "     0" below. strINKB appends a literal
        ' " B": 8192 becomes "8192 B", and RSet to 9 gives "   8192 B".
        strSBSize = "#######"
        strINKB = "###### B"
        intLineHeight = 144
        intNo = 0

        PrintTitle = "表領域情報"

        PrintHeader(0) = "No"
        PrintHeader(1) = "表領域名"
        PrintHeader(2) = "ﾌﾞﾛｯｸｻｲｽﾞ"
        PrintHeader(3) = "ｲﾆｼｬﾙ値KB"
        PrintHeader(4) = "ﾈｸｽﾄ値KB"
        PrintHeader(5) = "最小ｴｸｽﾃﾝﾄ"
        PrintHeader(6) = "最大ｴｸｽﾃﾝﾄ"
        PrintHeader(7) = "増加率"
        PrintHeader(8) = "ｽﾃｰﾀｽ"
        PrintHeader(9) = "ｴｸｽﾃﾝﾄ管理"


        Label1.Text = PrintTitle
        Label1.Top = 10
        Label2.Visible = False
        Panel1.Height = Panel1Hi

        ListView1.Visible = True
        ListView2.Visible = False
        ListView1.Left = 30
        ListView1.Top = 45
        ListView1.Width = 820
        ListView1.Height = 24


        ListView1.Columns.Clear()
        ListView1.Items.Clear()
        ListView1.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(1), 140, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(2), 75, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(3), 80, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(4), 70, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(5), 90, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(6), 90, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(7), 60, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(8), 65, HorizontalAlignment.Left)
        ListView1.Columns.Add(PrintHeader(9), 105, HorizontalAlignment.Left)


        'SQL作成
        oleCmd = New OleDbCommand(SQL(11), oleCn)
        ' Columns 0 to 8 of SQL(11) are read by position.
        oleReader = oleCmd.ExecuteReader

        LoadFlg = 1

        While oleReader.Read
            strVal1 = oleReader.GetValue(0)
            intSblk = oleReader.GetValue(1)

            ' Column 2 is always divided by 1024. Column 3 is divided only when it is not -999,
            ' and columns 4 and 5 are shown as returned.
            lngIN = oleReader.GetValue(2) / 1024
            lngMS = oleReader.GetValue(3)
            lngNX = oleReader.GetValue(4)
            lngMX = oleReader.GetValue(5)
            lngTsStat = oleReader.GetValue(6)

            strStatus = oleReader.GetValue(7)
            strStatus1 = oleReader.GetValue(8)

            strSBKB = Format$(intSblk, strINKB)
            strSBKB = RSet(strSBKB, 9)
            strIN = Format$(lngIN, strSBSize)
            strIN = RSet(strIN, 8)

            ' The leading spaces in "  未定義" roughly line it up with the right-aligned numbers
            ' around it.
            If lngMS = -999 Then
                strMS = "  未定義"
            Else
                lngMS = lngMS / 1024
                strMS = Format$(lngMS, strSBSize)
                strMS = RSet(strMS, 7)
            End If

            strNX = Format$(lngNX, strSBSize)
            strNX = RSet(strNX, 8)

            If lngMX = -999 Then
                strMX = "  未定義"
            Else
                ' Any value above 100,000,000 displays as 無制限 instead of a number.
                If lngMX > 100000000 Then
                    strMX = "  無制限"
                Else
                    strMX = Format$(lngMX, strSBSize)
                    strMX = RSet(strMX, 8)
                End If
            End If
            If lngTsStat = -999 Then
                strStat = "未定義"
            Else
                ' Zero needs this branch because formatting it with the all-# pattern would give
                ' blank text.
                If lngTsStat = 0 Then
                    strStat = "     0"
                Else
                    strStat = Format$(lngTsStat, strSBSize)
                    strStat = RSet(strStat, 7)
                End If
            End If


            ' Any status other than ONLINE shows as offline, unlike RollbackInf, which passes
            ' unknown values through.
            If strStatus = "ONLINE" Then
                strStatus = " ｵﾝﾗｲﾝ"
            Else
                strStatus = " ｵﾌﾗｲﾝ"
            End If

            strNo = (intNo + 1).ToString
            strNo = RSet(strNo, 3)

            ' Likewise, any value other than LOCAL shows as dictionary-managed.
            If strStatus1 = "LOCAL" Then
                strStatus1 = "ﾛｰｶﾙ管理"
            Else
                strStatus1 = "ﾃﾞｨｸｼｮﾅﾘｰ管理"
            End If

            PrintA0(intNo) = strNo
            PrintA1(intNo) = strVal1
            PrintA2(intNo) = strSBKB
            PrintA3(intNo) = strIN
            PrintA4(intNo) = strMS
            PrintA5(intNo) = strNX
            PrintA6(intNo) = strMX
            PrintA7(intNo) = strStat
            PrintA8(intNo) = strStatus
            PrintA9(intNo) = strStatus1

            ListView1.Items.Add(PrintA0(intNo), intNo)
            ListView1.Items(intNo).SubItems.Add(PrintA1(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA2(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA3(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA4(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA5(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA6(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA7(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA8(intNo))
            ListView1.Items(intNo).SubItems.Add(PrintA9(intNo))


            intNo = intNo + 1
        End While

        ' The height cap here is fixed at 58 rows whatever DispSize is.
        If intNo > 58 Then
            intMaxLine = 58
        Else
            intMaxLine = intNo
        End If
        ' For example, 10 rows give 144*11/10+6 = 164.4, so the height is 164.
        ListView1.Height = CInt(intLineHeight * (intMaxLine + 1) / 10 + 6)
        'DB切断
        oleReader.Close()
        oleCmd.Dispose()
        LoadFlg = 0

        ' ProcessTimeDisp runs after the reader is closed, as in the other two reports.
        ProcessTimeDisp()        '印刷処理
        PrintLineCount = intNo


        '印刷ボタン行き先制御 
        SectionButton1()

        ' The print hint for this wider report is landscape A4.
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True
        Exit Sub
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
        If LoadFlg = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            LoadFlg = 0
        End If
    End Sub

#End Region

End Class
