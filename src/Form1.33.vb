' Gathers per-tablespace total, free and recycle-bin sizes from the database and draws them as a
' horizontal bar chart on PictureBox1. TableSpaceUse must run first. It reads the tablespace names
' and matches each usage-query row to one of them. It then packs the tablespaces with a nonzero
' total into the form-level arrays ts_nameG, totalG, freeG and RecycleSize, and sets
' ts_nameG_count. TableSpaceGraph reads only those arrays plus RecycleFlag and the capture time
' TS_t, draws one row per tablespace, and stores each bar's rectangle in the HitArea arrays.
Option Strict Off
Option Explicit On

Partial Public Class Form1
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Loads the figures and readies the form but draws nothing; drawing is left to
	''' TableSpaceGraph.
	''' </summary>
	Sub TableSpaceUse()
		' Check2 shows the error and then falls through into finsh, so an open reader is still
		' closed.
		On Error GoTo Check2 ' エラー処理
		
		Dim cl As New Cl1
		Dim sqlObj As New SQLClass
		Dim TSName(200) As String
		Dim Tblock(200) As Integer
		Dim TSrecycle(200) As Integer
		Dim Tnametemp_count As Integer
		Dim Tblock_size As Integer
		Dim all_max As Long
		Dim all_max_len As Long
		Dim all_total_flag As Integer
		Dim TSfree_lenG(200), TSfree_minG(200) As Long
		Dim total_max_scale, total_free_scale As Long
		Dim TStotalF(200), TSfreeF(200) As Long
		Dim TSfree_lenF(200) As Long
		Dim TSfree_minF(200) As Long
		Dim i, j, l, OpenFlag As Integer
		Dim tmp As String
		
		' OpenFlag is 1 only while oleReader is open; finsh uses it to decide whether to close.
		OpenFlag = 0
		If cl.LoginCheck() = 0 Then
			Exit Sub
		End If
		' Each new capture starts in normal, non-recycle view.
		RecycleFlag = 0
		' Name limit passed to TsBlsizeRead; when it is exceeded the call returns -1 and the
		' method stops below.
		Tnametemp_count = 50
		all_total_flag = 0
		TableSpaceUseFlag = 0
		ts_page = 0
		' Clears the first 120 slots so a tablespace with no matching usage row keeps a total of 0
		' and is dropped by the packing loop.
		For j = 0 To 119		'totalの初期化
			TStotalF(j) = 0
			TSfreeF(j) = 0
			TSfree_lenF(j) = 0
			TSfree_minF(j) = 0
		Next 
		TS_t = System.DateTime.Now	 ' 表示時間の生成
		Tblock_size = sqlObj.TsBlsizeRead(TSName, Tblock, Tnametemp_count) 	'表領域名をTSnameに読み込み
		' TSrecycle is treated as parallel to TSName: the packing loop copies TSrecycle(l)
		' together with TSName(l).
		sqlObj.GetRecycleSize(TSName, Tblock, TSrecycle, Tblock_size) 'recycle binのデータを捕捉
		If Tblock_size = -1 Then
			MsgBox("表領域の数が制限数 : " & CStr(Tnametemp_count) & " を超えました。処理を終了します。", , "警告")
			GoTo finsh
		End If
		'使用量 採集
		oleCmd = New OleDb.OleDbCommand(SQL(26), oleCn)
		oleReader = oleCmd.ExecuteReader
		
		OpenFlag = 1
		' Rows whose name is not in TSName are ignored, and a repeated name overwrites the earlier
		' row's figures.
		Do Until oleReader.Read = False
			tmp = oleReader.GetValue(0) ' TSname
			all_max = oleReader.GetValue(1)				'Total
			all_max_len = oleReader.GetValue(2)			'Free
			total_free_scale = oleReader.GetValue(3)
			total_max_scale = oleReader.GetValue(4)
			
			i = -1
			For l = 0 To Tblock_size - 1				'与えられた表領域名から該当するものを検索
				If tmp = TSName(l) Then
					i = l
					Exit For
				End If
			Next 
			If i <> -1 Then							'すでにある値を更新
				TStotalF(i) = all_max				'totalF(Total)
				TSfreeF(i) = all_max_len			'totalF(Free)
				TSfree_lenF(i) = total_free_scale
				TSfree_minF(i) = total_max_scale
			End If
		Loop 
		
		' Widens the packing scan by 10 slots; those slots hold no usage total, so the > 0 test
		' skips them.
		Tblock_size = Tblock_size + 10
		oleReader.Close()	'ｸﾛｰｽﾞ&破棄
		oleCmd.Dispose()
		OpenFlag = 0
		
		'TStotalFG(Localの集約)
		j = 0
		' Packs tablespaces with a positive total in TSName order, e.g. if slot 1 has total 0,
		' slots 0, 2 and 3 become rows 0, 1 and 2 and the count is 3. TableSpaceGraph relies on
		' this, since it divides by totalG(j).
		For l = 0 To Tblock_size - 1
			If TStotalF(l) > 0 Then
				ts_nameG(j) = TSName(l)
				totalG(j) = TStotalF(l)
				freeG(j) = TSfreeF(l)
				TSfree_lenG(j) = TSfree_lenF(l)
				TSfree_minG(j) = TSfree_minF(l)
				RecycleSize(j) = TSrecycle(l)
				j = j + 1
			End If
		Next 
		Tblock_size = j
		
		ts_nameG_count = Tblock_size
		
		' Zero size hides Panel1 and TreeView1; Button8 and Button9 are labelled for normal and
		' recycle display.
		Panel1.Height = 0
		TreeView1.Width = 0
		Label3.Text = "表領域使用状況"
		Button5.Text = "描画開始"
		Button5.Visible = True
		Button6.Visible = True
		Button6.Left = B6Left
		Label4.Text = "[描画開始]ボタンを押すと作図します。"
		Button8.Text = "通常表示"
		Button9.Text = "Recycle表示"
		Button8.Visible = True
		Button9.Visible = True
		Exit Sub
		
