' Three button handlers change what they do according to the shared AppCode value, so one button
' can open page setup, pause a monitor timer, switch a graph mode or page through a list,
' depending on the active screen. For codes 1 to 19 and 100, Button9, Button10 and Button11 open
' page setup, open the print dialog and call the matching Cl1 routine. Codes 60 to 69 drive
' Timer1, and codes 80 to 94 mostly drive Timer2. Timer1Flag and Timer2Flag record whether each
' timer is meant to run, and the handlers read them to put a timer back after a prompt is
' cancelled. The paging codes share Current_Table_Page_No, Total_table_page and
' Gra_Obj_Table_Count with TableNamePartialDisp.
Imports VB = Microsoft.VisualBasic
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Windows.Forms

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stop and setup button: it opens a page setup dialog for codes 1 to 19 and 100, stops the
    ''' timer on the timer screens, asks for a new Timer2 interval for 80, 88 to 91, 93 and 94, and
    ''' switches graph modes for 81 to 84 and 87.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click

        ' Any runtime error in a branch, including a rejected timer interval, jumps to err and is
        ' shown as number and description. The Exit Sub before the label keeps the normal path
        ' from reaching the message box.
        On Error GoTo err

        ' Codes 4, 6 to 8, 10 to 17 and 19 use PageSetupDia2. Codes 1 to 3, 5, 9, 18 and 100 use
        ' PageSetupDia1.
        If AppCode = 1 Then

            PageSetupDia1()

        ElseIf AppCode = 2 Then

            PageSetupDia1()

        ElseIf AppCode = 3 Then

            PageSetupDia1()

        ElseIf AppCode = 4 Then

            PageSetupDia2()

        ElseIf AppCode = 5 Then

            PageSetupDia1()

        ElseIf AppCode = 6 Then

            PageSetupDia2()

        ElseIf AppCode = 7 Then

            PageSetupDia2()

        ElseIf AppCode = 8 Then

            PageSetupDia2()

        ElseIf AppCode = 9 Then

            PageSetupDia1()

        ElseIf AppCode = 10 Then

            PageSetupDia2()

        ElseIf AppCode = 11 Then

            PageSetupDia2()

        ElseIf AppCode = 12 Then

            PageSetupDia2()

        ElseIf AppCode = 13 Then

            PageSetupDia2()

        ElseIf AppCode = 14 Then

            PageSetupDia2()

        ElseIf AppCode = 15 Then

            PageSetupDia2()

        ElseIf AppCode = 16 Then

            PageSetupDia2()

        ElseIf AppCode = 17 Then

            PageSetupDia2()

        ElseIf AppCode = 18 Then

            PageSetupDia1()

        ElseIf AppCode = 19 Then

            PageSetupDia2()

        ElseIf AppCode = 60 Or AppCode = 61 Or AppCode = 62 Then

            ' Clearing Timer1Flag as well as disabling Timer1 stops the cancel and interval paths
            ' in Button11 from switching the timer back on.
            Timer1.Enabled = False
            Label4.Text = "タイマーは停止しました。"
            Timer1Flag = 0

        ElseIf AppCode = 63 Or AppCode = 64 Or AppCode = 65 Then

            Timer1.Enabled = False
            Timer1Flag = 0
            Label4.Text = "タイマーは停止しました。"

        ElseIf AppCode = 66 Or AppCode = 67 Or AppCode = 68 Then

            Timer1.Enabled = False
            Timer1Flag = 0
            Label4.Text = "タイマーは停止しました。"

        ElseIf AppCode = 69 Then

            Timer1.Enabled = False
            Timer1Flag = 0
            Label4.Text = "タイマーは停止しました。"

        ElseIf AppCode = 80 Then

            Dim sInput As String
            Dim WorkDbl As Single

            ' Timer2 is paused while the prompt is open only if Timer2Flag marks it as running, so
            ' the restore below never starts a timer that was stopped.
            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            sInput = InputBox$("タイマー時間を秒で入力して下さい", "タイマー入力ボックス")

            ' SGAProcess is called after the prompt closes, whether the user entered a value or
            ' cancelled.
            SGAProcess()

            ' An empty string covers both Cancel and OK with no text. In either case Timer2 is put
            ' back as it was and nothing else changes.
            If sInput = "" Then
                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")
                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If
                Exit Sub
            End If

            ' Val reads the leading number, so "2.5" gives 2500 ms. Non-numeric or zero input
            ' gives an Interval below 1, which the setter rejects, and control goes to err with
            ' Timer2 restored to its earlier state and interval.
            WorkDbl = Val(sInput)
            WorkDbl = (WorkDbl * 1000)
            ' Timer2 is re-enabled before the new Interval is assigned, so a rejected value still
            ' leaves the timer running as before.
            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If
            Timer2.Interval = WorkDbl
            ' Here Timer2Interval holds milliseconds, the same unit as Timer2.Interval. Codes 85
            ' and 86 in Button11 store seconds in it instead.
            Timer2Interval = WorkDbl
            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

        ElseIf AppCode = 81 Then

            ' Setting TsGraphFlag to 0 and redrawing with G_TableSpace switches the tablespace
            ' view to hide segments.
            TsGraphFlag = 0
            Label4.Text = "セグメント非表示モードに切り替えました。"
            G_TableSpace()

        ElseIf AppCode = 82 Then

            ' TbGraphFlag 1 with TbCadFlag 0 selects the table graph without extents. Button10
            ' sets TbCadFlag back to 1 for code 82.
            TbGraphFlag = 1
            TbCadFlag = 0
            Label4.Text = "エクステント非表示モードに切り替えました。"
            G_Table82()

        ElseIf AppCode = 83 Then

            ' Code 83 sets the same table flags as 82 but redraws with G_Rollback83. Button10 has
            ' no branch for 83.
            TbGraphFlag = 1
            TbCadFlag = 0
            Label4.Text = "エクステント非表示モードに切り替えました。"
            G_Rollback83()

        ElseIf AppCode = 87 Then

            ' On the index screen the extent switch is IndCadFlag rather than TbCadFlag. Button10
            ' sets it back to 1 and redraws through G_IndexCad.
            TbGraphFlag = 1
            IndCadFlag = 0
            Label4.Text = "エクステント非表示モードに切り替えました。"
            G_Index87()

        ElseIf AppCode = 84 Then

            ' On the first tablespace page, the selected tablespace (TableSpaceName84,
            ' TableSpacei84) is redrawn with TableSpaceUseFlag 1, and Button10 redraws it with 0.
            ' On other pages, RecycleFlag is set and the whole tablespace graph is redrawn
            ' instead.
            If ts_page = 1 Then
                TableSpaceUseFlag = 1
                SelectTablespace(TableSpaceName84, TableSpacei84)
                Label4.Text = "使用域を拡大作図しました。"
            Else
                RecycleFlag = 1
                TableSpaceGraph()
            End If

        ElseIf AppCode = 85 Then

            ' Codes 85 and 86 stop Timer2 without checking its flag and clear Timer2Flag. The
            ' resume branches in Button10 are their counterpart.
            Timer2.Enabled = False
            Timer2Flag = 0
            Label4.Text = "タイマーは停止しました。"

        ElseIf AppCode = 86 Then

            Timer2.Enabled = False
            Timer2Flag = 0
            Label4.Text = "タイマーは停止しました。"

        ElseIf AppCode = 88 Then

            Dim sInput As String
            Dim WorkDbl As Single

            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            sInput = InputBox$("タイマー時間を秒で入力して下さい", "タイマー入力ボックス")

            ' ZentaiAgain is called between the prompt and the cancel check, so it runs even when
            ' the user cancels.
            ZentaiAgain()

            If sInput = "" Then
                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")
                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If
                Exit Sub
            End If

            WorkDbl = Val(sInput)
            WorkDbl = (WorkDbl * 1000)
            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If

            Timer2.Interval = WorkDbl
            Timer2Interval = WorkDbl

            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

        ElseIf AppCode = 89 Then

            Dim sInput As String
            Dim WorkDbl As Single

            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            sInput = InputBox$("タイマー時間を秒で入力して下さい", "タイマー入力ボックス")

            ' Unlike 80, 88, 93 and 94, code 89 has no drawing call before this check, so a cancel
            ' returns without redrawing anything.
            If sInput = "" Then
                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")
                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If
                Exit Sub
            End If

            WorkDbl = Val(sInput)
            WorkDbl = (WorkDbl * 1000)
            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If
            Timer2.Interval = WorkDbl
            Timer2Interval = WorkDbl
            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

            ' G_Rollback89 is reached only after the interval was accepted. A cancel or a rejected
            ' interval leaves it uncalled.
            G_Rollback89()

        ElseIf AppCode = 90 Then

            Dim sInput As String
            Dim WorkDbl As Single

            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            sInput = InputBox$("タイマー時間を秒で入力して下さい", "タイマー入力ボックス")

            If sInput = "" Then
                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")
                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If
                Exit Sub
            End If

            WorkDbl = Val(sInput)
            WorkDbl = (WorkDbl * 1000)
            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If
            Timer2.Interval = WorkDbl
            Timer2Interval = WorkDbl
            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

            ' SubCursorCG runs only after a successful interval change, as with G_Rollback89 for
            ' code 89.
            SubCursorCG()

        ElseIf AppCode = 91 Then

            Dim sInput As String
            Dim WorkDbl As Single

            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            sInput = InputBox$("タイマー時間を秒で入力して下さい", "タイマー入力ボックス")

            If sInput = "" Then
                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")
                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If
                Exit Sub
            End If

            WorkDbl = Val(sInput)
            WorkDbl = (WorkDbl * 1000)
            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If
            Timer2.Interval = WorkDbl
            Timer2Interval = WorkDbl
            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

            ' subPGACG runs only after a successful interval change; a cancel or an error skips
            ' it.
            subPGACG()

        ElseIf AppCode = 92 Then

            ' Code 92 redraws with SelectUserUseCG and does no timer work. Button10 calls the same
            ' routine and also enables Button8 and Button9.
            SelectUserUseCG()

            Label4.Text = "再描画しました。"

        ElseIf AppCode = 93 Or AppCode = 94 Then

            Dim sInput As String
            Dim WorkDbl As Single

            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            sInput = InputBox$("タイマー時間を秒で入力して下さい", "タイマー入力ボックス")

            ' SessionCGMain is called before the cancel check, as SGAProcess is for code 80, so it
            ' also runs on cancel.
            SessionCGMain()

            If sInput = "" Then
                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")
                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If
                Exit Sub
            End If

            WorkDbl = Val(sInput)

            WorkDbl = (WorkDbl * 1000)

            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If

            Timer2.Interval = WorkDbl
            Timer2Interval = WorkDbl

            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

        ElseIf AppCode = 95 Then

            TableColDisp()

        ElseIf AppCode = 100 Then

            PageSetupDia1()

        End If

        Exit Sub

