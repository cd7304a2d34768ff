' Shared helpers for an Oracle reporting tool: they turn segment and object type names into
' numeric codes, look up and append names in parallel arrays the caller owns, and cache object
' details fetched through SQLClass in class-level arrays. Other helpers build timestamp and
' era-date strings, pick chart scale steps and round tick values, copy print margins, save an
' Excel workbook, and gate features on the LogonFlag and Lisence fields. AngouSet must fill
' TYhenkan before ConvStr2 or SearchChar2 read it. The Excel helpers run in the order
' ShowStartExcel, SaveExcel, DeleteExcel, ENDExcel.
Imports Microsoft.Office
Imports System.IO

Partial Public Class Cl1

    ''' <summary>
    ''' Maps 1 to 7 onto segment keywords; any other number gives an empty string. This numbering is
    ''' not the one GetSegCode2 uses (INDEX is 2 here but 4 there).
    ''' </summary>
    Public Function GetSegName(ByVal No As Integer) As String
        Dim KW_Name As String = ""
        Select Case No
            Case 1
                KW_Name = "TABLE"
            Case 2
                KW_Name = "INDEX"
            Case 3
                KW_Name = "ROLLBACK"
            Case 4
                KW_Name = "UNDO"
            Case 5
                KW_Name = "LOB"
            Case 6
                KW_Name = "CACHE"
            Case 7
                KW_Name = "CLUSTER"
        End Select
        GetSegName = KW_Name
        Exit Function
    End Function

    ''' <summary>
    ''' Returns a 1-based code whose value minus one is the slot of the same name in Gra_Seg_Name as
    ''' SetSegName fills it, so CLUSTER gives 11 and Gra_Seg_Name(10) holds CLUSTER. An unknown name
    ''' gives 0, which has no slot.
    ''' </summary>
    Public Function GetSegCode2(ByVal SegType As String) As Integer
        Dim RET As Integer

        If SegType = "TABLE" Then
            RET = 1
        ElseIf SegType = "NESTED TABLE" Then
            RET = 2
        ElseIf SegType = "TABLE PARTITION" Then
            RET = 3
        ElseIf SegType = "INDEX" Then
            RET = 4
        ElseIf SegType = "INDEX PARTITION" Then
            RET = 5
        ElseIf SegType = "ROLLBACK" Then
            RET = 6
        ElseIf SegType = "TYPE2 UNDO" Then
            RET = 7
        ElseIf SegType = "LOBSEGMENT" Then
            RET = 8
        ElseIf SegType = "LOBINDEX" Then
            RET = 9
        ElseIf SegType = "CACHE" Then
            RET = 10
        ElseIf SegType = "CLUSTER" Then
            RET = 11
        Else
            RET = 0
        End If
        Return RET
    End Function

    ''' <summary>
    ''' Related object types share one code, so TABLE and TABLE PARTITION both give 1, and PACKAGE
    ''' and PACKAGE BODY both give 6. Codes run from 1 to 30 and any unlisted type gives 0.
    ''' </summary>
    Public Function GetObjectCode(ByVal ObjType As String) As Integer
        Dim ins As Integer

        Select Case ObjType
            Case "TABLE"
                ins = 1
            Case "TABLE PARTITION"
                ins = 1
            Case "INDEX"
                ins = 2
            Case "INDEX PARTITION"
                ins = 2
            Case "INDEXTYPE"
                ins = 2
            Case "VIEW"
                ins = 3
            Case "MATERIALIZED VIEW"
                ins = 3
            Case "SYNONYM"
                ins = 4
            Case "TRIGGER"
                ins = 5
            Case "PACKAGE"
                ins = 6
            Case "PACKAGE BODY"
                ins = 6
            Case "CLUSTER"
                ins = 7
            Case "SEQUENCE"
                ins = 8
            Case "PROCEDURE"
                ins = 9
            Case "FUNCTION"
                ins = 10
            Case "LOB"
                ins = 11
            Case "LOB PARTITION"
                ins = 11
            Case "LIBRARY"
                ins = 12
            Case "DIMENSION"
                ins = 13
            Case "RULE"
                ins = 14
            Case "RULE SET"
                ins = 14
            Case "QUEUE"
                ins = 15
            Case "DIRECTORY"
                ins = 16
            Case "CONTEXT"
                ins = 17
            Case "EVALUATION CONTEXT"
                ins = 17
            Case "CONSUMER GROUP"
                ins = 18
            Case "OPERATOR"
                ins = 19
            Case "RESOURCE PLAN"
                ins = 20
            Case "TYPE"
                ins = 21
            Case "TYPE BODY"
                ins = 21
            Case "XML SCHEMA"
                ins = 22
            Case "JAVA CLASS"
                ins = 23
            Case "JAVA DATA"
                ins = 24
            Case "JAVA RESOURCE"
                ins = 25
            Case "JOB"
                ins = 26
            Case "JOB CLASS"
                ins = 26
            Case "PROGRAM"
                ins = 27
            Case "SCHEDULE"
                ins = 28
            Case "WINDOW"
                ins = 29
            Case "WINDOW GROUP"
                ins = 29
            Case "UNDEFINED"
                ins = 30
            Case Else
                ins = 0
        End Select
        Return ins
    End Function

    ''' <summary>
    ''' Fills slots 0 to 10 in the order of GetSegCode2's codes 1 to 11, so the array must hold at
    ''' least 11 entries.
    ''' </summary>
    Public Sub SetSegName()
        Gra_Seg_Name(0) = "TABLE"
        Gra_Seg_Name(1) = "NESTED TABLE"
        Gra_Seg_Name(2) = "TABLE PARTITION"
        Gra_Seg_Name(3) = "INDEX"
        Gra_Seg_Name(4) = "INDEX PARTITION"
        Gra_Seg_Name(5) = "ROLLBACK"
        Gra_Seg_Name(6) = "TYPE2 UNDO"
        Gra_Seg_Name(7) = "LOBSEGMENT"
        Gra_Seg_Name(8) = "LOBINDEX"
        Gra_Seg_Name(9) = "CACHE"
        Gra_Seg_Name(10) = "CLUSTER"
    End Sub

    ''' <summary>
    ''' Works on a 1-based list held in ts_named(1..ts_max) and returns the slot of ts_namew,
    ''' appending it first if it is absent. Starting from ts_max 0, "A" gives 1, "B" gives 2 and "A"
    ''' again gives 1 with ts_max left at 2.
    ''' </summary>
    Public Function GetTs(ByRef ts_max As Integer, ByVal ts_namew As String, ByRef ts_named() As String) As Integer
        If ts_max = 0 Then
            ts_max = 1
            ts_named(ts_max) = ts_namew
            Return ts_max
        Else
            Dim i As Integer
            For i = 1 To ts_max
                If ts_namew = ts_named(i) Then
                    Return i
                End If
            Next
            ts_max = ts_max + 1
            ts_named(ts_max) = ts_namew
            Return ts_max
        End If
    End Function

    ''' <summary>
    ''' The 0-based counterpart of GetTs: it returns the new count, not a slot. Starting from 0, "A"
    ''' gives 1 and "B" gives 2, while "A" again gives 2 and appends nothing. Use GetTsNo to find
    ''' the slot.
    ''' </summary>
    Public Function SetTs(ByRef ts_max As Integer, ByVal ts_namew As String, ByRef ts_named() As String) As Integer
        If ts_max = 0 Then
            ts_named(ts_max) = ts_namew
            ts_max = 1
            Return ts_max
        End If

        Dim i As Integer
        For i = 0 To ts_max - 1
            If ts_namew = ts_named(i) Then
                Return ts_max
            End If
        Next

        ts_named(ts_max) = ts_namew
        ts_max = ts_max + 1
        Return ts_max
    End Function

    ''' <summary>
    ''' Finds the 0-based slot that SetTs stored the name in, or -1 when the name is not among the
    ''' first count entries.
    ''' </summary>
    Public Function GetTsNo(ByVal count As Integer, ByVal ts_namew As String, ByRef ts_named() As String) As Integer
        Dim i As Integer
        For i = 0 To count - 1
            If ts_namew = ts_named(i) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Returns the index of the largest of the first count values. The comparison is strict, so on
    ''' a tie the earliest index wins, and a count of 0 or 1 gives 0.
    ''' </summary>
    Public Function GetMax(ByRef data() As Long, ByVal count As Integer) As Integer
        Dim No As Integer = 0
        Dim max As Long = data(0)
        Dim k As Integer
        For k = 1 To count - 1
            If data(k) > max Then
                No = k
                max = data(No)
            End If
        Next
        Return No
    End Function

    ''' <summary>
    ''' Same search as GetMax, for Double values.
    ''' </summary>
    Public Function GetMax2(ByRef data() As Double, ByVal count As Integer) As Integer
        Dim No As Integer = 0
        Dim max As Double = data(0)
        Dim k As Integer
        For k = 1 To count - 1
            If data(k) > max Then
                No = k
                max = data(No)
            End If
        Next
        Return No
    End Function

    ''' <summary>
    ''' Caches object details by id in the parallel arrays obj_idL, obj_OwnerL, obj_NameL and
    ''' obj_TypeL, with count_ObjL as their fill level. A hit copies the cached values into the
    ''' ByRef outputs. A miss, including the empty-cache case, calls SQLC.ReadObject once and
    ''' appends the result. The result is 1 on every path.
    ''' </summary>
    Public Function GetLockObject(ByVal Obj_Id As Integer, ByRef Obj_Name As String, ByRef Obj_Type As String, ByRef Obj_Owner As String) As Integer

        Dim SQLC As New SQLClass
        Dim gobjNamew As String
        Dim gobjTypew As String
        Dim gobjOwnerw As String

        Dim ret As Integer
        Dim i As Integer
        Dim objNamew As String = ""
        Dim objTypew As String = ""
        Dim objOwnerw As String = ""

        gobjNamew = objNamew
        gobjTypew = objTypew
        gobjOwnerw = objOwnerw

        ' With an empty cache there is nothing to search, so the first id is read and stored at
        ' slot 0.
        If count_ObjL = 0 Then
            SQLC.ReadObject(Obj_Id, gobjNamew, gobjTypew, gobjOwnerw)
            Obj_Owner = gobjOwnerw
            Obj_Name = gobjNamew
            Obj_Type = gobjTypew

            obj_idL(0) = Obj_Id
            obj_OwnerL(0) = Obj_Owner
            obj_NameL(0) = Obj_Name
            obj_TypeL(0) = Obj_Type
            ret = 1
            count_ObjL = 1
            GoTo L0
        End If
        ' Linear search of the cache. Ids read earlier are answered without a database call.
        For i = 0 To count_ObjL - 1
            If Obj_Id = obj_idL(i) Then
                Obj_Owner = obj_OwnerL(i)
                Obj_Name = obj_NameL(i)
                Obj_Type = obj_TypeL(i)
                ret = 1
                GoTo L0
            End If
        Next

        SQLC.ReadObject(Obj_Id, gobjNamew, gobjTypew, gobjOwnerw)
        Obj_Owner = gobjOwnerw
        Obj_Name = gobjNamew
        Obj_Type = gobjTypew

        obj_idL(count_ObjL) = Obj_Id
        obj_OwnerL(count_ObjL) = Obj_Owner
        obj_NameL(count_ObjL) = Obj_Name
        obj_TypeL(count_ObjL) = Obj_Type
        ret = 1
        count_ObjL = count_ObjL + 1
