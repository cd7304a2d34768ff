' Two report builders for the form, each reading database metadata through the shared oleCn
' connection and the SQL query array, then loading ListView3 and the shared PrintHeader/PrintA*
' arrays so the same rows can be shown and printed. Each first checks the login, sets the title
' and column headers, runs its queries in sequence, formats the rows right-aligned and finally
' sizes the list and calls ProcessTimeDisp and SectionButton1. A local flag (Ccnt or Fcnt) is 1
' only while a reader is open, so the shared error exit knows whether it must close oleReader and
' dispose oleCmd.
Imports System.Data.OleDb

Partial Public Class Form1 : Inherits System.Windows.Forms.Form

#Region " RyoikiInf "

    ''' <summary>
    ''' Lists control files first and then log files in one table, splitting each full path into
    ''' file name and directory at the last path separator.
    ''' </summary>
    Public Sub FileList()
        On Error GoTo labelErr
        Dim cm As New Cl1
        Dim tmpDate As DateTime
        Dim tmpDirName As String
        Dim tmpF(300) As String
        Dim tmpFileName As String
        Dim Fcnt As Integer
        Dim tmpFidNo() As Integer
        Dim tmpAllSize() As Integer
        Dim tmpBlockSize() As Integer
        Dim tmpStatus() As String
        Dim tmpYYYYMMDD() As String
        Dim tmpF0, tmpF1 As String
        Dim tmpTS(300) As String
        Dim Ccnt As Integer
        Dim iii, ii As Integer
        Dim IndexB As Integer
        Dim slash1 As String
        Dim tmpZ0, tmpZ1, tmpZ2, tmpZ3, tmpZ4, tmpZ5, tmpZ6 As String
        Dim widthA, widthB, widthC, heightA, lineA As Integer
        ReDim tmpStatus(300)
        ReDim tmpYYYYMMDD(300)
        ReDim tmpAllSize(300)
        ReDim tmpFidNo(300)
        ReDim tmpBlockSize(300)
        Ccnt = 0
        Dim ExclusiveCmd As String
        tmpDirName = ""
        ' A zero from LoginCheck ends the method before any query or UI change.
        If cm.LoginCheck = 0 Then
            Exit Sub
        End If
        ' DispSize picks the directory column width and the row cap for the visible height: 1
        ' gives 200 px and 42 rows, anything else 300 px and 58 rows.
        If DispSize = 1 Then
            widthA = 920
            widthB = 200
            widthC = 42
        Else
            widthA = 1020
            widthB = 300
            widthC = 58
        End If
        heightA = 134
        lineA = 300

        oleCmd = New OleDbCommand(SQL(6), oleCn)
        oleReader = oleCmd.ExecuteReader
        ' Ccnt is set right after the reader opens and cleared right after it closes, so an error
        ' in between leaves it at 1 for the cleanup at NextBlocks.
        Ccnt = 1
        ' Only the last row's value survives the loop; with no row, tmpDirName stays empty, so the
        ' check below chooses a backslash.
        While oleReader.Read
            tmpDirName = oleReader.GetValue(0)     'TEMP Directoryを読込
        End While
        oleReader.Close()
        oleCmd.Dispose()
        Ccnt = 0
        tmpF0 = Strings.Left(tmpDirName, 1)
        tmpF1 = Mid(tmpDirName, 2, 1)
        ' A leading "/" means Unix-style paths, so the split below searches for "/"; otherwise it
        ' searches for "\".
        If tmpF0 = "/" Then
            slash1 = "/"
        Else
            slash1 = "\"
        End If
        PrintTitle = "ファイル・リスト"
        PrintHeader(0) = "Fid"
        PrintHeader(1) = "ファイル名 "
        PrintHeader(2) = "ディレクトリ名"
        PrintHeader(3) = "表領域名 "
        PrintHeader(4) = "ステータス"
        PrintHeader(5) = "サイズ"
        PrintHeader(6) = "ブロックサイズﾞ"
        PrintHeader(7) = "作成日"
        Label1.Text = PrintTitle
        Label1.Top = 10
        Label2.Visible = False
        Panel1.Height = Panel1Hi
        ListView3.Visible = True
        ListView3.Left = 20
        ListView3.Top = 45
        ListView3.Width = widthA
        ListView3.Height = 24
        ListView3.Columns.Clear()
        ' Clearing the items here lets the loop below address each new row as Items(ii), since row
        ' ii is always the ii-th item added.
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 30, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 150, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), widthB, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 120, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 75, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 110, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 130, HorizontalAlignment.Left)
        Fcnt = 0
        ExclusiveCmd = SQL(13) '制御ファイル（CONTROL_FILES)
        oleCmd = New OleDbCommand(ExclusiveCmd, oleCn)
        oleReader = oleCmd.ExecuteReader
        Ccnt = 1
        While oleReader.Read
            ' The control file query returns the full path in column 1 and the tablespace in
            ' column 2; the log file query below has these two swapped.
            tmpFidNo(Fcnt) = oleReader.GetValue(0)
            tmpF(Fcnt) = oleReader.GetValue(1)
            tmpTS(Fcnt) = oleReader.GetValue(2)
            tmpStatus(Fcnt) = oleReader.GetValue(3)
            tmpAllSize(Fcnt) = oleReader.GetValue(4)
            tmpBlockSize(Fcnt) = oleReader.GetValue(5)
            tmpDate = oleReader.GetDateTime(6)
            ' The DateTime is converted to a string with the current culture's default format.
            tmpYYYYMMDD(Fcnt) = tmpDate
            Fcnt = Fcnt + 1
            ' After 301 rows (indexes 0 to 300) the limit message is shown and the jump skips the
            ' log query and the whole table fill, leaving only the headers.
            If Fcnt > lineA Then
                MsgBox("ファイルの数が制限数 : " & CStr(lineA) & " を超えました。処理を終了します。", 0, "警告")
                GoTo NextBlocks
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        Ccnt = 0
        ' Log rows are appended after the control file rows, continuing the same Fcnt index.
        ExclusiveCmd = SQL(19) 'ログ・ファイル
        oleCmd = New OleDbCommand(ExclusiveCmd, oleCn)
        oleReader = oleCmd.ExecuteReader
        Ccnt = 1
        While oleReader.Read
            tmpFidNo(Fcnt) = oleReader.GetValue(0)
            tmpTS(Fcnt) = oleReader.GetValue(1)
            tmpF(Fcnt) = oleReader.GetValue(2)
            tmpStatus(Fcnt) = oleReader.GetValue(3)
            tmpAllSize(Fcnt) = oleReader.GetValue(4)
            tmpBlockSize(Fcnt) = oleReader.GetValue(5)
            ' Log files have no creation date here, so the date column gets the fixed "not set"
            ' text.
            tmpYYYYMMDD(Fcnt) = "未設定"
            Fcnt = Fcnt + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        Ccnt = 0

        iii = Fcnt
        For ii = 0 To iii - 1
            ' Example: "/u01/data/sys.dbf" gives IndexB = 10, so the file name is "sys.dbf" and
            ' the directory "/u01/data"; a path without the separator gives 0, and Left with
            ' length -1 raises an error that goes to labelErr.
            IndexB = InStrRev(tmpF(ii), slash1)
            tmpFileName = Mid(tmpF(ii), IndexB + 1)
            tmpDirName = Strings.Left(tmpF(ii), IndexB - 1)
            tmpZ0 = tmpFidNo(ii).ToString
            ' RSet pads on the left to a fixed width so numbers line up in the fixed-width print
            ' layout.
            tmpZ0 = RSet(tmpZ0, 3)
            tmpZ1 = tmpFileName
            tmpZ2 = tmpDirName
            tmpZ3 = tmpTS(ii)
            tmpZ4 = tmpStatus(ii)
            tmpZ5 = tmpAllSize(ii).ToString
            tmpZ6 = tmpBlockSize(ii).ToString
            tmpZ5 = RSet(tmpZ5, 12)
            tmpZ6 = RSet(tmpZ6, 6)
            PrintA0(ii) = tmpZ0
            PrintA1(ii) = tmpZ1
            PrintA2(ii) = tmpZ2
            PrintA3(ii) = tmpZ3
            PrintA4(ii) = tmpZ4
            PrintA5(ii) = tmpZ5
            PrintA6(ii) = tmpZ6
            PrintA7(ii) = tmpYYYYMMDD(ii)
            ListView3.Items.Add(PrintA0(ii), ii)
            ListView3.Items(ii).SubItems.Add(PrintA1(ii))
            ListView3.Items(ii).SubItems.Add(PrintA2(ii))
            ListView3.Items(ii).SubItems.Add(PrintA3(ii))
            ListView3.Items(ii).SubItems.Add(PrintA4(ii))
            ListView3.Items(ii).SubItems.Add(PrintA5(ii))
            ListView3.Items(ii).SubItems.Add(PrintA6(ii))
            ListView3.Items(ii).SubItems.Add(PrintA7(ii))
        Next
        ' Only the visible height is capped; e.g. 10 rows give 134 * 11 / 10 + 6 = 153.4, rounded
        ' to 153.
        If iii > widthC Then iii = widthC
        ListView3.Height = CInt((heightA * (iii + 1)) / 10 + 6)
        ProcessTimeDisp()
        ' After the loop ii equals the row count (0 when there are none), because the cap above
        ' changed only iii.
        PrintLineCount = ii
        Call SectionButton1()
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True
        Exit Sub
