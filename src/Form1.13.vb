' Builds four report screens on the form. Each fills ListView1, and the redo report also
' ListView2, from queries run over the shared oleCn connection. Every routine except SysInf first
' calls Cl1.LoginCheck and returns quietly when it gives 0; it then sets the title, column headers
' and widths, reads rows through the shared oleCmd and oleReader, and copies each displayed row
' into the PrintA/PrintB arrays and PrintLineCount/PrintLineCount2 so the print side can reproduce
' the table. Because one reader is shared, each query is closed before the next opens, and a local
' flag tells the error handler whether a reader still needs closing. Most routines finish with
' ProcessTimeDisp, SectionButton1 and a Label4 note giving the paper orientation.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Partial Public Class Form1
	Inherits System.Windows.Forms.Form

#Region "初期パラメータ情報"
		''' <summary>
		''' Lists parameters from SQL(21): a 1-based row number, the name, the value and three flags
		''' turned into 可能/不可 and 未変更/変更済 labels.
		''' </summary>
		Public Sub Initpar()
			On Error GoTo errorhandle
			
			Dim cnx1 As Cl1
			cnx1 = New Cl1
			
			Dim ipf As Integer
			Dim ipj As Integer
			Dim modi As String
			Dim bech As String
			Dim csys As String
			Dim idesc As String
			Dim icount As Integer
			Dim X As Integer
			Dim i As Integer
			Dim icn As String
			Dim fload As Integer
			Dim jp As Integer
			Dim ichk As Integer
			Dim iWork As String
			Dim imark As String
			
			' fload is 1 only while a reader is open; the handler at errorhandle closes oleReader
			' and oleCmd only then, so an error before or between queries doesn't touch a closed
			' reader.
			jp = 0
			fload = 0
			
			'---初期設定---
			cnx1.initset()
			
			'---ログインのチェック---
			jp = cnx1.LoginCheck()
			If jp = 0 Then
				Exit Sub
			End If
			
			' ipf is both the row counter and the index into the PrintA arrays and
			' ListView1.Items; ipj is the per-row height factor used in the height formula after
			' the loop.
			ipf = 0
			ipj = 143
			
			Dim oyoko As Integer
			Dim form1wx As Integer
			Dim form1wp As Integer
			
			' DispSize 1 selects the narrower layout: list width 825, value column 320 and at most
			' 42 rows counted for the height, against 1045, 420 and 58 otherwise.
			If DispSize = 1 Then
				form1wx = 825
				form1wp = 320
				oyoko = 42
			Else
				form1wx = 1045
				form1wp = 420
				oyoko = 58
			End If
			
			'-----ヘッダーの初期化---
			cnx1.HeadClear(1)
			
			'-----タイトル--------
			PrintTitle = "初期パラメータ情報"
			
			'-----データ-------
			
			PrintHeader(0) = "No."
			PrintHeader(1) = "パラメータ名"
			PrintHeader(2) = "パラメータ値"
			PrintHeader(3) = "セッション変更"
			PrintHeader(4) = "システム変更"
			PrintHeader(5) = "修正検証"
			
			Label1.Text = PrintTitle
			Label2.Visible = False
			Panel1.Height = CInt(Panel1Hi)
			ListView1.Visible = True
			ListView2.Visible = False
			
			ListView1.Left = 25
			ListView1.Top = 43
			ListView1.Width = CInt(form1wx)
			
			ListView1.Height = 22
			
			ListView1.Columns.Clear()
			ListView1.Items.Clear()
			
			' ヘッダーの設定
			ListView1.Columns.Add(PrintHeader(0), 48, HorizontalAlignment.Right)
			ListView1.Columns.Add(PrintHeader(1), 260, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(2), form1wp, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(3), 110, HorizontalAlignment.Center)
			ListView1.Columns.Add(PrintHeader(4), 100, HorizontalAlignment.Center)
			ListView1.Columns.Add(PrintHeader(5), 85, HorizontalAlignment.Center)

			' SQL(23) is executed and at most one row is read and discarded before the list query;
			' it must be closed before SQL(21) opens because oleReader and oleCmd are shared.
			oleCmd = New OleDbCommand(SQL(23), oleCn)
			oleReader = oleCmd.ExecuteReader
			fload = 1

			oleReader.Read()
			oleReader.Close()
			oleCmd.Dispose()
			fload = 0

			Dim strWork2 As String
			strWork2 = SQL(21)
			
			oleCmd = New OleDbCommand(SQL(21), oleCn)
			oleReader = oleCmd.ExecuteReader
			fload = 1
			
			' Columns 0 to 4 are read with GetString, so a NULL in any of them raises an error
			' that jumps to errorhandle with the rows added so far left in the list.
			While oleReader.Read
				ichk = 0
				modi = oleReader.GetString(0)
				bech = oleReader.GetString(1)
				
				csys = oleReader.GetString(2)
				icn = oleReader.GetString(3)
				idesc = oleReader.GetString(4)
				
				iWork = CStr(ipf + 1)
				
				'----右づめ文字数を４文字に----
				iWork = RSet(iWork, 3)
				icount = iWork.Length
				
				If icount = 1 Then
					iWork = "    " & iWork
				Else
					If icount = 2 Then
						iWork = "   " & iWork
					Else
						If icount = 3 Then
							iWork = "  " & iWork
						End If
					End If
				End If
				
				
				'---パラメータ名に長い名前があるかどうかのチェック---
				i = cnx1.initGet(modi)
				icount = bech.Length
                If icount > 20 Then
                    ichk = 1
                End If
                If (i = 0) Then
                    imark = "   "
				Else
                    imark = "  *"
				End If
				
				' The system flag is 可能 only for the exact text "TRUE", and the session flag only
				' for IMMEDIATE or DEFERRED; anything else, including lowercase, shows 不可.
				If csys = "TRUE" Then
                    csys = "可能"
				Else
                    csys = "不可"
				End If
				
				If icn = "IMMEDIATE" Or icn = "DEFERRED" Then
                    icn = "可能"
				Else
                    icn = "不可"
				End If
				
                ' FALSE maps to 未変更 and MODIFIED or SYS_MODIFIED to 変更済; any other value is shown
                ' as read.
                If (idesc = "FALSE") Then
                    idesc = "未変更"
                Else
                    If (idesc = "MODIFIED" Or idesc = "SYS_MODIFIED") Then
                        idesc = "変更済"
                    End If
                End If

                PrintA0(ipf) = iWork
                PrintA1(ipf) = modi
                PrintA2(ipf) = bech
                PrintA3(ipf) = csys
                PrintA4(ipf) = icn
                PrintA5(ipf) = idesc
                
                ' ListView1 was cleared above, so the item just added sits at index ipf and
                ' Items.Item(ipf) addresses it when the subitems are appended.
                ListView1.Items.Add(PrintA0(ipf), ipf)
                ListView1.Items.Item(ipf).SubItems.Add(PrintA1(ipf))
                ListView1.Items.Item(ipf).SubItems.Add(PrintA2(ipf))
                ListView1.Items.Item(ipf).SubItems.Add(PrintA3(ipf))
                ListView1.Items.Item(ipf).SubItems.Add(PrintA4(ipf))
                ListView1.Items.Item(ipf).SubItems.Add(PrintA5(ipf))

                ipf = ipf + 1
				
				
			End While

            ' The visible height counts at most oyoko rows plus the header. 10 rows give CInt(143
            ' * 11 / 10 + 5) = 162, and with DispSize 1 any count over 42 gives CInt(143 * 43 / 10
            ' + 5) = 620. PrintLineCount still takes the full ipf.
            X = ipf
			If X > oyoko Then
                X = oyoko
            End If
            ListView1.Height = CInt(ipj * (X + 1) / 10 + 5)

            PrintLineCount = ipf

            oleReader.Close()
            oleCmd.Dispose()
            fload = 0
			
			ProcessTimeDisp()
			
			SectionButton1()
			
			Label4.Left = 850
			Label4.Text = "このデータのプリントは [A4縦] です。"
			Label4.Visible = True
			Exit Sub
			
