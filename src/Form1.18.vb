' Builds three report screens on the form: per-user object counts by type, session information,
' and the roles granted to each user. Each routine first checks the login through Cl1.LoginCheck
' and then sets the title and column headers. It fills ListView3, and ListView4 for the object
' report, through the shared oleCn, oleCmd and oleReader objects. It also copies each displayed
' cell into the module-level PrintA/PrintB arrays, which are the print copy. Each finishes by
' setting the print line count where it has one, then calls SectionButton1 so the print layout
' matches the rows just built.
Option Strict Off
Option Explicit On

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts each user's objects per object type. The first 15 type codes go to ListView3 and the
    ''' next 15 to ListView4. A final total row is appended below the user rows.
    ''' </summary>
    Public Sub UserObject()
        Dim cl1Obj As New Cl1
        Dim i As Integer
        Dim j, k As Integer
        Dim ii As Integer
        Dim iX(30) As String
        Dim iY(30) As Long
        Dim obName As String
        Dim ObjCount As Integer
        Dim CrsString As String
        ' One row per user, plus one total row at index k. With the 300-user limit the total lands
        ' at row 300, which the bound of 300 still allows. Columns 0 to 30 hold object type code
        ' minus one.
        Dim yData(300, 30) As Long
        Dim ErrStep As Integer
        Dim PrintKoumoku As Integer
        Dim mess1 As String
        Dim EndY As Integer
        Dim SQLobj As New SQLClass
        Dim UsersNm As String
        Dim UsersNo As String
        Dim UsersMeiA() As String
        Dim mess2 As String
        Dim Uchi As Integer

        ReDim UsersMeiA(300)
        ReDim iY(30)
        ReDim yData(300, 30)

        ' Upper limit on the number of users passed to UsNameRead. A result of -1 means the limit
        ' was exceeded.
        Uchi = 300
        ErrStep = 0

        ' A zero result ends the routine before any control or print array is touched.
        If cl1Obj.LoginCheck() = 0 Then
            Exit Sub
        End If

        ' Row-height factor used later as PrintKoumoku * (rows + 1) / 10 to size the list views.
        PrintKoumoku = 133

        PrintTitle = "ユーザ別オブジェクト(1)"
        PrintTitle2 = "ユーザ別オブジェクト(2)"
        ' Headers 2 to 16 label iX(0) to iX(14), that is object type codes 1 to 15 in order.
        ' Reordering them changes which count appears under which name.
        PrintHeader(0) = "No"
        PrintHeader(1) = "ユーザ名"
        PrintHeader(2) = "Table"
        PrintHeader(3) = "Index"
        PrintHeader(4) = "View"
        PrintHeader(5) = "Synonym"
        PrintHeader(6) = "Trigger"
        PrintHeader(7) = "Package"
        PrintHeader(8) = "Cluster"
        PrintHeader(9) = "Sequence"
        PrintHeader(10) = "Procedure"
        PrintHeader(11) = "Function"
        PrintHeader(12) = "LOB"
        PrintHeader(13) = "Library"
        PrintHeader(14) = "Dimension"
        PrintHeader(15) = "Rule(set)"
        PrintHeader(16) = "Queue"

        Label1.Text = PrintTitle
        Label2.Left = 38 * 2
        Label2.Top = 90 * 2
        Panel1.Height = Panel1Hi

        ListView3.Left = 15
        ListView3.Top = 45
        ListView3.Width = 1090
        ListView3.Height = 20
        ListView3.Visible = True

        'リストビューのフィールド名を設定
        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ListView3.Columns.Add(PrintHeader(0), 25, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(11), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(12), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(13), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(14), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(15), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(16), 70, HorizontalAlignment.Left)

        '2 blink line 
        PrintHeader2(0) = "No"
        PrintHeader2(1) = "ユーザ名"
        PrintHeader2(2) = "Directory"
        PrintHeader2(3) = "Context"
        PrintHeader2(4) = "Consumer Gr"
        PrintHeader2(5) = "Operator"
        PrintHeader2(6) = "Resource"
        PrintHeader2(7) = "Type/Body"
        PrintHeader2(8) = "XML_Schema"
        PrintHeader2(9) = "Java_Class"
        PrintHeader2(10) = "Java_Data"
        PrintHeader2(11) = "Java_Resource"
        PrintHeader2(12) = "JOB(CLASS)"
        PrintHeader2(13) = "PROGRAM"
        PrintHeader2(14) = "SCHEDULE"
        PrintHeader2(15) = "Window"
        PrintHeader2(16) = "UNDEFINED"

        ListView4.Visible = True
        ListView4.Left = 15
        ListView4.Top = 485
        ListView4.Width = 1090
        ListView4.Height = 20

        'リストビューのフィールド名を設定
        ListView4.Columns.Clear()
        ListView4.Items.Clear()

        ListView4.Columns.Add(PrintHeader2(0), 25, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(1), 100, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(2), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(3), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(4), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(5), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(6), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(7), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(8), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(9), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(10), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(11), 80, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(12), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(13), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(14), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(15), 70, HorizontalAlignment.Left)
        ListView4.Columns.Add(PrintHeader2(16), 70, HorizontalAlignment.Left)

        '合計列のクリア
        For i = 0 To 30
            iY(i) = 0
        Next i

        ' Fills UsersMeiA with user names. The returned value is used as the number of names
        ' filled, and -1 signals that there are more than Uchi users.
        k = SQLobj.UsNameRead(UsersMeiA, Uchi)

        If k = -1 Then
            MsgBox("ユーザー数が制限数 : " & Uchi & " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
            Exit Sub
        End If

        '初期化
        For j = 0 To k - 1
            For i = 0 To 30
                yData(j, i) = 0
            Next i
        Next j

        '各ユーザのオブジェクト・カウント
        For j = 0 To k - 1

            UsersNm = UsersMeiA(j)

            ' The OleDb provider binds "?" placeholders by position, so the parameter name "OWNER"
            ' is only a label. The single value must match the single placeholder. Each result row
            ' gives a count in column 0 and a type name in column 1.
            CrsString = SQL(39) & "? " & "GROUP BY OBJECT_TYPE"
            oleCmd = New System.Data.OleDb.OleDbCommand(CrsString, oleCn)
            oleCmd.Parameters.AddWithValue("OWNER", UsersNm)
            oleReader = oleCmd.ExecuteReader
            ' ErrStep = 1 marks an open reader on the shared command. It goes back to 0 once both
            ' are released.
            ErrStep = 1

            While oleReader.Read

                ObjCount = oleReader.GetValue(0)
                obName = oleReader.GetValue(1)
                ' GetObjectCode must return a value from 1 to 31 for ii to be a valid column. Code
                ' 1 lands in column 0, which is the Table column.
                ii = cl1Obj.GetObjectCode(obName) - 1
                ' Uses += rather than assignment, so two result rows mapping to the same code are
                ' summed, not overwritten.
                yData(j, ii) = yData(j, ii) + ObjCount

                '合計
                iY(ii) = iY(ii) + ObjCount

            End While

            ' The reader is closed before the next user's command is created, because oleReader
            ' and oleCmd are shared and reused on the same connection.
            oleReader.Close()
            oleCmd.Dispose()
            ErrStep = 0

        Next j

        '合計部を設定
        For i = 0 To 30
            ' Stores the column totals as the extra row at index k. Incrementing k next makes the
            ' display loop include it as the last row.
            yData(k, i) = iY(i)
        Next i

        k = k + 1

        '右詰(印字部用)
        For j = 0 To k - 1
            For i = 0 To 30

                ' RSet pads on the left to a fixed width and keeps only the leftmost characters
                ' when the text is longer. A count of 12 becomes "    12" at width 6, while 12345
                ' at width 4 would show as "1234".
                iX(i) = yData(j, i).ToString
                If i = 10 Or i = 14 Then
                    iX(i) = RSet(iX(i), 4)
                Else
                    iX(i) = RSet(iX(i), 6)
                End If
            Next i

            '1 blink line 
            UsersNo = j + 1
            mess1 = UsersNo.ToString
            mess1 = RSet(mess1, 3)
            PrintA0(j) = mess1
            ' The item is added at index j in the just-cleared list, which is why Items(j) below
            ' addresses this same row. j is also passed as the image index.
            ListView3.Items.Add(PrintA0(j), j)

            ' The last row (j = k - 1 after the increment) is the totals row and gets the total
            ' label instead of a user name.
            If j = k - 1 Then
                PrintA1(j) = "合計"
            Else
                PrintA1(j) = UsersMeiA(j)
            End If
            ListView3.Items(j).SubItems.Add(PrintA1(j))
            For i = 0 To 14
                ListView3.Items(j).SubItems.Add(iX(i))
            Next i
            ' Mirrors the first view's cells into the print arrays, column for column, so the
            ' printout matches the screen.
            PrintA2(j) = iX(0)
            PrintA3(j) = iX(1)
            PrintA4(j) = iX(2)
            PrintA5(j) = iX(3)
            PrintA6(j) = iX(4)
            PrintA7(j) = iX(5)
            PrintA8(j) = iX(6)
            PrintA9(j) = iX(7)
            PrintA10(j) = iX(8)
            PrintA11(j) = iX(9)
            PrintA12(j) = iX(10)
            PrintA13(j) = iX(11)
            PrintA14(j) = iX(12)
            PrintA15(j) = iX(13)
            PrintA16(j) = iX(14)

            '2 blink line 
            UsersNo = j + 1
            mess1 = UsersNo.ToString
            mess1 = RSet(mess1, 3)
            PrintB0(j) = mess1

            ListView4.Items.Add(PrintB0(j), j)

            If j = k - 1 Then
                PrintB1(j) = "合計"
            Else
                PrintB1(j) = UsersMeiA(j)
            End If
            ListView4.Items(j).SubItems.Add(PrintB1(j))
            ' The second view takes iX(15) to iX(29), continuing the type-code sequence where the
            ' first view stopped.
            For i = 15 To 29
                ListView4.Items(j).SubItems.Add(iX(i))
            Next i
            PrintB2(j) = iX(15)
            PrintB3(j) = iX(16)
            PrintB4(j) = iX(17)
            PrintB5(j) = iX(18)
            PrintB6(j) = iX(19)
            PrintB7(j) = iX(20)
            PrintB8(j) = iX(21)
            PrintB9(j) = iX(22)
            PrintB10(j) = iX(23)
            PrintB11(j) = iX(24)
            PrintB12(j) = iX(25)


        Next j

        ' Caps the visible row count at 29. For k = 5, EndY = 5 and the height is 133 * 6 / 10 +
        ' 24 = 103.8, which is stored as 104.
        If k > 29 Then
            EndY = 29
        Else
            EndY = k
        End If

        '表示する行数を設定
        ListView3.Height = PrintKoumoku * (EndY + 1) / 10 + 24
        ListView4.Height = PrintKoumoku * (EndY + 1) / 10 + 24

        ' k now includes the totals row, so k - 1 is the user count shown in the label.
        mess2 = "登録ユーザー数 : " & (k - 1)

        Label2.Top = 20
        Label2.Left = 290
        Label2.Text = mess2
        Label2.Visible = True

        ProcessTimeDisp()

        ' The print line count includes the totals row, so the printout ends with the totals.
        PrintLineCount = k

        PrintSubTitle = mess2

        '項目数と印字開始(X)位置を設定
        SectionButton1()

        Label4.Text = "このデータのプリントは [ A4横 ] です。"
        Label4.Visible = True

        Exit Sub

    End Sub

    ''' <summary>
    ''' Sets up the session-information columns in ListView3 and hands row filling to SubSession.
    ''' Any runtime error jumps to Error1, which shows the error number and description.
    ''' </summary>
    Public Sub SessionInf()
        On Error GoTo Error1

        Dim cl1Obj As New Cl1

        If cl1Obj.LoginCheck() = 0 Then
            Exit Sub
        End If

        PrintTitle = " セッション情報 "
        PrintHeader(0) = "No"
        PrintHeader(1) = "ユーザ名/ＢＧ名"
        PrintHeader(2) = "ロック待"
        PrintHeader(3) = "ｻｰﾊﾞ接続ﾀｲﾌﾟ"
        PrintHeader(4) = "ログイン日時"
        PrintHeader(5) = "ログイン時間"
        PrintHeader(6) = "ステータス"
        PrintHeader(7) = "端末名"
        PrintHeader(8) = "実行プログラム"
        PrintHeader(9) = "ＯＳユーザ"
        PrintHeader(10) = "コマンド"

        Label1.Text = PrintTitle
        Label2.Left = 38 * 2
        Label2.Top = 90 * 2
        ' ListView2 is hidden so it does not overlap ListView3 in the same area.
        ListView2.Visible = False
        Panel1.Height = Panel1Hi

        ListView3.Left = 20
        ListView3.Top = 50
        ListView3.Width = 1060
        ListView3.Height = 22
        ListView3.Visible = True

        'リストビューのフィールド名を設定
        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ListView3.Columns.Add(PrintHeader(0), 25, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 60, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 105, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 125, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 100, HorizontalAlignment.Left)

        ' SubSession runs after the columns exist, because the rows it adds need these 11 columns
        ' to line up.
        SubSession()

        '項目数と印字開始(X)位置を設定
        SectionButton1()

        Label4.Text = "このデータのプリントは [ A4横 ] です。"
        Label4.Visible = True

        ' Leaves before the Error1 label, so the message box only appears after an error.
        Exit Sub

Error1:
        MsgBox(Err.Number & ":" & Err.Description)

    End Sub


    ''' <summary>
    ''' Lists each user with the number of roles granted to that user, four role names per row. A
    ''' user with more than four roles continues on extra rows whose No, user and count cells hold
    ''' dash markers.
    ''' </summary>
    Public Sub UserRole()

        On Error GoTo Error1

        Dim i As Integer
        Dim cl1Obj As New Cl1
        Dim j As Integer
        Dim iX As String
        Dim ik As Integer
        Dim iky As Integer
        Dim CrsRL As String
        ' Holds one user's role names. It is reused for every user without clearing, and only the
        ' first ik entries filled for the current user are read.
        Dim yRoll(300) As String
        Dim iz As Integer
        Dim xZmi As String
        Dim ErrStep As Integer
        Dim RollMaxCount As Integer
        Dim Ct As Integer
        Dim iRC As Integer
        Dim Llt As Integer
        Dim PrintKoumoku As Integer
        Dim Nend As Integer
        Dim SQLobj As New SQLClass
        Dim UsersNo As String
        Dim UsersMeiA() As String
        Dim UsersMeiX As String
        Dim Uchi As Integer
        Dim ccv As String
        Dim ch As Integer
        Dim h As Integer

        Uchi = 300
        ErrStep = 0

        If cl1Obj.LoginCheck = 0 Then
            Exit Sub
        End If

        PrintKoumoku = 133

        ' Placeholder shown in an empty role cell when a row has fewer than four roles.
        xZmi = "   -----"

        Module1.PrintTitle = "ユーザー・ロール"
        Module1.PrintHeader(0) = "No"
        Module1.PrintHeader(1) = "ユーザ名"
        Module1.PrintHeader(2) = "ﾛｰﾙ数"
        Module1.PrintHeader(3) = "ロール名"
        Module1.PrintHeader(4) = "ロール名"
        Module1.PrintHeader(5) = "ロール名"
        Module1.PrintHeader(6) = "ロール名"

        Label1.Text = Module1.PrintTitle
        Label2.Left = 38 * 2
        Label2.Top = 90 * 2

        ListView3.Visible = True
        ListView2.Visible = False
        Panel1.Height = Panel1Hi

        ListView3.Left = 20
        ListView3.Top = 45
        ListView3.Width = 990
        ListView3.Height = 22

        'リストビューのフィールド名を設定
        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ListView3.Columns.Add(PrintHeader(0), 32, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 132, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 45, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 190, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 190, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 190, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 190, HorizontalAlignment.Left)

        ReDim UsersMeiA(300)

        iRC = 0

        '印字対象のユーザを取得する
        Ct = SQLobj.UsNameRead(UsersMeiA, Uchi)

        If Ct = -1 Then
            MsgBox("ユーザー数が制限数 : " & Uchi & " を超えました。処理を終了します。", MsgBoxStyle.OkOnly, "警告")
            ' Jumps to the cleanup label. ErrStep is still 0 here, so nothing is closed there.
            GoTo Exit10
        End If

        ch = 0
        iz = 0
        For j = 0 To Ct - 1

            UsersMeiX = UsersMeiA(j)

            '対象のロールを取得する
            CrsRL = SQL(28) & "?"
            oleCmd = New System.Data.OleDb.OleDbCommand(CrsRL, oleCn)
            oleCmd.Parameters.AddWithValue("GRANTEE", UsersMeiX)
            oleReader = oleCmd.ExecuteReader
            ErrStep = 1

            ik = 0
            Do While oleReader.Read
                yRoll(ik) = oleReader.GetValue(0)
                ik = ik + 1
            Loop

            oleReader.Close()
            oleCmd.Dispose()
            ErrStep = 0

            ' ch is this user's role count. It drives both the displayed count and how many rows
            ' the user needs.
            ch = ik

            UsersNo = j + 1
            iX = UsersNo.ToString
            iX = RSet(iX, 3)
            ccv = ch.ToString
            ccv = RSet(ccv, 5)

            Module1.PrintA0(iz) = iX
            Module1.PrintA1(iz) = UsersMeiA(j)
            Module1.PrintA2(iz) = ccv
            ListView3.Items.Add(Module1.PrintA0(iz), iz)
            ListView3.Items(iz).SubItems.Add(Module1.PrintA1(iz))
            ListView3.Items(iz).SubItems.Add(Module1.PrintA2(iz))

            ' h becomes the number of four-role rows, rounded up. With ch = 10, h = 2 and
            ' remainder 2, so h becomes 3.
            h = ch \ 4
            i = ch - h * 4

            If i > 0 Then
                h = h + 1
            End If

            ' Four roles or fewer fit on the user's own row. The unused cells keep the
            ' placeholder.
            If ch <= 4 Then
                Module1.PrintA3(iz) = xZmi
                Module1.PrintA4(iz) = xZmi
                Module1.PrintA5(iz) = xZmi
                Module1.PrintA6(iz) = xZmi
                If ch >= 1 Then
                    Module1.PrintA3(iz) = yRoll(0)
                End If
                If ch >= 2 Then
                    Module1.PrintA4(iz) = yRoll(1)
                End If
                If ch >= 3 Then
                    Module1.PrintA5(iz) = yRoll(2)
                End If
                If ch = 4 Then
                    Module1.PrintA6(iz) = yRoll(3)
                End If
                ListView3.Items(iz).SubItems.Add(Module1.PrintA3(iz))
                ListView3.Items(iz).SubItems.Add(Module1.PrintA4(iz))
                ListView3.Items(iz).SubItems.Add(Module1.PrintA5(iz))
                ListView3.Items(iz).SubItems.Add(Module1.PrintA6(iz))
                iz = 1 + iz
                iRC = iRC + 1
            Else
                ' Llt walks through yRoll, and RollMaxCount tracks the roles not yet placed.
                Llt = 0
                RollMaxCount = ch

                '改頁 再先
                For i = 1 To h
                    ' The first row continues the user's own item, which already has No, name and
                    ' count. It always receives four roles, since this branch means ch > 4.
                    If i = 1 Then

                        Module1.PrintA3(iz) = yRoll(Llt)
                        Llt = Llt + 1
                        Module1.PrintA4(iz) = yRoll(Llt)
                        Llt = Llt + 1
                        Module1.PrintA5(iz) = yRoll(Llt)
                        Llt = Llt + 1
                        Module1.PrintA6(iz) = yRoll(Llt)
                        Llt = Llt + 1
                        ListView3.Items(iz).SubItems.Add(Module1.PrintA3(iz))
                        ListView3.Items(iz).SubItems.Add(Module1.PrintA4(iz))
                        ListView3.Items(iz).SubItems.Add(Module1.PrintA5(iz))
                        ListView3.Items(iz).SubItems.Add(Module1.PrintA6(iz))
                        iz = 1 + iz
                        RollMaxCount = RollMaxCount - 4

                        '最終改頁
                    Else
                        ' The last row starts a new dashed item and places the remaining 1 to 4
                        ' roles. With ch = 10 it shows roles 8 and 9 plus two placeholders,
                        ' because rows 1 and 2 took roles 0 to 7.
                        If i = h Then
                            Module1.PrintA0(iz) = " --"
                            Module1.PrintA1(iz) = "  ---"
                            Module1.PrintA2(iz) = "  ---"
                            ListView3.Items.Add(Module1.PrintA0(iz), iz)
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA1(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA2(iz))

                            Module1.PrintA3(iz) = xZmi
                            Module1.PrintA4(iz) = xZmi
                            Module1.PrintA5(iz) = xZmi
                            Module1.PrintA6(iz) = xZmi

                            If RollMaxCount >= 1 Then
                                Module1.PrintA3(iz) = yRoll(Llt)
                            End If
                            Llt = Llt + 1
                            If RollMaxCount >= 2 Then
                                Module1.PrintA4(iz) = yRoll(Llt)
                            End If
                            Llt = Llt + 1
                            If RollMaxCount >= 3 Then
                                Module1.PrintA5(iz) = yRoll(Llt)
                            End If
                            Llt = Llt + 1
                            If RollMaxCount = 4 Then
                                Module1.PrintA6(iz) = yRoll(Llt)
                            End If
                            Llt = Llt + 1
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA3(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA4(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA5(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA6(iz))
                            iz = 1 + iz
                        Else
                            Module1.PrintA0(iz) = " --"
                            Module1.PrintA1(iz) = "  ---"
                            Module1.PrintA2(iz) = "  ---"
                            ListView3.Items.Add(Module1.PrintA0(iz), iz)
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA1(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA2(iz))

                            Module1.PrintA3(iz) = yRoll(Llt)
                            Llt = Llt + 1
                            Module1.PrintA4(iz) = yRoll(Llt)
                            Llt = Llt + 1
                            Module1.PrintA5(iz) = yRoll(Llt)
                            Llt = Llt + 1
                            Module1.PrintA6(iz) = yRoll(Llt)
                            Llt = Llt + 1
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA3(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA4(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA5(iz))
                            ListView3.Items(iz).SubItems.Add(Module1.PrintA6(iz))
                            iz = 1 + iz
                            RollMaxCount = RollMaxCount - 4
                        End If
                    End If
                    ' iRC and iz both advance once per displayed row, so iRC equals the number of
                    ' ListView3 items.
                    iRC = iRC + 1
                Next i
            End If
        Next j

        iky = iRC

        ' Caps the visible height at 63 rows and drops the extra 4-pixel margin in that case. For
        ' 10 rows, the height is 133 * 11 / 10 + 4 = 150.3, stored as 150.
        If iky >= 63 Then
            iky = 63
            Nend = 0
        Else
            Nend = 4
        End If

        '表示する行数を設定
        ListView3.Height = PrintKoumoku * (iky + 1) / 10 + Nend

        ProcessTimeDisp()

        ' Every continuation row counts as a print line, not just one per user.
        PrintLineCount = iRC

        '項目数と印字開始(X)位置を設定
        SectionButton1()

        Label4.Text = "このデータのプリントは [ A4横 ] です。"
        Label4.Visible = True

        Exit Sub

' After showing the error, control falls through into Exit10, so an open reader is still released.
Error1:
        MsgBox(Err.Number & ":" & Err.Description)

Exit10:

        ' ErrStep = 1 means an error struck between ExecuteReader and the close. The shared reader
        ' and command are released here so the next query can use the connection.
        If ErrStep = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ErrStep = 0
        End If

    End Sub

End Class