' The error message is shown, then control falls through into NextBlocks to close any open reader.
labelErr:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
NextBlocks:
        If Ccnt = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            Ccnt = 0
        End If
    End Sub

    ''' <summary>
    ''' Builds the per-tablespace space report, joining two queries onto the tablespace name list by
    ''' name lookup.
    ''' </summary>
    Public Sub RyoikiInf()
        On Error GoTo labelErr
        Dim cm As New Cl1
        Dim Fcnt As Integer
        Dim GdbNo As Integer
        Dim Gno As Integer
        Dim Gused As Integer
        Dim i, ii, j, k As Integer
        Dim iCount As Integer
        Dim ii_i1 As String
        Dim i_t2, tmpT1 As String
        Dim D1, D2, D3, D4, D5, D6, D7, D8 As String
        Dim lineA, itemCount As Integer
        Dim WorkGdbTotalSize, WorkReadablePerCent, WorkFileBlocks, WorkReadableSize,
            WorkFreeSize, WorkMemberSize As Double
        Dim ZZ3, ZZ4, ZZ5 As Double
        Dim WorkArray(200) As String
        Dim GdbMemberSize(200) As Double
        Dim GdbMemberUsedSize(200) As Double
        Dim GdbFreeSize(200) As Double
        Dim GdbReadablePerCent(200) As Double
        Dim tmpA(200) As Integer
        Dim tmpB(200) As Integer
        Dim tmpFileBlocks(200) As Integer
        Dim DBF As New SQLClass
        Fcnt = 0
        If cm.LoginCheck = 0 Then
            Exit Sub
        End If
        ' Both formats give two decimals; D1 is used for the MB values and D2 for the percentage.
        D1 = "######0.00"
        D2 = "###0.00"
        lineA = 200
        itemCount = 133
        ZZ3 = 0            'Total Size
        ZZ4 = 0
        ZZ5 = 0
        PrintTitle = "領域情報"
        PrintHeader(0) = "No"
        PrintHeader(1) = "表領域名 "
        PrintHeader(2) = "全容量MB"
        PrintHeader(3) = "使用容量MB"
        PrintHeader(4) = "空容量MB"
        PrintHeader(5) = "使用率％"
        PrintHeader(6) = "空最大ﾌﾞﾛｯｸ"
        PrintHeader(7) = "空ｴﾘｱ断片数"
        PrintHeader(8) = "使用可能ﾌﾞﾛｯｸ"
        PrintHeader(9) = "可能結合ﾌﾞﾛｯｸ"
        PrintHeader(10) = "割合"
        Label1.Text = PrintTitle
        Label1.Top = 10
        Label1.Left = 80
        Label2.Visible = False
        Panel1.Height = Panel1Hi
        ListView1.Visible = False
        ListView2.Visible = False
        ListView3.Visible = True
        ListView3.Left = 20
        ListView3.Top = 45
        ListView3.Width = 835
        ListView3.Height = 24
        ListView3.Columns.Clear()
        ListView3.Items.Clear()
        ListView3.Columns.Add(PrintHeader(0), 25, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(1), 125, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(2), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(3), 75, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(4), 70, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(5), 62, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(6), 82, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(7), 80, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(8), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(9), 90, HorizontalAlignment.Left)
        ListView3.Columns.Add(PrintHeader(10), 45, HorizontalAlignment.Left)
        ' TsNameRead fills WorkArray with the tablespace names and returns their count, or -1 when
        ' there are more than lineA; the position in WorkArray is the index every later array
        ' shares.
        Gdbno = DBF.TsNameRead(WorkArray, lineA)
        If Gdbno = -1 Then
            MsgBox("表領域の数が制限数 : " & CStr(lineA) & " を超えました。処理を終了します。", 0, "警告")
            GoTo NextBlocks
        End If
        oleCmd = New OleDbCommand(SQL(77), oleCn)
        oleReader = oleCmd.ExecuteReader
        ' Fcnt here serves only as the open-reader flag for the cleanup at NextBlocks, not as a
        ' row count.
        Fcnt = 1
        While oleReader.Read
            ii_i1 = oleReader.GetValue(0)
            Gno = oleReader.GetValue(1)
            Gused = oleReader.GetValue(2)
            j = oleReader.GetValue(3)
            ' GetTableSpaceNo maps the name to its WorkArray position, or -1 for a name not in the
            ' list, and that row is dropped.
            k = cm.GetTableSpaceNo(Gdbno, WorkArray, ii_i1)
            If k <> -1 Then
                tmpA(k) = Gno
                tmpB(k) = Gused
                ' These three values fill the last three columns (headers 8 to 10) unchanged.
                tmpFileBlocks(k) = j
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        Fcnt = 0
        oleCmd = New OleDbCommand(SQL(26), oleCn)            '表領域の使用量の取得
        oleReader = oleCmd.ExecuteReader
        Fcnt = 1
        While oleReader.Read
            i_t2 = oleReader.GetValue(0)
            WorkReadablePerCent = oleReader.GetValue(1)
            ' Column 1 holds the total bytes, column 2 the free bytes, column 3 bytes shown in the
            ' sixth column and column 4 a count shown unformatted; the variable names do not match
            ' these roles.
            WorkFreeSize = oleReader.GetValue(2) 'Bytes sized
            WorkReadableSize = oleReader.GetValue(3) 'Bytes sized
            WorkFileBlocks = oleReader.GetValue(4)
            k = cm.GetTableSpaceNo(Gdbno, WorkArray, i_t2)
            ' Unknown names jump to the label at the end of the loop body, which acts as a
            ' continue.
            If k = -1 Then GoTo ll
            GdbMemberSize(k) = WorkReadablePerCent
            GdbMemberUsedSize(k) = WorkFreeSize
            GdbFreeSize(k) = WorkReadableSize
            GdbReadablePerCent(k) = WorkFileBlocks