errorhandle: 
			MsgBox(CStr(Err.Number) & ":" & Err.Description)
			If fload = 1 Then
				oleReader.Close()
				oleCmd.Dispose()
				fload = 0
			End If
		End Sub
#End Region
#Region "グローバル情報"
		''' <summary>
		''' Pairs each name from SQL(40) and its database-scope value with the matching
		''' instance-scope value from SQL(41), showing 未設定 where a value is UNDEF or no instance row
		''' matches.
		''' </summary>
		Public Sub GlobalInf()
			On Error GoTo errorhandle
			
			Dim cnX1 As Cl1
			cnX1 = New Cl1
			' These arrays hold indices 0 to 20, so up to 21 names; a 22nd row from SQL(40) raises
			' an index error that errorhandle reports.
			Dim idb(20) As String
			Dim idc As String
			Dim idbn(20) As String
			Dim ipj As Integer
			Dim iw As String
			Dim X1(20) As String
			Dim i As Integer
			Dim cnt As Integer
			Dim cnt2 As Integer
			Dim fload As Integer
			Dim j As Integer
			Dim idd As String
			
			'---初期設定---
			fload = 0
			
			'---ログインのチェック---
			j = cnX1.LoginCheck()
			If j = 0 Then
				Exit Sub
			End If
			
			ipj = 143
			
			'----ヘッダーを初期化-----
			cnX1.HeadClear(1)
			
			'------タイトル-------
			PrintTitle = "グローバル情報"
			
			'-----データ-----
			PrintHeader(0) = "No."
			PrintHeader(1) = "パラメータ名"
			PrintHeader(2) = "データベースの範囲"
			PrintHeader(3) = "インスタンスの範囲"
			
			Label1.Text = PrintTitle
			Label2.Visible = False
			Panel1.Height = CInt(Panel1Hi)
			ListView1.Visible = True
			ListView2.Visible = False
			
			ListView1.Left = 40
			ListView1.Top = 50
			ListView1.Width = 725
			
			ListView1.Height = 56
			
			ListView1.Columns.Clear()
			ListView1.Items.Clear()
			
			' ヘッダーの設定
			ListView1.Columns.Add(PrintHeader(0), 40, HorizontalAlignment.Right)
			ListView1.Columns.Add(PrintHeader(1), 200, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(2), 240, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(3), 240, HorizontalAlignment.Left)
			
			j = 0
			
			Dim k As Integer
			
			k = 0
			' Every instance-scope slot starts as 未設定, so a name that SQL(41) never returns keeps
			' that label.
			For k = 0 To 20
				X1(k) = "未設定"
			Next 
			
			k = 0
			
			oleCmd = New OleDbCommand(SQL(40), oleCn)
			oleReader = oleCmd.ExecuteReader
			fload = 1
			
			' The row order from SQL(40) fixes both the display order and the index each name
			' keeps in idb, idbn and X1.
			While oleReader.Read
				idb(k) = CStr(oleReader.GetValue(0))
				idbn(k) = CStr(oleReader.GetValue(1))
				If idbn(k) = "UNDEF" Then
                    idbn(k) = "未設定"
				End If
				k = k + 1
			End While
			
			cnt = k
			
			oleReader.Close()
			oleCmd.Dispose()
			fload = 0
			
			oleCmd = New OleDbCommand(SQL(41), oleCn)
			oleReader = oleCmd.ExecuteReader
			fload = 1
			
			While oleReader.Read
				idc = CStr(oleReader.GetValue(0))
				idd = CStr(oleReader.GetValue(1))
				If idd = "UNDEF" Then
                    idd = "未設定"
				End If
				
				' A linear search finds the column 0 name in idb; only the first match receives
				' the value, and rows naming nothing in idb are ignored.
				For i = 0 To cnt - 1
					If idc = idb(i) Then
						X1(i) = idd
						Exit For
					End If
					
				Next 
			End While
			
			oleReader.Close()
			oleCmd.Dispose()
			fload = 0
			
			For k = 0 To cnt - 1
				cnt2 = k + 1
				iw = cnt2.ToString()
				
				'-----右づめ文字数を３文字に
				iw = RSet(iw, 3)
				
				PrintA0(k) = iw
				PrintA1(k) = idb(k)
				PrintA2(k) = idbn(k)
				PrintA3(k) = X1(k)
				
				ListView1.Items.Add(PrintA0(k), k)
				ListView1.Items.Item(k).SubItems.Add(PrintA1(k))
				ListView1.Items.Item(k).SubItems.Add(PrintA2(k))
				ListView1.Items.Item(k).SubItems.Add(PrintA3(k))
				
			Next 
			
			' After the For loop k equals cnt, so this height has no row cap: 5 rows give CInt(143
			' * 6 / 10 + 5) = 91.
			ListView1.Height = CInt(ipj * (k + 1) / 10 + 5)
			ProcessTimeDisp()
			
			PrintLineCount = cnt
			
			SectionButton1()
			
			Label4.Left = 850
			Label4.Text = "このデータのプリントは [A4縦] です。"
			Label4.Visible = True
			Exit Sub
			
errorhandle: 
			MsgBox(CStr(Err.Number) & ":" & Err.Description)
			
			If fload = 1 Then
				oleReader.Close()
				oleCmd.Dispose()
				fload = 0
			End If
			
		End Sub
#End Region
#Region "REDO&コントロールファイル情報"
		''' <summary>
		''' Shows redo log files from SQL(10) in ListView1 and control file paths from SQL(6) in
		''' ListView2. Each full path is split into file name and directory using a separator chosen
		''' from the first control file path.
		''' </summary>
		Public Sub RedoContInf()
			On Error GoTo errorhandle
			
			Dim cnt As Integer
			Dim cnt2 As Integer
			' These arrays hold indices 0 to 20, and filepath2 only 0 to 10; more rows than that
			' raise an index error that errorhandle reports.
			Dim filename(20) As String
			Dim filesize(20) As Double
			Dim filepath(20) As String
			Dim filestat(20) As String
			Dim mem(20) As String
			Dim newHwnd As Integer
			Dim cnx1 As Cl1
			cnx1 = New Cl1
			Dim filepath2(10) As String
			Dim filename2(20) As String
			Dim filebase2(20) As String
			Dim ichk As Integer
			Dim strWork As String
			Dim strWork1 As String
			Dim strWork2 As String
			Dim iWork As String
			Dim iLine As Integer
			Dim jLine As Integer
			Dim wk As Integer
			Dim kl As Integer
			Dim member(20) As Integer
			Dim at As String
			
			Dim form1wx As Integer
			Dim form1wp As Integer
			
			ichk = 0
			at = ""
			
			
			'---ログインのチェック---
			newHwnd = cnx1.LoginCheck()
			If newHwnd = 0 Then
				Exit Sub
			End If
			
			Dim oyoko As Integer
			' oyoko here is the per-row height factor, not a row cap; the row cap is the fixed 15
			' used below.
			oyoko = 163
			
			Dim form1wy As Integer
			Dim form1wz As Integer
			
			If DispSize = 1 Then
				form1wx = 750
				form1wy = 575
				form1wz = 270
				form1wp = 270
			Else
				form1wx = 800
				form1wy = 625
				form1wz = 320
				form1wp = 320
			End If
			
			' フォーマット１
			Dim form As String
			
			' Sizes are shown with two decimals, so 50 becomes "50.00".
			form = "#####.00"
			
			'-----タイトル--------
			PrintTitle = "ＲＥＤＯＬＯＧファイル"
			
			'-----データ-------
			PrintHeader(0) = "ｸﾞﾙｰﾌﾟ"
			PrintHeader(1) = "  SCN"
			PrintHeader(2) = "ファイル名"
			PrintHeader(3) = "ディレクトリ名"
			PrintHeader(4) = "ｻｲｽﾞ(MB)"
			PrintHeader(5) = "ｱｰｶｲﾌﾞ"
			PrintHeader(6) = "ｽﾃｰﾀｽ"
			
			Label1.Text = PrintTitle
			Label2.Visible = False
			Panel1.Height = CInt(Panel1Hi)
			ListView1.Visible = True
			
			ListView1.Left = 40
			ListView1.Top = 50
			ListView1.Width = CInt(form1wx)
			
			ListView1.Height = 24
			
			ListView1.Columns.Clear()
			ListView1.Items.Clear()
			
			' ヘッダーの設定
			ListView1.Columns.Add(PrintHeader(0), 55, HorizontalAlignment.Right)
			ListView1.Columns.Add(PrintHeader(1), 50, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(2), 130, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(3), form1wz, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(4), 80, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(5), 60, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(6), 80, HorizontalAlignment.Left)
			
			'----タイトル２-----
			PrintTitle2 = "コントロール・ファイル情報"
			
			PrintHeader2(0) = "No."
			PrintHeader2(1) = "ファイル名"
			PrintHeader2(2) = "ディレクトリ名"
			PrintHeader2(3) = "ステータス"
			
			Label6.Text = PrintTitle2
			' Label6 and ListView2 sit at fixed positions. ListView1 starts at 50 and, capped at
			' 15 rows, reaches at most 50 + 267 = 317, which stays above Label6 at 340.
			Label6.Top = 340
			Label6.Left = 40
			Label6.Visible = True
			ListView2.Visible = True
			
			ListView2.Width = form1wy
			ListView2.Left = 60
			ListView2.Top = 375
			
			ListView2.Columns.Clear()
			ListView2.Items.Clear()
			
			' ヘッダーの設定
			ListView2.Columns.Add(PrintHeader2(0), 40, HorizontalAlignment.Left)
			ListView2.Columns.Add(PrintHeader2(1), 140, HorizontalAlignment.Left)
			ListView2.Columns.Add(PrintHeader2(2), form1wp, HorizontalAlignment.Left)
			ListView2.Columns.Add(PrintHeader2(3), 100, HorizontalAlignment.Left)
			
			
			Dim k As Integer
			
			k = 0
			
			oleCmd = New OleDbCommand(SQL(6), oleCn)
			oleReader = oleCmd.ExecuteReader
			ichk = 1
			
			While oleReader.Read
				filepath2(k) = CStr(oleReader.GetValue(0))
				k = k + 1
			End While
			
			oleReader.Close()
			oleCmd.Dispose()
			ichk = 0
			
			cnt2 = k
			
			' The separator is chosen once from the first control file path. A leading "/" selects
			' "/", and a drive letter such as "C:" selects "\". Otherwise "\" is chosen if the
			' path contains one, and "/" if not. Every later split in both lists uses it.
			strWork = filepath2(0)
			strWork1 = VB.Left(strWork, 1)
			strWork2 = Mid(strWork, 2, 1)
			
			If strWork1 = "/" Then
				wk = 1
				at = "/"
			Else
				If strWork2 = ":" Then
					wk = 0
					at = "\"
				ElseIf InStr(strWork, "\") > 0 Then
					at = "\"
				Else
					at = "/"
				End If
			End If
			
			
			
			k = 0
			
			oleCmd = New OleDbCommand(SQL(10), oleCn)
			oleReader = oleCmd.ExecuteReader
			ichk = 1
			
			
			
			' Column 3 is a byte count that is divided twice by 1024 into megabytes, so 52428800
			' becomes 50.
			While oleReader.Read
				filename(k) = CStr(oleReader.GetValue(0))
				member(k) = CInt(oleReader.GetValue(1))
				filepath(k) = CStr(oleReader.GetValue(2))
				filesize(k) = CDbl(oleReader.GetValue(3))
				filesize(k) = filesize(k) / 1024 / 1024
				filestat(k) = CStr(oleReader.GetValue(4))
				mem(k) = CStr(oleReader(5))
				k = k + 1
			End While
			
			oleReader.Close()
			oleCmd.Dispose()
			ichk = 0
			
			cnt = k
			
			' Only the exact text CURRENT in column 5 is replaced by 使用中; other values are shown
			' as read.
			For k = 0 To cnt - 1
				If mem(k) = "CURRENT" Then
                    mem(k) = "使用中"
				End If
			Next 
			
			filesize(k) = filesize(k) / 1024 / 1024
			
			For k = 0 To cnt - 1
				' InStrRev finds the last separator; the text after it becomes the file name and
				' the text before it the directory, so "/u01/redo01.log" splits into "redo01.log"
				' and "/u01".
				iLine = InStrRev(filepath(k), at, -1, CompareMethod.Binary)
				filename2(k) = Mid(filepath(k), iLine + 1)
				filebase2(k) = VB.Left(filepath(k), iLine - 1)
				iWork = filename(k).ToString()
				' The group, second column, size and status are right-aligned by RSet to 5, 5, 9
				' and 6 characters so they line up in the printed table.
				iWork = RSet(iWork, 5)
				strWork = member(k).ToString()
				strWork = RSet(strWork, 5)
				strWork1 = Format(filesize(k), form)
				strWork1 = RSet(strWork1, 9)
				filestat(k) = RSet(filestat(k), 6)
				PrintA0(k) = iWork
				PrintA1(k) = strWork
				PrintA2(k) = filename2(k)
				PrintA3(k) = filebase2(k)
				PrintA4(k) = strWork1
				PrintA5(k) = filestat(k)
				PrintA6(k) = mem(k)
				
				ListView1.Items.Add(PrintA0(k), k)
				ListView1.Items.Item(k).SubItems.Add(PrintA1(k))
				ListView1.Items.Item(k).SubItems.Add(PrintA2(k))
				ListView1.Items.Item(k).SubItems.Add(PrintA3(k))
				ListView1.Items.Item(k).SubItems.Add(PrintA4(k))
				ListView1.Items.Item(k).SubItems.Add(PrintA5(k))
				ListView1.Items.Item(k).SubItems.Add(PrintA6(k))
				
			Next 
			
			' Both heights show at most 15 rows plus the header, using CInt(163 * (jLine + 1) / 10
			' + 6); 3 rows give 71, and 15 or more give 267.
			If cnt > 15 Then
				jLine = 15
			Else
				jLine = cnt
			End If
			
			ListView1.Height = CInt(oyoko * (jLine + 1) / 10 + 6)
			PrintLineCount = cnt
			
			' Control files are numbered from 1 and padded to four characters, and every one gets
			' the status ｵﾝﾗｲﾝ中 rather than a value from the query.
			For k = 0 To cnt2 - 1
				kl = k + 1
				iWork = kl.ToString()
				iWork = RSet(iWork, 4)
				iLine = InStrRev(filepath2(k), at, -1, CompareMethod.Binary)
				filename2(k) = Mid(filepath2(k), iLine + 1)
				filebase2(k) = VB.Left(filepath2(k), iLine - 1)
				
				PrintB0(k) = iWork
				PrintB1(k) = filename2(k)
				PrintB2(k) = filebase2(k)
				PrintB3(k) = "ｵﾝﾗｲﾝ中"
				ListView2.Items.Add(iWork, k)
				ListView2.Items.Item(k).SubItems.Add(PrintB1(k))
				ListView2.Items.Item(k).SubItems.Add(PrintB2(k))
				ListView2.Items.Item(k).SubItems.Add(PrintB3(k))
				
			Next 
			If cnt2 > 15 Then
				jLine = 15
			Else
				jLine = cnt2
			End If
			ListView2.Height = CInt(oyoko * (jLine + 1) / 10 + 6)
			' PrintLineCount2 tells the print side how many PrintB rows belong to the second
			' table.
			PrintLineCount2 = cnt2
			
			ProcessTimeDisp()
			
			SectionButton1()
			
			Label4.Left = 850
			Label4.Text = "このデータのプリントは [A4横] です。"
			Label4.Visible = True
			Exit Sub
			
errorhandle: 
			MsgBox(CStr(Err.Number) & ":" & Err.Description)
			If ichk = 1 Then
				oleReader.Close()
				oleCmd.Dispose()
				ichk = 0
			End If
			
		End Sub
#End Region
#Region "システム権限の説明"
		''' <summary>
		''' Lists the entries of spri and spms, counted by sysCount, after cnX1.SysSet is called; no
		''' login check or query is made in this routine.
		''' </summary>
		Public Sub SysInf()
			On Error GoTo errorhandle
			
			Dim cnX1 As Cl1
			cnX1 = New Cl1
			Dim X As Integer
			Dim ichk As Integer
			Dim iWork As String
			
			'---システム権限名とその説明を取り込む---
			cnX1.SysSet()
			
			Dim oyoko As Integer
			' The list height is fixed by DispSize at 600 or 860 rather than following the row
			' count.
			If DispSize = 1 Then
				oyoko = 600
			Else
				oyoko = 860
			End If
			
			'-----タイトル--------
			PrintTitle = "システム権限の説明"
			
			'-----データ-------
			PrintHeader(0) = "No."
			PrintHeader(1) = " システム権限 "
			PrintHeader(2) = " システム権限の説明"
			
			Label1.Text = PrintTitle
			Label2.Visible = False
			Panel1.Height = CInt(Panel1Hi)
			ListView1.Visible = True
			ListView2.Visible = False
			
			ListView1.Left = 40
			ListView1.Top = 45
			ListView1.Width = 795
			
			ListView1.Height = oyoko
			
			ListView1.Columns.Clear()
			ListView1.Items.Clear()
			
			' ヘッダーの設定
			ListView1.Columns.Add(PrintHeader(0), 35, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(1), 240, HorizontalAlignment.Left)
			ListView1.Columns.Add(PrintHeader(2), 498, HorizontalAlignment.Left)
			
			' Numbers are padded to three characters: one digit gets two spaces and two digits get
			' one, so 5 becomes "  5", while three-digit numbers are left as they are.
			For X = 0 To sysCount - 1
				iWork = CStr(X + 1)
				ichk = iWork.Length
				If ichk = 1 Then
					iWork = "  " & iWork
				Else
					If ichk = 2 Then
						iWork = " " & iWork
					End If
				End If
				
				PrintA0(X) = iWork
				PrintA1(X) = spri(X)
				PrintA2(X) = spms(X)
				
				ListView1.Items.Add(PrintA0(X), X)
				ListView1.Items.Item(X).SubItems.Add(PrintA1(X))
				ListView1.Items.Item(X).SubItems.Add(PrintA2(X))
				
			Next 
			
			PrintLineCount = sysCount
			
			SectionButton1()
			
			Exit Sub
			
' No reader is opened in this routine, so the handler only reports the error number and
' description.
errorhandle: 
			MsgBox(CStr(Err.Number) & ":" & Err.Description)
		End Sub
#End Region
End Class