L0:
        Return ret
    End Function

    ''' <summary>
    ''' Accepts one uppercase hex digit. Lowercase letters, longer strings and anything else reach
    ''' Case Else, where nothing is returned, so the function yields Integer's default of 0, the
    ''' same value as "0".
    ''' </summary>
    Public Function GetHexToInt(ByVal HexStr As String) As Integer
        Select Case HexStr
            Case "0"
                Return 0
            Case "1"
                Return 1
            Case "2"
                Return 2
            Case "3"
                Return 3
            Case "4"
                Return 4
            Case "5"
                Return 5
            Case "6"
                Return 6
            Case "7"
                Return 7
            Case "8"
                Return 8
            Case "9"
                Return 9
            Case "A"
                Return 10
            Case "B"
                Return 11
            Case "C"
                Return 12
            Case "D"
                Return 13
            Case "E"
                Return 14
            Case "F"
                Return 15
            Case Else

        End Select
    End Function

    ''' <summary>
    ''' Joins a fixed label, the long date, the weekday name and a 12-hour time with its AM/PM
    ''' designator, for example "午後 03時07分09秒".
    ''' </summary>
    Public Function KeisokuJikan() As String
        Dim DateW As DateTime
        Dim NowData As String
        Dim WeekW As String
        Dim timew As String
        Dim ret As String

        DateW = Now()
        NowData = Format(DateW, "Long date")
        WeekW = WeekdayName(Weekday(DateW))
        timew = Format(DateW, "tt hh時mm分ss秒")

        ret = "計測日時 : " & NowData & WeekW & timew
        Return ret
    End Function

    ''' <summary>
    ''' Builds the date as era name, era year, month and day with Japanese unit characters. Month
    ''' and day are not zero-padded.
    ''' </summary>
    Public Function HeiseiHizuke() As String
        Dim dateW As String
        Dim NENN As Integer
        Dim GATU As Integer
        Dim HI As Integer

        Dim ERA As String = "平成"

        ' Before 1 May 2019 the era year is the Gregorian year minus 1988. From that date the
        ' Reiwa era applies, and the era year is the Gregorian year minus 2018.
        If Today >= New DateTime(2019, 5, 1) Then
            ERA = "令和"
            NENN = Year(Today) - 2018
        Else
            NENN = Year(Today) - 1988
        End If
        GATU = Month(Today)
        HI = DateAndTime.Day(Today)

        dateW = ERA & NENN & "年" & GATU & "月" & HI & "日"
        Return dateW
    End Function

    ''' <summary>
    ''' Unlike the other lookups below, a name that is not found also gives 0, which is the same
    ''' value as a match in the first slot.
    ''' </summary>
    Public Function GetUserNo(ByVal count As Integer, ByRef uname() As String, ByVal unamew As String) As Integer
        Dim i As Integer
        For i = 0 To count - 1
            If unamew = uname(i) Then
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Returns the 0-based slot of the name among the first count entries, or -1.
    ''' </summary>
    Public Function GetTableSpaceNo(ByVal count As Integer, ByRef tsname() As String, ByVal tsnamew As String) As Integer
        Dim i As Integer
        For i = 0 To count - 1
            If tsnamew = tsname(i) Then
                Return i
            End If
        Next
        Return -1

    End Function

    Public Function GetTableNo(ByVal count As Integer, ByRef tabname() As String, ByVal tabnamew As String) As Integer
        Dim i As Integer
        For i = 0 To count - 1
            If tabnamew = tabname(i) Then
                Return i
            End If
        Next
        Return -1
    End Function

    Public Function GetRbNo(ByVal count As Integer, ByRef rbName() As String, ByVal rbNamew As String) As Integer
        Dim i As Integer
        For i = 0 To count - 1
            If rbNamew = rbName(i) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The three Swap helpers exchange two variables in place through ByRef, for example when
    ''' reordering parallel arrays.
    ''' </summary>
    Public Sub SwapString(ByRef str1 As String, ByRef str2 As String)
        Dim temp As String

        temp = str1
        str1 = str2
        str2 = temp
    End Sub

    Public Sub SwapDouble(ByRef d1 As Double, ByRef d2 As Double)
        Dim temp As Double

        temp = d1
        d1 = d2
        d2 = temp
    End Sub

    Public Sub SwapInteger(ByRef n1 As Integer, ByRef n2 As Integer)
        Dim temp As Integer

        temp = n1
        n1 = n2
        n2 = temp
    End Sub

    ''' <summary>
    ''' Returns 1 when LogonFlag is nonzero. Otherwise it warns the user and returns 0, so callers
    ''' can stop before running a query. Static keeps the message text across calls.
    ''' </summary>
    Public Function LoginCheck() As Integer
        Static LO_mess As String = "  オラクルにログオンしていません。"

        If LogonFlag = 0 Then
            MsgBox(LO_mess & " ログインしてから各メニューを実行して下さい　！！！  ", , "　　オラクルへのログインチェックの警告")
            Return 0
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Always blanks PrintHeader slots 0 to 16. PrintHeader2 slots 0 to 15 are blanked only when No
    ''' is not 1.
    ''' </summary>
    Public Sub HeadClear(ByVal No As Integer)
        Dim I As Integer
        'ウインドウ表示用および印刷用のタイトルリストを空にする。

        For I = 0 To 16
            PrintHeader(I) = ""
        Next
        If No = 1 Then
        Else
            For I = 0 To 15
                PrintHeader2(I) = ""
            Next
        End If

    End Sub
    ''' <summary>
    ''' Rounds data up to a tick value from its leading digit and digit count: a leading 1 gives
    ''' 2×10^(n-1), a leading 2 to 4 gives 5×10^(n-1), and any other digit gives 10^n. So 1200 gives
    ''' 2000, 3500 gives 5000, 700 gives 1000 and 0 gives 10. code returns the multiplier used: 2, 5
    ''' or 1.
    ''' </summary>
    Public Function GetMemori(ByVal data As Integer, ByRef code As Integer) As Integer
        Dim str As String
        Dim cswk As String
        Dim l As Integer
        Dim nchar As Integer
        Dim nketa As Integer
        Dim No As Integer

        ' For a negative value the first character is "-", Val turns it into 0, so the 10^n branch
        ' runs with the sign counted in the length.
        str = data.ToString()
        cswk = Left(str, 1)
        nchar = CInt(Val(cswk))

        If nchar = 1 Then
            nketa = 2
            code = 2
        ElseIf nchar >= 2 And nchar <= 4 Then
            nketa = 5
            code = 5
        Else
            nketa = 1
            code = 1
        End If

        l = str.Length
        If nketa = 1 Then
        Else
            l = l - 1
        End If
        For No = 1 To l
            nketa = nketa * 10
        Next
        Return nketa
    End Function

    ''' <summary>
    ''' Returns four units per character plus two, so "ABC" gives 14.
    ''' </summary>
    Public Function SeaLeng(ByVal moji As String) As Integer
        Dim len As Integer

        len = moji.Length * 4 + 2
        Return len
    End Function

    ''' <summary>
    ''' Counts how many of the first countUser LockWait entries equal LockName and returns that
    ''' count through No. The String result is an empty string in every case.
    ''' </summary>
    Public Function GetLockUser(ByRef userName() As String, ByRef LockWait() As String, _
    ByVal countUser As Integer, ByVal LockName As String, ByRef No As Integer) As String
        Dim i As Integer
        Dim j As Integer
        Dim retName As String
        Dim s As String
        Dim lockNamew As String

        retName = ""
        j = 0
        For i = 0 To countUser - 1
            s = LockWait(i)
            lockNamew = LockName
            If LockName = s Then
                j = j + 1
            End If
        Next i
        No = j

        Return retName
    End Function
    ''' <summary>
    ''' Maps Oracle NLS character set names to Japanese display labels. The TILDE variants share
    ''' their base set's label, and unknown sets give an empty string.
    ''' </summary>
    Public Function GetNlsName(ByVal nls As String) As String
        If nls = "JA16SJIS" Or nls = "JA16SJISTILDE" Then
            Return "シフトJIS"
        ElseIf nls = "JA16EUC" Or nls = "JA16EUCTILDE" Then
            Return "日本語EUC"
        ElseIf nls = "UTF8" Or nls = "AL32UTF8" Then
            Return "Unicode"
        Else
            Return ""
        End If

    End Function
    ''' <summary>
    ''' Zeroes Gra_Obj_Select_Flag slots 0 to 500, so the array needs at least 501 entries.
    ''' </summary>
    Public Sub Gra_Obj_Sel_Flg_Cl()
        Dim i As Integer

        For i = 0 To 500
            Gra_Obj_Select_Flag(i) = 0
        Next

    End Sub
    ''' <summary>
    ''' Copies the page's margin rectangle into fields, so drawing code can lay out against them
    ''' without the event args.
    ''' </summary>
    Public Sub MarginSet(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        MarginLeft = e.MarginBounds.Left
        MarginRight = e.MarginBounds.Right
        MarginTop = e.MarginBounds.Top
        MarginBottom = e.MarginBounds.Bottom
        MarginWidth = e.MarginBounds.Width
        MarginHeight = e.MarginBounds.Height

    End Sub
    ''' <summary>
    ''' Picks a chart scale step from the maximum size in MB. Below 1 MB the value is multiplied by
    ''' 1024 and ScaleFlag is set to 1 to mark the smaller unit. For example, 0.5 becomes 512 with a
    ''' step of 100 and flag 1, and 250 gives a step of 30 with flag 0.
    ''' </summary>
    Public Function ScaleSet92(ByVal MaxMB As Double, ByRef ScaleFlag As Integer) As Single
        Dim Scale As Single
        Dim MAXM As Double

        MAXM = MaxMB
        ScaleFlag = 0
        If MAXM < 1 Then
            MAXM = MAXM * 1024
            ScaleFlag = 1
        End If
        If MAXM < 5 Then
            Scale = 0.5
        ElseIf MAXM < 10 Then
            Scale = 1
        ElseIf MAXM < 20 Then
            Scale = 2
        ElseIf MAXM < 30 Then
            Scale = 3
        ElseIf MAXM < 40 Then
            Scale = 4
        ElseIf MAXM < 50 Then
            Scale = 5
        ElseIf MAXM < 100 Then
            Scale = 10
        ElseIf MAXM < 200 Then
            Scale = 20
        ElseIf MAXM < 300 Then
            Scale = 30
        ElseIf MAXM < 400 Then
            Scale = 40
        ElseIf MAXM < 500 Then
            Scale = 50
        ElseIf MAXM < 1000 Then
            Scale = 100
        ElseIf MAXM < 2000 Then
            Scale = 200
        ElseIf MAXM < 3000 Then
            Scale = 300
        ElseIf MAXM < 5000 Then
            Scale = 500
        Else
            Scale = 1000
        End If
        Return Scale
    End Function
    ''' <summary>
    ''' Asks the user whether to save the workbook. Answering No ends the function with Boolean's
    ''' default of False and leaves Excel open. Answering Yes saves the workbook in the process's
    ''' current directory under the title plus a timestamp and .xls, quits Excel and returns True.
    ''' The result feeds DeleteExcel.
    ''' </summary>
    Public Function SaveExcel(ByVal Title As String, ByVal xlBook As Excel.Workbook, ByVal xlApp As Excel.Application) As Boolean
        Dim ii As Integer
        Dim ss As Date
        Dim CurrentDIr As String
        Dim filename As String

        ss = Now
        ii = MsgBox("[ " & Title & " ] のExcelデータを作成しました。" _
        + "Excelデータのファイルを作成しますか。  " _
        , MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.MsgBoxSetForeground, "　Ｅｘｃｅｌファイル作成の問い合わせ")

        ' 7 is the MsgBox result for No.
        If ii = 7 Then
            Exit Function
        End If

        filename = Title & Format(ss, "_yyyy年M月d日H時m分s秒") + ".xls"
        CurrentDIr = CurDir()
        xlBook.SaveAs(CurrentDIr & "\" & filename)
        xlApp.Quit()
        MsgBox("フォルダ  [ " & CurrentDIr & " ] に " & vbCrLf & vbCrLf & _
        "Excelファイル  [ " & filename & " ]" _
        & vbCrLf & vbCrLf & "を作成しました。" & vbCrLf & vbCrLf & "なお, Excel はクローズしました。", _
        MsgBoxStyle.OkOnly + MsgBoxStyle.Information + MsgBoxStyle.MsgBoxSetForeground, _
        "Excelファイル作成情報")

        Return True
    End Function

    ''' <summary>
    ''' Shows the wait cursor while an export builds its workbook. ENDExcel puts it back.
    ''' </summary>
    Public Sub ShowStartExcel()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    ''' <summary>
    ''' Saved is what SaveExcel returned. A saved workbook's Excel has been quit, so what is left of it
    ''' is let go; an unsaved one stays open for the user.
    ''' </summary>
    Public Sub DeleteExcel(ByVal Saved As Boolean)
        If Saved Then GC.Collect()
    End Sub

    Public Sub ENDExcel()
        ' Blocks until queued finalizers have run, including those of objects DeleteExcel's
        ' collection released, before the cursor is restored.
        GC.WaitForPendingFinalizers()
        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills TYhenkan(1) to TYhenkan(8) with rotations of one sequence. Row n moves the last n
    ''' characters of "WwXxYyZz" in front of kihon and leaves the rest after "/", so every row has
    ''' the same length. Slot 0 is not set.
    ''' </summary>
    Public Sub AngouSet()
        Dim kihon As String
        kihon = "Aa9Bb8Cc7Dd6Ee5Ff4Gg3Hh2Ii1Jj0K.kLl-Mm Nn#Oo$Pp%Qq&Rr(Ss)Tt*Uu!Vv"
        TYhenkan(1) = "z" + kihon + "/WwXxYyZ"
        TYhenkan(2) = "Zz" + kihon + "/WwXxYy"
        TYhenkan(3) = "yZz" + kihon + "/WwXxY"
        TYhenkan(4) = "YyZz" + kihon + "/WwXx"
        TYhenkan(5) = "xYyZz" + kihon + "/WwX"
        TYhenkan(6) = "XxYyZz" + kihon + "/Ww"
        TYhenkan(7) = "wXxYyZz" + kihon + "/W"
        TYhenkan(8) = "WwXxYyZz" + kihon + "/"

    End Sub
    ''' <summary>
    ''' Replaces each character through SearchChar2 using row No of TYhenkan, then reverses the
    ''' whole result. So "ab" comes out as b's replacement followed by a's. No must be between 1 and
    ''' 8, and AngouSet must already have run.
    ''' </summary>
    Public Function ConvStr2(ByVal strw1 As String, ByVal No As Integer) As String
        Dim i As Integer
        Dim moji As String
        Dim ket As String
        Dim okiretu As String
        Dim ret As String
        Dim l As Integer

        l = strw1.Length
        ret = ""
        For i = 1 To l
            'オリジナルの文字列を１文字ずつ切り出す
            moji = Mid(strw1, i, 1)
            ket = SearchChar2(moji, No)
            ret = ret & ket
        Next
        okiretu = StrReverse(ret)
        Return okiretu
    End Function
    ''' <summary>
    ''' Finds the 1-based position of str1 in TYhenkan(No) and returns the character at that
    ''' position of the field kihon. This is not AngouSet's local variable of the same name.
    ''' </summary>
    Public Function SearchChar2(ByVal str1 As String, ByVal No As Integer) As String
        Dim i As Integer
        Dim moji As String
        Dim ret As String
        Dim l As Integer

        ' Only the first kihon.Length positions of the row are searched.
        l = kihon.Length
        For i = 1 To l
            moji = Mid(TYhenkan(No), i, 1)
            If str1 = moji Then
                Exit For
            End If
        Next

        ' When no match is found, i ends one past l, Mid returns an empty string, and the
        ' character drops out of ConvStr2's output.
        ret = Mid(kihon, i, 1)
        Return ret

    End Function
    ''' <summary>
    ''' Returns 0 without any checks.
    ''' </summary>
    Public Function DataCheck() As Integer
        Return 0
    End Function
    ''' <summary>
    ''' Returns 1 when Lisence is 1. Otherwise it shows the Excel-transfer licence message and
    ''' returns 0.
    ''' </summary>
    Public Function LisenceCheck() As Integer

        If Lisence = 1 Then
            Return 1
        Else
            MsgBox("Document Excel転送ドライバーを使用するにはライセンスが必要です。" + vbLf _
            + "ライセンス・ファイルを入手して下さい。", MsgBoxStyle.OkOnly, "情報")
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Same gate as LisenceCheck, with the message for the printer driver.
    ''' </summary>
    Public Function LisenceCheck2() As Integer

        If Lisence = 1 Then
            Return 1
        Else
            MsgBox("Document プリンタドライバーを使用するにはライセンスが必要です。" + vbLf _
            + "ライセンス・ファイルを入手して下さい。", MsgBoxStyle.OkOnly, "情報")
            Return 0
        End If

    End Function
    ''' <summary>
    ''' Same gate as LisenceCheck, with a general message for any other feature.
    ''' </summary>
    Public Function LisenceCheck3() As Integer

        If Lisence = 1 Then
            Return 1
        Else
            MsgBox("この機能を使用するにはライセンスが必要です。" + vbLf _
            + "ライセンス・ファイルを入手して下さい。", MsgBoxStyle.OkOnly, "情報")
            Return 0
        End If

    End Function
End Class
