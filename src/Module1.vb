Imports System.Data.OleDb

''' <summary>
''' The program's shared state: the connection, the SQL and name tables that Cl1 fills at start,
''' the Print arrays every view fills for its Excel, print and preview output, and the values the
''' views, monitors and graphs hand on to each other.
''' </summary>
Module Module1

    '----- Oracle への接続 -----
    ' oleCn exists from the start, so login and logout can close it before it was ever opened.
    Public oleCn As OleDbConnection = New OleDbConnection
    ''' <summary>
    ''' Declared without New, so it stays Nothing until an OleDbCommand is assigned to it.
    ''' </summary>
    Public oleCmd As OleDbCommand
    ''' <summary>
    ''' Like oleCmd it starts as Nothing, and as a Public module field a reader stored here is
    ''' reachable from every part of the program.
    ''' </summary>
    Public oleReader As OleDbDataReader
    ' 0 means not connected to Oracle and 1 means connected.
    Public LogonFlag As Integer
    ''' <summary>
    ''' Username and CnString start as Nothing, not as empty strings, until something assigns them.
    ''' </summary>
    Public Username As String
    Public CnString As String

    '----- 画面の状態 -----
    Public AppCode As Integer
    ''' <summary>
    ''' As Integer fields, AppCode and AppCodeA start at 0 when the module is first used.
    ''' </summary>
    Public AppCodeA As Integer
    ' 0 is the full-size layout, 1 the smaller one.
    Public DispSize As Integer = 0
    ' Form1_Load sets both from the designer's layout, so going back restores them.
    Public Panel1Hi As Integer
    Public B6Left As Integer
    ''' <summary>
    ''' The two button flags and Lisence also start at 0 until set.
    ''' </summary>
    Public ButtonFlag1 As Integer
    Public ButtonFlag2 As Integer
    Public Lisence As Integer

    '----- Cl1 が作る表 -----
    Public SQL(118) As String
    ''' <summary>
    ''' A VB array bound gives the highest index, not the count, so command(183) holds 184 strings
    ''' at indices 0 to 183; SQL(118) above holds 119.
    ''' </summary>
    Public command(183) As String
    ''' <summary>
    ''' initpar spans indices 0 to 59, sixty entries in all.
    ''' </summary>
    Public initpar(59) As String
    Public initcount As Integer
    Public sga(27) As String
    Public sgaCount As Integer
    Public sgaOrig(42) As String
    Public sgaOrigCount As Integer
    ''' <summary>
    ''' spri and spms share the bound 104, so any index from 0 to 104 is valid in both.
    ''' </summary>
    Public spri(104) As String
    Public spms(104) As String
    Public sysCount As Integer
    Public Gra_Seg_Name(10) As String
    ''' <summary>
    ''' Each Brush element is Nothing until assigned, and GDI+ drawing calls reject a Nothing brush,
    ''' so only filled slots can be drawn with; Bru2 follows the same rule.
    ''' </summary>
    Public Bru(55) As Brush
    Public Bru2(141) As Brush
    ''' <summary>
    ''' The Pen elements likewise stay Nothing until set.
    ''' </summary>
    Public Pen(52) As Pen
    ''' <summary>
    ''' Holds 521 Integer entries at indices 0 to 520, each 0 until filled.
    ''' </summary>
    Public Color_Table(520) As Integer
    Public TYhenkan(8) As String
    Public kihon As String
    Public LMODE(6) As String
    Public syougai(1) As String

    '----- 印刷・Excel 出力 -----
    Public PrintTitle As String
    Public PrintTitle2 As String
    Public PrintSubTitle As String
    Public PrintSubTitle2 As String
    Public PrintTime As String
    Public PrintLineCount As Integer
    Public PrintLineCount2 As Integer
    ''' <summary>
    ''' PrintHeader has indices 0 to 16, seventeen entries, the same count as the arrays PrintA0
    ''' through PrintA16.
    ''' </summary>
    Public PrintHeader(16) As String
    Public PrintHeader2(16) As String
    ''' <summary>
    ''' Each PrintA array holds 5001 strings at indices 0 to 5000, so the seventeen A arrays reserve
    ''' 17 × 5001 = 85,017 slots when the module loads.
    ''' </summary>
    Public PrintA0(5000) As String
    Public PrintA1(5000) As String
    Public PrintA2(5000) As String
    Public PrintA3(5000) As String
    Public PrintA4(5000) As String
    Public PrintA5(5000) As String
    Public PrintA6(5000) As String
    Public PrintA7(5000) As String
    Public PrintA8(5000) As String
    Public PrintA9(5000) As String
    Public PrintA10(5000) As String
    Public PrintA11(5000) As String
    Public PrintA12(5000) As String
    Public PrintA13(5000) As String
    Public PrintA14(5000) As String
    Public PrintA15(5000) As String
    Public PrintA16(5000) As String
    ''' <summary>
    ''' The thirteen B arrays, PrintB0 to PrintB12, add 13 × 5001 = 65,013 more slots, which makes
    ''' 150,030 print slots in all.
    ''' </summary>
    Public PrintB0(5000) As String
    Public PrintB1(5000) As String
    Public PrintB2(5000) As String
    Public PrintB3(5000) As String
    Public PrintB4(5000) As String
    Public PrintB5(5000) As String
    Public PrintB6(5000) As String
    Public PrintB7(5000) As String
    Public PrintB8(5000) As String
    Public PrintB9(5000) As String
    Public PrintB10(5000) As String
    Public PrintB11(5000) As String
    Public PrintB12(5000) As String
    ''' <summary>
    ''' The six margin values are Integers that start at 0 until assigned.
    ''' </summary>
    Public MarginLeft As Integer
    Public MarginRight As Integer
    Public MarginTop As Integer
    Public MarginBottom As Integer
    Public MarginWidth As Integer
    Public MarginHeight As Integer

    '----- Oracle基本情報 -----
    Public ins_nam As String
    Public hostname As String
    Public Version As String
    Public os_name As String
    Public oraname As String
    Public block As String
    Public spfile As String
    ''' <summary>
    ''' Until assigned, cn_date holds the Date type's default, its minimum value.
    ''' </summary>
    Public cn_date As Date
    Public strmsg1 As String
    Public strmsg2 As String
    Public strmsg3 As String
    Public msg1 As String

    '----- タイマー -----
    Public Timer1Flag As Integer
    ''' <summary>
    ''' Timer1Interval and Timer2Interval are plain Integers that start at 0.
    ''' </summary>
    Public Timer1Interval As Integer
    Public Timer2Flag As Integer
    Public Timer2Interval As Integer
    Public InitialTime As Date
    Public ProcessTime As Date
    Public TS_t As Date

    '----- モニター -----
    Public SqlCount As Integer
    Public SqlComm As String
    Public SqlCommOld As String
    ''' <summary>
    ''' Long is 64-bit in VB.NET, so execute and executeOld can hold counts beyond Integer's limit
    ''' of 2,147,483,647.
    ''' </summary>
    Public execute As Long
    Public executeOld As Long
    Public SqlTraceUserID As String
    Public SQLMoniFlag As Integer
    Public SQLMoniStr As String
    Public RsMoniFlag As Integer
    ''' <summary>
    ''' Hash spans indices 0 to 5000.
    ''' </summary>
    Public Hash(5000) As String
    Public HashCount As Integer
    Public count_ObjL As Integer
    ''' <summary>
    ''' obj_idL, obj_NameL, obj_TypeL and obj_OwnerL share the bound 1000, so one index addresses
    ''' the same row in all four.
    ''' </summary>
    Public obj_idL(1000) As Integer
    Public obj_NameL(1000) As String
    Public obj_TypeL(1000) As String
    Public obj_OwnerL(1000) As String
    Public File_Sepa As String

    ' ライブラリ・キャッシュ
    Public namespaceL(100) As String
    Public namespaceLBase(100) As String
    Public namespaceCurrent(100) As String
    ''' <summary>
    ''' The library-cache counters are Long, so large values do not overflow an Integer.
    ''' </summary>
    Public gets(100) As Long
    Public getsBase(100) As Long
    Public getsCurrent(100) As Long
    Public gethits(100) As Long
    Public gethitsBase(100) As Long
    Public gethitsCurrent(100) As Long
    Public pins(100) As Long
    Public pinsBase(100) As Long
    Public pinsCurrent(100) As Long
    Public pinhits(100) As Long
    Public pinhitsBase(100) As Long
    Public pinhitsCurrent(100) As Long
    Public reloads(100) As Long
    Public reloadsBase(100) As Long
    Public reloadsCurrent(100) As Long
    Public invali(100) As Long
    Public invaliBase(100) As Long
    Public invaliCurrent(100) As Long

    ' ファイルI/O
    Public Count_FileIO As Integer
    ''' <summary>
    ''' Every file I/O array here shares bound 1000, giving 1001 parallel entries.
    ''' </summary>
    Public FileName(1000) As String
    Public FileNameBase(1000) As String
    Public FileNameCurrent(1000) As String
    Public TableSpace(1000) As String
    Public TableSpaceBase(1000) As String
    Public TableSpaceCurrent(1000) As String
    ''' <summary>
    ''' As with the library cache, the I/O counters and times are Long.
    ''' </summary>
    Public phyrds(1000) As Long
    Public phyrdsBase(1000) As Long
    Public phyrdsCurrent(1000) As Long
    Public phywrts(1000) As Long
    Public phywrtsBase(1000) As Long
    Public phywrtsCurrent(1000) As Long
    Public phyblkrd(1000) As Long
    Public phyblkrdBase(1000) As Long
    Public phyblkrdCurrent(1000) As Long
    Public phyblkwrt(1000) As Long
    Public phyblkwrtBase(1000) As Long
    Public phyblkwrtCurrent(1000) As Long
    Public readtim(1000) As Long
    Public readtimBase(1000) As Long
    Public readtimCurrent(1000) As Long
    Public writetim(1000) As Long
    Public writetimBase(1000) As Long
    Public writetimCurrent(1000) As Long
    ''' <summary>
    ''' The Old arrays also share bound 1000, so an index valid in phyrds is valid here.
    ''' </summary>
    Public readOld(1000) As Long
    Public writeOld(1000) As Long
    Public blkReadOld(1000) As Long
    Public blkWriteOld(1000) As Long
    Public readCurrentOld(1000) As Long
    Public writeCurrentOld(1000) As Long
    Public blkReadCurrentOld(1000) As Long
    Public blkWriteCurrentOld(1000) As Long
    Public FileIoDispMode As Integer
    Public CountFlCG As Integer
    Public iFlMaxCG As Integer

    ' ロウ・キャッシュ
    Public countC As Integer
    ''' <summary>
    ''' All the row-cache arrays share bound 1000.
    ''' </summary>
    Public Cparnam(1000) As String
    Public Ckosuu(1000) As Long
    Public CkosuuBase(1000) As Long
    Public CkosuuCurrent(1000) As Long
    Public Cusage(1000) As Long
    Public CusageBase(1000) As Long
    Public CusageCurrent(1000) As Long
    Public Cgets(1000) As Long
    Public CgetsBase(1000) As Long
    Public CgetsCurrent(1000) As Long
    Public CgetsOld(1000) As Long
    Public CgetsCurrentOld(1000) As Long
    Public Cgetmisses(1000) As Long
    Public CgetmissesBase(1000) As Long
    Public CgetmissesCurrent(1000) As Long
    Public CgetmissesOld(1000) As Long
    Public CgetmissesCurrentOld(1000) As Long
    ''' <summary>
    ''' CPercent and CUPercent are Double, so they keep fractional percentages.
    ''' </summary>
    Public CPercent(1000) As Double
    Public CUPercent(1000) As Double
    Public DispMode As Integer

    '----- グラフィックス -----
    Public GraphFlag As Integer
    Public SGAGraphFlag As Integer
    Public SgaFlag As Integer
    Public TsGraphFlag As Integer
    Public TsGraphFlag2 As Integer
    Public TbGraphFlag As Integer
    Public TbCadFlag As Integer
    Public IndCadFlag As Integer
    Public PgaFlag As Integer

    ' ＳＧＡｸﾞﾗﾌ: the bar is four rows of TotalWidth, each LineHi tall, from SgaLineBase down.
    Public TotalWidth As Integer = 1000
    Public LineHi As Integer = 42
    Public SgaLineBase As Integer = 680
    ''' <summary>
    ''' sgaSize and the three arrays after it are Doubles, so they can hold fractional sizes.
    ''' </summary>
    Public sgaSize(51) As Double
    Public sgaSizeOld(50) As Double
    Public sgaMinisize(50) As Double
    Public sgaMinisizeOld(50) As Double

    ' 表領域・表・索引の配置
    Public Gra_ts_Count_Max As Integer = 100
    Public Gra_ts_count As Integer
    Public Gra_ts_name(200) As String
    Public Gra_TSBlocks(200) As Long
    Public Gra_TSBlocks_Max As Long
    ' Blocks on one page, as Select_Ts_81 splits them.
    Public Gra_TSBlocks_Max_Page As Long = 12800
    Public Gra_Sel_ts_name As String
    Public Gra_Block_Size As Long
    ''' <summary>
    ''' The block arrays run to index 10001, one index beyond this limit of 10000.
    ''' </summary>
    Public Gra_Block_Count_Max As Integer = 10000
    Public Gra_Block_Count As Integer
    Public Gra_Block_Id(10001) As Long
    Public Gra_Blocks(10001) As Long
    Public Gra_Seg_Type(10001) As Integer
    Public Gra_Obj_Count As Integer
    Public Gra_Obj_Id(10001) As Long
    Public Gra_Obj_Blocks(10001) As Long
    Public Gra_Obj_Name(10001) As String
    Public Gra_Obj_Color(10001) As Integer
    Public Gra_Obj_Select_Flag(10001) As Integer
    ' Gra_Obj_Sel_Flg_Cl clears the select flags up to index 500.
    Public Gra_Obj_Table_Max As Integer = 500
    Public Gra_Obj_Table_Count As Integer
    Public Gra_Obj_Name_Table(10001) As String
    ''' <summary>
    ''' Gra_Obj_Table_Master_Name and Gra_Obj_Table_Master_Flag also run to index 10001, one past
    ''' this limit.
    ''' </summary>
    Public Gra_Obj_Table_Master_Max As Integer = 10000
    Public Gra_Obj_Table_Master_Count As Integer
    Public Gra_Obj_Table_Master_Name(10001) As String
    Public Gra_Obj_Table_Master_Flag(10001) As Integer
    Public page_No As Integer
    ''' <summary>
    ''' page_block and page_String share bound 1000, so one page index fits both.
    ''' </summary>
    Public page_block(1000) As Long
    Public page_String(1000) As String
    Public Current_Table_Page_No As Integer
    Public Total_table_page As Integer
    Public ts_page As Integer

    ' ロールバック
    Public rb_nameG_count As Integer
    ''' <summary>
    ''' rbNameG and rbSizeG share bound 1000, while rbTsName and rbTsBlockSize share bound 100.
    ''' </summary>
    Public rbNameG(1000) As String
    Public rbSizeG(1000) As Long
    Public rbTsName(100) As String
    Public rbTsBlockSize(100) As Integer
    Public SystemNo As Integer
    Public undoFlag As Integer
    Public rbAutoFlag As Integer

    ' 表領域使用状況
    Public ts_nameG_count As Integer
    ''' <summary>
    ''' The tablespace-usage arrays, hit areas included, all share bound 200.
    ''' </summary>
    Public ts_nameG(200) As String
    Public totalG(200) As Long
    Public freeG(200) As Long
    Public RecycleSize(200) As Long
    Public RecycleFlag As Integer
    Public TableSpaceUseFlag As Integer
    ''' <summary>
    ''' HitAreaX, HitAreaY, HitAreaW and HitAreaH are parallel, so one index gives one rectangle's
    ''' x, y, width and height.
    ''' </summary>
    Public HitAreaX(200) As Integer
    Public HitAreaY(200) As Integer
    Public HitAreaW(200) As Integer
    Public HitAreaH(200) As Integer
    Public TableSpaceName84 As String
    Public TableSpacei84 As Integer

    ' ユーザ使用量
    Public NoOfOwner As Integer
    Public OwnerName(300) As String
    Public UserID(300) As Integer
    ''' <summary>
    ''' SegData is two-dimensional, 301 rows by 8 columns; its first bound matches the 300 of
    ''' OwnerName and UserID.
    ''' </summary>
    Public SegData(300, 7) As Double
    Public TMByte(300) As Double
    Public NoOfUCount As Integer
    ''' <summary>
    ''' The U arrays share bound 5000, so one index reads the same entry across all four.
    ''' </summary>
    Public OwnerNameU(5000) As String
    Public TableSpaceNameU(5000) As String
    Public BytesU(5000) As Double
    Public SegTypeCodeU(5000) As Integer
    Public SelectOwnerName As String
    Public SelectOwnerNo As Integer
    Public iy1User As Integer
    Public iy4User As Integer
    ''' <summary>
    ''' The three itaka values are Single, not Integer, so they keep fractions.
    ''' </summary>
    Public itaka1User As Single
    Public itaka2User As Single
    Public itaka3User As Single
    Public Markble As Integer

    ' オラクル構成図: each box's x, y, width and height.
    Public isgax, isgay, isgaw, isgah As Integer
    Public icntx, icnty, icntw, icnth As Integer
    Public itbsx, itbsy, itbsw, itbsh As Integer
    Public ibgrx, ibgry, ibgrw, ibgrh As Integer
    Public iredox, iredoy, iredow, iredoh As Integer
    Public iinitx, iinity, iinitw, iinith As Integer
    Public idumpx, idumpy, idumpw, idumph As Integer
    Public iarcx, iarcy, iarcw, iarch As Integer
    Public ishi As Integer
    ''' <summary>
    ''' LineData is 7 rows by 4 columns, 28 Integers at indices (0,0) to (6,3).
    ''' </summary>
    Public LineData(6, 3) As Integer
    Public ContCount As Integer
    Public RedoCount As Integer
    Public BgCount As Integer
    Public DumpCount As Integer
    Public ArcCount As Integer
    Public FileCount As Integer
    Public TsCount As Integer
    ''' <summary>
    ''' TsMode and TsMode2 share bound 1000.
    ''' </summary>
    Public TsMode(1000) As Integer
    Public TsMode2(1000) As Integer
    Public iFlFlag As Integer
    Public memPercent As Double

    ' セッション図・プロセス図: circles step by 2 between 14 and 42; graph type 1 is the ellipse
    ' (楕円描画) that 描画開始 draws first, 2 the flat layout (平面描画).
    Public SessionCircSize As Integer = 28
    Public ProcessCircSize As Integer = 28
    ''' <summary>
    ''' Both graph types start at 1.
    ''' </summary>
    Public SessionGraphType As Integer = 1
    Public ProcessGraphType As Integer = 1
    Public SessionBGFlag As Integer
    Public ProcessBGFlag As Integer
    Public SessionUserCount As Integer
    Public ProcessUserCount As Integer
    Public SesProCount As Integer
    ''' <summary>
    ''' SesProSID holds 5001 strings, indices 0 to 5000.
    ''' </summary>
    Public SesProSID(5000) As String

    ' 表、索引相関図 → Form4
    Public userName99 As String
    Public tableName99 As String

End Module
