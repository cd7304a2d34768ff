' Handles the main form's interaction with a monitored database: it reacts to row selections in
' ListView3, records a sub-mode from two radio buttons, draws a title screen on Panel1, confirms
' shutdown and opens Form3 from a menu item. Behaviour is steered by shared values, chiefly
' AppCode (the current screen mode) and AppCodeA (the sub-mode), along with SQLMoniFlag and
' LogonFlag. AppCodeA must be set by RadioButton1 or RadioButton2 before a selection in mode 19
' does anything. Mode 61 switches between two list layouts through SQLMoniFlag, which the
' selection handler resets to 0 after use.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic


Partial Public Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Dispatches on AppCode, and in mode 61 also on SQLMoniFlag, reading different columns of each
    ''' selected row for each case. Modes it does not match fall through and exit doing nothing.
    ''' </summary>
    Private Sub ListView3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView3.SelectedIndexChanged
        ' Static keeps one SQLClass instance alive across all selection events, so the mode 68
        ' branch reuses the same object.
        Static SqlObj1 As New SQLClass
        Static Obj5 As New Cl1
        Dim Code1, Flag1, I, S As Integer
        Dim Count1, SecletedNo1 As Integer
        Dim EventNo1 As Long
        Dim SqlStr2 As String
        Dim IpStr3, IpStr2, IpStr1 As String

        Dim UserName1 As String = ""
        Dim TerminalStr1 As String = ""
        Dim ProgramName1 As String = ""
        Dim SQLStr8 As String
        Dim SQLStr7 As String
        Dim SQLStr6, SQLStr5 As String
        SQLStr6 = ""
        ' Any runtime error, such as CLng overflowing on a huge number, jumps to the handler at
        ' the end, which shows the error number and description.
        On Error GoTo ListView3_SelectedIndexChanged_Err

        ' Mode 19 needs AppCodeA set to 1 or 2. For example, with AppCodeA = 2 the loop reads
        ' SubItems 1, 2 and 4. Any other value leaves Flag1 at 0 and the handler exits.
        If AppCode = 19 Then
            Flag1 = 0
            If AppCode = 19 And AppCodeA = 1 Then
                Flag1 = 1
                Code1 = 1
                SecletedNo1 = 3
                S = 1
            End If
            If AppCode = 19 And AppCodeA = 2 Then
                Flag1 = 1
                Code1 = 1
                SecletedNo1 = 4
                S = 2
            End If

            If Flag1 = 0 Then
                Exit Sub
            End If

            For I = 0 To ListView3.SelectedItems.Count - 1
                IpStr3 = ListView3.SelectedItems(I).SubItems(Code1).Text
                IpStr2 = ListView3.SelectedItems(I).SubItems(2).Text
                IpStr1 = ListView3.SelectedItems(I).SubItems(SecletedNo1).Text
                ' The sub-mode is passed through, but is replaced by -1 when column 2 names
                ' ORADOTNET.exe.
                S = AppCodeA
                If IpStr2 = "ORADOTNET.exe" Then
                    S = -1
                End If
                Call SubUserTableIndexSqlMoni(IpStr3, IpStr1, S)
            Next I
            Exit Sub
        End If

        If AppCode = 61 And SQLMoniFlag = 0 Then
            For I = 0 To ListView3.SelectedItems.Count - 1


                IpStr3 = ListView3.SelectedItems(I).SubItems(0).Text
                IpStr1 = ListView3.SelectedItems(I).SubItems(3).Text
                SQLStr6 = ListView3.SelectedItems(I).SubItems(4).Text

                ' The first column holds a 1-based row number, so "5" becomes 4 and the event
                ' number is Hash(4).
                Count1 = Val(IpStr3) - 1
                EventNo1 = Hash(Count1)


                Call SQLMonitorSelect(SQLStr6, IpStr1, EventNo1)
            Next I
            Exit Sub

        End If


        If AppCode = 61 And SQLMoniFlag = 1 Then
            For I = 0 To ListView3.SelectedItems.Count - 1

                IpStr3 = ListView3.SelectedItems(I).SubItems(0).Text
                SQLStr8 = ListView3.SelectedItems(I).SubItems(1).Text

                ' Column 1 holds a session ID. For example, " 123" becomes "123" after LTrim, Val
                ' and CLng, while non-numeric text becomes 0 through Val. The ID is appended to
                ' the SQL(57) query as a filter on C.SID.
                SQLMoniStr = SQL(57) & " AND C.SID=" & CStr(CLng(Val(LTrim(SQLStr8))))


                SQLStr7 = SQLMoniStr
                SQLMoniSet()
                ' Resetting the flag makes the next selection go to the SQLMoniFlag = 0 branch.
                SQLMoniFlag = 0


            Next I
            Exit Sub

        End If

        If AppCode = 68 Then
            For I = 0 To ListView3.SelectedItems.Count - 1
                SQLStr8 = ListView3.SelectedItems(I).SubItems(1).Text
                SQLStr5 = SQL(57) & " AND C.SID=" & CStr(CLng(Val(LTrim(SQLStr8))))

                ' The two checks below read ProgramName1 and SQLStr6 after this call to decide
                ' whether a trace can be shown.
                SqlObj1.GetTraceData(SQLStr5, UserName1, TerminalStr1, ProgramName1, SQLStr6)

                If ProgramName1 = "ORADOTNET.exe" Then
                    MsgBox("　このプログラムのＳＱＬ文の詳細を見る事はできません。 ", MsgBoxStyle.OkOnly, "警告")
                    Exit Sub
                End If


                ' A text starting with "table" means this user has issued no SQL, so the handler
                ' warns and stops.
                SqlStr2 = VB.Left(SQLStr6, 5)
                If SqlStr2 = "table" Then
                    MsgBox(" このユーザＩＤはSQLを発行していません。 ", MsgBoxStyle.OkOnly, "警告")
                    Exit Sub
                End If

                ' The trace is opened in sub-mode 1 for the user found, and that user ID is kept
                ' in SqlTraceUserID.
                AppCodeA = 1
                SqlTraceUserID = UserName1
                Call SubSqlMainTrace(UserName1, TerminalStr1)

            Next I
            Exit Sub

        End If

        Exit Sub

