' Routes clicks on Button12 to Button17 to different actions depending on the current screen code
' in AppCode, so one button can print, open page setup, export to Excel, switch a display mode or
' step back a page. The handlers read and flip shared form fields such as SGAFlag, PgaFlag,
' DispMode, FileIoDispMode, the circle sizes and the page number before calling the matching
' redraw routine. The Get*Object functions run stored SQL text, with the tablespace name bound as
' a parameter, and fill the shared Gra_Obj_* arrays with objects that lie within a block range.
' ObjColorSet and GetObjNo then map those object names to colour indices through a growing name
' table. The remaining subs write timestamps to Label5 or PictureBox1 and copy the label text into
' PrintTime.
Imports System.Data.OleDb

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'VB.NET Pop
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        'ｴﾗｰ時の飛び先を指定
        On Error GoTo ErrorHandler
        ' pp is only used by the 85 and 86 branches, which call SubCacheHitCG or FileIoRead on it
        ' before resetting their baselines.
        Dim pp As New SQLClass
        'Sqlモニタ画面
        If AppCode = 60 Then
            Call PrintYokoOut()
        ElseIf AppCode = 61 Then
            Call PrintTateOut()
        ElseIf AppCode = 62 Then
            Call PrintYokoOut()
            'Libcacheモニター
        ElseIf AppCode = 63 Then
            ' The reset runs in a fixed order: TransferBase, then GetCurrentLib, then InitialTime
            ' and ProcessTime set to the same instant so the elapsed span starts at zero. One
            ' display pass follows, and only then is Timer1 re-enabled.
            Call TransferBase()
            Call GetCurrentLib()
            InitialTime = DateTime.Now
            ProcessTime = InitialTime
            Call CurrentLibCacheMoni()
            Timer1.Enabled = True
            Label4.Text = "データはリセットして再計測を開始しました。"
            'FileIoモニター
        ElseIf AppCode = 64 Then
            Call TransferFileBase()
            Call GetCurrentFileIO()
            InitialTime = DateTime.Now
            ProcessTime = InitialTime
            Call CurrentFileIOMoni()
            Timer1.Enabled = True
            Label4.Text = "データはリセットして再計測を開始しました。"
            'Cacheヒット率モニター
        ElseIf AppCode = 65 Then
            Call TransferHitBase()
            Call GetCurrentHit()
            InitialTime = DateTime.Now
            ProcessTime = InitialTime
            ' Unlike codes 63 and 64, this branch empties ListView3 before SubCurrentHitMoni fills
            ' it again.
            ListView3.Items.Clear()
            Call SubCurrentHitMoni()
            Timer1.Enabled = True
            Label4.Text = "データはリセットして再計測を開始しました。"
            'Tablespaceモニター
        ElseIf AppCode = 66 Then
            Call PrintYokoOut()
            'TableRownumモニター
        ElseIf AppCode = 67 Then
            Call PrintYokoOut()
        ElseIf AppCode = 68 Then
            'Sqlトレース時　Box表示を切り替える
            If ButtonFlag1 = 0 Then
                ' ButtonFlag1 value 0 switches to wrapped text with a vertical scrollbar and
                ' stores 1. Any other value switches back to unwrapped text with both scrollbars
                ' and stores 0.
                TextBox1.WordWrap = True
                TextBox1.ScrollBars = ScrollBars.Vertical
                Button12.Text = "Sql単表示"
                ButtonFlag1 = 1
            Else
                TextBox1.ScrollBars = ScrollBars.Both
                TextBox1.WordWrap = False
                Button12.Text = "Sql全表示"
                ButtonFlag1 = 0
            End If
            'RsMonitor
        ElseIf AppCode = 69 Then
            Call PrintTateOut()
            'SGA　表示内容切り替えスイッチ
        ElseIf AppCode = 80 Then
            ' Button12 selects SGAFlag 0 and Button13 selects SGAFlag 1. Pressing the button for
            ' the mode already shown exits at once without redrawing.
            If SGAFlag = 0 Then
                Exit Sub
            Else
                'SGAFlag = 1のとき、0に切り替える
                SGAFlag = 0
                Call SGAProcess()
                Label4.Text = "円棒グラフに切り替えました。"
            End If
            '表・索引の　１頁前移動　
            'C1
        ElseIf AppCode = 82 Then
            ' Each page holds 60 rows, and page p covers indices (p-1)*60 through (p-1)*60+59. For
            ' example, from page 3 the page becomes 2, giving no1 = 60 and no2 = 119. On page 1
            ' nothing changes and only the message is shown.
            If Current_Table_Page_No = 1 Then
                Label4.Text = "現在、表は最初のページを表示しています。"
            Else
                Current_Table_Page_No = Current_Table_Page_No - 1
                Dim no1 As Integer
                Dim No2 As Integer
                no1 = (Current_Table_Page_No - 1) * 60
                no2 = no1 + 59
                Call TableNamePartialDisp(no1, No2, Current_Table_Page_No)
                Label4.Text = "表は前のページへ移動しました。"
            End If
            'C2
        ElseIf AppCode = 83 Then
            ' The same 60-row page arithmetic as code 82, using the same Current_Table_Page_No and
            ' TableNamePartialDisp. Only the message text differs.
            If Current_Table_Page_No = 1 Then
                Label4.Text = "現在、ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄは最初のﾍﾟｰｼﾞを表示しています。"
            Else
                Current_Table_Page_No = Current_Table_Page_No - 1
                Dim no1 As Integer
                Dim No2 As Integer
                no1 = (Current_Table_Page_No - 1) * 60
                no2 = no1 + 59
                Call TableNamePartialDisp(no1, No2, Current_Table_Page_No)
                Label4.Text = "ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄは前のﾍﾟｰｼﾞへ移動しました。"
            End If
            'C4
        ElseIf AppCode = 87 Then
            ' The same 60-row page arithmetic as codes 82 and 83. Only the message text differs.
            If Current_Table_Page_No = 1 Then
                Label4.Text = "現在、索引は最初のﾍﾟｰｼﾞを表示しています。"
            Else
                Current_Table_Page_No = Current_Table_Page_No - 1
                Dim no1 As Integer
                Dim No2 As Integer

                no1 = (Current_Table_Page_No - 1) * 60
                no2 = no1 + 59
                Call TableNamePartialDisp(no1, No2, Current_Table_Page_No)
                Label4.Text = "索引は前のﾍﾟｰｼﾞへ移動しました。"
            End If
            '　キャッシュヒット率　強制再取得・再描画
        ElseIf AppCode = 85 Then
            ' Code 85 runs a full restart: clear the drawing area, reload through pp, rebase the
            ' counters, reset both times, run CacheStartSet and draw. It then enables Timer2
            ' rather than Timer1.
            Call CacheAreaClear()
            'キャッシュヒット率　強制再取得・再描画
            pp.SubCacheHitCG()
            Call TransferHitBase()
            Call GetCurrentHit()
            InitialTime = DateTime.Now
            ProcessTime = InitialTime
            Call CacheStartSet()
            Call SubCurrentHitCG()
            Timer2.Enabled = True
            Label4.Text = "データはリセットして再計測を開始しました。"
            'FileIo　強制再取得・再描画
        ElseIf AppCode = 86 Then
            ' Follows the same steps as code 85, but with the FileIo clear, read, base, start and
            ' draw routines.
            Call FileIoAreaClear()
            pp.FileIoRead()
            Call TransferFileBase()
            Call GetCurrentFileIO()
            InitialTime = DateTime.Now
            ProcessTime = InitialTime
            Call FileIoStartSet()
            Call FileIoDispRD()
            Timer2.Enabled = True
            Label4.Text = "データはリセットして再計測を開始しました。"
        ElseIf AppCode = 88 Then
            'RsMonitor再描画
            Call ZentaiAgain()
            Label4.Text = "再描画しました。データは更新していません。"
        ElseIf AppCode = 91 Then
            ' PgaFlag takes the values 0, 1 and 2, chosen by Button12, Button13 and Button14. A
            ' press that selects the current value exits without redrawing.
            If PgaFlag = 0 Then
                Exit Sub
            Else
                PgaFlag = 0
                Call subPGACG()
                Label4.Text = "通常プロセスとバックグラウンドプロセスを表示しました。"
            End If
        ElseIf AppCode = 93 Then
            Call SessionCGMain2()
            Label4.Text = "再描画しました。データは更新していません。"
        ElseIf AppCode = 94 Then
            Call ProcessCGMain2()
            Label4.Text = "再描画しました。データは更新していません。"
        End If
        ' Leaving here keeps the normal path from falling through into the error handler.
        Exit Sub
