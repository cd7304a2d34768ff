Imports System.Data.OleDb
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

#End Region

    ''' <summary>
    ''' Adds one ListView3 row per entry from 0 to countC-1. The Current arrays hold whatever
    ''' GetCurrentHit last computed, so that call must come first for fresh interval values.
    ''' Items.Item(i) finds the row just added only if ListView3 held no rows before the loop.
    ''' </summary>
    Public Sub SubCurrentHitMoni() 'ｷｬｯｼｭの現在のヒット率を種類毎（分類毎）に計算,画面に表示

        On Error GoTo ERR4_FETCH

        Dim output As String
        Dim wk As String
        Dim wk1 As String = "###0.000"
        Dim i, i1, i2 As Integer
        Dim i3 As Integer = 0
        Dim [cStr] As String
        Dim cStr1 As String
        Dim cStr2 As String
        Dim cStr3 As String
        Dim cStr4 As String
        Dim cStr5 As String
        Dim cStr6 As String
        Dim cStr7 As String
        Dim l As Single
        Dim l1 As Single
        Dim cspan As TimeSpan


        'カウント

        For i = i3 To countC - 1
            ' The ratio is (gets - misses) / gets * 100. For example, 200 gets and 10 misses give
            ' 95, which "###0.000" formats as "95.000" and RSet pads to "   95.000". An entry with
            ' no gets and no misses shows "----" instead.
            If Cgets(i) = 0 And Cgetmisses(i) = 0 Then
                cStr3 = "----"
            Else
                l1 = (Cgets(i) - Cgetmisses(i)) / Cgets(i) * 100
                cStr3 = Format(l1, wk1)
            End If

            ' Same calculation on the counts gathered since the last TransferHitBase snapshot.
            If CgetsCurrent(i) = 0 And CgetmissesCurrent(i) = 0 Then
                wk = "----"
            Else
                l = (CgetsCurrent(i) - CgetmissesCurrent(i)) / CgetsCurrent(i) * 100   'ヒット率を計算
                wk = Format(l, wk1)
            End If

            cStr3 = RSet(cStr3, 9)
            cStr1 = Ckosuu(i).ToString
            cStr7 = Cusage(i).ToString
            cStr2 = Cgets(i).ToString
            cStr4 = Cgetmisses(i).ToString

            ' RSet pads on the left to a fixed width (9 here, 8 for three of the interval columns)
            ' so the numbers line up. A longer value keeps only its leftmost characters.
            cStr1 = RSet(cStr1, 9)
            cStr7 = RSet(cStr7, 9)
            cStr2 = RSet(cStr2, 9)
            cStr4 = RSet(cStr4, 9)
            wk = RSet(wk, 9)

            cStr5 = CkosuuCurrent(i).ToString
            cStr6 = CusageCurrent(i).ToString
            [cStr] = CgetsCurrent(i).ToString
            output = CgetmissesCurrent(i).ToString

            cStr5 = RSet(cStr5, 8)
            cStr6 = RSet(cStr6, 8)
            [cStr] = RSet([cStr], 8)

            output = RSet(output, 9)

            PrintA0(i) = Cparnam(i)
            PrintA1(i) = cStr1
            PrintA2(i) = cStr7
            PrintA3(i) = cStr2
            PrintA4(i) = cStr4
            PrintA5(i) = cStr3
            PrintA6(i) = cStr5
            PrintA7(i) = cStr6
            PrintA8(i) = [cStr]
            PrintA9(i) = output
            PrintA10(i) = wk

            ' The second argument is the item's image index, not its position.
            ListView3.Items.Add(PrintA0(i), i)
            ListView3.Items.Item(i).SubItems.Add(PrintA1(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA2(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA3(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA4(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA5(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA6(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA7(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA8(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA9(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA10(i))

        Next i

        ProcessTimeDisp()

        'ページプリント用
        PrintLineCount = countC
        ProcessTime = System.DateTime.Now
        ' Elapsed time since InitialTime. Whole days are folded into the hours, so 1 day 2 hours 5
        ' minutes shows as 26時間 5分.
        cspan = ProcessTime.Subtract(InitialTime)

        cStr6 = "測定開始時間 : " & TimeValue(InitialTime) & "  経過時間 : "
        cStr7 = (cspan.Days * 24 + cspan.Hours) & "時間 " & cspan.Minutes & "分 " & cspan.Seconds & "秒   ﾀｲﾏｰ時間 : " & Timer1Interval & "秒"
        Label2.Text = cStr6 & cStr7
        Label2.Top = 40
        Label2.Left = 350
        Label2.Visible = True
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True

        PrintSubTitle = Label2.Text

        Exit Sub

ERR4_FETCH:
        ' A runtime error ends the method after showing its number and description. Rows already
        ' added stay in ListView3.
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' Copies the cumulative counters at the fixed indices 0 to 28 into the Base arrays,
    ''' independent of countC. GetCurrentHit measures from this snapshot.
    ''' </summary>
    Public Sub TransferHitBase()    'ｷｬｯｼｭのヒットメッセージのバックアップ作成

        On Error GoTo ERR3_FETCH

        Dim i As Integer

        For i = 0 To 28

            CkosuuBase(i) = Ckosuu(i)
            CusageBase(i) = Cusage(i)
            CgetsBase(i) = Cgets(i)
            CgetmissesBase(i) = Cgetmisses(i)

        Next i

        Exit Sub

ERR3_FETCH:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub


    ''' <summary>
    ''' Each Current value is the growth since the last TransferHitBase, e.g. a Cgets of 1500
    ''' against a base of 1200 gives 300. Covers the same fixed indices 0 to 28.
    ''' </summary>
    Public Sub GetCurrentHit()  'ｷｬｯｼｭのヒットメッセージの現在分を得る

        On Error GoTo ERR3_FETCH

        Dim i As Integer

        For i = 0 To 28

            CkosuuCurrent(i) = Ckosuu(i) - CkosuuBase(i)
            CusageCurrent(i) = Cusage(i) - CusageBase(i)
            CgetsCurrent(i) = Cgets(i) - CgetsBase(i)
            CgetmissesCurrent(i) = Cgetmisses(i) - CgetmissesBase(i)

        Next i

        Exit Sub

ERR3_FETCH:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub


    ''' <summary>
    ''' Builds the lock view: label tables, ListView3 columns describing each lock and ListView4
    ''' columns for its modes, then fills both through SubLockMoni. Errors that SubLockMoni raises
    ''' again land in ERR_LOCKMON.
    ''' </summary>
    Public Sub RockMoni()   'ﾛｯｸ・モニター  1 begin

        On Error GoTo ERR_LOCKMON

        Dim ck As New Cl1

        count_ObjL = 0

        ' LMODE and syougai must be filled before SubLockMoni runs, since it looks up the held and
        ' requested mode numbers (0 to 6) and the wait flag (0 or 1) in them.
        LMODE(0) = " なし"
        LMODE(1) = " NULL"
        LMODE(2) = " ＲＳ：行共有表ロック"
        LMODE(3) = " ＲＸ：行排他表ロック"
        LMODE(4) = " Ｓ：共有表ロック"
        LMODE(5) = " ＳＲＸ：共有行排他表ロック"
        LMODE(6) = " Ｘ：排他表ロック"
        syougai(0) = " 待機未発生"
        syougai(1) = " 待機発生中"

        PrintTitle = "ロック・モニター"

        PrintHeader(0) = "No"
        PrintHeader(1) = "ユーザ名"
        PrintHeader(2) = "セッションID"
        PrintHeader(3) = "プログラム"
        PrintHeader(4) = "ロックタイプ"
        PrintHeader(5) = "オブジェクト名"
        PrintHeader(6) = "タイプ"
        PrintHeader(7) = "オーナー名"
        PrintHeader(8) = "ﾄﾗﾝｻﾞｸｼｮﾝ･ｼｰｸｴﾝｽ"
        PrintHeader(9) = "経過時間"

        Label1.Text = PrintTitle
        Label1.Top = 15
        Label1.Left = 50
        Panel1.Height = Panel1Hi

        ListView3.Left = 20
        ListView3.Top = 45
        ListView3.Width = 980
        ListView3.Height = 51
        ListView3.Visible = True
        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ' Ten columns, matching the item text plus the nine subitems each SubLockMoni row adds.
        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 110, HorizontalAlignment.Left)

        ListView3.Columns.Add(PrintHeader(5), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 80, HorizontalAlignment.Left)

        PrintHeader2(0) = "No"
        PrintHeader2(1) = "ユーザ名"
        PrintHeader2(2) = "セッションID"
        PrintHeader2(3) = "保持ロックモード"
        PrintHeader2(4) = "要求ロックモードﾞ"
        PrintHeader2(5) = " 待機発生状況"

        ListView4.Left = 20
        ListView4.Top = 460
        ListView4.Width = 735
        ListView4.Height = 51
        ListView4.Visible = True
        ListView4.Columns.Clear()
        ListView4.Items.Clear()

        ' Six columns, matching the item text plus the five subitems of each ListView4 row.
        ListView4.Columns.Add(PrintHeader2(0), 30, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(1), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(2), 90, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(3), 200, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(4), 200, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(5), 100, HorizontalAlignment.Left)

        SubLockMoni()

        ' Set after SubLockMoni, so these override the Label2.Top of 1 that it assigns.
        Label2.Left = 240
        Label2.Top = 18
        SectionButton2_1()
        SectionButton2()
        ' The interval is in milliseconds; 3000 is the three seconds the label announces.
        Timer1.Interval = 3000
        Label4.Text = "タイマーは３秒に設定してあります。"
        Exit Sub

