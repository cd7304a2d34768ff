' Builds privilege listings for database users and roles in ListView3 and prepares the report for
' the user table document. UserSystem and RoleSystem share one flow: a LoginCheck gate, then the
' title, headers and columns, then one query for the names, then one parameterized query per name.
' Each name's system privileges are laid out four per row, and every cell is also copied into the
' PrintA0 to PrintA6 arrays at the same row index. Both end by sizing the grid, setting
' PrintLineCount and calling ProcessTimeDisp and SectionButton1. All readers go through the shared
' oleCmd and oleReader, so each reader is closed before the next command is created, and the kidou
' flag records when one is open for the error path. UserTableDocument only checks login, reads
' user names under a limit and shows ComboBox3.
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists every user returned by SQL(50) except three excluded names, with a privilege count and
    ''' that user's privileges spread over as many grid rows as needed.
    ''' </summary>
    Public Sub UserSystem()
        ' Any runtime error, including an index past the end of the 0..300 arrays, jumps to Err1,
        ' which shows the error and then falls through into ReaderClose.
        On Error GoTo Err1

        Dim UsSys As New Cl1
        Dim USNameAry(300) As String
        Dim SystemKengen(300) As String
        Dim UsNameMax As Integer = 300
        ' kidou is 1 exactly while oleReader and oleCmd hold an open reader, so ReaderClose knows
        ' whether there is anything to close.
        Dim kidou As Integer = 0

        Dim R5Count, R0, R4, R6, R7, R8, R9, R10, R11, R12, R13 As Integer
        Dim WkUsName, WkR0, WkR1, WkPw, WkStr As String
        Dim PrlineWi, WkClieHi, Yousa As Integer
        Dim Yohaku4Kensu As Integer

        ' A LoginCheck result of 0 ends the method before any control or query is touched.
        If UsSys.LoginCheck = 0 Then
            Exit Sub
        End If

        ' PrlineWi is ten times the row height used to size the grid at the end; WkStr fills any
        ' privilege cell with no value.
        PrlineWi = 133
        WkStr = "   -----"
        PrintTitle = "ユーザー・システム権限"
        PrintHeader(0) = "No"
        PrintHeader(1) = "ユーザ名"
        PrintHeader(2) = "権限数"
        PrintHeader(3) = "システム権限名"
        PrintHeader(4) = "システム権限名"
        PrintHeader(5) = "システム権限名"
        PrintHeader(6) = "システム権限名"

        Label1.Text = PrintTitle
        Label1.Top = 12
        Label2.Left = 76
        Label2.Top = 180

        ListView3.Visible = True
        ListView2.Visible = False
        Panel1.Height = Panel1Hi

        ListView3.Left = 20
        ListView3.Top = 45
        ListView3.Width = 990
        ListView3.Height = 22

        ' Columns and items are both cleared so nothing from an earlier report stays in ListView3;
        ' the seven columns must match the seven cells added per row below.
        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 27, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 112, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 50, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 195, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 195, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 195, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 195, HorizontalAlignment.Left)

        oleCmd = New OleDb.OleDbCommand(SQL(50), oleCn)
        oleReader = oleCmd.ExecuteReader()
        kidou = 1
        R8 = 0
        R4 = 0
        Do Until oleReader.Read = False
            WkUsName = oleReader.GetValue(0)
            If WkUsName = "MDSYS" Or WkUsName = "CTXSYS" Or WkUsName = "WKSYS" Then
                'ORACLE過剰人員を無視する
            Else
                ' Each name is stored before the limit is checked, so names 1 to 300 go to indices
                ' 0 to 299. A 301st name fills the last slot, index 300, and raises R8 to 301,
                ' which shows the warning and jumps straight to ReaderClose without the Err1
                ' message.
                USNameAry(R8) = WkUsName
                R8 = R8 + 1
                If R8 > UsNameMax Then
                    MsgBox("ユーザー数が制限数 : " & UsNameMax & " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
                    GoTo ReaderClose
                End If
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        kidou = 0

        ' R6 is the next row index, shared by ListView3 and all PrintA arrays. R4 counts rows for
        ' sizing and grows in step with R6.
        R7 = 0
        R6 = 0
        For R0 = 0 To R8 - 1
            WkUsName = USNameAry(R0)
            ' The user name is bound to the trailing placeholder; OleDb parameters are positional,
            ' so the "?" name is only a label.
            WkPw = SQL(29) & "?"
            oleCmd = New OleDb.OleDbCommand(WkPw, oleCn)
            oleCmd.Parameters.AddWithValue("?", WkUsName)
            oleReader = oleCmd.ExecuteReader()
            kidou = 1
            ' SystemKengen is refilled from index 0 for each user. Slots at or above R7 may still
            ' hold an earlier user's values, but the layout below only reads indices below R7.
            R13 = 0
            Do Until oleReader.Read = False
                SystemKengen(R13) = oleReader.GetValue(0)
                R13 = R13 + 1
            Loop
            oleReader.Close()
            oleCmd.Dispose()
            kidou = 0

            R7 = R13
            ' The row number and count are right-aligned by RSet, so user 7 gives "  7" and a
            ' count of 12 gives "   12".
            R11 = R0 + 1
            WkR1 = R11.ToString
            WkR1 = RSet(WkR1, 3)
            WkR0 = R7.ToString
            WkR0 = RSet(WkR0, 5)
            PrintA0(R6) = WkR1
            PrintA1(R6) = USNameAry(R0)
            PrintA2(R6) = WkR0

            ' The second argument is the image index. Items(R6) is the item just added, because
            ' items are appended in order to a list cleared above.
            ListView3.Items.Add(PrintA0(R6), R6)
            ListView3.Items(R6).SubItems.Add(PrintA1(R6))
            ListView3.Items(R6).SubItems.Add(PrintA2(R6))

            ' This is the ceiling of R7/4, the number of grid rows this name needs: 10 privileges
            ' give 2 with remainder 2, so 3 rows.
            Yohaku4Kensu = R7 \ 4
            Yousa = R7 - (Yohaku4Kensu * 4)
            If Yousa > 0 Then
                Yohaku4Kensu = Yohaku4Kensu + 1
            End If
            ' From 0 to 4 privileges fit on the name's own row, with placeholders for the gaps; a
            ' count of 0 shows four placeholders.
            If R7 <= 4 Then
                PrintA3(R6) = WkStr
                PrintA4(R6) = WkStr
                PrintA5(R6) = WkStr
                PrintA6(R6) = WkStr

                If R7 >= 1 Then
                    PrintA3(R6) = SystemKengen(0)
                End If
                If R7 >= 2 Then
                    PrintA4(R6) = SystemKengen(1)
                End If
                If R7 >= 3 Then
                    PrintA5(R6) = SystemKengen(2)
                End If
                If R7 = 4 Then
                    PrintA6(R6) = SystemKengen(3)
                End If
                ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                R6 = R6 + 1
                R4 = R4 + 1
            Else
                ' R10 is the next SystemKengen index to show and R12 is how many privileges are
                ' still unplaced. For 10, the first row shows 0 to 3 (R12 becomes 6), a middle row
                ' shows 4 to 7 (R12 becomes 2), and the last row shows 8 and 9 plus two
                ' placeholders.
                R10 = 0
                R12 = R7
                For R9 = 1 To Yohaku4Kensu
                    ' The first row continues the item added above with the name. It is always
                    ' full because this branch runs only when R7 is above 4.
                    If R9 = 1 Then
                        PrintA3(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA4(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA5(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA6(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                        R6 = R6 + 1
                        R12 = R12 - 4
                    ElseIf R9 = Yohaku4Kensu Then
                        ' Continuation rows put dash markers in the number, name and count columns
                        ' so they read as belonging to the row above.
                        PrintA0(R6) = " --"
                        PrintA1(R6) = "  ---"
                        PrintA2(R6) = "  ---"
                        ListView3.Items.Add(PrintA0(R6), R6)
                        ListView3.Items(R6).SubItems.Add(PrintA1(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA2(R6))
                        PrintA3(R6) = WkStr
                        PrintA4(R6) = WkStr
                        PrintA5(R6) = WkStr
                        PrintA6(R6) = WkStr

                        If R12 >= 1 Then
                            PrintA3(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        If R12 >= 2 Then
                            PrintA4(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        If R12 >= 3 Then
                            PrintA5(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        If R12 = 4 Then
                            PrintA6(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                        R6 = R6 + 1
                    Else
                        PrintA0(R6) = " --"
                        PrintA1(R6) = "  ---"
                        PrintA2(R6) = "  ---"
                        ListView3.Items.Add(PrintA0(R6), R6)
                        ListView3.Items(R6).SubItems.Add(PrintA1(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA2(R6))

                        PrintA3(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA4(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA5(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA6(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                        R6 = R6 + 1
                        R12 = R12 - 4
                    End If
                    ' Every row, the first included, adds one to R4, so R4 ends as the total row
                    ' count.
                    R4 = R4 + 1
                Next
            End If
        Next R0
        ' The height is worked out from at most 63 rows. For 10 rows, 133*11/10 = 146.3, plus 4
        ' gives 150.3, which rounds to 150 when stored in the Integer Height. For 63 or more rows,
        ' 133*64/10 = 851.2 becomes 851 with no extra 4.
        R5Count = R4
        If R5Count >= 63 Then
            R5Count = 63
            WkClieHi = 0
        Else
            WkClieHi = 4
        End If
        ListView3.Height = (PrlineWi * (R5Count + 1) / 10) + WkClieHi

        ProcessTimeDisp()

        ' R4 is still uncapped here because the cap was applied to the copy in R5Count.
        PrintLineCount = R4

        'セクションボタン１の表示
        SectionButton1()

        Label4.Text = "このデータのプリントは [ A4横 ] です。"
        Label4.Visible = True
        Exit Sub

' After the message, control falls into ReaderClose, so a reader left open by the failing step is
' still closed.
Err1:
        MsgBox(Err.Number & ":" & Err.Description, MsgBoxStyle.OkOnly)
ReaderClose:
        ' The reader is closed only when the flag says one is open, because the shared oleReader
        ' may already have been closed.
        If kidou = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            kidou = 0
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Does the same as UserSystem for the roles returned by SQL(51). No role names are skipped,
    ''' the name column and grid are wider, and the height padding is 6 instead of 4.
    ''' </summary>
    Public Sub RoleSystem()
        On Error GoTo Err1

        Dim RoleSyste As New Cl1
        Dim RNameAry(300) As String
        Dim SystemKengen(300) As String
        Dim RoleNameMax As Integer = 300
        ' kidou starts at 0 by default, which matters if an error hits before the first reader
        ' opens.
        Dim kidou As Integer

        Dim R0, R4, R6, R7, R9, R10, R11, R12 As Integer
        Dim WkRNName, WkR0, WkR1, WkStr As String
        Dim PrlineWi, WkClieHi, Yousa As Integer
        Dim Yohaku4Kensu As Integer

        If RoleSyste.LoginCheck = 0 Then
            Exit Sub
        End If

        PrlineWi = 133
        WkStr = "   -----"
        PrintTitle = "ロール・システム権限"
        PrintHeader(0) = "No"
        PrintHeader(1) = "ロール名"
        PrintHeader(2) = "権限数"
        PrintHeader(3) = "システム権限名"
        PrintHeader(4) = "システム権限名"
        PrintHeader(5) = "システム権限名"
        PrintHeader(6) = "システム権限名"

        Label1.Text = PrintTitle
        Label1.Top = 12
        Label2.Left = 106
        Label2.Top = 180

        ListView3.Visible = True
        ListView2.Visible = False
        Panel1.Height = Panel1Hi

        ListView3.Left = 20
        ListView3.Top = 45
        ListView3.Width = 1050
        ListView3.Height = 22

        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 27, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 162, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 50, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 195, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 195, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 195, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 195, HorizontalAlignment.Left)

        oleCmd = New OleDb.OleDbCommand(SQL(51), oleCn)
        oleReader = oleCmd.ExecuteReader()
        kidou = 1
        R11 = 0
        R4 = 0
        'ロール名取得
        Do Until oleReader.Read = False
            ' This uses the same store-then-check limit as the user list: the 301st role fills
            ' index 300 and then triggers the warning.
            RNameAry(R11) = oleReader.GetValue(0)
            R11 = R11 + 1
            If R11 > RoleNameMax Then
                MsgBox("ロール数が制限数 : " & RoleNameMax & " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
                GoTo ReaderClose
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        kidou = 0

        R7 = 0
        R6 = 0
        ' The loop bound R11 - 1 is evaluated once on entry, so reusing R11 for the display number
        ' inside the loop does not change how many roles are processed.
        For R0 = 0 To R11 - 1
            WkRNName = RNameAry(R0)
            ' WkR0 holds the query text here and is reused below for the padded privilege count.
            WkR0 = SQL(29) & "?"
            oleCmd = New OleDb.OleDbCommand(WkR0, oleCn)
            oleCmd.Parameters.AddWithValue("?", WkRNName)
            oleReader = oleCmd.ExecuteReader()
            kidou = 1
            ' R12 counts this role's privileges here, then is reset to R7 below to track how many
            ' are still unplaced.
            R12 = 0
            Do Until oleReader.Read = False
                SystemKengen(R12) = oleReader.GetValue(0)
                R12 = R12 + 1
            Loop

            oleReader.Close()
            oleCmd.Dispose()
            kidou = 0

            R7 = R12
            R11 = R0 + 1
            WkR1 = R11.ToString
            WkR1 = RSet(WkR1, 3)
            WkR0 = R7.ToString
            WkR0 = RSet(WkR0, 5)
            PrintA0(R6) = WkR1
            PrintA1(R6) = RNameAry(R0)
            PrintA2(R6) = WkR0

            ListView3.Items.Add(PrintA0(R6), R6)
            ListView3.Items(R6).SubItems.Add(PrintA1(R6))
            ListView3.Items(R6).SubItems.Add(PrintA2(R6))

            ' This gives the same rows-needed value as in UserSystem, ceiling(R7/4).
            Yohaku4Kensu = R7 \ 4
            Yousa = R7 - (Yohaku4Kensu * 4)
            If Yousa > 0 Then
                Yohaku4Kensu = Yohaku4Kensu + 1
            End If
            If R7 <= 4 Then
                PrintA3(R6) = WkStr
                PrintA4(R6) = WkStr
                PrintA5(R6) = WkStr
                PrintA6(R6) = WkStr

                If R7 >= 1 Then
                    PrintA3(R6) = SystemKengen(0)
                End If
                If R7 >= 2 Then
                    PrintA4(R6) = SystemKengen(1)
                End If
                If R7 >= 3 Then
                    PrintA5(R6) = SystemKengen(2)
                End If
                If R7 = 4 Then
                    PrintA6(R6) = SystemKengen(3)
                End If
                ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                R6 = R6 + 1
                R4 = R4 + 1
            Else
                ' The row splitting is the same as in UserSystem: a full first row, full middle
                ' rows, then a last row holding 1 to 4 privileges plus placeholders.
                R10 = 0
                R12 = R7
                For R9 = 1 To Yohaku4Kensu
                    If R9 = 1 Then
                        PrintA3(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA4(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA5(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA6(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                        R6 = R6 + 1
                        R12 = R12 - 4
                    ElseIf R9 = Yohaku4Kensu Then
                        PrintA0(R6) = " --"
                        PrintA1(R6) = "  ---"
                        PrintA2(R6) = "  ---"
                        ListView3.Items.Add(PrintA0(R6), R6)
                        ListView3.Items(R6).SubItems.Add(PrintA1(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA2(R6))
                        PrintA3(R6) = WkStr
                        PrintA4(R6) = WkStr
                        PrintA5(R6) = WkStr
                        PrintA6(R6) = WkStr

                        If R12 >= 1 Then
                            PrintA3(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        If R12 >= 2 Then
                            PrintA4(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        If R12 >= 3 Then
                            PrintA5(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        If R12 = 4 Then
                            PrintA6(R6) = SystemKengen(R10)
                        End If
                        R10 = R10 + 1
                        ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                        R6 = R6 + 1
                    Else
                        PrintA0(R6) = " --"
                        PrintA1(R6) = "  ---"
                        PrintA2(R6) = "  ---"
                        ListView3.Items.Add(PrintA0(R6), R6)
                        ListView3.Items(R6).SubItems.Add(PrintA1(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA2(R6))

                        PrintA3(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA4(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA5(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        PrintA6(R6) = SystemKengen(R10)
                        R10 = R10 + 1
                        ListView3.Items(R6).SubItems.Add(PrintA3(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA4(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA5(R6))
                        ListView3.Items(R6).SubItems.Add(PrintA6(R6))
                        R6 = R6 + 1
                        R12 = R12 - 4
                    End If
                    R4 = R4 + 1
                Next
            End If
        Next R0
        ' Here the cap is applied to R4 itself. For 5 rows, 133*6/10 = 79.8, plus 6 gives 85.8,
        ' which rounds to 86.
        If R4 >= 63 Then
            R4 = 63
            WkClieHi = 0
        Else
            WkClieHi = 6
        End If
        ListView3.Height = (PrlineWi * (R4 + 1) / 10) + WkClieHi

        ProcessTimeDisp()

        ' R4 was capped at 63 above, so R6, which counts every grid row, gives PrintLineCount.
        PrintLineCount = R6

        'セクションボタン１の表示
        SectionButton1()

        Label4.Text = "このデータのプリントは [ A4横 ] です。"
        Label4.Visible = True
        Exit Sub

' As in UserSystem, the error message is followed by the reader cleanup in ReaderClose.
Err1:
        MsgBox(Err.Number & ":" & Err.Description, MsgBoxStyle.OkOnly)
ReaderClose:
        If kidou = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            kidou = 0
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Opens the user table document view: after a login check and a user name read within a limit,
    ''' it places Label1 and shows ComboBox3.
    ''' </summary>
    Public Sub UserTableDocument()
        On Error GoTo Err1

        Dim UTDoc As New Cl1
        Dim SelectKengen As Integer
        Dim SQLSelect As New SQLClass
        Dim RecordCount As Integer
        Dim UserName() As String
        Dim SougouCount As Integer

        '制限数
        Const SeigenKensu = 30
        Const UserNameMax = 300
        ReDim UserName(UserNameMax)
        SougouCount = SeigenKensu

        SelectKengen = 0

        If UTDoc.LoginCheck = 0 Then
            'キャンセル時
            Exit Sub
        End If
        'ユーザー名ルーチン
        RecordCount = SQLSelect.UsNameRead(UserName, SougouCount)
        If RecordCount = -1 Then
            'ユーザー数制限数オーバー
            MsgBox("ユーザー数が制限数 : " & SougouCount & " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
            Exit Sub
        End If

        ' Label1 and ComboBox3 are positioned before ComboBox3 is made visible.
        Label1.Text = "ユーザー表ドキュメント"
        Label1.Left = 76
        Label1.Top = 20
        ComboBox3.Top = 50
        ComboBox3.Left = 30
        ComboBox3.Visible = True

        Label4.Visible = True
        Exit Sub
' This method does not hold oleReader open, so unlike the other two it has no reader cleanup after
' the message.
Err1:
        MsgBox(Err.Number & ":" & Err.Description, MsgBoxStyle.OkOnly)
    End Sub
End Class