ErrorHandler:
        ' A runtime error in any branch shows its number and description and ends the handler.
        ' Flags or fields changed before the error keep their new values.
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    'VB.NET Dialog Pop
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        Dim ccc1 As New Cl1
        'ｴﾗｰ時の飛び先を指定
        On Error GoTo ErrorHandler
        ' For most screen codes Button13 opens a page setup dialog, while codes 63 to 65 print
        ' instead.
        If AppCode = 60 Then
            Call PageSetupDia2()
        ElseIf AppCode = 61 Then
            Call PageSetupDia1()
        ElseIf AppCode = 62 Then
            Call PageSetupDia2()
        ElseIf AppCode = 63 Then
            Call PrintYokoOut()
        ElseIf AppCode = 64 Then
            Call PrintYokoOut()
        ElseIf AppCode = 65 Then
            Call PrintYokoOut()
        ElseIf AppCode = 66 Then
            Call PageSetupDia2()
        ElseIf AppCode = 67 Then
            Call PageSetupDia2()
        ElseIf AppCode = 68 Then
            ' ButtonFlag2 0 means the trace is shown as text. Converting to the table needs
            ' SqlCount above zero, otherwise a warning is shown and nothing changes.
            If ButtonFlag2 = 0 Then
                If SqlCount = 0 Then
                    MsgBox("Sqlトレース・データは現在存在しません", MsgBoxStyle.DefaultButton1, "警告")
                    Exit Sub
                Else
                    Call SqlTraceConv()
                    ButtonFlag2 = 1
                    Button13.Text = "ﾄﾚｰｽBox"
                End If
            Else
                ' Going back to the text box sets AppCodeA to 1. Button14's Excel export for code
                ' 68 refuses to run unless AppCodeA is 2.
                ListView4.Visible = False
                TextBox1.Visible = True
                ButtonFlag2 = 0
                AppCodeA = 1
                Button13.Text = "表へ変換"
            End If
        ElseIf AppCode = 69 Then
            Call PageSetupDia1()
        ElseIf AppCode = 80 Then
            ' SGAFlag 1 is the bar-chart mode that Button12 switches back out of.
            If SGAFlag = 1 Then
                Exit Sub
            Else
                SGAFlag = 1
                Call SGAProcess()
                Label4.Text = "棒グラフに切り替えました。"
            End If
        ElseIf AppCode = 85 Then
            'Cacheﾋｯﾄ率　Cashe描画カウント切り替えスイッチ
            If DispMode = 0 Then
                ' For code 85, Button13 selects DispMode 0 and Button14 selects DispMode 1. A
                ' change clears the area and redraws through SubCurrentHitCG; repeating the
                ' current mode does nothing.
                Exit Sub
            Else
                DispMode = 0
                Call CacheAreaClear()
                Call SubCurrentHitCG()
            End If
        ElseIf AppCode = 86 Then
            'FileIO描画カウント切り替えスイッチ
            If FileIoDispMode = 0 Then
                ' FileIoDispMode follows the same 0/1 scheme as DispMode: clear and redraw only on
                ' a change.
                Exit Sub
            Else
                FileIoDispMode = 0
                Call FileIoAreaClear()
                Call FileIoDispRD()
            End If
        ElseIf AppCode = 91 Then
            If PgaFlag = 1 Then
                Exit Sub
            Else
                PgaFlag = 1
                Call subPGACG()
                Label4.Text = "通常プロセスを表示しました。"
            End If
        ElseIf AppCode = 93 Then
            ' Each press enlarges the circle by 2 until it reaches 42, and Button14 shrinks it by
            ' 2 down to 14. For example, 40 becomes 42 and is redrawn, and a later press at 42
            ' changes nothing. The limits are exact equality tests.
            If SessionCircSize = 42 Then
                Exit Sub
            Else
                SessionCircSize = SessionCircSize + 2
                ' If the size was 0 before the press, it is now 2 and the sub exits without
                ' drawing. The process branch below has no such check.
                If SessionCircSize = 2 Then
                    Exit Sub
                Else
                    Call SessionCGMain2()
                    Label4.Text = "円拡大描画しました。データは更新していません。"
                End If
            End If
        ElseIf AppCode = 94 Then
            If ProcessCircSize = 42 Then
                Exit Sub
            Else
                ProcessCircSize = ProcessCircSize + 2
                Call ProcessCGMain2()
                Label4.Text = "円拡大描画しました。データは更新していません。"
            End If
        End If
        Exit Sub
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

    'VB.NET Dialog EXCEL
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim ccc1 As New Cl1
        'ｴﾗｰ時の飛び先を指定
        On Error GoTo ErrorHandler
        If AppCode = 60 Then
            Call PrintDia2()
        ElseIf AppCode = 61 Then
            Call PrintDia1()
        ElseIf AppCode = 62 Then
            Call PrintDia2()
        ElseIf AppCode = 63 Then
            Call PageSetupDia2()
        ElseIf AppCode = 64 Then
            Call PageSetupDia2()
        ElseIf AppCode = 65 Then
            Call PageSetupDia2()
        ElseIf AppCode = 66 Then
            Call PrintDia2()
        ElseIf AppCode = 67 Then
            Call PrintDia2()
        ElseIf AppCode = 68 Then
            ' Excel output for the SQL trace is only produced while AppCodeA is 2.
            If AppCodeA <> 2 Then
                MsgBox("Ｅｘｃｅｌで作成するデータはありません", MsgBoxStyle.DefaultButton1, "警告")
                Exit Sub
            Else
                Call ccc1.AppCode68Excel()
            End If
        ElseIf AppCode = 69 Then
            Call PrintDia1()
            'Cacheﾋｯﾄ率　Tablespace描画カウント切り替えスイッチ
        ElseIf AppCode = 85 Then
            ' DispMode 1 is the other code-85 drawing mode. The sub returns early if it is already
            ' selected.
            If DispMode = 1 Then
                Exit Sub
            Else
                DispMode = 1
                Call CacheAreaClear()
                Call SubCurrentHitCG()
            End If
        ElseIf AppCode = 86 Then
            'FileIO描画カウント切り替えスイッチ
            If FileIoDispMode = 1 Then
                Exit Sub
            Else
                FileIoDispMode = 1
                Call FileIoAreaClear()
                Call FileIoDispRD()
            End If
        ElseIf AppCode = 91 Then
            ' PgaFlag 2 selects the background-process view.
            If PgaFlag = 2 Then
                Exit Sub
            Else
                PgaFlag = 2
                Call subPGACG()
                Label4.Text = "バックグラウンドプロセスを表示しました。"
            End If
        ElseIf AppCode = 93 Then
            ' Shrinks by 2 per press and stops at 14. For example, 16 becomes 14 and is redrawn,
            ' and a later press at 14 does nothing.
            If SessionCircSize = 14 Then
                Exit Sub
            Else
                SessionCircSize = SessionCircSize - 2
                Call SessionCGMain2()
                Label4.Text = "円縮小描画しました。データは更新していません。"
            End If
        ElseIf AppCode = 94 Then
            If ProcessCircSize = 14 Then
                Exit Sub
            Else
                ProcessCircSize = ProcessCircSize - 2
                Call ProcessCGMain2()
                Label4.Text = "円縮小描画しました。データは更新していません。"
            End If
        End If
        Exit Sub
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

    'VB.NET Grapf3D or Grapf2D
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        'ｴﾗｰ時の飛び先を指定
        On Error GoTo ErrorHandler
        Dim ccc1 As New Cl1
        ' Button15 exports to Excel through Cl1 for codes 60, 61, 62, 66, 67 and 69, and opens a
        ' print dialog for codes 63 to 65.
        If AppCode = 60 Then
            Call ccc1.AppCode60Excel()
        ElseIf AppCode = 61 Then
            Call ccc1.AppCode61Excel()
        ElseIf AppCode = 62 Then
            Call ccc1.AppCode62Excel()
        ElseIf AppCode = 63 Then
            Call PrintDia2()
        ElseIf AppCode = 64 Then
            Call PrintDia2()
        ElseIf AppCode = 65 Then
            Call PrintDia2()
        ElseIf AppCode = 66 Then
            Call ccc1.AppCode66Excel()
        ElseIf AppCode = 67 Then
            Call ccc1.AppCode67Excel()
        ElseIf AppCode = 68 Then
            Call PrintYokoOut()
        ElseIf AppCode = 69 Then
            Call ccc1.AppCode69Excel()
        ElseIf AppCode = 93 Then
            'セッションの状態：表２へ
            SessionGraphType = 1
            ' Setting SessionGraphType to 1 comes before SessionCG2. Button16 sets it to 2 and
            ' draws through SessionCGMain instead.
            Call SessionCG2()
        ElseIf AppCode = 94 Then
            'プロセスの状況：表２へ
            ProcessGraphType = 1
            Call ProcessCG2()
        End If
        Exit Sub
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
    End Sub

    '　Excelマクロ起動、FileIoの詳細項目表示
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        ' This handler has no On Error handler; only the file write below is guarded, by
        ' Try/Catch.
        Dim ccc1 As New Cl1
        Dim kake As String
        Dim Naibuhandle As Integer

        If AppCode = 61 Then
            If SqlComm = "" Then
                MsgBox(" Sqlデータは作成せれていません。 ", MsgBoxStyle.DefaultButton1, "注意")
            Else
                ' InputBox returns an empty string both on cancel and on empty input, and both are
                ' treated as cancelled. A bare name is a relative path, so the file is created in
                ' the current directory, and Output mode replaces any existing file.
                kake = InputBox("作成するSQLのファイル名を入力して下さい。ファイル名のみ入力。", "ファイル名入力", "", -1, -1)
                If kake = "" Then
                    MsgBox("処理はユーザによって中断されました。", MsgBoxStyle.DefaultButton1, "情報")
                    Exit Sub
                End If
                Try
                    ' FreeFile supplies an unused file number for the legacy FileOpen, PrintLine
                    ' and FileClose calls.
                    Naibuhandle = FreeFile()
                    FileOpen(Naibuhandle, kake, OpenMode.Output)
                    PrintLine(Naibuhandle, SqlComm)
                    FileClose(Naibuhandle)
                    MsgBox("ファイル " + kake + " はカレントディレクトリに作成されました。", MsgBoxStyle.DefaultButton1, "結果情報")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Else
            If AppCode = 63 Then
                ccc1.AppCode63Excel()
            ElseIf AppCode = 64 Then
                ccc1.AppCode64Excel()
            ElseIf AppCode = 65 Then
                ccc1.AppCode65Excel()
            ElseIf AppCode = 68 Then
                Call PageSetupDia2()
            ElseIf AppCode = 69 Then
                ' 1 - RsMoniFlag flips 0 to 1 and 1 to 0 before SubRsMonitor redraws.
                RsMoniFlag = 1 - RsMoniFlag
                Call SubRsMonitor()
            ElseIf AppCode = 93 Then
                'セッションの状態：棒へ
                SessionGraphType = 2
                ' Stores bar mode 2 before SessionCGMain redraws, mirroring the table mode 1 set
                ' by Button15.
                Call SessionCGMain()
            ElseIf AppCode = 94 Then
                'プロセスの状況：棒へ
                ProcessGraphType = 2
                Call ProcessCGMain()
            End If
        End If
    End Sub

    'VB.NET Backgroundの表示
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        ' The background flags toggle between 0 and 1 and the caption changes with them. Any other
        ' flag value is left as it is, but the graph is still redrawn. Codes other than 93 and 94
        ' do nothing.
        If AppCode = 93 Then
            'セッションの状態：円欄背景
            If SessionBGFlag = 0 Then
                SessionBGFlag = 1
                Button17.Text = "BG非表示"
            ElseIf SessionBGFlag = 1 Then
                SessionBGFlag = 0
                Button17.Text = "BG表示"
            End If
            Call SessionCGMain()
        ElseIf AppCode = 94 Then
            'プロセスの状況：円欄背景
            If ProcessBGFlag = 0 Then
                ProcessBGFlag = 1
                Button17.Text = "BG非表示"
            ElseIf ProcessBGFlag = 1 Then
                ProcessBGFlag = 0
                Button17.Text = "BG表示"
            End If
            Call ProcessCGMain()
        Else
            Exit Sub
        End If

    End Sub

    '　オブジェクト名の取得
    Public Function GetTableObject(ByVal TsName As String, ByVal BlStart As Integer, ByVal BlStop As Integer) As Integer
        ' Returns the number of rows stored and fills Gra_Obj_Id, Gra_Obj_Blocks, Gra_Obj_Name and
        ' Gra_Obj_Select_Flag from index 0 upward.
        Dim i As Integer
        Dim Block_Id As Long
        Dim Blocks As Long
        Dim Num As Integer
        Dim kake As String
        Dim BlockSt As String
        Dim BlockE As String

        Dim SQLstat As String

        BlockSt = BlStart.ToString
        BlockE = BlStop.ToString

        ' SQL(54) must end in a comparison for the ? placeholder. OleDb binds ? markers by
        ' position, not by the name given to AddWithValue. BlStart is appended as the text of an
        ' Integer, and rows come back sorted by BLOCK_ID.
        SQLstat = SQL(54) & "? AND BLOCK_ID >= " & BlockSt & " "
        SQLstat = SQLstat & " ORDER BY BLOCK_ID "
        ' oleCmd and oleReader are form-level fields shared with the other query functions, so the
        ' previous command object is replaced here.
        oleCmd = New OleDbCommand(SQLstat, oleCn)
        oleCmd.Parameters.AddWithValue("TsName", TsName)
        oleReader = oleCmd.ExecuteReader()

        Num = 1
        i = 0
        ' Gra_Obj_Table_Count is the size of GetObjNo's name table, so this clears the colour
        ' mapping.
        Gra_Obj_Table_Count = 0
        Do While oleReader.Read
            ' GetValue returns Object, and assigning it to Long relies on implicit conversion.
            Block_Id = oleReader.GetValue(0)
            Blocks = oleReader.GetValue(1)

            ' Rows starting after BlStop are skipped, while reading continues. Extents that end at
            ' or before BlStop are kept whole; longer ones are clipped to BlStop - Block_Id. For
            ' example, with BlStop 1000, an extent at 990 of 20 blocks ends at 1010, so 10 blocks
            ' are stored.
            If Block_Id <= BlStop Then
                If Block_Id + Blocks <= BlStop Then
                    Gra_Obj_Id(i) = Block_Id
                    Gra_Obj_Blocks(i) = Blocks
                    Gra_Obj_Name(i) = oleReader.GetValue(2)
                    kake = Gra_Obj_Name(i)
                    Gra_Obj_Select_Flag(i) = 0
                    i = i + 1
                Else
                    Gra_Obj_Id(i) = Block_Id
                    Gra_Obj_Blocks(i) = BlStop - Block_Id
                    Gra_Obj_Name(i) = oleReader.GetValue(2)
                    kake = Gra_Obj_Name(i)
                    Gra_Obj_Select_Flag(i) = 0
                    i = i + 1
                End If
            End If
        Loop
        ' This function has no On Error handler, so a database error goes to the caller instead of
        ' being shown here.
        oleReader.Close()
        oleCmd.Dispose()
        Num = 0    ' Block_Id    Blocks  Object_Name

        ' i is both the count of filled entries and the index one past the last stored entry.
        GetTableObject = i
    End Function

    '　オブジェクト名の取得
    'ロールバック
    Public Function GetRollBackObject(ByVal TsName As String, ByVal BlStart As Integer, ByVal BlStop As Integer) As Integer
        'ｴﾗｰ時の飛び先を指定
        On Error GoTo ErrorHandler
        ' Works like GetTableObject but runs SQL(82), converts values with CLng and leaves
        ' Gra_Obj_Select_Flag untouched.
        Dim Block_Id As Long
        Dim i As Integer
        Dim Blocks As Long
        Dim Num As Integer
        Dim kake As String
        Dim BlockSt As String
        Dim BlockE As String

        Dim SQLstat As String

        BlockSt = BlStart.ToString
        BlockE = BlStop.ToString

        SQLstat = SQL(82) & "? AND BLOCK_ID >= " & BlockSt & " "
        SQLstat = SQLstat & " ORDER BY BLOCK_ID "

        oleCmd = New OleDbCommand(SQLstat, oleCn)
        oleCmd.Parameters.AddWithValue("TsName", TsName)
        oleReader = oleCmd.ExecuteReader()

        Num = 1
        i = 0
        Gra_Obj_Table_Count = 0
        Do While oleReader.Read
            ' The clipping rule is the same as in GetTableObject. An extent ending exactly at
            ' BlStop counts as inside.
            Block_Id = CLng(oleReader.GetValue(0))
            Blocks = CLng(oleReader.GetValue(1))
            If Block_Id <= BlStop Then
                If Block_Id + Blocks <= BlStop Then
                    Gra_Obj_Id(i) = Block_Id
                    Gra_Obj_Blocks(i) = Blocks
                    Gra_Obj_Name(i) = oleReader.GetValue(2)
                    kake = Gra_Obj_Name(i)
                    i = i + 1
                Else
                    Gra_Obj_Id(i) = Block_Id
                    Gra_Obj_Blocks(i) = BlStop - Block_Id
                    Gra_Obj_Name(i) = oleReader.GetValue(2)
                    kake = Gra_Obj_Name(i)
                    i = i + 1
                End If
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        Num = 0 ' Block_Id    Blocks  Object_Name
        GetRollBackObject = i


        Exit Function
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
        ' Num is 1 only between ExecuteReader and the normal cleanup, so the handler closes the
        ' reader only if it is still open. The function then returns the Integer default of 0.
        If Num = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            Num = 0
        End If
    End Function

    '　オブジェクト名の取得
    '索引
    Public Function GetIndexObject(ByVal TsName As String, ByVal BlStart As Integer, ByVal BlStop As Integer) As Integer
        'ｴﾗｰ時の飛び先を指定
        On Error GoTo ErrorHandler
        ' Works like GetRollBackObject but runs SQL(83), with implicit conversions as in
        ' GetTableObject.
        Dim Block_Id As Long
        Dim i As Integer
        Dim Blocks As Long
        Dim Num As Integer
        Dim kake As String
        Dim BlockSt As String
        Dim BlockE As String

        Dim SQLstat As String

        BlockSt = BlStart.ToString
        BlockE = BlStop.ToString
        SQLstat = SQL(83) & "? AND BLOCK_ID >= " & BlockSt & " "
        SQLstat = SQLstat & " ORDER BY BLOCK_ID "

        oleCmd = New OleDbCommand(SQLstat, oleCn)
        oleCmd.Parameters.AddWithValue("TsName", TsName)
        oleReader = oleCmd.ExecuteReader()

        Num = 1
        i = 0
        Gra_Obj_Table_Count = 0
        Do While oleReader.Read
            Block_Id = oleReader.GetValue(0)
            Blocks = oleReader.GetValue(1)
            If Block_Id <= BlStop Then
                If Block_Id + Blocks <= BlStop Then
                    Gra_Obj_Id(i) = Block_Id
                    Gra_Obj_Blocks(i) = Blocks
                    Gra_Obj_Name(i) = oleReader.GetValue(2)
                    kake = Gra_Obj_Name(i)
                    i = i + 1
                Else
                    Gra_Obj_Id(i) = Block_Id
                    Gra_Obj_Blocks(i) = BlStop - Block_Id
                    Gra_Obj_Name(i) = oleReader.GetValue(2)
                    kake = Gra_Obj_Name(i)
                    i = i + 1
                End If
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        Num = 0 ' Block_Id    Blocks  Object_Name   SEGMENT_TYPE
        GetIndexObject = i


        Exit Function