ListView3_SelectedIndexChanged_Err:

        MsgBox(CStr(Err.Number) & ":" & Err.Description)

    End Sub

    Private Sub RadioButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.Click
        AppCodeA = 1
    End Sub

    Private Sub RadioButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        AppCodeA = 2
    End Sub

    Sub StartGamen()

        Dim fontObj1, fontObj2, fontObj3, fontObj4 As Font
        Dim Obj1, Obj2, Obj3, Obj4, Obj5 As SolidBrush
        Dim Gra1 As Graphics

        On Error GoTo StartGamen_Err

        ' Text drawn through CreateGraphics is not kept by the control, and Panel1_Paint below
        ' draws nothing. So the title screen disappears whenever the panel repaints, until
        ' StartGamen is called again.
        Gra1 = Panel1.CreateGraphics

        fontObj1 = New Font("Times New Roman", 70)
        fontObj2 = New Font("Times New Roman", 20)
        fontObj3 = New Font("Times New Roman", 24)
        fontObj4 = New Font("Times New Roman", 10)
        Obj1 = New SolidBrush(Color.SlateBlue)
        Obj2 = New SolidBrush(Color.LimeGreen)
        Obj3 = New SolidBrush(Color.DarkOrange)
        Obj4 = New SolidBrush(Color.Black)
        Obj5 = New SolidBrush(Color.DarkRed)

        Gra1.DrawString("オラクル・グラフィックス ＆ モニター  for Oracle  10.2", fontObj3, Obj3, 100, 100)

        Gra1.DrawString("Oracle10g", fontObj1, Obj1, 120, 300)
        Gra1.DrawString("Graphics & Monitor", fontObj1, Obj1, 140, 400)
        Gra1.DrawString("With Document Graphics Driver " & " and " & " ", fontObj2, Obj2, 570, 700)
        Gra1.DrawString("     Document Excel転送Driver", fontObj2, Obj2, 580 + 16, 730)

        Gra1.DrawString("2006 07/28 " & " by Kenji Sato" & "   ( 20060723 )", fontObj4, Obj4, 600 + 50, 800)
        Gra1.DrawString("このプログラムはトライアル版です。", fontObj4, Obj5, 50, 800)


        fontObj1.Dispose()
        fontObj2.Dispose()
        fontObj3.Dispose()
        fontObj4.Dispose()
        Obj1.Dispose()
        Obj2.Dispose()
        Obj3.Dispose()
        Obj4.Dispose()
        Obj5.Dispose()
        Gra1.Dispose()
        Exit Sub

