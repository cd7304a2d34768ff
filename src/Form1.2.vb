' Routes tree-view selections on the main form to the routine for each view, and lays out the
' shared buttons and print dialogs. Each selection first resets the form's shared state (AppCode,
' the two CAD flags, the timers, labels, list views and option controls). It then matches the
' selected node's full path against a table of menu paths, sets AppCode and calls one view
' routine. ButtonHide runs before the match, and most cases then call ButtonSet1 or ButtonSet2 to
' choose a 70- or 90-pixel button grid. The print helpers bind the preview, page-setup and print
' dialogs to PrintDocument1 or PrintDocument2 and show any error as "number:description" in a
' message box.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Partial Public Class Form1
    Inherits System.Windows.Forms.Form
#Region " ＷＩＮＤＯＷＳ フォーム デザイナ..."

	''' <summary>
	''' Runs on every node selection, including the top-level folder nodes. Those folders only get a
	''' negative AppCode and open no view.
	''' </summary>
	Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
		Dim cls As New Cl1
		' Static, so the count survives between selections. Only the very first selection sees 0.
		Static ei As Short = 0
		Dim MenuText(48) As String

		TbCadFlag = 0
		IndCadFlag = 0
		' -1 stays in place when the path matches no case below, so later code sees "no view
		' selected".
		AppCode = -1
		G_Clear2()
		' DispSize 1 gives the narrower 130-pixel tree. Any other value gives 146.
		If DispSize = 1 Then
			TreeView1.Width = 130
		Else
			TreeView1.Width = 146
		End If

		ListView1.Visible = False
		ListView2.Visible = False
		ListView3.Visible = False
		ListView4.Visible = False
		ListView3.FullRowSelect = False

		' Both timers stop so the previous view cannot keep refreshing into the new one. Only the
		' first selection restarts Timer1 here.
		Timer1.Enabled = False
		Timer2.Enabled = False
		Label1.Text = ""
		Label2.Text = ""
		Label3.Text = ""
		Label4.Text = ""
		Label5.Text = ""
		Label6.Text = ""
		Label2.Visible = False
		Label3.Visible = True
		Label5.Visible = False
		Label6.Visible = False
		Label7.Visible = False
		TextBox1.Visible = False
		Label1.Top = 16

		RadioButton1.Visible = False
		RadioButton2.Visible = False
		ComboBox3.Visible = False
		ComboBox4.Visible = False

		Beep()

		' On the first selection, StartGamen runs once and Timer1 starts with a 200 ms interval.
		If ei = 0 Then
			StartGamen()
			Timer1.Interval = 200
			Timer1.Enabled = True
		End If

		ei = ei + 1

		' The keys must equal TreeNode.FullPath. FullPath joins node texts with the tree's
		' PathSeparator (a backslash by default), so "全体情報" followed by "SGA情報" matches index 4.
		' Changing a node's text or the separator silently stops the match.
		MenuText(0) = "全体情報\Oracle基本情報"
		MenuText(1) = "全体情報\初期パラメータ"
		MenuText(2) = "全体情報\ｸﾞﾛｰﾊﾞﾘｾﾞｰｼｮﾝ"
		MenuText(3) = "全体情報\ﾛｸﾞ,ｺﾝﾄﾛｰﾙ･ﾌｧｲﾙ"
		MenuText(4) = "全体情報\SGA情報"
		MenuText(5) = "全体情報\ﾛｰﾙﾊﾞｯｸ･ｾｸﾞﾒﾝﾄ"
		MenuText(6) = "全体情報\ファイル・リスト"
		MenuText(7) = "全体情報\表領域情報"
		MenuText(8) = "全体情報\領域情報"
		MenuText(9) = "全体情報\表領域使用者一覧"
		MenuText(10) = "全体情報\ユーザ情報"
		MenuText(11) = "全体情報\ユーザ別使用量"
		MenuText(12) = "全体情報\ﾕｰｻﾞ別ｵﾌﾞｼﾞｪｸﾄ"
		MenuText(13) = "全体情報\ﾕｰｻﾞﾛｰﾙ"
		MenuText(14) = "全体情報\ﾕｰｻﾞ･ｼｽﾃﾑ権限"
		MenuText(15) = "全体情報\ﾛｰﾙ･ｼｽﾃﾑ権限"
		MenuText(16) = "全体情報\セッション情報"
		MenuText(17) = "全体情報\ｷｬｯｼｭﾋｯﾄ率"
		MenuText(18) = "全体情報\ﾕｰｻﾞｰ表,索引詳細"
		MenuText(19) = "全体情報\ﾕｰｻﾞｰ表ﾄﾞｷｭﾒﾝﾄ"
		MenuText(20) = "全体情報\ごみ箱(Recyclebin)"

		MenuText(21) = "オンラインモニター\ｾｯｼｮﾝﾕｰｻﾞ･ﾓﾆﾀｰ"
		MenuText(22) = "オンラインモニター\ｶｰｿﾙSQL･ﾓﾆﾀｰ"
		MenuText(23) = "オンラインモニター\ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ"
		MenuText(24) = "オンラインモニター\ﾗｲﾌﾞﾗﾘ･ｷｬｯｼｭ"
		MenuText(25) = "オンラインモニター\ﾌｧｲﾙI/Oﾓﾆﾀｰ"
		MenuText(26) = "オンラインモニター\ﾌﾟﾛｾｽ･ﾓﾆﾀｰ"
		MenuText(27) = "オンラインモニター\ｷｬｯｼｭ･ﾋｯﾄ率"
		MenuText(28) = "オンラインモニター\ﾛｯｸ･ﾓﾆﾀｰ"
		MenuText(29) = "オンラインモニター\SQLﾄﾚｰｻｰ"
		MenuText(30) = "オンラインモニター\ﾘｿｰｽ･ﾓﾆﾀｰ"

		MenuText(31) = "グラフィックス\ＳＧＡｸﾞﾗﾌ"
		MenuText(32) = "グラフィックス\表領域状況"
		MenuText(33) = "グラフィックス\表配置ｸﾞﾗﾌ"
		MenuText(34) = "グラフィックス\索引配置ｸﾞﾗﾌ"
		MenuText(35) = "グラフィックス\ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ"
		MenuText(36) = "グラフィックス\ﾛｰﾙﾊﾞｯｸ使用状況"
		MenuText(37) = "グラフィックス\表領域使用状況"
		MenuText(38) = "グラフィックス\ﾕｰｻﾞ使用量ｸﾞﾗﾌ"
		MenuText(39) = "グラフィックス\ｷｬｯｼｭ･ﾋｯﾄ率"
		MenuText(40) = "グラフィックス\ﾌｧｲﾙI/Oｸﾞﾗﾌ"
		MenuText(41) = "グラフィックス\ｶｰｿﾙ･ｸﾞﾗﾌ"
		MenuText(42) = "グラフィックス\PGAﾒﾓﾘ･ｸﾞﾗﾌ"
		MenuText(43) = "グラフィックス\オラクル構成図"
		MenuText(44) = "グラフィックス\オラクルセッション図"
		MenuText(45) = "グラフィックス\オラクルプロセス図"
		MenuText(46) = "グラフィックス\表、索引相関図"

		MenuText(47) = "付録\ｼｽﾃﾑ権限説明"

		ButtonHide()

		' AppCode groups the views: 1–21 for the general-information pages, 60–69 for the
		' monitors, 80–95 for the graphics and 100 for the appendix. The numbers do not follow
		' menu order; for example, index 26 is 67 and index 27 is 65.
		Select Case TreeView1.SelectedNode.FullPath
			Case "全体情報"
				AppCode = -2
			Case "オンラインモニター"
				AppCode = -3
			Case "グラフィックス"
				AppCode = -4
			Case MenuText(0)
				ButtonSet1()
				AppCode = 1
				KihonInf()
			Case MenuText(1)
				ButtonSet1()
				AppCode = 2
				Initpar()

			Case MenuText(2)
				ButtonSet1()
				AppCode = 3
				GlobalInf()
			Case MenuText(3)
				ButtonSet1()
				AppCode = 4
				RedoContInf()

			Case MenuText(4)
				ButtonSet1()
				AppCode = 5
				SGAInf()
			Case MenuText(5)
				ButtonSet1()
				AppCode = 6
				RollbackInf()

			Case MenuText(6)
				ButtonSet1()
				AppCode = 7
				FileList()
			Case MenuText(7)
				ButtonSet1()
				AppCode = 8
				TableSpaceInf()
			Case MenuText(8)
				ButtonSet1()
				AppCode = 9
				RyoikiInf()
			Case MenuText(9)
				ButtonSet1()
				AppCode = 10
				ts_User()

			Case MenuText(10)
				ButtonSet1()
				AppCode = 11
				UserInf()
			Case MenuText(11)
				ButtonSet1()
				AppCode = 12
				UserUse()
			Case MenuText(12)
				ButtonSet1()
				AppCode = 13
				UserObject()

			Case MenuText(13)
				ButtonSet1()
				AppCode = 14
				UserRole()
			Case MenuText(14)
				ButtonSet1()
				AppCode = 15
				UserSystem()
			Case MenuText(15)
				ButtonSet1()
				AppCode = 16
				RoleSystem()

			Case MenuText(16)
				ButtonSet1()
				AppCode = 17
				SessionInf()
			Case MenuText(17)
				ButtonSet1()
				AppCode = 18
				HitInfo()
			Case MenuText(18)
				ButtonSet1()
				AppCode = 19
				UserTableIndex()
			Case MenuText(19)
				ButtonSet1()
				AppCode = 20
				UserTableDocument()
			Case MenuText(20)
				ButtonSet1()
				AppCode = 21
				Recyclebin()

			Case MenuText(21)
				ButtonSet1()
				AppCode = 60
				SessionMonitor()
			Case MenuText(22)
				ButtonSet1()
				AppCode = 61
				SQLMonitor()

			Case MenuText(23)
				ButtonSet1()
				AppCode = 62
				RollbackSegMoni()
			Case MenuText(24)
				ButtonSet1()
				AppCode = 63
				LibraryCacheMoni()
			Case MenuText(25)
				ButtonSet1()
				AppCode = 64
				FileIOMoni()

			Case MenuText(26)
				ButtonSet1()
				AppCode = 67
				ProcessMoni()
			Case MenuText(27)
				ButtonSet1()
				AppCode = 65
				CacheHitMoni()
			' No ButtonSet call here or in several later cases, so the button positions and widths
			' stay as the last ButtonSet call left them.
			Case MenuText(28)
				AppCode = 66
				RockMoni()

			Case MenuText(29)
				ButtonSet1()
				AppCode = 68
				SqlTracer()

			Case MenuText(30)
				AppCode = 69
				RsMonitor()

			Case MenuText(31)
				ButtonSet2()
				AppCode = 80
				' SgaFlag is reset just before SGAGraph, so every SGA graph selection starts with
				' the flag at 0.
				SgaFlag = 0
				SGAGraph()
			Case MenuText(32)
				ButtonSet2()
				AppCode = 81
				TablespaceCG()
			Case MenuText(33)
				ButtonSet2()
				AppCode = 82
				TableCG()
			Case MenuText(34)
				ButtonSet2()
				AppCode = 87
				IndexCG()
			Case MenuText(35)
				ButtonSet2()
				AppCode = 83
				RollbackSegCG()
			Case MenuText(36)
				AppCode = 89
				RollbackUseCG()
			Case MenuText(37)
				ButtonSet2()
				AppCode = 84
				TableSpaceUse()
			Case MenuText(38)
				ButtonSet2()
				AppCode = 92
				UserUseCG()
			' This graphics entry uses the 70-pixel grid, while its neighbours use the 90-pixel
			' one.
			Case MenuText(39)
				ButtonSet1()
				AppCode = 85
				CacheCG()
			Case MenuText(40)
				ButtonSet2()
				AppCode = 86
				FileIoCG()
			Case MenuText(41)
				AppCode = 90
				CursorCG()
			Case MenuText(42)
				AppCode = 91
				PGACG()
			Case MenuText(43)
				ButtonSet2()
				AppCode = 88
				Zentaizu()
			Case MenuText(44)
				AppCode = 93
				SessionCG()
			Case MenuText(45)
				AppCode = 94
				ProcessCG()
			Case MenuText(46)
				AppCode = 95
				TableIndexCG()

			Case MenuText(47)
				AppCode = 100
				SysInf()

		End Select
	End Sub

	''' <summary>
	''' Places Button9–Button17 on a 70-pixel grid; Button n's left edge is (n − 8) × 70, so
	''' Button17 sits at 630 and ends at 700. Button8's Left is not set here, so it keeps its own
	''' position.
	''' </summary>
	Sub ButtonSet1()
		Button9.Left = 70         '70  140  210  280  350  420  490  560  630
		Button10.Left = 140
		Button11.Left = 210
		Button12.Left = 280
		Button13.Left = 350
		Button14.Left = 420
		Button15.Left = 490
		Button16.Left = 560
		Button17.Left = 630

		Button8.Width = 70
		Button9.Width = 70
		Button10.Width = 70
		Button11.Width = 70
		Button12.Width = 70
		Button13.Width = 70
		Button14.Width = 70
		Button15.Width = 70
		Button16.Width = 70
		Button17.Width = 70
	End Sub

	''' <summary>
	''' Same layout on a 90-pixel grid: Button n is at (n − 8) × 90, so Button17 spans 810–900.
	''' Visibility is untouched; these only move and size the buttons.
	''' </summary>
	Sub ButtonSet2()
		Button9.Left = 90
		Button10.Left = 180
		Button11.Left = 270
		Button12.Left = 360
		Button13.Left = 450
		Button14.Left = 540
		Button15.Left = 630
		Button16.Left = 720
		Button17.Left = 810

		Button8.Width = 90
		Button9.Width = 90
		Button10.Width = 90
		Button11.Width = 90
		Button12.Width = 90
		Button13.Width = 90
		Button14.Width = 90
		Button15.Width = 90
		Button16.Width = 90
		Button17.Width = 90
	End Sub
	''' <summary>
	''' Moves Button1–Button3 down to y = 650 and shows them. ButtonHide puts them back at 150.
	''' </summary>
	Sub ButtonShow()
		Button1.Top = 650
		Button2.Top = 650
		Button3.Top = 650

		Button1.Visible = True
		Button2.Visible = True
		Button3.Visible = True
	End Sub

	''' <summary>
	''' Hides all seventeen buttons and both combo boxes. Only Button1–Button3 are moved back up to
	''' 150.
	''' </summary>
	Sub ButtonHide()
		Button1.Top = 150
		Button2.Top = 150
		Button3.Top = 150

		Button1.Visible = False
		Button2.Visible = False
		Button3.Visible = False
		Button4.Visible = False
		Button5.Visible = False
		Button6.Visible = False
		Button7.Visible = False
		Button8.Visible = False
		Button9.Visible = False
		Button10.Visible = False
		Button11.Visible = False
		Button12.Visible = False
		Button13.Visible = False
		Button14.Visible = False
		Button15.Visible = False
		Button16.Visible = False
		Button17.Visible = False
		ComboBox1.Visible = False
		ComboBox2.Visible = False

	End Sub

	''' <summary>
	''' Opens a 900×600 preview of PrintDocument1 at (100, 50). Any error is shown in a message box
	''' and not raised to the caller.
	''' </summary>
	Sub PrintTateOut()

		On Error GoTo PrintError

		PrintPreviewDialog1.Document = PrintDocument1
		PrintPreviewDialog1.Size = New System.Drawing.Size(900, 600)
		PrintPreviewDialog1.Location = New System.Drawing.Point(100, 50)
		PrintPreviewDialog1.ShowDialog()
		Exit Sub
PrintError:
		MsgBox(Err.Number & ":" & Err.Description)
	End Sub

	''' <summary>
	''' Same as PrintTateOut, but previews PrintDocument2.
	''' </summary>
	Sub PrintYokoOut()

		On Error GoTo PrintError

		PrintPreviewDialog1.Document = PrintDocument2
		PrintPreviewDialog1.Size = New System.Drawing.Size(900, 600)
		PrintPreviewDialog1.Location = New System.Drawing.Point(100, 50)
		PrintPreviewDialog1.ShowDialog()
		Exit Sub
PrintError:
		MsgBox(Err.Number & ":" & Err.Description)
	End Sub

	''' <summary>
	''' MinMargins are in hundredths of an inch, so 10 keeps every margin at least 0.1 inch.
	''' Settings chosen in the dialog are stored in PrintDocument1's page settings.
	''' </summary>
	Sub PageSetupDia1()
		On Error GoTo PrintError

		PageSetupDialog1.Document = PrintDocument1
		PageSetupDialog1.AllowOrientation = True
		PageSetupDialog1.MinMargins.Left = 10
		PageSetupDialog1.MinMargins.Right = 10
		PageSetupDialog1.MinMargins.Top = 10
		PageSetupDialog1.MinMargins.Bottom = 10
		PageSetupDialog1.ShowDialog()
		Exit Sub
PrintError:
		MsgBox(Err.Number & ":" & Err.Description)
	End Sub

	''' <summary>
	''' Same as PageSetupDia1, but for PrintDocument2 through PageSetupDialog2.
	''' </summary>
	Sub PageSetupDia2()
		On Error GoTo PrintError

		PageSetupDialog2.Document = PrintDocument2
		PageSetupDialog2.AllowOrientation = True
		PageSetupDialog2.MinMargins.Left = 10
		PageSetupDialog2.MinMargins.Right = 10
		PageSetupDialog2.MinMargins.Top = 10
		PageSetupDialog2.MinMargins.Bottom = 10
		PageSetupDialog2.ShowDialog()
		Exit Sub
PrintError:
		MsgBox(Err.Number & ":" & Err.Description)
	End Sub

	''' <summary>
	''' Printing starts only on OK. Cancel writes a cancellation message to Label4. Any other result
	''' does nothing.
	''' </summary>
	Sub PrintDia1()
		Dim Result As DialogResult
		On Error GoTo PrintError

		PrintDialog1.Document = PrintDocument1
		PrintDialog1.AllowPrintToFile = True
		PrintDialog1.AllowSelection = True
		PrintDialog1.AllowSomePages = True

		Result = PrintDialog1.ShowDialog()
		If Result = DialogResult.OK Then
			' A print preview leaves its own controller on the document: print to the printer.
			PrintDocument1.PrintController = New System.Drawing.Printing.StandardPrintController
			PrintDocument1.Print()
		ElseIf Result = DialogResult.Cancel Then
			' Label4 is cleared again on the next tree selection.
			Label4.Text = "プリントはキャンセルされました。"
			Label4.Visible = True
		End If
		Exit Sub
PrintError:
		' Errors from the dialog or from printing end here, so the caller never sees an exception.
		MsgBox(Err.Number & ":" & Err.Description)
	End Sub

#End Region


End Class