ERR_LOCKMON:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' A raised error closes the open reader here and is then raised again to the caller's handler,
    ''' which is RockMoni's when called from there.
    ''' </summary>
    Public Sub SubLockMoni()    'ロック・モニター サブルーチン

        Dim ck As New Cl1
        Dim i, i2, i3 As Integer
        ' Arrays with upper bound 300 hold 301 elements (indices 0 to 300), which includes index
        ' LineMax.
        Dim iSecond(300) As Integer
        Dim iID2(300) As Integer
        Dim iLock(300) As Integer
        Dim iMode2(300) As Integer
        Dim iLMode(300) As Integer
        Dim iRequest(300) As Integer
        Dim iCtime(300) As Integer
        Dim iBlock(300) As Integer

        Dim cName(300) As String
        Dim sClass(300) As String
        Dim csql(300) As String
        Dim cStr1(300) As String

        Dim cStr3 As String
        Dim cStr4 As String
        Dim cStr5 As String
        Dim cStr6 As String
        Dim cStr13 As String
        Dim sqlObj As New SQLClass
        Dim iO(300) As Integer
        Dim [cStr] As String
        Dim workStr As String
        Dim L1 As String
        Dim rockStr As String
        Dim string1 As String
        Dim string2 As String
        Dim count1 As Integer
        Dim iHei2 As Integer
        Dim i1 As Integer
        Dim over_flag As Integer
        Dim osuu As Integer
        Dim CurentName As String
        Dim CurentClass As String
        Dim CurentSQL As String
        Dim LineMax As Integer
        Dim reader_flag As Integer
        Dim PageWidth As Integer

        On Error GoTo ERR_ORACLE

        LineMax = 300
        reader_flag = 0
        PageWidth = 134

        i = 0
        osuu = 0

        ListView3.Items.Clear()
        ListView4.Items.Clear()

        [cStr] = SQL(63)
        ' First result set, one row per session: a name, the session id matched against locks
        ' below, the text shown under プログラム, and a class value.
        oleCmd = New OleDbCommand(SQL(63), oleCn)
        oleReader = oleCmd.ExecuteReader()
        reader_flag = 1

        Do While oleReader.Read

            cName(i) = oleReader.GetValue(0)
            iO(i) = oleReader.GetValue(1)
            csql(i) = oleReader.GetValue(2)
            sClass(i) = oleReader.GetValue(3)
            i = i + 1

            ' The check runs after the increment, so the 301st row is stored at index 300 before
            ' reading stops. The jump reaches ERR_ORACLE with Err.Number at 0, so the reader is
            ' closed and the method returns without raising, leaving both ListViews empty.
            If i > LineMax Then
                MsgBox("ロック数が制限数 : " & LineMax & " を超えました。処理を終了します。", , "警告")
                GoTo ERR_ORACLE
            End If
        Loop  'ﾚｺｰﾄﾞループ終り
        oleReader.Close()
        oleCmd.Dispose()
        reader_flag = 0
        ' osuu is the number of sessions searched in the matching loop below.
        osuu = i
        i = 0

        [cStr] = SQL(64)
        oleCmd = New OleDbCommand([cStr], oleCn)
        oleReader = oleCmd.ExecuteReader()
        reader_flag = 1

        Do While oleReader.Read

            ' Second result set, one row per lock: session id, type code, lock id, a value shown
            ' under the transaction sequence column, held mode, requested mode, seconds held, and
            ' wait flag.
            iID2(i) = oleReader.GetValue(0)
            cStr1(i) = oleReader.GetValue(1)
            iLock(i) = oleReader.GetValue(2)
            iMode2(i) = oleReader.GetValue(3)
            iLMode(i) = oleReader.GetValue(4)
            iRequest(i) = oleReader.GetValue(5)
            iSecond(i) = oleReader.GetValue(6)
            iBlock(i) = oleReader.GetValue(7)
            i = i + 1

            If i > LineMax Then
                MsgBox("ロック数が制限数 : " & LineMax & " を超えました。処理を終了します。", , "警告")
                GoTo ERR_ORACLE
            End If

        Loop  'ﾚｺｰﾄﾞループ終り

        i3 = i
        oleReader.Close()
        oleCmd.Dispose()
        reader_flag = 0
        For i = 0 To i3 - 1

            over_flag = -1
            ' Linear search; the first session with a matching id wins. With no match, over_flag
            ' stays -1 and both columns show 未定.
            For i1 = 0 To osuu - 1
                If iID2(i) = iO(i1) Then
                    over_flag = i1
                    Exit For
                End If
            Next i1

            If over_flag = -1 Then
                CurentName = "未定"
                CurentSQL = "未定"
            Else
                CurentName = cName(over_flag)
                CurentSQL = csql(over_flag)
            End If

            i2 = i + 1
            cStr3 = i2.ToString
            cStr3 = RSet(cStr3, 3)
            ' A session id of -1 is shown as 不明 rather than as a number.
            If iID2(i) = -1 Then
                cStr4 = "不明"
            Else
                cStr4 = iID2(i).ToString
            End If
            cStr4 = RSet(cStr4, 8)


            ' Only TM and TX assign workStr, so for any other type code the column repeats text
            ' set for an earlier row.
            If cStr1(i) = "TM" Then
                workStr = "ＴＭ：表ロック"
            ElseIf cStr1(i) = "TX" Then
                workStr = "ＴＸ：行ロック"
            End If

            cStr13 = iSecond(i).ToString      'Duration
            cStr13 = RSet(cStr13 & "秒", 7)

            PrintA0(i) = cStr3
            PrintA1(i) = CurentName
            PrintA2(i) = cStr4
            PrintA3(i) = CurentSQL
            PrintA4(i) = workStr

            ' Items.Item(i) addresses the row just added because both ListViews were cleared at
            ' the start.
            ListView3.Items.Add(PrintA0(i), i)
            ListView3.Items.Item(i).SubItems.Add(PrintA1(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA2(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA3(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA4(i))

            If cStr1(i) = "TM" Then

                ' For table locks the lock id goes to ck.GetLockObject. The values left in L1,
                ' cStr5 and rockStr fill the object name, type and owner columns.
                count1 = ck.GetLockObject(iLock(i), L1, cStr5, rockStr)

                PrintA5(i) = L1
                PrintA6(i) = cStr5
                PrintA7(i) = rockStr
                PrintA8(i) = "    ------"

            Else
                ' Other locks pass the hex digits of the lock id, minus the last four, to
                ' GetRollbackName. For example, 327698 is "50012" in hex and gives "5". A value
                ' below 4096 has fewer than four hex digits, so Left receives a negative length
                ' and raises an error, which is handled at ERR_ORACLE.
                string2 = Hex(iLock(i))
                iHei2 = string2.Length()
                [cStr] = Strings.Left(string2, iHei2 - 4)
                string1 = sqlObj.GetRollbackName([cStr])   'ﾛｰﾙﾊﾞｯｸの所の識別子
                PrintA5(i) = string1
                PrintA6(i) = "ロールバック"
                PrintA7(i) = "  ---"
                PrintA8(i) = RSet(iMode2(i), 10)
            End If

            PrintA9(i) = cStr13

            ListView3.Items.Item(i).SubItems.Add(PrintA5(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA6(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA7(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA8(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA9(i))

        Next i

        For i = 0 To i3 - 1

            ' Repeats the number, name and session id from the first table, then maps the held
            ' mode, requested mode and wait flag through the RockMoni label tables.
            PrintB0(i) = PrintA0(i)
            PrintB1(i) = PrintA1(i)
            PrintB2(i) = PrintA2(i)
            PrintB3(i) = LMODE(iLMode(i))
            PrintB4(i) = LMODE(iRequest(i))
            PrintB5(i) = syougai(iBlock(i))

            ListView4.Items.Add(PrintB0(i), i)
            ListView4.Items.Item(i).SubItems.Add(PrintB1(i))
            ListView4.Items.Item(i).SubItems.Add(PrintB2(i))
            ListView4.Items.Item(i).SubItems.Add(PrintB3(i))
            ListView4.Items.Item(i).SubItems.Add(PrintB4(i))
            ListView4.Items.Item(i).SubItems.Add(PrintB5(i))

        Next i

        'ロック数による高さの計算
        i3 = i 'ロック数
        ' After the loop, i equals the lock count (0 when there are none). Heights allow one extra
        ' row, or two once the count is capped at 20. For example, 5 locks give 134*6/10+10 =
        ' 90.4, stored as 90; 25 locks give 134*22/10+10 = 304.8, stored as 305.
        i1 = 1 '追加で必要
        If i3 > 20 Then
            i3 = 20
            i1 = 2
        End If
        ListView3.Height = PageWidth * (i3 + i1) / 10 + 10
        ListView4.Height = PageWidth * (i3 + i1) / 10 + 12

        Label2.Visible = True
        Label2.Top = 1
        Label2.Text = "ロックの件数:" & i

        ' PrintLineCount receives the uncapped lock count.
        PrintLineCount = i
        PrintSubTitle = Label2.Text
        ProcessTimeDisp()
        Exit Sub


ERR_ORACLE:
        ' reader_flag tells whether oleReader is still open, so only an open reader is closed
        ' here.
        If reader_flag = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            reader_flag = 0
        End If
        ' Nonzero only for a real runtime error. The LineMax jump arrives with 0 and returns
        ' quietly.
        If Err.Number <> 0 Then
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End If

    End Sub

    ''' <summary>
    ''' Sets up the four-column ListView3 and calls PreSQLMonitor. No rows are added here;
    ''' SubSQLTracer fills them later.
    ''' </summary>
    Public Sub SqlTracer()  'ＳＱＬ・トレーサー 1 begin

        On Error GoTo ERR_SQLTRACER

        PrintTitle = "ＳＱＬトレーサー"
        Label1.Text = PrintTitle
        Label1.Top = 10
        Label2.Left = 200
        Label2.Top = 12
        Panel1.Height = Panel1Hi
        ListView3.Left = 30
        ListView3.Top = 35
        ListView3.Visible = True
        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Width = 465
        ListView3.Height = 22

        PrintHeader(0) = "No."
        PrintHeader(1) = "セッションID"
        PrintHeader(2) = "ユーザ名"
        PrintHeader(3) = "オープン・カーソル数"

        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 180, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 140, HorizontalAlignment.Left)

        PreSQLMonitor()
        Label4.Left = 300
        SectionButton2_1()
        Timer1.Interval = 3000
        Label4.Text = "[計測開始]ﾎﾞﾀﾝを押すとｽﾀｰﾄ。ﾀｲﾏは3秒です。"
        Label4.Visible = True

        Exit Sub

ERR_SQLTRACER:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' Fills ListView3 from SQL(57), one row per result row, and records the row count in HashCount
    ''' and PrintLineCount.
    ''' </summary>
    Public Sub SubSQLTracer()

        On Error GoTo ERR_SQLTRACER

        Dim ck As New Cl1
        Dim iErr, i, reader_flag As Integer
        reader_flag = 0
        i = 0
        Dim cStr1 As String
        Dim cStr2 As String
        Dim ihei As Integer = 133

        ' ラベルラインに表示
        Label2.Visible = True

        ListView3.Items.Clear()
        oleCmd = New OleDbCommand(SQL(57), oleCn)
        oleReader = oleCmd.ExecuteReader()
        reader_flag = 1

        Do While oleReader.Read

            Dim cStr3 As String
            Dim cStr4 As String
            Dim cStr5 As String
            ' Column 0 is read as an Integer and right-aligned to 6 characters. Columns 1 to 3 are
            ' taken as text.
            Dim ib2 As Integer = oleReader.GetValue(0)
            cStr1 = oleReader.GetValue(1)
            cStr2 = oleReader.GetValue(2)
            cStr3 = oleReader.GetValue(3)
            cStr4 = ib2.ToString
            cStr4 = RSet(cStr4, 6)
            ' The value "未定義" in the second result column is replaced by fixed text before
            ' display.
            If cStr1 = "未定義" Then
                cStr1 = "Inner Oracle "
            End If
            PrintA0(i) = cStr4
            PrintA1(i) = cStr1
            PrintA2(i) = cStr2
            PrintA3(i) = cStr3
            ' Rows are added in order after the clear above, so Item(i) is always the new row.
            ListView3.Items.Add(PrintA0(i), i)
            ListView3.Items.Item(i).SubItems.Add(PrintA1(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA2(i))
            ListView3.Items.Item(i).SubItems.Add(PrintA3(i))
            i = i + 1
        Loop  'ﾚｺｰﾄﾞループ終り

        oleReader.Close()
        oleCmd.Dispose()
        reader_flag = 0
        HashCount = i
        Label2.Text = "件数:" & i
        Label2.Top = 14

        Label7.Top = 230
        Label7.Left = 460
        Label7.Width = 400
        Label7.Text = "上の表のﾕｰｻﾞIDをｸﾘｯｸして下さい。SQL文のトレースが可能です。"
        Label7.Visible = True

        Dim i1 As Integer
        PrintLineCount = i
        i1 = i
        ' The height covers at most 22 rows plus one. For example, 10 rows give 133*11/10+6 =
        ' 152.3, stored as 152.
        If i1 > 22 Then
            i1 = 22
        End If

        ListView3.Height = ihei * (i1 + 1) / 10 + 6

        ProcessTimeDisp()
        ListView4.FullRowSelect = True
        Exit Sub

ERR_SQLTRACER:
        ' The message is shown first, then the reader is closed if still open. The error is not
        ' raised further.
        MsgBox(Err.Number & ":" & Err.Description)
        If reader_flag = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            reader_flag = 0
        End If

    End Sub

End Class
