' Gathers database configuration data for a single-page diagram and lays that diagram out.
' OraZentai runs a fixed series of queries from the SQL array over the shared oleCn connection,
' each through the form-level oleCmd and oleReader, and copies the rows into local arrays. It then
' turns those rows into display text in the form-level PrintB0 to PrintB10 arrays, and into box
' sizes and positions in form-level fields such as icnth and itbsw. Last, it stores connector
' endpoints in LineData and calls ZentaiAgain, so all queries and layout steps must finish before
' that call. The gn field is set to 1 while a reader is open and back to 0 after it closes.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns without drawing as soon as the 40th row of the per-file query is read. In that case
    ''' the print arrays filled so far are left as they are.
    ''' </summary>
    Sub OraZentai()
        Dim CtlInf As New Cl1
        ' Assumed pixel width of one character. Box widths are the longest text length times this
        ' value, so a 30-character path gives 30 × 7.4 = 222.
        Dim PathW As Single
        Dim ContName(10) As String
        Dim ContW As Integer
        Dim g As System.Drawing.Graphics
        g = PictureBox1.CreateGraphics
        g.Dispose()
        Dim Syu320 As String
        Dim EndGyo As String

        Dim xlp As Integer
        Dim i, k, kk, kn, hosp, ret As Integer
        Dim OpenCount As Integer
        Dim gn As Integer

        Dim tmp As String
        Dim RedoInf As String
        Dim iMax As Integer
        Dim FileName(200) As String
        Dim BgName(200) As String
        Dim BgProc(50) As String
        Dim BgDest(50) As String
        Dim WorkStr(200) As String

        Dim iFMax As Integer

        Dim dt, dt2 As System.DateTime

        Dim ContFlag, StringPath As String

        Dim DumpInf As String
        Dim DumpName(5) As String
        Dim DumpDir(5) As String
        Dim ArcName(3) As String
        Dim Tsyu(3) As String
        Dim StrSi(200) As Long
        Dim ArcN(200) As String

        Dim ArcFlag As String
        Dim iArc As Integer
        Dim sd As SQLClass
        sd = New SQLClass

        Dim RedoNum(20) As Integer
        Dim RedoInfo(20) As String
        Dim iRSize(20) As String
        Dim RedoSize(20) As Double
        Dim Rak(5) As Integer
        Dim Rasi(5) As Integer
        Dim iRThredCount As Integer

        Dim DbName, Nlsjikan As String
        Dim Fixd, ShapBuffer, DBKK, Redo As Double
        Dim MemSrt As Double
        Dim iCMax(6) As Integer
        Dim StrMax(6) As String
        Dim TsyuS, FileS As String

        Dim SgaTop, SgaBottom, SgaLeft As Integer
        Dim ContOw, TsNw, BgDw, BgDh, redoG, InitG, InitH, TrawH, TraY, ArcStX, ArcStY As Integer

        ' Row cap for the per-file query, checked inside its read loop.
        iFMax = 40
        dt = Now
        PathW = 7.4  '' 標準のパス一文字幅
        gn = 0
        ' The # placeholders print the whole number without leading zeros, followed by the literal
        ' KB. The SGA values are divided by 1024 before they are formatted with it.
        Syu320 = "############ KB"
        ' The percent sign multiplies the ratio by 100, and three decimal places follow.
        EndGyo = "##.000 %"

        ''  座標指定
        ishi = 10  '' 文字間隔
        isgax = 520 : isgay = 310 : isgaw = 212 : isgah = 195     ''  SGA
        Dim XX, YY, XX1, YY1, YY2, XX2 As Integer

        ' XX and YY are the SGA box centre: 520 + 106 = 626, and 310 + 97.5 = 407.5, which rounds
        ' to 408 on assignment to Integer.
        XX = isgax + (isgaw / 2) : YY = isgay + (isgah / 2)
        ' YY1 and YY2 mark the thirds of the SGA height (375 and 440). They are the start heights
        ' of the lines to the initial parameter box and the dump box.
        YY1 = isgay + (isgah / 3) : YY2 = YY1 + (isgah / 3)
        ' XX2 holds the SGA bottom edge (505) and is used as a y coordinate in LineData row 6.
        XX1 = isgax + isgaw : XX2 = isgay + isgah

        ' Starting values. Most heights and widths here are replaced further down from row counts
        ' and text lengths.
        icntx = 460 : icnty = 50 : icntw = 320 : icnth = 100  '表コントロール
        itbsx = 15 : itbsy = 15 : itbsw = 250 : itbsh = 610 ''  表領域
        ' Vertical centre of the tablespace box. Its top is later set to Tx minus half its height.
        Dim Tx As Integer = 410
        ibgrx = 960 : ibgry = 35 : ibgrw = 250 : ibgrh = 120  ''  BG
        iredox = 430 : iredoy = 510 : iredow = 320 : iredoh = 120  ''  ReDo
        ' Fixed bottom edge for the redo box. The box top is this value minus the computed height.
        Dim r1y As Integer = 850
        iinitx = 960 : iinity = 300 : iinitw = 200 : iinith = 30  ''  初期パラメータ
        idumpx = 890 : idumpy = 420 : idumpw = 250 : idumph = 80  ''  トレースファイル
        ' Fixed bottom edge for the dump box, used the same way as r1y.
        Dim r2y As Integer = 560
        iarcx = 1000 : iarcy = 680 : iarcw = 220 : iarch = 40  ''  アーカイブログ
        ''End 座標指定

        oleCmd = New OleDbCommand(SQL(6), oleCn)  ''''2.  ***コントロールファイル
        oleReader = oleCmd.ExecuteReader()
        gn = 1

        k = 0
        ' ContCount keeps the row count, which later sets the control file box height and the loop
        ' bound for PrintB1.
        Do While oleReader.Read()
            ContName(k) = CStr(oleReader.GetValue(0))
            k = k + 1
        Loop
        ContCount = k

        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        oleCmd = New OleDbCommand(SQL(52), oleCn) ''''3. *** バックグラウンドプロセス
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        k = 0
        Do While oleReader.Read()
            BgProc(k) = CStr(oleReader.GetValue(0))
            BgDest(k) = CStr(oleReader.GetValue(1))
            k = k + 1
        Loop
        BgCount = k
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0

        oleCmd = New OleDbCommand(SQL(84), oleCn)  '   4.*** REDOLOGファイル
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        k = 0
        Do While oleReader.Read()
            RedoNum(k) = CInt(oleReader.GetValue(0))
            RedoInfo(k) = CStr(oleReader.GetValue(1))
            iRSize(k) = CStr(oleReader.GetValue(2))
            RedoSize(k) = CDbl(oleReader.GetValue(3))
            ' Dividing by 1024 twice gives the MB figure shown later with an MB suffix. For
            ' example, 52428800 becomes 50.
            RedoSize(k) = RedoSize(k) / 1024 / 1024
            k = k + 1
        Loop
        RedoCount = k
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0


        oleCmd = New OleDbCommand(SQL(97), oleCn)  '   4.* スレッド数
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        k = 0
        Do While oleReader.Read()
            ' Each row pairs a group number with a member count. These pairs are joined into the
            ' summary text in PrintB5(0).
            Rak(k) = CInt(oleReader.GetValue(0)) '' グループ番号
            Rasi(k) = CInt(oleReader.GetValue(1))
            k = k + 1
        Loop
        iRThredCount = k

        oleReader.Close()
        oleCmd.Dispose()
        gn = 0


        ''--------5. ｄｕｍｐ FILES
        oleCmd = New OleDbCommand(SQL(85), oleCn)  '   5. *DUMPファイル
        oleReader = oleCmd.ExecuteReader()
        gn = 1

        k = 0
        Do While oleReader.Read()
            DumpName(k) = CStr(oleReader.GetValue(0))
            DumpDir(k) = CStr(oleReader.GetValue(1))
            k = k + 1
        Loop
        DumpCount = k

        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        ' Clears all 200 mode flags so that rows not marked by the file queries read as 0.
        For xlp = 0 To 199
            TsMode(xlp) = 0
        Next
        oleCmd = New OleDbCommand(SQL(60), oleCn)  '   7.*FILE毎の作図
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        kk = 0
        Dim Dtmp As String = ""
        ' Keeps every name other than SYSTEM. Tsyu grows with ReDim Preserve once more than four
        ' names arrive.
        Do While oleReader.Read()
            Dtmp = CStr(oleReader.GetValue(0))
            If StrComp(Dtmp, "SYSTEM") <> 0 Then
                If kk > UBound(Tsyu) Then ReDim Preserve Tsyu(kk)
                Tsyu(kk) = Dtmp
                kk = kk + 1
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        oleCmd = New OleDbCommand(SQL(86), oleCn)  ''''7. *** FILE毎
        oleReader = oleCmd.ExecuteReader()
        gn = 1

        k = 0
        Dim work64 As Double
        Do While oleReader.Read()
            FileName(k) = CStr(oleReader.GetValue(0))
            BgName(k) = CStr(oleReader.GetValue(1))
            StrSi(k) = CLng(oleReader.GetValue(2))
            ArcN(k) = CStr(oleReader.GetValue(3))

            ' Mode 1 marks files whose tablespace is SYSTEM. Mode 2 marks files whose tablespace
            ' is one of the names in Tsyu, and otherwise the mode stays 0. The mode is copied into
            ' TsMode2 for drawing.
            If StrComp(BgName(k), "SYSTEM") = 0 Then
                TsMode(k) = 1
            End If
            'Tsyu()はSYSTEMに表領域が反映されていないので、新しい処理を追記
            For i = 0 To kk - 1
                If StrComp(BgName(k), Tsyu(i)) = 0 Then
                    TsMode(k) = 2
                    Exit For
                End If
            Next

            k = k + 1

            ' k has already been incremented, so this triggers when the 40th row has been stored.
            If k > iFMax - 1 Then
                MsgBox("ファイル数が最大値 " & iFMax & " を越えています。現バージョンでは表示できません。終了します。", , "注意")
                oleReader.Close()
                oleCmd.Dispose()
                gn = 0
                Exit Sub

            End If

        Loop

        oleReader.Close()
        oleCmd.Dispose()
        gn = 0

        oleCmd = New OleDbCommand(SQL(89), oleCn)  '   NextExtentsの存在する表領域
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        ' Continues filling at index k after the previous query's rows and marks these entries
        ' with mode 3. FileCount therefore covers both queries, and this loop has no cap.
        Do While oleReader.Read()
            FileName(k) = CStr(oleReader.GetValue(0))
            BgName(k) = CStr(oleReader.GetValue(1))
            StrSi(k) = CLng(oleReader.GetValue(2))
            ArcN(k) = CStr(oleReader.GetValue(3))
            TsMode(k) = 3
            k = k + 1
        Loop
        FileCount = k

        oleReader.Close()
        oleCmd.Dispose()
        gn = 0

        oleCmd = New OleDbCommand(SQL(96), oleCn)  ''''12.  ***UNDOＴＢ数
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        ' Expects exactly one row. Read is not checked, so GetValue would throw on an empty
        ' result.
        oleReader.Read()
        TsCount = CInt(oleReader.GetValue(0))

        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        oleCmd = New OleDbCommand(SQL(87), oleCn)  ''''7.5 *** UNDO管理をAUTOかMANUALか ログ出力のみ
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        oleReader.Read()
        ' Compared with UNDEF further down to choose between the pfile and spfile startup text.
        ContFlag = CStr(oleReader.GetValue(0))
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0

        Dim UndoMana As String
        UndoMana = sd.UndoManagement()

        oleCmd = New OleDbCommand(SQL(5), oleCn)   ''アーカイブモードか？
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        oleReader.Read()
        ArcFlag = CStr(oleReader.GetValue(1))
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        ' Only the exact text ARCHIVELOG selects archive mode. Any other value, including
        ' different casing, falls to no-archive mode.
        If StrComp(ArcFlag, "ARCHIVELOG") = 0 Then   '' Archive か ノーアーカイブ
            ArcFlag = "アーカイブ・ログ・モード"
            iArc = 1
        Else
            ArcFlag = "ノーアーカイブ・ログ・モード"
            iArc = 0
        End If

        oleCmd = New OleDbCommand(SQL(88), oleCn)  '   10.*アーカイブデリスト
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        k = 0
        Do While oleReader.Read()
            ArcName(k) = CStr(oleReader.GetValue(0))
            k = k + 1
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        ArcCount = k '' アーカイブ ファイル数
        gn = 0

        ' Appends the quoted parameter name to the query text in SQL(31). The value is read from
        ' column 1.
        DumpInf = SQL(31) & "'db_name'"
        oleCmd = New OleDbCommand(DumpInf, oleCn)   '' db_name の取得のため
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        oleReader.Read()
        DbName = CStr(oleReader.GetValue(1))
        oleReader.Close()
        oleCmd.Dispose()

        ' The return value of BasicInf is passed to UnixOrWindows to obtain os_name.
        ret = sd.BasicInf(ins_nam, hostname, Version, dt2, Dtmp)
        oleCmd = New OleDbCommand(SQL(12), oleCn)
        oleReader = oleCmd.ExecuteReader()
        oleReader.Read()
        Nlsjikan = CStr(oleReader.GetValue(0))
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        os_name = sd.UnixOrWindows(ret)

        ''   ''29. *** ＳＧＡ

        ret = sd.ReadSGA(Fixd, ShapBuffer, DBKK, Redo)
        ' All four SGA figures are divided by 1024 before they are formatted with Syu320.
        Fixd = Fixd / 1024
        ShapBuffer = ShapBuffer / 1024
        DBKK = DBKK / 1024
        Redo = Redo / 1024
        PrintB10(0) = Format(Fixd, Syu320)
        PrintB10(1) = Format(ShapBuffer, Syu320)
        PrintB10(2) = Format(DBKK, Syu320)
        PrintB10(3) = Format(Redo, Syu320)
        oleCmd = New OleDbCommand(SQL(93), oleCn)  '' memory sort を取り出し
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        oleReader.Read()
        MemSrt = CDbl(oleReader.GetValue(0))
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        MemSrt = MemSrt / 1024
        ' Both operands were divided by 1024, so the ratio is unchanged. For example, 10240 /
        ' 204800 gives 0.05.
        memPercent = MemSrt / ShapBuffer

        ''ｵｰﾌﾟﾝｶｰｿﾙ値を求める
        oleCmd = New OleDbCommand(SQL(90), oleCn)
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        oleReader.Read()
        iCMax(0) = CInt(oleReader.GetValue(0))
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        StrMax(0) = CStr(sd.GetCursorMax())

        OpenCount = 0
        oleCmd = New OleDbCommand(SQL(101), oleCn)
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        ' Only the number of rows is used. The value read into ret is overwritten on each row.
        Do While oleReader.Read()
            ret = CInt(oleReader.GetValue(0))
            OpenCount = OpenCount + 1
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0

        oleCmd = New OleDbCommand(SQL(92), oleCn)  '' セッション数
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        ' Each row carries a name, a value and a display limit. Rows with names not listed here
        ' are ignored, and slots 1 to 5 stay unset if their name never arrives.
        Do While oleReader.Read()
            Dtmp = CStr(oleReader.GetValue(0)) '' 項目名
            kn = CInt(oleReader.GetValue(1)) '' 値
            StringPath = CStr(oleReader.GetValue(2)) '' 表示単位
            If StrComp(Dtmp, "sessions") = 0 Then
                iCMax(1) = kn
                StrMax(1) = StringPath
            ElseIf StrComp(Dtmp, "processes") = 0 Then
                iCMax(2) = kn
                StrMax(2) = StringPath
            ElseIf StrComp(Dtmp, "max_rollback_segments") = 0 Then
                iCMax(3) = kn
                StrMax(3) = StringPath
            ElseIf StrComp(Dtmp, "transactions") = 0 Then
                iCMax(4) = kn
                StrMax(4) = StringPath
            ElseIf StrComp(Dtmp, "dml_locks") = 0 Then
                iCMax(5) = kn
                StrMax(5) = StringPath
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0


        ' Builds value / limit text in PrintB10(5) to PrintB10(10), replacing UNLIMITED with the
        ' Japanese word for unlimited. Slot 0 also gets the open row count: 300, "300" and 2 give
        ' "300 / 300 x 2".
        For i = 0 To 5
            StrMax(i) = LTrim(StrMax(i))
            If StrComp(StrMax(i), "UNLIMITED") = 0 Then StrMax(i) = "無制限"
            PrintB10(i + 5) = iCMax(i).ToString & " / " & StrMax(i)
            If i = 0 Then
                PrintB10(i + 5) = PrintB10(i + 5) & " x " & OpenCount.ToString

            End If
        Next i


        oleCmd = New OleDbCommand(SQL(94), oleCn)  ''メモリソートのディスクソート比 T:31 
        oleReader = oleCmd.ExecuteReader()
        gn = 1
        oleReader.Read()
        Dim diskSort As Double
        diskSort = CDbl(oleReader.GetValue(0))   ' ソートがディスクで行われた回数
        Dim memSort As Double
        memSort = CDbl(oleReader.GetValue(1))   ' メモリソートの量 (ページ）
        Dim memref As Double
        ' Share of sorts done in memory. Example: 990 memory and 10 disk gives 0.99, which the
        ' "%" format scales to "99.000 %". Both zero yields NaN, not an exception.
        memref = memSort / (diskSort + memSort)
        oleReader.Close()
        oleCmd.Dispose()
        gn = 0
        PrintB10(11) = Format(memref, EndGyo)

        ' Show the tablespace count and the per-file row count before FileCount is overwritten
        ' below.
        TsyuS = " " & "(" & TsCount.ToString & "個) "
        FileS = " " & "(" & FileCount.ToString & "個) "

        ''PrintB0項目の設定
        PrintB0(0) = "OS:" & os_name & " ﾎｽﾄ名:" & hostname & " Version:" & Version
        PrintB0(1) = "Ｏｒａｃｌｅ構成図"
        PrintB0(2) = " (名称：" & DbName & "  SID：" & ins_nam & "  文字ｾｯﾄ：" & Nlsjikan & "/" & CtlInf.GetNlsName(Nlsjikan) & " )"
        ' tt adds the AM/PM designator after the 24-hour time.
        PrintB0(3) = Format(dt, "yyyy年M月d日 H:mm:ss tt")
        PrintB0(4) = "made by OracleGraphics & Monitor 1.0"
        PrintB0(5) = "●表領域" & TsyuS & "とファイル" & FileS
        PrintB0(6) = "●コントロール・ファイル (ﾌｧｲﾙ数:" & ContCount.ToString & "個)"
        PrintB0(7) = "●バックグラウンド"
        PrintB0(8) = "●ＲＥＤＯログ・ファイル (ﾌｧｲﾙ数:" & RedoCount.ToString & "個)"
        PrintB0(9) = "●ダンプファイル"
        PrintB0(10) = "●アーカイブ・ディレクトリー"
        PrintB0(11) = "●初期パラメータファイル"
        PrintB0(12) = "●ＳＧＡ"
        PrintB0(13) = "●ロールバック・セグメント管理"
        PrintB0(14) = "●リソース管理"

        PrintB9(0) = "固定バッファ"
        PrintB9(1) = "共有ﾌﾟｰﾙ"
        PrintB9(2) = "ﾃﾞｰﾀﾍﾞｰｽﾊﾞｯﾌｧｷｬｯｼｭ"
        PrintB9(3) = "Redoログバッファ"
        PrintB9(4) = UndoMana
        PrintB9(5) = "オープンカーソル数"
        PrintB9(6) = "セッション数"
        PrintB9(7) = "プロセス数"
        PrintB9(8) = "ﾛｰﾙﾊﾞｯｸ･ｾｸﾞﾒﾝﾄ数"
        PrintB9(9) = "トランザクション数"
        PrintB9(10) = "ロック数"
        PrintB9(11) = "ﾒﾓﾘｰｿｰﾄ･ﾋｯﾄ率"

        SgaTop = isgay
        SgaBottom = isgay + isgah
        SgaLeft = isgax
        iMax = 0

        ' The longest control file name sets the box width. Each name is also copied to PrintB1
        ' for drawing.
        For i = 0 To ContCount - 1
            ContW = ContName(i).Length
            If iMax < ContW Then iMax = ContW
            PrintB1(i) = ContName(i)
        Next i
        ''制御ファイル枠座標設定

        icnth = ContCount * 11 + 16

        ' For example, a 40-character name gives 296. The width never goes below 220, and three
        ' files give a height of 49.
        icntw = iMax * PathW
        If icntw < 220 Then icntw = 220

        ''制御ファイル枠座標設定  End
        ContOw = icnty + icnth

        ''表領域枠座標設定
        iMax = 0
        hosp = 0

        ''ヘッダーをセット
        If FileCount <= 26 Then   ''はみ出さない時 か アルファベット以上の時
            tmp = " 表領域 : "
        Else
            tmp = " TableSpace : "
        End If

        ' Each file makes two lines in PrintB2: its name, and its tablespace and size. Both lines
        ' carry the same mode, so hosp ends at twice the file count. The size divides by 1024, so
        ' 104857600 becomes "102400kb".
        For i = 0 To FileCount - 1
            '' Maxの長さを求め、PrintBをセット
            WorkStr(i) = FileName(i)
            ContW = WorkStr(i).Length
            If iMax < ContW Then iMax = ContW
            work64 = StrSi(i) / 1024
            RedoInf = work64.ToString & "kb"
            RedoInf = tmp & BgName(i) & " ｻｲｽﾞ:" & RedoInf
            ContW = RedoInf.Length
            If iMax < ContW Then iMax = ContW
            PrintB2(hosp) = FileName(i)
            TsMode2(hosp) = TsMode(i)    ''重複把握用 ファイル名の左にマークを付ける
            hosp = hosp + 1
            PrintB2(hosp) = RedoInf
            TsMode2(hosp) = TsMode(i)    ''重複把握用 ファイル名の左にマークを付ける
            hosp = hosp + 1

        Next
        ' FileCount now counts lines. The 52 and 64 thresholds choose spacings of 11, 9 or 7
        ' pixels; 60 lines give iFlFlag 1, itbsh 556, and itbsy = 410 − 278 = 132.
        FileCount = hosp   ''変数の上書き
        If FileCount <= 52 Then
            iFlFlag = 0
            itbsh = (FileCount * 11) + 16
        ElseIf 64 >= FileCount Then
            iFlFlag = 1
            itbsh = (FileCount * 9) + 16
        Else
            iFlFlag = 2
            itbsh = (FileCount * 7) + 16
        End If
        itbsy = Tx - itbsh / 2
        itbsw = iMax * PathW
        TsNw = itbsx + itbsw

        ''Bg枠座標設定
        iMax = 0

        ' Width comes from the process name and description joined together. This box has no
        ' minimum width.
        For i = 0 To BgCount - 1
            '' Maxの長さを求め、PrintBをセット
            WorkStr(i) = BgProc(i) & BgDest(i)
            ContW = WorkStr(i).Length
            If iMax < ContW Then iMax = ContW
            PrintB3(i) = BgProc(i)     ''プロセス名
            PrintB4(i) = BgDest(i)      ''説明
        Next i

        ''バックグラウンド枠座標設定
        ibgrh = (BgCount * 11) + 17
        ibgrw = iMax * PathW
        BgDw = ibgrx
        BgDh = ibgry + ibgrh
        iMax = 0
        ''GroupData
        RedoInf = " ("
        ' Group summary for PrintB5(0). The individual redo entries follow from PrintB5(1) onward.
        For i = 0 To iRThredCount - 1
            RedoInf = RedoInf & " ｸﾞﾙｰﾌﾟ" & Rak(i) & " ﾒﾝﾊﾞ数:" & Rasi(i) & " "
        Next

        RedoInf = RedoInf & ")"
        PrintB5(0) = RedoInf
        iMax = 0
        ' Two passes are used. The first finds the longest label, and the second pads each label
        ' with LSet to that width so the MB figures line up. iMax then grows to the full line
        ' length, which sets the box width.
        For i = 0 To RedoCount - 1
            '' Maxの長さを求め、PrintBをセット
            WorkStr(i) = "GR" & RedoNum(i).ToString & " " & RedoInfo(i) & " (" & iRSize(i) & ") "
            ContW = WorkStr(i).Length
            If iMax < ContW Then iMax = ContW
        Next i
        For i = 0 To RedoCount - 1
            RedoInf = RedoSize(i).ToString
            WorkStr(i) = LSet(WorkStr(i), iMax)
            WorkStr(i) = WorkStr(i) & RedoInf & " MB"
            ContW = WorkStr(i).Length
            If iMax < ContW Then iMax = ContW
            PrintB5(i + 1) = WorkStr(i)
        Next i
        ''Redo枠座標設定

        iredoh = (RedoCount * 12) + 28
        iredoy = r1y - iredoh
        iredow = iMax * PathW - 25
        If iredow < 310 Then iredow = 310  ''ログくっつく暫定   iredow
        redoG = iredoy

        ''初期パラメータ枠座標設定

        If StrComp(ContFlag, "UNDEF") = 0 Then   '' Undef か spfile か
            RedoInf = "このオラクルは pfile で起動しています。"
        Else
            RedoInf = "このオラクルは spfile で起動しています。"
        End If
        PrintB8(0) = RedoInf
        InitG = iinitx
        ' InitH is the vertical centre of the initial parameter box: 300 + 15 = 315.
        InitH = iinity + iinith / 2

        ''トレースファイル座標設定

        iMax = 0
        For i = 0 To DumpCount - 1
            ContW = DumpDir(i).Length
            If iMax < ContW Then iMax = ContW
            PrintB6(i) = DumpDir(i)
        Next i

        ' The dump box hangs up from r2y. Three directories give a height of 52, a top of 508, and
        ' a connector end TraY of 534.
        idumph = DumpCount * 12 + 16
        idumpy = r2y - idumph
        idumpw = iMax * PathW ''パス　文字最大幅
        TrawH = idumpx
        TraY = idumpy + idumph / 2

        ''アーカイブログ座標設定

        iMax = 0
        For i = 0 To ArcCount - 1
            ContW = ArcName(i).Length
            If iMax < ContW Then iMax = ContW
            PrintB7(i) = ArcName(i)
        Next i
        ' Slot 12 holds the mode text, separate from the directory names in the lower slots.
        PrintB7(12) = ArcFlag ''アーカイブ・モードか

        ' The extra 12 pixels leave room for the mode line under the names.
        iarch = ArcCount * 11 + 16 + 12
        iarcw = iMax * PathW
        ''左上座標最低幅定義

        If iarcw < 200 Then iarcw = 200

        ArcStX = iarcx
        ' For example, two names give iarch 50, so ArcStY = 680 + 25 = 705.
        ArcStY = iarcy + iarch / 2 ''中央揃え

        ''GuideLInes這わせ
        LineData(0, 0) = XX : LineData(0, 1) = ContOw : LineData(0, 2) = XX : LineData(0, 3) = SgaTop
        ' Each LineData row holds x1, y1, x2 and y2 for one connector. Rows 0 and 1 run down the
        ' SGA centre XX, from the control box bottom to the SGA top and from the SGA bottom to the
        ' redo box top.
        LineData(1, 0) = XX : LineData(1, 1) = SgaBottom : LineData(1, 2) = XX : LineData(1, 3) = redoG
        LineData(2, 0) = TsNw : LineData(2, 1) = YY : LineData(2, 2) = SgaLeft : LineData(2, 3) = YY
        ' Rows 3 and 6 start 45 pixels right of the SGA centre. Rows 4 and 5 start on the SGA
        ' right edge at the one-third and two-thirds heights.
        LineData(3, 0) = XX + 45 : LineData(3, 1) = SgaTop : LineData(3, 2) = BgDw : LineData(3, 3) = BgDh
        LineData(4, 0) = XX1 : LineData(4, 1) = YY1 : LineData(4, 2) = InitG : LineData(4, 3) = InitH
        LineData(5, 0) = XX1 : LineData(5, 1) = YY2 : LineData(5, 2) = TrawH : LineData(5, 3) = TraY
        LineData(6, 0) = XX + 45 : LineData(6, 1) = XX2 : LineData(6, 2) = ArcStX : LineData(6, 3) = ArcStY

        ' Draws from the print arrays, coordinates and LineData filled above, so it must stay
        ' after all of them.
        ZentaiAgain()

        SectionButton3_1()
        ' Only after drawing is the button relabelled as redraw and shown, and the status label
        ' set to say drawing has finished.
        Button12.Text = "再描画"
        Button12.Visible = True

        Label4.Text = "作図が終了しました。 左側のボタンが機能します。"
        Label4.Visible = True

    End Sub

End Class
