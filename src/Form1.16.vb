' Two form routines fill ListView3 with report rows read over the shared oleCn connection, after a
' login check through Cl1.LoginCheck. ts_User reads tablespace names and sizes, then queries each
' tablespace's owners and builds pairs of rows: owner names on the first row, and each owner's
' share and megabytes on the second. UserInf reads one row per user from SQL(15) and shows it in
' nine columns. Both copy every shown row into the form-level PrintA arrays and set PrintTitle,
' PrintHeader, PrintSubTitle and PrintLineCount, so each list row index equals its print array
' index. Each uses the form-level oleCmd and oleReader, with a flag that tells the error handler
' whether a reader is still open.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists the owners of each tablespace. Columns 2 through 6 hold up to five owners, so a
    ''' tablespace with more than five owners spills into extra row pairs.
    ''' </summary>
    Public Sub ts_User()
        '表領域使用者情報
        On Error GoTo ErrHand

        Dim RecCountTS As Integer
        ' UserData, UserSize and UserRate are indexed by owner position within the current
        ' tablespace. They are reused for every tablespace without clearing, and only the first
        ' Max2 entries are displayed.
        Dim UserData(200) As String
        Dim UserSize(200) As Double
        Dim UserRate(200) As String
        Dim u_name As String
        Dim TsPrice(200) As Double
        Dim TsAmount As Double

        Dim UserOut(5) As String
        Dim OneLine As String
        Dim LineNo As Integer
        Dim LineNo2 As Integer
        Dim NewLine As Integer
        Dim EndLine As Integer
        Dim RSum As Integer

        Dim ColNo As Integer
        Dim DataNo As Integer

        Dim H1 As Integer
        Dim Jyo2 As Integer

        Dim Cent7 As String
        Dim Cent8 As String

        Dim ImePoint As String
        Dim cls2 As New SQLClass

        ' Set to 1 only while oleReader is open, so the Err2 cleanup closes the reader and command
        ' just in that case.
        Dim Disp_Init As Integer

        Dim DecPoint As String = "#####0.0MB"

        'ログインチェック
        Disp_Init = 0
        Dim cls1 As New Cl1

        ' Returning early leaves the list and labels as they were.
        If cls1.LoginCheck() = False Then
            Exit Sub
        End If


        ' The % in the pattern makes Format multiply by 100, so a share of 0.25 becomes "  (
        ' 25.00% / ". The size and closing bracket are appended in the loop below.
        ImePoint = "  ( ##0.00% / "

        Dim TsNameStr() As String

        ' Filled by TsNameRead. A tablespace's position in this array is the index used for
        ' TsPrice and for the row order.
        ReDim TsNameStr(200)

        H1 = 133
        Jyo2 = 200

        PrintTitle = "表領域の使用者一覧"

        PrintHeader(0) = "表領域名 "
        PrintHeader(1) = "使用者数"
        PrintHeader(2) = "使用者"
        PrintHeader(3) = "使用者"
        PrintHeader(4) = "使用者"
        PrintHeader(5) = "使用者"
        PrintHeader(6) = "使用者"

        Label1.Text = PrintTitle
        Panel1.Height = Panel1Hi
        ListView3.Visible = True
        ListView3.Left = 20
        ListView3.Top = 50
        ListView3.Width = 1015
        ListView3.Height = 24

        ListView3.Columns.Clear()
        ListView3.Items.Clear()

        ListView3.Columns.Add(PrintHeader(0), 180, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 65, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 150, HorizontalAlignment.Left)

        H1 = 133

        ' A return of -1 is treated as more tablespaces than the Jyo2 limit of 200. Jumping to
        ' Err2 with Disp_Init at 0 skips the reader cleanup.
        RecCountTS = cls2.TsNameRead(TsNameStr, Jyo2)
        If RecCountTS = -1 Then
            MsgBox("表領域の数が制限数 : " & Jyo2 & " を超えました。処理を終了します。", , "警告")
            GoTo Err2
        End If

        '表領域内の占めるバイト数を求めます。
        oleCmd = New OleDbCommand(SQL(78), oleCn)
        ' SQL(78) supplies a tablespace name in column 0 and a byte count in column 1.
        oleReader = oleCmd.ExecuteReader

        Dim TsName2 As String
        Dim TsPrice2 As Double
        Dim TsNo As Integer
        Disp_Init = 1

        While oleReader.Read
            TsName2 = oleReader.GetValue(0)
            TsPrice2 = oleReader.GetValue(1)
            ' Names not found in TsNameStr come back as -1 and are skipped. A byte count of
            ' 2097152 is stored as 2.0 MB.
            TsNo = cls1.GetTableSpaceNo(RecCountTS, TsNameStr, TsName2)
            If TsNo <> -1 Then TsPrice(TsNo) = TsPrice2 / 1024 / 1024

        End While

        oleReader.Close()
        oleCmd.Dispose()

        Disp_Init = 0

        '最終位置
        ProgressBar1.Left = 20
        ProgressBar1.Top = 830
        ProgressBar1.Width = 600
        ProgressBar1.Visible = True

        EndLine = RecCountTS
        LineNo = 0

        ' Progress is the percentage of tablespaces finished; it starts at 0 and is updated after
        ' each tablespace.
        ProgressBar1.Value = LineNo * 100 / EndLine

        RSum = 0

        Dim J1 As Integer
        Dim J2 As Integer

        NewLine = 0

        ' NewLine counts the rows added so far. Because Items was cleared above, Items(NewLine)
        ' addresses the row just added.
        For J1 = 0 To RecCountTS - 1

            u_name = TsNameStr(J1)

            TsAmount = 0

            ' The tablespace name is bound to the positional ? placeholder rather than spliced
            ' into the text. Column 0 is read as the owner and column 1 as bytes, one row per
            ' owner.
            OneLine = SQL(27)
            OneLine = OneLine & "?"
            OneLine = OneLine & " GROUP BY OWNER"

            LineNo2 = 0
            oleCmd = New OleDbCommand(OneLine, oleCn)
            oleCmd.Parameters.AddWithValue("?", u_name)
            oleReader = oleCmd.ExecuteReader

            Disp_Init = 1

            While oleReader.Read

                UserData(LineNo2) = oleReader.GetValue(0)
                UserSize(LineNo2) = oleReader.GetValue(1)
                UserSize(LineNo2) = UserSize(LineNo2) / 1024 / 1024
                ' TsAmount sums the owners' megabytes and becomes the denominator of each share
                ' below.
                TsAmount = TsAmount + UserSize(LineNo2)
                LineNo2 = LineNo2 + 1

            End While

            Dim Max2 As Integer
            Max2 = LineNo2

            oleReader.Close()
            oleCmd.Dispose()

            Disp_Init = 0

            ' Builds each owner's share string; for example, 12.5 MB of a 50 MB total gives "  (
            ' 25.00% / 12.5MB )".
            For J2 = 0 To Max2

                Dim Per2 As Double
                Dim dsp2 As String

                Per2 = UserSize(J2) / TsAmount

                UserRate(J2) = Format(Per2, ImePoint)

                dsp2 = Format(UserSize(J2), DecPoint)
                UserRate(J2) = UserRate(J2) & dsp2 & " )"

            Next J2

            ' Up to five owners fit in one row pair, and unused columns show "  -------".
            If Max2 <= 5 Then

                PrintA0(NewLine) = u_name
                ' RSet right-aligns the count in six characters, so 3 becomes "     3".
                PrintA1(NewLine) = RSet(Max2.ToString, 6)

                ListView3.Items.Add(PrintA0(NewLine), NewLine)
                ListView3.Items(NewLine).SubItems.Add(PrintA1(NewLine))

                For J2 = 0 To 5 - 1

                    If J2 > Max2 - 1 Then
                        UserOut(J2) = "  -------"
                    Else
                        UserOut(J2) = UserData(J2)
                    End If

                Next J2

                PrintA2(NewLine) = UserOut(0)
                PrintA3(NewLine) = UserOut(1)
                PrintA4(NewLine) = UserOut(2)
                PrintA5(NewLine) = UserOut(3)
                PrintA6(NewLine) = UserOut(4)

                ListView3.Items(NewLine).SubItems.Add(PrintA2(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA3(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA4(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA5(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA6(NewLine))

                NewLine = NewLine + 1

                ' The second row's first column shows the owners' summed megabytes against the
                ' size from SQL(78), for example "  ( 40.0MB / 50.0MB )".
                Cent7 = VB.Format(TsAmount, DecPoint)
                Cent8 = VB.Format(TsPrice(J1), DecPoint)

                Cent7 = "  ( " & Cent7 & " / " & Cent8 & " )"

                PrintA0(NewLine) = Cent7
                PrintA1(NewLine) = "----"
                ListView3.Items.Add(PrintA0(NewLine), NewLine)
                ListView3.Items(NewLine).SubItems.Add(PrintA1(NewLine))

                For J2 = 0 To 5 - 1

                    If J2 > Max2 - 1 Then
                        UserOut(J2) = "  -------"
                    Else
                        UserOut(J2) = UserRate(J2)
                    End If

                Next J2

                PrintA2(NewLine) = UserOut(0)
                PrintA3(NewLine) = UserOut(1)
                PrintA4(NewLine) = UserOut(2)
                PrintA5(NewLine) = UserOut(3)
                PrintA6(NewLine) = UserOut(4)

                ListView3.Items(NewLine).SubItems.Add(PrintA2(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA3(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA4(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA5(NewLine))
                ListView3.Items(NewLine).SubItems.Add(PrintA6(NewLine))

                NewLine = NewLine + 1

            Else

                Dim s1 As Integer
                Dim ss As Integer

                ' The number of row pairs is the owner count divided by five, rounded up. For 12
                ' owners, s1 = 2 and ss = 2, so s1 becomes 3.
                s1 = Max2 \ 5
                ss = Max2 - (5 * s1)
                If ss <> 0 Then
                    s1 = s1 + 1
                End If

                Dim IchjiNo As Integer

                ' IchjiNo is the first owner index of the current pair: 0, 5 and 10 for 12 owners.
                ' The last pair shows owners 10 and 11, followed by three dash fillers.
                IchjiNo = 0

                For J2 = 0 To s1 - 1

                    Dim DspStr1 As String
                    Dim DspStr2 As String

                    ' Only the first pair repeats the tablespace name and owner count; later pairs
                    ' show " (同上)" instead.
                    If J2 > 0 Then
                        DspStr1 = " (同上)"
                        DspStr2 = "----"
                    Else
                        DspStr1 = u_name
                        DspStr2 = RSet(Max2.ToString, 6)
                    End If

                    PrintA0(NewLine) = DspStr1
                    PrintA1(NewLine) = DspStr2

                    ListView3.Items.Add(PrintA0(NewLine), NewLine)
                    ListView3.Items(NewLine).SubItems.Add(PrintA1(NewLine))

                    DataNo = IchjiNo
                    For ColNo = 0 To 4

                        If DataNo > Max2 - 1 Then
                            UserOut(ColNo) = "  -------"
                        Else
                            UserOut(ColNo) = UserData(DataNo)
                        End If
                        DataNo = DataNo + 1

                    Next ColNo

                    PrintA2(NewLine) = UserOut(0)
                    PrintA3(NewLine) = UserOut(1)
                    PrintA4(NewLine) = UserOut(2)
                    PrintA5(NewLine) = UserOut(3)
                    PrintA6(NewLine) = UserOut(4)

                    ListView3.Items(NewLine).SubItems.Add(PrintA2(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA3(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA4(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA5(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA6(NewLine))

                    NewLine = NewLine + 1

                    ' The size summary appears only in the first pair's second row.
                    If J2 = 0 Then

                        Cent7 = VB.Format(TsAmount, DecPoint)
                        Cent8 = VB.Format(TsPrice(J1), DecPoint)

                        Cent7 = "  ( " & Cent7 & " / " & Cent8 & " )"

                    Else
                        Cent7 = " -----"
                    End If

                    PrintA0(NewLine) = Cent7
                    PrintA1(NewLine) = "----"
                    ListView3.Items.Add(PrintA0(NewLine), NewLine)
                    ListView3.Items(NewLine).SubItems.Add(PrintA1(NewLine))


                    ' Restarting from IchjiNo lines the share row up under the same five owners as
                    ' the name row above it.
                    DataNo = IchjiNo
                    For ColNo = 0 To 4

                        If DataNo > Max2 - 1 Then
                            UserOut(ColNo) = "  -------"
                        Else
                            UserOut(ColNo) = UserRate(DataNo)
                        End If
                        DataNo = DataNo + 1
                    Next ColNo

                    PrintA2(NewLine) = UserOut(0)
                    PrintA3(NewLine) = UserOut(1)
                    PrintA4(NewLine) = UserOut(2)
                    PrintA5(NewLine) = UserOut(3)
                    PrintA6(NewLine) = UserOut(4)

                    ListView3.Items(NewLine).SubItems.Add(PrintA2(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA3(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA4(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA5(NewLine))
                    ListView3.Items(NewLine).SubItems.Add(PrintA6(NewLine))

                    NewLine = NewLine + 1

                    ' DataNo has moved five past IchjiNo, so the next pair starts at the next
                    ' owner.
                    IchjiNo = DataNo
                Next

            End If

            LineNo = LineNo + 1
            ProgressBar1.Value = LineNo * 100 / EndLine

        Next
        RSum = NewLine

        ' At most 58 rows count toward the list height.
        If RSum > 58 Then
            RSum = 58
        End If

        ' Each row counts as 13.3 pixels; for example, 10 rows give 133 * 11 / 10 + 5 = 151.3,
        ' stored as 151.
        ListView3.Height = H1 * (RSum + 1) / 10 + 5
        ProgressBar1.Visible = False

        '合計の情報を表示
        PrintLineCount = NewLine
        ' After the For loop ends, J1 equals RecCountTS, so the subtitle shows the number of
        ' tablespaces.
        PrintSubTitle = "表領域数" & " : " & J1

        Label2.Top = 20
        Label2.Left = 300
        Label2.Text = PrintSubTitle
        Label2.Visible = True

        ProcessTimeDisp()

        SectionButton1()

        Label4.Left = 850
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True

        Exit Sub

' Shows the error, then falls through into Err2, so runtime errors and the limit jump share the
' same cleanup.
ErrHand:

        MsgBox(CStr(Err.Number) & ":" & Err.Description)
Err2:
        If Disp_Init = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            Disp_Init = 0
        End If

    End Sub

    ''' <summary>
    ''' Lists one row per user returned by SQL(15), with a running number, padded fields, and a
    ''' formatted creation date and time.
    ''' </summary>
    Public Sub UserInf()
        'ログインチェック
        On Error GoTo ErrHand

        Dim cls2 As New Cl1

        ' Set to 1 only while oleReader is open, telling ErrHand whether to close it.
        Dim Dim_Sw As Integer
        Dim RecCount As Integer
        Dim uf3 As String
        Dim uf4 As String
        Dim j7 As String
        Dim CreateDate As Date
        Dim CrDate As String
        Dim CrTime As String
        Dim ColLineNo As Integer
        Dim HairetuNo As Integer

        Dim DefaultTs As String
        Dim TempTs As String

        Dim_Sw = 0
        If cls2.LoginCheck() = False Then
            Exit Sub
        End If


        PrintTitle = "ユーザー情報" & " "
        PrintHeader(0) = "No."
        PrintHeader(1) = "ユーザ名"
        PrintHeader(2) = "ID"
        PrintHeader(3) = "ﾃﾞﾌｫﾙﾄ表領域"
        PrintHeader(4) = "ﾃﾝﾎﾟﾗﾘ表領域"
        PrintHeader(5) = "作成月日"
        PrintHeader(6) = "作成時間"
        PrintHeader(7) = "ﾌﾟﾛﾌｧｲﾙ"
        PrintHeader(8) = "ステータス"

        Label1.Text = PrintTitle
        Label1.Top = 16
        Label1.Left = 40

        Panel1.Height = Panel1Hi
        ListView3.Visible = True
        ListView3.Left = 30
        ListView3.Top = 50
        ListView3.Width = 880
        ListView3.Height = 22

        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 35, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 105, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 100, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 125, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 125, HorizontalAlignment.Left)


        Dim str8 As String
        Dim str9 As String
        Dim str10 As String


        ' Columns 0 to 6 are read by index. Column 4 is read with GetDateTime, so it must hold a
        ' date.
        oleCmd = New OleDbCommand(SQL(15), oleCn)
        oleReader = oleCmd.ExecuteReader

        Dim_Sw = 1

        RecCount = 0
        ColLineNo = 133

        While oleReader.Read
            Dim str7 As String

            str7 = oleReader.GetValue(0)
            str8 = oleReader.GetValue(1)
            str9 = oleReader.GetValue(2)
            str10 = oleReader.GetValue(3)
            CreateDate = oleReader.GetDateTime(4)
            DefaultTs = oleReader.GetValue(5)
            TempTs = oleReader.GetValue(6)
            CrDate = Format(CreateDate, "yyyy/MM/dd(ddd)")
            CrTime = Format(CreateDate, "tt hh時mm分")

            ' Numbers start at 1 and are right-aligned to three characters, so the first row shows
            ' "  1".
            j7 = (RecCount + 1).ToString
            j7 = RSet(j7, 3)

            uf4 = str8.ToString
            uf4 = RSet(uf4, 3)

            ' Only the exact values "DEFAULT" and "OPEN" are replaced; any other value passes
            ' through unchanged. The column 5 value lands in the eighth list column and the column
            ' 6 value in the ninth.
            If DefaultTs = "DEFAULT" Then
                DefaultTs = "ﾃﾞﾌｫﾙﾄ"
            End If

            If TempTs = "OPEN" Then
                TempTs = "ｵｰﾌﾟﾝ"
            End If

            PrintA0(RecCount) = j7
            PrintA1(RecCount) = str7
            PrintA2(RecCount) = uf4
            PrintA3(RecCount) = str9
            PrintA4(RecCount) = str10
            PrintA5(RecCount) = CrDate
            PrintA6(RecCount) = CrTime
            PrintA7(RecCount) = DefaultTs
            PrintA8(RecCount) = TempTs

            ListView3.Items.Add(PrintA0(RecCount), RecCount)
            ListView3.Items(RecCount).SubItems.Add(PrintA1(RecCount))
            ListView3.Items(RecCount).SubItems.Add(PrintA2(RecCount))
            ListView3.Items(RecCount).SubItems.Add(PrintA3(RecCount))
            ListView3.Items(RecCount).SubItems.Add(PrintA4(RecCount))
            ListView3.Items(RecCount).SubItems.Add(PrintA5(RecCount))
            ListView3.Items(RecCount).SubItems.Add(PrintA6(RecCount))
            ListView3.Items(RecCount).SubItems.Add(PrintA7(RecCount))
            ListView3.Items(RecCount).SubItems.Add(PrintA8(RecCount))

            RecCount = RecCount + 1

        End While

        ' At most 58 rows count toward the height, at 13.3 pixels each. For example, 20 users give
        ' 133 * 21 / 10 + 3 = 282.3, stored as 282.
        If RecCount > 58 Then
            HairetuNo = 58
        Else
            HairetuNo = RecCount
        End If

        ListView3.Height = ColLineNo * (HairetuNo + 1) / 10 + 3

        oleReader.Close()
        oleCmd.Dispose()
        Dim_Sw = 0

        ' PrintLineCount equals the number of list rows, matching the filled PrintA entries.
        PrintLineCount = RecCount

        ProcessTimeDisp()

        uf3 = "登録ユーザー数" & " : " & RecCount

        Label2.Top = 20
        Label2.Left = 190

        Label2.Text = uf3
        Label2.Visible = True

        '印刷用のサブ・タイトル
        PrintSubTitle = uf3

        SectionButton1()
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True

        Exit Sub

ErrHand:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)

        ' Closes the reader only if the error happened while it was open.
        If Dim_Sw = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            Dim_Sw = 0
        End If
    End Sub

End Class