ll:
        End While
        oleReader.Close()
        oleCmd.Dispose()
        Fcnt = 0
        i = 0
        ' ii walks WorkArray positions while i counts only the rows actually listed, so the No
        ' column stays consecutive when tablespaces are skipped.
        For ii = 0 To Gdbno - 1
            i_t2 = WorkArray(ii)
            WorkReadablePerCent = GdbMemberSize(ii)
            WorkFreeSize = GdbMemberUsedSize(ii)
            WorkReadableSize = GdbFreeSize(ii)
            WorkFileBlocks = GdbReadablePerCent(ii)
            ' A tablespace with no SQL(26) row keeps a total of 0 and is left out, which also
            ' keeps the percentage below from dividing by zero.
            If WorkReadablePerCent > 0 Then
                WorkReadablePerCent = WorkReadablePerCent / 1024 / 1024 'MB size
                WorkFreeSize = WorkFreeSize / 1024 / 1024 'MB size
                WorkReadableSize = WorkReadableSize / 1024 / 1024 'MB size
                ' Used MB is total minus free; e.g. 104857600 total bytes and 26214400 free bytes
                ' give 100 - 25 = 75 MB used and 75 * 100 / 100 = 75.00 percent.
                WorkMemberSize = WorkReadablePerCent - WorkFreeSize
                WorkGdbTotalSize = WorkMemberSize * 100 / WorkReadablePerCent
                ZZ3 = ZZ3 + WorkReadablePerCent            'Total Size
                ZZ4 = ZZ4 + WorkMemberSize
                ZZ5 = ZZ5 + WorkFreeSize
                iCount = i + 1
                tmpT1 = iCount.ToString
                tmpT1 = RSet(tmpT1, 3)

                ' With "######0.00", 100 becomes "100.00", then RSet to 9 gives "   100.00".
                D8 = Format(WorkReadablePerCent, D1)
                D6 = Format(WorkMemberSize, D1)
                D3 = Format(WorkFreeSize, D1)
                D4 = Format(WorkGdbTotalSize, D2)
                D7 = Format(WorkReadableSize, D1)
                D5 = WorkFileBlocks.ToString
                D8 = RSet(D8, 9)
                D6 = RSet(D6, 9)
                D3 = RSet(D3, 9)
                D4 = RSet(D4, 8)
                D7 = RSet(D7, 9)
                D5 = RSet(D5, 9)
                PrintA0(i) = tmpT1
                PrintA1(i) = i_t2
                PrintA2(i) = D8
                PrintA3(i) = D6
                PrintA4(i) = D3
                PrintA5(i) = D4
                PrintA6(i) = D7
                PrintA7(i) = D5

                PrintA8(i) = RSet(tmpA(ii).ToString, 12)

                PrintA9(i) = RSet(tmpB(ii).ToString, 12)
                PrintA10(i) = RSet(tmpFileBlocks(ii).ToString, 5)

                ListView3.Items.Add(PrintA0(i), i)
                ListView3.Items(i).SubItems.Add(PrintA1(i))
                ListView3.Items(i).SubItems.Add(PrintA2(i))
                ListView3.Items(i).SubItems.Add(PrintA3(i))
                ListView3.Items(i).SubItems.Add(PrintA4(i))
                ListView3.Items(i).SubItems.Add(PrintA5(i))
                ListView3.Items(i).SubItems.Add(PrintA6(i))
                ListView3.Items(i).SubItems.Add(PrintA7(i))
                ListView3.Items(i).SubItems.Add(PrintA8(i))
                ListView3.Items(i).SubItems.Add(PrintA9(i))
                ListView3.Items(i).SubItems.Add(PrintA10(i))
                i = i + 1
            End If
        Next
        ' Only the visible height is limited to 58 rows, while PrintLineCount and the subtitle
        ' count use all rows; e.g. 10 rows give 133 * 11 / 10 + 7 = 153.3, rounded to 153.
        iCount = i
        If iCount > 58 Then iCount = 58
        ListView3.Height = CInt((itemCount * (iCount + 1)) / 10 + 7)
        ProcessTimeDisp()
        ' PrintLineCount and the subtitle use i, the count of listed rows, not the number of
        ' tablespace names.
        PrintLineCount = i
        PrintSubTitle = "表領域数 : " & CStr(i)
        Label2.Top = 14
        Label2.Left = 200
        Label2.Text = PrintSubTitle
        Label2.Visible = True
        Call SectionButton1()
        Label4.Left = 850
        Label4.Text = "このデータのプリントは [A4横] です。"
        Label4.Visible = True
        Exit Sub
labelErr:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
' Reached by falling through from labelErr or by the jump at the tablespace limit; at that jump
' Fcnt is still 0, so nothing is closed.
NextBlocks:
        If Fcnt = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            Fcnt = 0
        End If
    End Sub
#End Region

End Class