ErrorHandler:
        MsgBox(Err.Number & ":" & Err.Description)
        ' Uses the same Num guard as GetRollBackObject; after an error the function returns 0.
        If Num = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            Num = 0
        End If
    End Function

    '表名と色関連付け
    Public Function ObjColorSet() As Integer
        ' Clears the name table, then gives each of the first Gra_Obj_Count objects the table
        ' index of its name as its colour. Indices follow first appearance, so the names A, B, A
        ' get colours 0, 1, 0.
        Dim j As Integer
        Dim kake As Integer
        Gra_Obj_Table_Count = 0
        For j = 0 To Gra_Obj_Count - 1
            kake = GetObjNo(Gra_Obj_Name(j))
            Gra_Obj_Color(j) = kake
            ' Returns -1 as soon as an index exceeds Gra_Obj_Table_Max, leaving later colours
            ' unset; otherwise the result is 0.
            If kake > Gra_Obj_Table_Max Then
                Return -1
            End If
        Next j
        Return 0
    End Function
    '表名と色関連付け
    Public Function GetObjNo(ByVal ObjName As String) As Integer
        ' Searches the first Gra_Obj_Table_Count names in order. A match returns the existing
        ' index; otherwise the name is appended and its new index returned. The count-0 branch is
        ' the same append at slot 0.
        Dim i As Integer
        If Gra_Obj_Table_Count = 0 Then
            Gra_Obj_Name_Table(0) = ObjName
            Gra_Obj_Table_Count += 1
            Return 0
        Else
            For i = 0 To Gra_Obj_Table_Count - 1
                If ObjName = Gra_Obj_Name_Table(i) Then
                    Return i
                End If
            Next i
            Gra_Obj_Name_Table(Gra_Obj_Table_Count) = ObjName
            Gra_Obj_Table_Count = Gra_Obj_Table_Count + 1
            Return Gra_Obj_Table_Count - 1
        End If
    End Function

    'タイムスタンプ表示（通常の印刷時）
    Public Sub CharTimeDisp()
        ' Label5.Text = kake converts the DateTime with the current culture. PrintTime receives
        ' exactly the text shown on the label.
        Dim kake As DateTime
        kake = Now
        Label5.Left = 750
        Label5.Visible = True
        Label5.Text = kake
        PrintTime = Label5.Text
    End Sub

    'タイムスタンプ表示（処理時間）
    Public Sub ProcessTimeDisp()
        ' Uses the same stamp as CharTimeDisp, with a prefix and the label moved right to 880.
        Dim kake As DateTime
        kake = Now
        Label5.Left = 880
        Label5.Visible = True
        Label5.Text = "実行時間 : " & kake
        PrintTime = Label5.Text
    End Sub

    ''' <summary>
    ''' Shows only the date, with month and day written without leading zeros, and copies that text
    ''' into PrintTime.
    ''' </summary>
    Public Sub ProcessDateDisp()
        Dim tTime As String
        Dim kake As DateTime
        kake = Now
        tTime = "実行日:" & Format(kake, "yyyy年M月d日")
        Label5.Left = 750
        Label5.Visible = True
        Label5.Text = tTime
        PrintTime = Label5.Text
    End Sub

    'タイムスタンプ表示（印刷終了時間）
    Public Sub GraphTimeDisp()
        ' Draws directly on PictureBox1 through CreateGraphics. Such drawing is not retained, so a
        ' repaint of the control erases it.
        Dim gra As Graphics
        gra = PictureBox1.CreateGraphics
        Dim br1 As New SolidBrush(Color.Black)
        Dim br2 As New SolidBrush(Color.Azure)
        Dim myFont As New Font("Times New Roman", 9)
        Dim kake As DateTime
        Dim tTime As String
        kake = Now
        tTime = Format(kake, "yyyy年M月d日 H:mm:ss tt")
        ' The Azure rectangle, 180 by 12 at (1050,2), covers the previous stamp before the new
        ' text is drawn at the same point.
        gra.FillRectangle(br2, 1050, 2, 180, 12)
        gra.DrawString(tTime, myFont, br1, 1050, 2)
        ' The font, brushes and Graphics are released once the stamp is drawn.
        myFont.Dispose()
        br1.Dispose()
        br2.Dispose()
        gra.Dispose()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub
End Class