StartGamen_Err:

        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        ' The error path passes every font, brush and the Graphics object to DisposeAll. The
        ' normal path instead disposes each one in turn above.
        DisposeAll(fontObj1, fontObj2, fontObj3, fontObj4, Obj1, Obj2, Obj3, Obj4, Obj5, Gra1)
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim I As Integer

        ' Answering No cancels the close and leaves the form open.
        I = MsgBox("　プログラムを終了します。よろしいですか？　", MsgBoxStyle.YesNo, "警告")
        If I = MsgBoxResult.No Then
            e.Cancel = True
            Exit Sub
        End If

        ' LogonFlag = 1 marks an open oleCn connection, which is closed before exiting.
        If LogonFlag = 1 Then
            oleCn.Close()
            LogonFlag = 0
        End If

        End
    End Sub

    ''' <summary>
    ''' A new Form3 is created on each click. It is shown only when AppCode is -4 to -1, 1 to 19,
    ''' 21, 60 to 69 or 80 to 95. For any other mode, such as 0 or 20, it is created but never
    ''' shown.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim Obj1 As New Form3

        If AppCode = -1 Or _
        AppCode = -2 Or _
        AppCode = -3 Or _
        AppCode = -4 Then
            Obj1.Visible = True
        ElseIf AppCode = 1 Or _
        AppCode = 2 Or _
        AppCode = 3 Or _
        AppCode = 4 Or _
        AppCode = 5 Then
            Obj1.Visible = True
        ElseIf AppCode = 6 Or _
        AppCode = 7 Or _
        AppCode = 8 Or _
        AppCode = 9 Or _
        AppCode = 10 Then
            Obj1.Visible = True
        ElseIf AppCode = 11 Or _
        AppCode = 12 Or _
        AppCode = 13 Or _
        AppCode = 14 Or _
        AppCode = 15 Then
            Obj1.Visible = True
        ElseIf AppCode = 16 Or _
        AppCode = 17 Or _
        AppCode = 18 Or _
        AppCode = 19 Or _
        AppCode = 21 Then
            Obj1.Visible = True
        ElseIf AppCode = 60 Or _
        AppCode = 61 Or _
        AppCode = 62 Or _
        AppCode = 63 Or _
        AppCode = 64 Then
            Obj1.Visible = True
        ElseIf AppCode = 65 Or _
        AppCode = 66 Or _
        AppCode = 67 Or _
        AppCode = 68 Or _
        AppCode = 69 Then
            Obj1.Visible = True
        ElseIf AppCode = 80 Or _
        AppCode = 81 Or _
        AppCode = 82 Or _
        AppCode = 83 Or _
        AppCode = 84 Then
            Obj1.Visible = True
        ElseIf AppCode = 85 Or _
        AppCode = 86 Or _
        AppCode = 87 Or _
        AppCode = 88 Or _
        AppCode = 89 Then
            Obj1.Visible = True
        ElseIf AppCode = 94 Or AppCode = 90 Or AppCode = 91 Or AppCode = 92 Or AppCode = 93 Then
            Obj1.Visible = True
        ElseIf AppCode = 95 Then
            Obj1.Visible = True

        Else
        End If

    End Sub


    ''' <summary>
    ''' This handler draws nothing, so StartGamen's output is not restored on repaint.
    ''' </summary>
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint


    End Sub
End Class