Check2: 
		MsgBox(Err.Number & ":" & Err.Description)
' Also reached directly on the name-limit error, before any reader is open.
finsh: 
		If OpenFlag = 1 Then
			oleReader.Close()	'ｸﾛｰｽﾞ&破棄
			oleCmd.Dispose()
			OpenFlag = 0
		End If
	End Sub
	
	
	''' <summary>
	''' Draws through CreateGraphics straight onto the PictureBox surface, so the picture is not
	''' kept when the control repaints.
	''' </summary>
	Sub TableSpaceGraph()
		On Error GoTo Check2 ' エラー処理
		
		Dim cl As New Cl1
		Dim tssize_keta As Double
		Dim g As Graphics = PictureBox1.CreateGraphics()
		Dim ptsxl, topspace As Integer
		Dim scl, ptw, ptw2, ptw3 As Double
		Dim rr, rr2, rr3, axis_x, axis_y As Integer
		Dim axiscorlor As New Pen(System.Drawing.Color.LightSeaGreen, 1)
		Dim black_pen As Pen = New Pen(Color.Black)
		Dim j, pw, ph, ph_size, pth, gyou As Integer
		Dim pts_total, pts_use, pts_recycle As Integer
		Dim max, Tbanner_length As Integer
		Dim pts, total_max_scale As Double
		Dim aa As String
		Dim tmp As String
		Dim tstotalF_keta_view As String
		Dim tstotalF As Double
		Dim tssize_view As String
		Dim tssizegbF As Double
		Dim tssizegb As Double
		Dim BsmallFS5 As New Font("Times New Roman", 7)
		Dim BsmallFS9 As New Font("Times New Roman", 9)
		Dim BsmallFS10 As New Font("Times New Roman", 8)
		Dim BsmallFS11 As Font
		Dim BsmallFS12 As New Font("Times New Roman", 10)
		Dim BlueS As New SolidBrush(Color.Lime)
		Dim BlueS2 As New SolidBrush(Color.Red)
		Dim BlueS1 As New SolidBrush(Color.DarkBlue)
		Dim BlueP1 As New SolidBrush(Color.Black)
		Dim BlueP2 As New SolidBrush(Color.DarkGreen)
		Dim BlueR As New SolidBrush(Color.Yellow)
		Dim Freespace_view As String
		Dim Usespace_view As String
		Dim Recyclespace As Long
		Dim Usespace As Long
		Dim Recycle_view As String
		
		axiscorlor.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
		
		'棒グラフの左上と幅を決定
		pw = 170  'Bar_left
		' ph is used below as the left x of the names and legend, not as a top.
		ph = 15  'Bar_top
		
		'目盛りの上の高さ
		topspace = 49  'Axis_up
		ph_size = 940  '棒グラフの長さ
		
		ptsxl = 800  '横軸比較用
		
		' 800 pixels are divided among the rows, and each bar is half a row high and centred, e.g.
		' 20 tablespaces give scl 40, bar height rr 20 and top offset ptw3 10.
		scl = ptsxl / ts_nameG_count
		ptw = scl / 2
		ptw2 = (scl - ptw) / 2 + ptw
		ptw3 = (scl - ptw) / 2
		rr = ptw
		rr2 = ptw2
		rr3 = ptw3
		
		' The result indexes totalG; that tablespace gets the full 940-pixel bar.
		max = cl.GetMax(totalG, ts_nameG_count)
		
		G_Clear()
		
		pts = totalG(max) / 1024 / 1024
		
		'縦の軸表示
		g.DrawLine(black_pen, pw, 860, pw + ph_size, 860)
		g.DrawLine(black_pen, pw, 38, pw + ph_size, 38)
		
		'目盛の比例を決定
		total_max_scale = ph_size / pts
		
		'目盛付加
		For j = 0 To Int(pts) Step 10
			axis_x = pw + Int(j * total_max_scale)   '目盛位置算出
			g.DrawLine(black_pen, axis_x, 860, axis_x, 855)
			g.DrawLine(black_pen, axis_x, 38, axis_x, 43)
		Next 
		'目盛付加
		For j = 0 To Int(pts) Step 100
			axis_x = pw + Int(j * total_max_scale)   '目盛位置算出
			axis_y = ts_nameG_count * scl + topspace
			g.DrawLine(axiscorlor, axis_x, axis_y, axis_x, topspace)
			aa = j.ToString()
			Tbanner_length = aa.Length
			g.DrawString(aa, BsmallFS9, BlueS1, axis_x - (Tbanner_length * 4) + 1, 862)
			g.DrawString(aa, BsmallFS9, BlueS1, axis_x - (Tbanner_length * 4) + 1, 20)
		Next 
		
		g.DrawString("目盛りの単位 " & "MB", BsmallFS9, BlueS1, 50, 862)
		'縦の線を表示
		g.DrawLine(axiscorlor, ph, topspace, pw + ph_size + 130, topspace)
		
		For j = 0 To ts_nameG_count - 1
			pth = Int(j * scl) + topspace + ptw3
			'トータルの表示
			pts_total = ph_size * totalG(j) / totalG(max)   '目盛の幅
			g.FillRectangle(BlueS, pw, pth, pts_total, rr)    ' 矩形を塗りつぶす. 色指定
			g.DrawRectangle(Pens.Black, pw, pth, pts_total, rr) '矩形の線を表示
			' The hit area covers the whole total bar.
			HitAreaX(j) = pw
			HitAreaY(j) = pth
			HitAreaW(j) = pts_total
			HitAreaH(j) = rr
			' The yellow segment starts where the used segment ends.
			If RecycleFlag = 1 And RecycleSize(j) > 0 Then
				'使用領域の幅を求める
				Usespace = totalG(j) - freeG(j)
				pts_use = ph_size * Usespace / totalG(max)   '目盛の幅
				g.FillRectangle(BlueS2, pw, pth, pts_use, rr)    ' 矩形を塗りつぶす. 色指定
				g.DrawRectangle(Pens.Black, pw, pth, pts_use, rr) '矩形の線を表示
				
				'Recyclebinの表示
				Recyclespace = RecycleSize(j)
				pts_recycle = ph_size * Recyclespace / totalG(max)   '目盛の幅
				g.FillRectangle(BlueR, pw + pts_use, pth, pts_recycle, rr)    ' 矩形を塗りつぶす. 色指定
				g.DrawRectangle(Pens.Black, pw + pts_use, pth, pts_recycle, rr) '矩形の線を表示
				
				' Separator at the bottom of row j, without the ptw3 offset.
				pth = Int((j + 1) * scl) + topspace
				g.DrawLine(axiscorlor, ph, pth, pw + ph_size + 130, pth)
			Else
				'使用領域の幅を求める
				Usespace = totalG(j) - freeG(j)
				pts_use = ph_size * Usespace / totalG(max)   '目盛の幅
				g.FillRectangle(BlueS2, pw, pth, pts_use, rr)    ' 矩形を塗りつぶす. 色指定
				g.DrawRectangle(Pens.Black, pw, pth, pts_use, rr) '矩形の線を表示
				
				pth = Int((j + 1) * scl) + topspace
				g.DrawLine(axiscorlor, ph, pth, pw + ph_size + 130, pth)
			End If
		Next 
		
		g.DrawString("表領域数 : " & CStr(ts_nameG_count), BsmallFS9, BlueP2, 5, 3)
		'表領域ポインター
		g.FillRectangle(BlueS2, ph + 150, 7, 9, 9)    ' 矩形を塗りつぶす. 色指定
		g.DrawRectangle(Pens.Black, ph + 150, 7, 9, 9) '矩形の線を表示
		g.DrawString("使用領域", BsmallFS9, BlueS1, ph + 162, 3)
		
		'残りのスペースを表示
		g.FillRectangle(BlueS, ph + 260, 7, 9, 9)    ' 矩形を塗りつぶす. 色指定
		g.DrawRectangle(Pens.Black, ph + 260, 7, 9, 9) '矩形の線を表示
		g.DrawString("未使用領域", BsmallFS9, BlueS1, ph + 272, 3)
		
		If RecycleFlag = 1 Then
			g.FillRectangle(BlueR, ph + 370, 7, 9, 9)    ' 矩形を塗りつぶす. 色指定
			g.DrawRectangle(Pens.Black, ph + 370, 7, 9, 9) '矩形の線を表示
			g.DrawString("Recyclebin", BsmallFS9, BlueS1, ph + 382, 3)
		End If
		
		'表領域名
		g.DrawString("表領域名", BsmallFS9, BlueS1, ph, 31)
		
		
		' Fonts shrink as rows get thinner: 7pt above 40 rows, 8pt above 30, otherwise 9pt.
		If ts_nameG_count > 40 Then
			BsmallFS11 = BsmallFS5
		ElseIf ts_nameG_count > 30 Then 
			BsmallFS11 = BsmallFS10
		Else
			BsmallFS11 = BsmallFS9
		End If
		
		' Vertical text offset inside a row; with up to 21 rows the text lines up with the bar's
		' ptw3 offset.
		If ts_nameG_count > 30 Then
			gyou = 0
		ElseIf ts_nameG_count > 21 Then 
			gyou = 2
		Else
			gyou = ptw3
		End If
		
		
		For j = 0 To ts_nameG_count - 1
			'表領域名の表示
			pth = Int(j * scl) + topspace + gyou
			
			' TStotalFG(Unit botom)
			tstotalF = totalG(j) / 1024 / 1024
			tstotalF_keta_view = Format(tstotalF, "######.00 MB")
			
			' TSFree free
			tssizegbF = (totalG(j) - freeG(j)) / totalG(j)
			tssize_view = Format(tssizegbF, " (###.00%)")
			
			tssizegb = (totalG(j) - freeG(j)) / 1024 / 1024
			If RecycleFlag = 0 Then
				tssize_keta = freeG(j) / 1024 / 1024
				
				Usespace_view = Format(tssizegb, "(Use######.00M / ")
				Freespace_view = Format(tssize_keta, "Free######.00M)")
				Usespace_view = Usespace_view & Freespace_view
			Else
				' In recycle view the free figure excludes recycle-bin space, which is listed
				' separately.
				tssize_keta = (freeG(j) - RecycleSize(j)) / 1024 / 1024
				
				Usespace_view = Format(tssizegb, "(Use######.00M / ")
				Recycle_view = Format(RecycleSize(j) / 1024 / 1024, "Recycle#####.00M / ")
				Freespace_view = Format(tssize_keta, "Free######.00M)")
				Usespace_view = Usespace_view & Recycle_view & Freespace_view
			End If
			
			g.DrawString(ts_nameG(j), BsmallFS11, BlueS1, ph, pth)
			g.DrawString(tstotalF_keta_view & tssize_view, BsmallFS11, BlueS1, pw + ph_size + 5, pth)
			' This detail text at x 690 lies over the bar area.
			g.DrawString(Usespace_view, BsmallFS11, BlueP1, 690, pth)
			
		Next 
		tmp = "測定時間 : " & Format(TS_t, "yyyy年M月d日 H:mm:ss tt")
		g.DrawString("全容量と使用率", BsmallFS9, BlueS1, pw + ph_size + 15, 31)
		g.DrawString(tmp, BsmallFS9, BlueS1, 750, 2)
		
		' BsmallFS11 is not disposed on its own because it refers to one of the fonts freed here.
		axiscorlor.Dispose()
		black_pen.Dispose()
		BsmallFS10.Dispose()
		BsmallFS9.Dispose()
		BsmallFS12.Dispose()
		BlueS.Dispose()
		BlueS2.Dispose()
		BlueS1.Dispose()
		BlueP1.Dispose()
		BlueP2.Dispose()
		BlueR.Dispose()
		BsmallFS5.Dispose()
		g.Dispose()
		
		' Button8 is enabled only after a draw that reached this point.
		Button8.Enabled = True
		Label4.Text = "詳しい情報が必要な場合は表領域棒グラフをヒットして下さい。"
		Exit Sub
		
Check2: 
		MsgBox(Err.Number & ":" & Err.Description)
		' The error path frees the same objects through DisposeAll.
		DisposeAll(g, axiscorlor, black_pen, BsmallFS5, BsmallFS9, BsmallFS10, BsmallFS12, BlueS, BlueS2, BlueS1, BlueP1, BlueP2, BlueR)
		
	End Sub
	
	''' <summary>
	''' Disposes each argument in order and skips Nothing entries.
	''' </summary>
	Private Sub DisposeAll(ByVal ParamArray items() As IDisposable)
		For Each item As IDisposable In items
			If item IsNot Nothing Then item.Dispose()
		Next
	End Sub

End Class