err: MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' Resume and print button: it opens a print dialog for codes 1 to 19 and 100, resumes Timer1
    ''' or Timer2 on the monitor screens, stops Timer2 for 80 and for the 88 to 94 group, and
    ''' switches graph modes for 81, 82, 84, 87 and 92.
    ''' </summary>
    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click

        On Error GoTo err

        ' The print dialog choice mirrors the page setup choice in Button9: PrintDia2 for 4, 6 to
        ' 8, 10 to 17 and 19, and PrintDia1 for the rest.
        If AppCode = 1 Then

            PrintDia1()

        ElseIf AppCode = 2 Then

            PrintDia1()

        ElseIf AppCode = 3 Then

            PrintDia1()

        ElseIf AppCode = 4 Then

            PrintDia2()

        ElseIf AppCode = 5 Then

            PrintDia1()

        ElseIf AppCode = 6 Then

            PrintDia2()

        ElseIf AppCode = 7 Then

            PrintDia2()

        ElseIf AppCode = 8 Then

            PrintDia2()

        ElseIf AppCode = 9 Then

            PrintDia1()

        ElseIf AppCode = 10 Then

            PrintDia2()

        ElseIf AppCode = 11 Then

            PrintDia2()

        ElseIf AppCode = 12 Then

            PrintDia2()

        ElseIf AppCode = 13 Then

            PrintDia2()

        ElseIf AppCode = 14 Then

            PrintDia2()

        ElseIf AppCode = 15 Then

            PrintDia2()

        ElseIf AppCode = 16 Then

            PrintDia2()

        ElseIf AppCode = 17 Then

            PrintDia2()

        ElseIf AppCode = 18 Then

            PrintDia1()

        ElseIf AppCode = 19 Then

            PrintDia2()

        ElseIf AppCode = 60 Or AppCode = 61 Or AppCode = 62 Then

            ' Resume sets both Timer1.Enabled and Timer1Flag, so a later interval prompt in
            ' Button11 pauses the timer and then restores it.
            Timer1.Enabled = True
            Timer1Flag = 1
            Label4.Text = "処理を再開しました。"

        ElseIf AppCode = 63 Or AppCode = 64 Or AppCode = 65 Then

            Timer1.Enabled = True
            Timer1Flag = 1
            Label4.Text = "処理を再開しました。"

        ElseIf AppCode = 66 Or AppCode = 67 Or AppCode = 68 Or AppCode = 69 Then

            Timer1.Enabled = True
            Timer1Flag = 1
            Label4.Text = "処理を再開しました。"

        ElseIf AppCode = 80 Then

            ' For code 80, Timer2 is stopped only if it is flagged as running, and no message is
            ' shown. Button11 starts it again.
            If Timer2Flag = 1 Then
                Timer2.Enabled = False
                Timer2Flag = 0
            End If

        ElseIf AppCode = 81 Then

            ' Setting TsGraphFlag2 to 1 turns on extent display and makes Button9 visible.
            ' Button11 sets the flag back to 0.
            TsGraphFlag2 = 1
            Button9.Visible = True
            Label4.Text = "エクステント表示モードに切り替えました。"
            G_TableSpace()

        ElseIf AppCode = 82 Then

            ' Table extents are turned back on with TbCadFlag 1 and redrawn through G_TableCad
            ' rather than G_Table82.
            TbCadFlag = 1
            G_TableCad()

        ElseIf AppCode = 87 Then

            IndCadFlag = 1
            G_IndexCad()

        ElseIf AppCode = 84 Then

            ' This is the standard used-area drawing of the tablespace that Button9 enlarges.
            ' Unlike Button9, it does not check ts_page.
            TableSpaceUseFlag = 0
            SelectTablespace(TableSpaceName84, TableSpacei84)
            Label4.Text = "使用域標準作図しました。"

        ElseIf AppCode = 85 Then

            ' Resume for 85 and 86 sets Timer2Flag, so the interval prompts in Button11 restore
            ' the timer after a cancel.
            Timer2.Enabled = True
            Timer2Flag = 1
            Label4.Text = "処理を再開しました。"

        ElseIf AppCode = 86 Then

            Timer2.Enabled = True
            Timer2Flag = 1
            Label4.Text = "処理を再開しました。"

        ElseIf AppCode = 88 Or AppCode = 89 Or AppCode = 90 Or AppCode = 91 Or AppCode = 93 Or AppCode = 94 Then

            ' Only a running Timer2 is stopped and reported. When Timer2Flag is already 0, nothing
            ' happens and no message is shown.
            If Timer2Flag = 1 Then
                Timer2.Enabled = False
                Timer2Flag = 0
                Label4.Text = "タイマーは停止しました。"
            End If

        ElseIf AppCode = 92 Then

            SelectUserUseCG()
            Label4.Text = "前画面を表示しました。"
            ' Both buttons are enabled again after the previous view is shown.
            Button8.Enabled = True
            Button9.Enabled = True

        ElseIf AppCode = 100 Then

            PrintDia1()

        End If

        Exit Sub

err: MsgBox(Err.Number & ":" & Err.Description)

    End Sub

    ''' <summary>
    ''' Third action button: for codes 1 to 19 and 100 it calls the matching method on a new Cl1
    ''' instance. It also sets timer intervals for 60 to 69, 85 and 86, starts Timer2 for 80 and for
    ''' 88 to 94, and moves to the next 60-item page for 82, 83 and 87.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click

        On Error GoTo err

        ' A new Cl1 is created on every click, including for codes that never use it.
        Dim clExcel As New Cl1

        ' Each of codes 1 to 19 calls the Cl1 method whose number matches AppCode.
        If AppCode = 1 Then

            Dim wLisence As Integer
            wLisence = Lisence

            clExcel.AppCode1Excel()

            Exit Sub

        ElseIf AppCode = 2 Then

            clExcel.AppCode2Excel()

            Exit Sub

        ElseIf AppCode = 3 Then

            clExcel.AppCode3Excel()

            Exit Sub

        ElseIf AppCode = 4 Then

            clExcel.AppCode4Excel()

            Exit Sub

        ElseIf AppCode = 5 Then

            clExcel.AppCode5Excel()

            Exit Sub

        ElseIf AppCode = 6 Then

            clExcel.AppCode6Excel()

            Exit Sub

        ElseIf AppCode = 7 Then

            clExcel.AppCode7Excel()

        ElseIf AppCode = 8 Then

            clExcel.AppCode8Excel()

            Exit Sub

        ElseIf AppCode = 9 Then

            clExcel.AppCode9Excel()

            Exit Sub

        ElseIf AppCode = 10 Then

            clExcel.AppCode10Excel()

            Exit Sub

        ElseIf AppCode = 11 Then

            clExcel.AppCode11Excel()

            Exit Sub

        ElseIf AppCode = 12 Then

            clExcel.AppCode12Excel()

            Exit Sub

        ElseIf AppCode = 13 Then

            clExcel.AppCode13Excel()

            Exit Sub

        ElseIf AppCode = 14 Then

            clExcel.AppCode14Excel()

            Exit Sub

        ElseIf AppCode = 15 Then

            clExcel.AppCode15Excel()

            Exit Sub

        ElseIf AppCode = 16 Then

            clExcel.AppCode16Excel()

            Exit Sub

        ElseIf AppCode = 17 Then

            clExcel.AppCode17Excel()

            Exit Sub

        ElseIf AppCode = 18 Then

            clExcel.AppCode18Excel()

            Exit Sub

        ElseIf AppCode = 19 Then

            clExcel.AppCode19Excel()

            Exit Sub

        ElseIf AppCode = 60 Or AppCode = 61 Or AppCode = 62 Then

            ' Timer1 is paused only when flagged as running, so no tick fires while the prompt is
            ' open.
            If Timer1Flag = 1 Then
                Timer1.Enabled = False
            End If

            Dim sInput As String
            Dim WorkLng As Integer


            sInput = VB.InputBox("タイマー時間を秒で入力して下さい",
                                     "タイマー入力ボックス")


            If sInput = "" Then

                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")

                ' On cancel Timer1 is re-enabled only when Timer1Flag says it was running, so a
                ' paused timer stays paused.
                If Timer1Flag = 1 Then
                    Timer1.Enabled = True
                End If

                Exit Sub

            End If

            If Timer1Flag = 1 Then
                Timer1.Enabled = True
            End If

            ' Val returns a Double that is converted to Integer here. Entries above about 2147483
            ' seconds overflow and go to err with Timer1 as it was.
            WorkLng = (Val(sInput) * 1000)

            ' For example, an entry of 2.5 gives 2500 ms. A zero or non-numeric entry gives 0,
            ' which Timer.Interval rejects, so control goes to err.
            Timer1.Interval = WorkLng

            ' For 60 to 65 Timer1 always runs after a new interval, and Timer1Flag records that.
            Timer1.Enabled = True
            Timer1Flag = 1
            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

            ' WorkLng / 1000 is a Double division, so 2500 gives 2.5 before it is converted to the
            ' type of Timer1Interval.
            Timer1Interval = WorkLng / 1000

        ElseIf AppCode = 63 Or AppCode = 64 Or AppCode = 65 Then

            If Timer1Flag = 1 Then
                Timer1.Enabled = False
            End If

            Dim sInput As String
            Dim WorkLng As Integer

            sInput = VB.InputBox("タイマー時間を秒で入力して下さい",
                                     "タイマー入力ボックス")

            If sInput = "" Then

                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")

                If Timer1Flag = 1 Then
                    Timer1.Enabled = True
                End If

                Exit Sub

            End If

            If Timer1Flag = 1 Then
                Timer1.Enabled = True
            End If

            WorkLng = (Val(sInput) * 1000)

            Timer1.Interval = WorkLng

            Timer1.Enabled = True
            Timer1Flag = 1

            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

            Timer1Interval = WorkLng / 1000

        ElseIf AppCode = 66 Or AppCode = 67 Or AppCode = 68 Or AppCode = 69 Then

            If Timer1Flag = 1 Then
                Timer1.Enabled = False
            End If

            Dim sInput As String
            Dim WorkLng As Integer

            sInput = VB.InputBox("タイマー時間を秒で入力して下さい",
                                     "タイマー入力ボックス")

            If sInput = "" Then

                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")

                If Timer1Flag = 1 Then
                    Timer1.Enabled = True
                End If

                Exit Sub

            End If

            If Timer1Flag = 1 Then
                Timer1.Enabled = True
            End If

            WorkLng = (Val(sInput) * 1000)

            ' Codes 66 to 69 only change the interval. Unlike 60 to 65, they neither force Timer1
            ' on nor update Timer1Flag or Timer1Interval.
            Timer1.Interval = WorkLng

            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

        ElseIf AppCode = 80 Then

            ' A Timer2Interval of 0 means no interval has been entered yet. The timer then
            ' defaults to 2000 ms before it is started and flagged as running.
            If Timer2Interval = 0 Then
                Timer2Interval = 2000
                Timer2.Interval = 2000
                Label4.Text = "タイマー時間未定義につき２秒に設定"
            End If

            Timer2.Enabled = True
            Timer2Flag = 1

        ElseIf AppCode = 81 Then

            TsGraphFlag2 = 0
            Label4.Text = "エクステント非表示モードに切り替えました。"
            G_TableSpace()

        ElseIf AppCode = 82 Then

            ' On the last page the button only reports that fact and leaves Current_Table_Page_No
            ' unchanged.
            If Total_table_page = Current_Table_Page_No Then
                Label4.Text = "現在、表は最後のページを表示しています。"
                Exit Sub
            End If

            Current_Table_Page_No = Current_Table_Page_No + 1

            Dim startno As Integer


            ' Pages are numbered from 1 and hold 60 items each, so page 3 starts at index 120.
            startno = (Current_Table_Page_No - 1) * 60

            Dim wFinishIndex As Integer

            ' The last page ends at the final item. With Gra_Obj_Table_Count 130 and page 3 as the
            ' last page, wt1 is 130 - 120 = 10 and wFinishIndex is 129. Other pages end 59 items
            ' after startno, for example 60 to 119 on page 2.
            If Total_table_page = Current_Table_Page_No Then
                Dim wt1 As Integer
                wt1 = Gra_Obj_Table_Count - (Current_Table_Page_No - 1) * 60
                wFinishIndex = startno + wt1 - 1
            Else
                wFinishIndex = startno + 60 - 1
            End If

            TableNamePartialDisp(startno, wFinishIndex, Current_Table_Page_No)
            Label4.Text = "表は次のページへ移動しました。"

        ElseIf AppCode = 83 Then

            ' Rollback segments are paged the same way as tables and share Current_Table_Page_No,
            ' Total_table_page, Gra_Obj_Table_Count and TableNamePartialDisp.
            If Total_table_page = Current_Table_Page_No Then
                Label4.Text = "現在,ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄは最後のﾍﾟｰｼﾞを表示しています。"
                Exit Sub
            End If

            Current_Table_Page_No = Current_Table_Page_No + 1

            Dim startno As Integer

            startno = (Current_Table_Page_No - 1) * 60

            Dim wFinishIndex As Integer

            If Total_table_page = Current_Table_Page_No Then
                Dim wt1 As Integer
                wt1 = Gra_Obj_Table_Count - (Current_Table_Page_No - 1) * 60
                wFinishIndex = startno + wt1 - 1
            Else
                wFinishIndex = startno + 60 - 1
            End If

            TableNamePartialDisp(startno, wFinishIndex, Current_Table_Page_No)

            Label4.Text = "ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄは次のﾍﾟｰｼﾞへ移動しました。"

        ElseIf AppCode = 87 Then

            ' Indexes reuse the same paging state and display routine. Only the messages differ.
            If Total_table_page = Current_Table_Page_No Then
                Label4.Text = "現在、索引は最後のページを表示しています。"
                Exit Sub
            End If

            Current_Table_Page_No = Current_Table_Page_No + 1

            Dim startno As Integer


            startno = (Current_Table_Page_No - 1) * 60

            Dim wFinishIndex As Integer

            If Total_table_page = Current_Table_Page_No Then
                Dim wt1 As Integer
                wt1 = Gra_Obj_Table_Count - (Current_Table_Page_No - 1) * 60
                wFinishIndex = startno + wt1 - 1
            Else
                wFinishIndex = startno + 60 - 1
            End If

            TableNamePartialDisp(startno, wFinishIndex, Current_Table_Page_No)
            Label4.Text = "索引は次のページへ移動しました。"

        ElseIf AppCode = 85 Then

            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            Dim sInput As String
            Dim WorkLng As Integer

            sInput = VB.InputBox("タイマー時間を秒で入力して下さい",
                                     "タイマー入力ボックス")

            If sInput = "" Then

                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")

                ' Cancel still redraws the cache lines, names and hit graph, and it turns Timer2
                ' back on only when Timer2Flag says it was running.
                CacheLine()
                CacheNameDisp()
                SubCurrentHitCG()

                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If

                Exit Sub

            End If

            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If

            WorkLng = (Val(sInput) * 1000)

            Timer2.Interval = WorkLng

            ' Unlike Button9, these codes store Timer2Interval in seconds, so 2500 ms is kept as
            ' 2.5.
            Timer2Interval = WorkLng / 1000
            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

            ' The cache views are redrawn after a successful change, just as on cancel.
            CacheLine()
            CacheNameDisp()
            SubCurrentHitCG()

        ElseIf AppCode = 86 Then

            If Timer2Flag = 1 Then
                Timer2.Enabled = False
            End If

            Dim sInput As String
            Dim WorkLng As Integer

            sInput = VB.InputBox("タイマー時間を秒で入力して下さい",
                                     "タイマー入力ボックス")

            If sInput = "" Then

                MsgBox("処理はユーザによって中断されました。", 0 + 0, "情報")

                ' Cancel turns Timer2 back on only when Timer2Flag says it was running, and the
                ' file I/O view is not redrawn.
                If Timer2Flag = 1 Then
                    Timer2.Enabled = True
                End If

                Exit Sub

            End If

            If Timer2Flag = 1 Then
                Timer2.Enabled = True
            End If

            WorkLng = (Val(sInput) * 1000)

            Timer2.Interval = WorkLng

            Timer2Interval = WorkLng / 1000
            Label4.Text = "タイマーは" + sInput + " 秒に変更されました。"

            ' The file I/O names and data are redrawn only after the interval is accepted.
            FileIoNameDisp()
            FileIoDispRD()

        ElseIf AppCode = 88 Or AppCode = 89 Or AppCode = 90 Or AppCode = 91 Or AppCode = 93 Or AppCode = 94 Then

            ' This is the same 2-second default as code 80, applied before Timer2 is started for
            ' this group.
            If Timer2Interval = 0 Then
                Timer2Interval = 2000
                Timer2.Interval = 2000
                Label4.Text = "タイマー時間未定義につき２秒に設定"
            End If

            Timer2.Enabled = True
            Timer2Flag = 1

        ElseIf AppCode = 100 Then

            clExcel.AppCode100Excel()

            Exit Sub

        End If

        Exit Sub

err: MsgBox(Err.Number & ":" & Err.Description)

    End Sub

End Class
