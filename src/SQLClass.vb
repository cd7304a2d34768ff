' Runs a fixed set of monitoring queries over the connection oleCn, each taken from the SQL array
' by index, and copies the result rows into ByRef outputs, caller-sized arrays or shared arrays
' such as PrintA0 to PrintA6. Every method uses the shared oleCmd and oleReader, so one query must
' finish and have its reader closed before the next one opens. Each method keeps a local flag (ii,
' ix or fnum) that is 1 only while its reader is open, so the error path closes and disposes only
' what is still open. Most methods trap errors with On Error and show Err.Number and
' Err.Description in a message box, and many of them also return a negative value. The three
' Try/Finally methods let the exception reach the caller instead.
Imports OLE_DB = System.Data.OleDb
Public Class SQLClass

    ''' <summary>
    ''' Returns L_error on success, a local Integer that is never assigned and so holds 0. It
    ''' returns -1 after showing the error.
    ''' </summary>
    Public Function BasicInf(ByRef ins_nam As String, ByRef hostname As String, ByRef Version As String, ByRef start_tm As Date, ByRef status As String) As Integer
        Dim ii, L_error As Integer
        ii = 0
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(1), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        ' The result of Read is not checked. With no row, the GetString call below raises the
        ' error that leads to L_error.
        oleReader.Read()
        ins_nam = oleReader.GetString(0)
        hostname = oleReader.GetString(1)
        Version = oleReader.GetString(2)
        ' GetDateTime does not convert text, so column 3 must already be a date type or this line
        ' raises an error.
        start_tm = oleReader.GetDateTime(3)
        status = oleReader.GetString(4)
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        BasicInf = L_error
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        ' ii is 1 only between ExecuteReader and the normal Close, so the handler never closes a
        ' reader twice or one that never opened.
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
        BasicInf = -1
    End Function

    ''' <summary>
    ''' Reads four values from SQL(7), one per row and always from column 1, in the fixed order
    ''' koteid, varid, dbbufd, rdbufd, so the query must return its rows in that order. Fewer than
    ''' four rows makes GetValue fail after Read returns False, and the method returns -1. Success
    ''' returns 0.
    ''' </summary>
    Public Function ReadSGA(ByRef koteid As Double, ByRef varid As Double, ByRef dbbufd As Double, ByRef rdbufd As Double) As Integer
        ReadSGA = 0
        Dim ii, ix As Integer
        ii = 0
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(7), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        oleReader.Read()
        ' CDbl accepts any numeric column type, so a Decimal 104857600 becomes the Double
        ' 104857600.
        koteid = CDbl(oleReader.GetValue(1))
        oleReader.Read()
        varid = CDbl(oleReader.GetValue(1))
        oleReader.Read()
        dbbufd = CDbl(oleReader.GetValue(1))
        oleReader.Read()
        rdbufd = CDbl(oleReader.GetValue(1))
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
        ReadSGA = -1
    End Function

    ''' <summary>
    ''' Stores every row of SQL(20) from index 0 upward and returns the row count. No bound is
    ''' checked, so the arrays must already be large enough for the whole result.
    ''' </summary>
    Public Function ReadSGAStat(ByRef Pool() As String, ByRef Name() As String, ByRef Bytes() As Long) As Integer
        Dim ii, ix As Integer
        ii = 0
        On Error GoTo L_error
        ix = 0
        oleCmd = New OleDb.OleDbCommand(SQL(20), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            Pool(ix) = oleReader.GetValue(0)
            ' Only "shared pool" and "large pool" match exactly. Every other pool name, whatever
            ' it is, is stored as "Java".
            If Pool(ix) = "shared pool" Then
                Pool(ix) = "Shared"
            ElseIf Pool(ix) = "large pool" Then
                Pool(ix) = "Large"
            Else
                Pool(ix) = "Java"
            End If
            Name(ix) = oleReader.GetValue(1)
            Bytes(ix) = oleReader.GetValue(2)
            ix = ix + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        ReadSGAStat = ix
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Function

    ''' <summary>
    ''' Fills the arrays from two queries in turn: SQL(107) rows first, then SQL(108) rows
    ''' continuing at the next index. For example, 3 rows then 5 rows occupy indexes 0 to 7, and the
    ''' method returns 8. There is no Catch, so a failure shows no message box and propagates to the
    ''' caller after Finally closes an open reader.
    ''' </summary>
    Public Function ReadSGAStat2(ByRef Pool() As String, ByRef Name() As String, ByRef Bytes() As Long) As Integer
        Dim ii, ix As Integer
        ii = 0
        ix = 0
        Try
        oleCmd = New OleDb.OleDbCommand(SQL(107), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            Pool(ix) = oleReader.GetValue(0)
            Name(ix) = oleReader.GetValue(1)
            ' First-query rows keep their pool name as read and prefix it to the name with two
            ' spaces, so "shared pool" and "free memory" become "shared pool  free memory".
            Name(ix) = Pool(ix) & "  " & Name(ix)
            Bytes(ix) = oleReader.GetValue(2)
            ix = ix + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        oleCmd = New OleDb.OleDbCommand(SQL(108), oleCn)
        oleReader = oleCmd.ExecuteReader
        ' The first reader is already closed at this point, so from here the flag refers to this
        ' second reader.
        ii = 1
        While (oleReader.Read())
            Pool(ix) = oleReader.GetValue(0)
            ' Second-query rows get the same short labels as ReadSGAStat, with any unmatched pool
            ' labelled "Java".
            If Pool(ix) = "shared pool" Then
                Pool(ix) = "Shared"
            ElseIf Pool(ix) = "large pool" Then
                Pool(ix) = "Large"
            Else : Pool(ix) = "Java"
            End If
            Name(ix) = oleReader.GetValue(1)
            Bytes(ix) = oleReader.GetValue(2)
            ix = ix + 1
        End While
        ii = 0
        ReadSGAStat2 = ix
        oleReader.Close()
        oleCmd.Dispose()
        Finally
            If ii = 1 Then
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
            End If
        End Try
    End Function

    ''' <summary>
    ''' Classifies the server's path style from the value returned by SQL(6) and returns a label.
    ''' OsCode is set to 1 for Unix, 2 for Windows, 0 for anything else and -1 on error.
    ''' </summary>
    Public Function UnixOrWindows(ByRef OsCode As Integer) As String
        Dim wk, slach, coron, Msg As String
        Dim ii As Integer
        On Error GoTo L_error
        wk = ""
        ii = 0
        oleCmd = New OleDb.OleDbCommand(SQL(6), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        ' Only the last row's first column survives the loop. With no rows, wk stays empty and the
        ' result falls to the "other" case with OsCode 0.
        While (oleReader.Read())
            wk = oleReader.GetValue(0)
        End While
        slach = Left(wk, 1)
        coron = Mid(wk, 2, 1)
        ' A leading "/" as in "/data/file" means Unix. Otherwise a colon in second position, as in
        ' "C:\data", means a drive letter and so Windows.
        If slach = "/" Then
            OsCode = 1
            Msg = "Unix System"
        Else
            If coron = ":" Then
                OsCode = 2
                Msg = "Windows"
            Else
                OsCode = 0
                Msg = "その他"
            End If
        End If
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        UnixOrWindows = Msg
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
        OsCode = -1
        UnixOrWindows = Msg
    End Function

    ''' <summary>
    ''' Looks up the undo_management parameter by appending its quoted name to SQL(31), and reads
    ''' the value from column 1 of the first row. Only the exact value "AUTO" gives the automatic
    ''' rollback segment management text; any other value gives the manual text.
    ''' </summary>
    Public Function UndoManagement() As String
        Dim ii As Integer
        Dim SqlText, Wk As String
        On Error GoTo L_error
        ii = 0
        SqlText = SQL(31) & "'undo_management'"
        oleCmd = New OleDb.OleDbCommand(SqlText, oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        oleReader.Read()
        Wk = oleReader.GetValue(1)
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        If Wk = "AUTO" Then
            UndoManagement = "自動ロールバックセグメント管理"
        Else
            UndoManagement = "手動ロールバックセグメント管理"
        End If
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Function

    ''' <summary>
    ''' Returns the first column of the first row of SQL(91), converted implicitly to Integer, or -1
    ''' on error.
    ''' </summary>
    Public Function GetCursorMax() As Integer
        Dim ii As Integer
        On Error GoTo L_error
        ii = 0
        oleCmd = New OleDb.OleDbCommand(SQL(91), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        oleReader.Read()
        GetCursorMax = oleReader.GetValue(0)
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
        GetCursorMax = -1
    End Function

    ''' <summary>
    ''' Stores Sid, user name and cursor count for each row of SQL(101) and returns the count. The
    ''' limit check runs after a row is stored, so the arrays need iUsMax + 1 slots. With iUsMax =
    ''' 2, two rows return 2, but a third row is stored at index 2 and the method then returns -1 at
    ''' once.
    ''' </summary>
    Public Function ReadOpenCursor(ByRef Sid() As Integer, ByRef UserName() As String, ByRef CurCount() As Integer, ByVal iUsMax As Integer) As Integer
        Dim ii, kk As Integer
        kk = 0
        ii = 0
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(101), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            Sid(kk) = oleReader.GetValue(0)
            UserName(kk) = oleReader.GetValue(1)
            CurCount(kk) = oleReader.GetValue(2)
            kk = kk + 1
            If kk > iUsMax Then
                ReadOpenCursor = -1
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
                Exit Function
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        ReadOpenCursor = kk
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Function


    ''' <summary>
    ''' Same bounded pattern as ReadOpenCursor. It returns the count, -1 when row iTsMax + 1
    ''' arrives, or -2 after an error. With iTsMax = 10, ten rows return 10, and an eleventh is
    ''' stored at index 10 before -1 is returned.
    ''' </summary>
    Public Function TsNameRead(ByRef ts_name() As String, ByVal iTsMax As Integer) As Integer
        Dim ii, ix As Integer
        ix = 0
        ii = 0
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(24), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            ts_name(ix) = oleReader.GetValue(0)
            ix = ix + 1
            If ix > iTsMax Then
                TsNameRead = -1
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
                Exit Function
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        TsNameRead = ix
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        TsNameRead = -2
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Function

    ''' <summary>
    ''' Stores each tablespace name with its block size at the same index, which is the parallel
    ''' layout GetRecycleSize expects. Returns are as in TsNameRead: the count, -1 past iTsMax, or
    ''' -2 on error.
    ''' </summary>
    Public Function TsBlsizeRead(ByRef ts_name() As String, ByRef Bl_size() As Integer, ByVal iTsMax As Integer) As Integer
        Dim ii, ix As Integer
        ii = 0
        ix = 0
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(111), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            ts_name(ix) = oleReader.GetValue(0)
            Bl_size(ix) = oleReader.GetValue(1)
            ix = ix + 1
            If ix > iTsMax Then
                TsBlsizeRead = -1
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
                Exit Function
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        TsBlsizeRead = ix
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        TsBlsizeRead = -2
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Function

    ''' <summary>
    ''' For each row of SQL(113), finds the first of the Ts_count names equal to the row's name and
    ''' sets its Size to pages times that tablespace's block size. For example, 128 pages at 8192
    ''' bytes gives 1048576. Names absent from the list are ignored. A name in several rows keeps
    ''' only the last product, because the value is assigned rather than added.
    ''' </summary>
    Public Sub GetRecycleSize(ByRef ts_Name() As String, ByRef Bl_size() As Integer, ByRef Size() As Integer, ByVal Ts_count As Integer)
        Dim ii, jj, kk As Integer
        Dim ts_nm As String
        Dim Page As Integer
        ii = 0
        On Error GoTo L_error
        ' Zeroing first makes tablespaces with no row in the result report 0 rather than an
        ' earlier value.
        For jj = 0 To Ts_count - 1
            Size(jj) = 0
        Next jj
        oleCmd = New OleDb.OleDbCommand(SQL(113), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            ts_nm = oleReader.GetValue(0)
            Page = oleReader.GetValue(1)
            For kk = 0 To Ts_count - 1
                If ts_Name(kk) = ts_nm Then
                    Size(kk) = Page * Bl_size(kk)
                    Exit For
                End If
            Next kk
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        Exit Sub
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row of SQL(112), or -1 after showing the error.
    ''' </summary>
    Public Function GetRecycleCount() As Integer
        Dim ii As Integer
        Dim Ret As Integer
        ii = 0
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(112), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        oleReader.Read()
        Ret = oleReader.GetValue(0)
        oleReader.Close()
        oleCmd.Dispose()
        GetRecycleCount = Ret
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        Ret = -1
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
        GetRecycleCount = Ret
    End Function

    ''' <summary>
    ''' Same bounded pattern as TsNameRead over SQL(50): the count, -1 past iUsMax, or -2 on error.
    ''' </summary>
    Public Function UsNameRead(ByRef us_name() As String, ByVal iUsMax As Integer) As Integer
        Dim ix, ii As Integer
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(50), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        ix = 0
        Do While oleReader.Read()
            us_name(ix) = oleReader.GetValue(0)
            ix = ix + 1
            If ix > iUsMax Then
                UsNameRead = -1
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
                Exit Function
            End If
        Loop
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        UsNameRead = ix
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        UsNameRead = -2
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Function

    ''' <summary>
    ''' Appends Obj_Id as decimal text to SQL(65) and reads owner, name and type from the first row
    ''' in that column order. On error, outputs assigned before the failing step keep their new
    ''' values and the rest are unchanged.
    ''' </summary>
    Public Sub ReadObject(ByVal Obj_Id As Integer, ByRef Obj_Name As String, ByRef Obj_Type As String, ByRef Obj_Owner As String)
        Dim SqlText As String
        Dim ix As Integer
        On Error GoTo L_error
        ix = 0
        SqlText = SQL(65) & Obj_Id.ToString
        oleCmd = New OleDb.OleDbCommand(SqlText, oleCn)
        oleReader = oleCmd.ExecuteReader
        ix = 1
        oleReader.Read()
        Obj_Owner = oleReader.GetValue(0)
        Obj_Name = oleReader.GetValue(1)
        Obj_Type = oleReader.GetValue(2)
        oleReader.Close()
        oleCmd.Dispose()
        ix = 0
        Exit Sub
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ix = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ix = 0
        End If
    End Sub

    ''' <summary>
    ''' Turns a one- or two-character USN into a number using Cl.GetHexToInt per character, with the
    ''' first of two characters weighted by 16. If the two characters yield 1 and 10, ia is 16 * 1 +
    ''' 10 = 26 and the query ends with '26'. Any other length leaves ia at 0. On error no value is
    ''' assigned, so the function returns Nothing.
    ''' </summary>
    Public Function GetRollbackName(ByVal USN As String) As String
        Dim Cl As New Cl1
        Dim ix, len, ia As Integer
        Dim Ans, SqlText, Wk, Svalue As String
        On Error GoTo L_error
        ix = 0
        len = USN.Length
        If len = 1 Then
            ia = Cl.GetHexToInt(USN)
        ElseIf len = 2 Then
            Wk = Left(USN, 1)
            ia = 16 * Cl.GetHexToInt(Wk)
            Wk = Right(USN, 1)
            ia = ia + Cl.GetHexToInt(Wk)
        End If
        ' Val returns a Double, which becomes its shortest text when stored in the String Svalue,
        ' so 26 turns into "26" with no decimal point.
        Svalue = Val(ia)
        SqlText = SQL(66) & "'" & Svalue & "'"
        oleCmd = New OleDb.OleDbCommand(SqlText, oleCn)
        oleReader = oleCmd.ExecuteReader
        ix = 1
        oleReader.Read()
        Wk = oleReader.GetValue(0)
        GetRollbackName = Wk
        oleReader.Close()
        oleCmd.Dispose()
        ix = 0
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ix = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ix = 0
        End If
    End Function

    ''' <summary>
    ''' Returns the first value of SQL(102). On error the result is never assigned, so the caller
    ''' receives 0.
    ''' </summary>
    Public Function CursorCount() As Integer
        Dim ii, ix As Integer
        ix = 0
        ii = 0
        On Error GoTo L_error
        oleCmd = New OleDb.OleDbCommand(SQL(102), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        oleReader.Read()
        CursorCount = oleReader.GetValue(0)
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Function

    ''' <summary>
    ''' Runs the caller's SQL text exactly as given and expects id, user, program and SQL text in
    ''' columns 0 to 3 of the first row.
    ''' </summary>
    Public Sub GetTraceData(ByVal inSQL As String, ByRef strID As String, ByRef strUser As String, ByRef Prog As String, ByRef strSQL As String)
        Dim ii As Integer
        On Error GoTo L_error
        ii = 0
        oleCmd = New OleDb.OleDbCommand(inSQL, oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        oleReader.Read()

        strID = oleReader.GetValue(0)
        strUser = oleReader.GetValue(1)
        Prog = oleReader.GetValue(2)
        strSQL = oleReader.GetValue(3)
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        Exit Sub
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills the shared arrays Cparnam, Ckosuu, Cusage, Cgets and Cgetmisses by index from SQL(34),
    ''' then sets countC to the row count. countC changes only on success, so after an error it
    ''' keeps its earlier value while the arrays may be partly overwritten.
    ''' </summary>
    Public Sub SubCacheHitCG()
        Dim ii, ix As Integer
        On Error GoTo L_error
        ix = 0
        ii = 0
        oleCmd = New OleDb.OleDbCommand(SQL(34), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            ' GetString requires column 0 to be text. The other columns are converted on
            ' assignment to the array element types.
            Cparnam(ix) = oleReader.GetString(0)
            Ckosuu(ix) = oleReader.GetValue(1)
            Cusage(ix) = oleReader.GetValue(2)
            Cgets(ix) = oleReader.GetValue(3)
            Cgetmisses(ix) = oleReader.GetValue(4)
            ix = ix + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        countC = ix
        Exit Sub
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
    End Sub


    ''' <summary>
    ''' Stores pid, user, program, background code, used memory and allocated memory for each row of
    ''' SQL(103). Allocated memory is summed into NRTotal for code 0 and BGTotal for code 1. The
    ''' shared PgaFlag chooses which rows stay in the arrays: 1 drops code-1 rows, 2 drops code-0
    ''' rows, and any other value keeps all rows. Returns the kept count, or -1 past the limit or on
    ''' error.
    ''' </summary>
    Public Function ReadPgaData(ByRef Pid() As Integer, ByRef UsName() As String, ByRef Prog() As String, ByRef BgCode() As Integer, ByRef UseMem() As Long, ByRef AllocMem() As Long, ByRef NRTotal As Long, ByRef BGTotal As Long, ByVal iPgaMax As Integer) As Integer
        Dim ix, ii As Integer
        ii = 0
        On Error GoTo L_error
        ix = 0
        '       Get information from V$Process
        NRTotal = 0
        BGTotal = 0
        oleCmd = New OleDb.OleDbCommand(SQL(103), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            Pid(ix) = oleReader.GetValue(0)
            UsName(ix) = oleReader.GetValue(1)
            Prog(ix) = oleReader.GetValue(2)
            BgCode(ix) = oleReader.GetValue(3)
            UseMem(ix) = oleReader.GetValue(4)
            AllocMem(ix) = oleReader.GetValue(5)

            ' Totals include every row whatever PgaFlag is. Allocations of 100 (code 0), 300 (code
            ' 1) and 50 (code 0) give NRTotal 150 and BGTotal 300.
            If BgCode(ix) = 0 Then
                NRTotal = NRTotal + AllocMem(ix)
            End If
            If BgCode(ix) = 1 Then
                BGTotal = BGTotal + AllocMem(ix)
            End If
            ix = ix + 1
            ' A dropped row is undone by stepping ix back, so the next row overwrites that slot.
            ' With PgaFlag = 1 and codes 0, 1, 0, two rows remain and the method returns 2.
            If PgaFlag = 1 Then
                If BgCode(ix - 1) = 1 Then
                    ix = ix - 1
                End If
            ElseIf PgaFlag = 2 Then
                If BgCode(ix - 1) = 0 Then
                    ix = ix - 1
                End If
            End If
            ' Only kept rows count toward iPgaMax, because dropped rows have already been stepped
            ' back.
            If ix > iPgaMax Then
                ReadPgaData = -1
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
                Exit Function
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        ReadPgaData = ix
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
        ReadPgaData = -1
    End Function

    ''' <summary>
    ''' Works in two phases. SQL(104) fills Owner and UserId and sets the return value to the owner
    ''' count, or -1 past iUsMax. SQL(105) segment rows then go into the shared OwnerNameU,
    ''' TableSpaceNameU, BytesU and SegTypeCodeU arrays, starting at the index equal to the owner
    ''' count. Each segment's size in MB is added into SegData, at the row from GetUserNo and the
    ''' column from GetSegCode. NoOfUCount ends as owners plus segment rows.
    ''' </summary>
    Public Function OwnerNameRead(ByRef Owner() As String, ByVal UserId() As Integer, ByRef SegData(,) As Double, ByVal iUsMax As Integer) As Integer
        Dim usnameA As New Cl1
        Dim obj, jj, kk, Uid, ix, ii As Integer
        Dim Bytes As Double
        Dim SegTypeName, TsName As String
        ii = 0
        ' Clears rows 0 to 300 and columns 1 to 7 only, leaving column 0 untouched. SegData
        ' therefore needs at least 301 rows and 8 columns.
        For jj = 0 To 300
            For kk = 1 To 7
                SegData(jj, kk) = 0
            Next kk
        Next jj
        jj = 0
        Try
        oleCmd = New OleDb.OleDbCommand(SQL(104), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            Owner(jj) = oleReader.GetValue(0)
            ' UserId is declared ByVal, but an array is a reference type, so these element writes
            ' still reach the caller's array.
            UserId(jj) = oleReader.GetValue(1)
            jj = jj + 1
            If jj > iUsMax Then
                OwnerNameRead = -1
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
                Exit Function
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        OwnerNameRead = jj
        ' obj holds the owner count. It is both the first index for segment rows and the number of
        ' Owner entries passed to GetUserNo.
        obj = jj

        oleCmd = New OleDb.OleDbCommand(SQL(105), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        jj = obj

        While (oleReader.Read())
            OwnerNameU(jj) = oleReader.GetValue(0)
            SegTypeName = oleReader.GetValue(1)
            TableSpaceNameU(jj) = oleReader.GetValue(2)
            Bytes = oleReader.GetValue(3)
            ' Dividing twice by 1024 gives megabytes as a fraction: 5242880 bytes becomes 5 and
            ' 1572864 becomes 1.5.
            BytesU(jj) = Bytes / 1024 / 1024

            Uid = usnameA.GetUserNo(obj, Owner, OwnerNameU(jj))
            SegTypeCodeU(jj) = usnameA.GetSegCode(SegTypeName)
            ' Adds rather than assigns, so two 1.5 MB segments with the same owner and type code
            ' leave 3 in that cell.
            SegData(Uid, SegTypeCodeU(jj)) = SegData(Uid, SegTypeCodeU(jj)) + BytesU(jj)
            jj = jj + 1
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        NoOfUCount = jj
        Finally
            If ii = 1 Then
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
            End If
        End Try
    End Function

    Public Function GetCountSelectUserID(ByVal UserID As String) As Integer
        Dim SqlText As String
        Dim Cl As New Cl1
        Dim ix, ii As Integer
        ii = 0
        ' Val turns UserID into a number before appending, so non-numeric text becomes 0.
        SqlText = SQL(106) & Val(UserID)
        ' There is no Catch, so a failed query propagates to the caller after Finally closes an
        ' open reader.
        Try
        oleCmd = New OleDb.OleDbCommand(SqlText, oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        oleReader.Read()
        GetCountSelectUserID = oleReader.GetValue(0)
        oleReader.Close()
        oleCmd.Dispose()
        ii = 0
        Finally
            If ii = 1 Then
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
            End If
        End Try
    End Function

    ''' <summary>
    ''' Fills the shared TableSpace, phyrds, phywrts, phyblkrd, phyblkwrt and FileName arrays from
    ''' SQL(62), bounded by the shared iFlMaxCG with the same check-after-store rule as TsNameRead.
    ''' Sets Count_FileIO and returns the count. After an error it returns Nothing, which is 0 for
    ''' Integer.
    ''' </summary>
    Public Function FileIoRead() As Integer
        Dim ii, jj, Pointa As Integer
        Dim Tbname As String
        On Error GoTo L_error
        ii = 0
        jj = 0
        oleCmd = New OleDb.OleDbCommand(SQL(62), oleCn)
        oleReader = oleCmd.ExecuteReader
        ii = 1
        While (oleReader.Read())
            Tbname = oleReader.GetValue(0)
            TableSpace(jj) = oleReader.GetValue(1)
            phyrds(jj) = oleReader.GetValue(2)
            phywrts(jj) = oleReader.GetValue(3)
            phyblkrd(jj) = oleReader.GetValue(4)
            phyblkwrt(jj) = oleReader.GetValue(5)
            Pointa = InStrRev(Tbname, File_Sepa)
            FileName(jj) = Mid(Tbname, Pointa + 1)
            jj = jj + 1
            If jj > iFlMaxCG Then
                FileIoRead = -1
                oleReader.Close()
                oleCmd.Dispose()
                ii = 0
                Exit Function
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        ii = 1
        Count_FileIO = jj
        FileIoRead = jj
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If ii = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            ii = 0
        End If
        FileIoRead = Nothing
    End Function

    ''' <summary>
    ''' Builds session chart data and sets SesProCount to the row count, which is also returned.
    ''' Header lines go into PrintA0: the current time, a title, a credit line, then instance, host
    ''' and version from BasicInf, and the database name from SQL(4). Each SQL(42) row goes into
    ''' PrintA1 to PrintA6 at the same index.
    ''' </summary>
    Public Function ReadSessionCG_Data() As Integer
        Dim UserName, Status, Etcinf, orgUser, flag_Etc, sKind As String
        Dim Blocking_Session, Sessionid, Serial As String
        Dim Audsid, d_t As Date
        Dim rt As Integer
        Dim fnum As Integer
        On Error GoTo L_error
        Etcinf = ""
        fnum = 0
        d_t = Now
        PrintA0(0) = Format(d_t, "yyyy年M月d日 H:mm:ss tt")
        PrintA0(1) = "オラクル・セッション図"
        PrintA0(2) = "made by Oracle Graphics & Monitor 2.0"

        ' BasicInf reuses oleCmd and oleReader, so it must run before this method opens its own
        ' reader. Audsid and Etcinf merely receive its start time and status here.
        rt = BasicInf(ins_nam, hostname, Version, Audsid, Etcinf)
        PrintA0(3) = ins_nam
        PrintA0(4) = hostname
        PrintA0(5) = Version
        oleCmd = New OleDb.OleDbCommand(SQL(4), oleCn)
        oleReader = oleCmd.ExecuteReader
        fnum = 1
        Dim Property_name, set_value As String
        ' oraname takes the value of the last db_name row. If no row has that name, it keeps
        ' whatever it held before.
        While (oleReader.Read())
            Property_name = oleReader.GetString(0)
            set_value = oleReader.GetString(1)
            If Property_name = "db_name" Then
                oraname = set_value
            End If
        End While
        PrintA0(6) = oraname
        oleReader.Close()
        oleCmd.Dispose()
        fnum = 0
        oleCmd = New OleDb.OleDbCommand(SQL(42), oleCn)
        oleReader = oleCmd.ExecuteReader
        fnum = 1
        Dim jj As Integer
        jj = 0
        Dim Program, machine, SecondGt, Machin2 As String
        While (oleReader.Read())
            UserName = oleReader.GetValue(0)
            Blocking_Session = oleReader.GetValue(1)
            sKind = oleReader.GetValue(2)
            Audsid = oleReader.GetDateTime(3)
            Etcinf = oleReader.GetValue(4)
            machine = oleReader.GetValue(5)
            Program = oleReader.GetValue(6)
            ' Columns 7 and 8 are not read. Column 9 is an alternative user name, and column 10
            ' goes directly to PrintA6.
            SecondGt = oleReader.GetValue(9)
            PrintA6(jj) = oleReader.GetValue(10)
            PrintA3(jj) = "1"
            ' User "UNDEF" with column 9 "UNDEF" ends as "未設定" with code "0". User "APPUSER" with
            ' column 9 "UNDEF" keeps code "1". Any column 9 value other than "UNDEF" replaces the
            ' name and sets code "2", even for an undefined user, because the later check sees the
            ' replaced name.
            If UserName = "UNDEF" Then
                UserName = "未設定"
            End If
            If SecondGt <> "UNDEF" Then
                UserName = SecondGt
                PrintA3(jj) = "2"
            End If
            If UserName = "未設定" Then
                PrintA3(jj) = "0"
            End If

            PrintA1(jj) = UserName
            PrintA2(jj) = Program
            ' The blocking session arrives as the text "NULL" when there is none and is stored as
            ' "0". Any other value is copied as is.
            If Blocking_Session = "NULL" Then
                PrintA5(jj) = "0"
            Else
                PrintA5(jj) = Blocking_Session
            End If

            ' Server kinds map DEDICATED to 0, SHARED to 1 and NONE to 2. Any other kind leaves
            ' PrintA4 at this index as it was.
            If sKind = "DEDICATED" Then
                PrintA4(jj) = "0"
            ElseIf sKind = "SHARED" Then
                PrintA4(jj) = "1"
            ElseIf sKind = "NONE" Then
                PrintA4(jj) = "2"
            End If
            If Etcinf = "ACTIVE" Then
                Etcinf = "実行中"
            ElseIf Etcinf = "INACTIVE" Then
                Etcinf = "非実行"
            ElseIf Etcinf = "SNIPED" Then
                Etcinf = "待機中"
            End If
            If machine = "UNDEF" Then
                machine = "未定義"
            End If

            ' With SessionBGFlag = 1 every row advances jj. Otherwise a code "2" row is not
            ' counted, and the next row overwrites its slot in every PrintA array, so codes 1, 2,
            ' 0 give jj = 2.
            If SessionBGFlag = 1 Then
                jj = jj + 1
            Else
                If PrintA3(jj) <> "2" Then
                    jj = jj + 1
                End If
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        fnum = 0
        SesProCount = jj
        ReadSessionCG_Data = jj
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If fnum = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            fnum = 0
        End If
    End Function

    ''' <summary>
    ''' Builds process chart data in the same layout from SQL(69), with the same header apart from
    ''' its title text. Each row stores program in PrintA1, background code in PrintA2, the 0/2 code
    ''' in PrintA3, session kind in PrintA4 and pid in PrintA6. Sets SesProCount to the kept row
    ''' count and returns it.
    ''' </summary>
    Public Function ReadProcessCG_Data() As Integer
        Dim rt, bgflg, idCode, nyu, start, jj As Integer
        Dim Pid, bg_cd, Etcinf, Machin1, Machin2 As String
        Dim Audsid As Date
        Dim fnum As Integer
        On Error GoTo L_error
        Etcinf = ""
        fnum = 0
        Dim d_t As Date
        d_t = Now
        PrintA0(0) = Format(d_t, "yyyy年M月d日 H:mm:ss tt")
        PrintA0(1) = "オラクル・プロセス図"
        PrintA0(2) = "made by OracleGraphics & Monitor 1.0"
        rt = BasicInf(ins_nam, hostname, Version, Audsid, Etcinf)
        PrintA0(3) = ins_nam
        PrintA0(4) = hostname
        PrintA0(5) = Version
        oleCmd = New OleDb.OleDbCommand(SQL(69), oleCn)
        oleReader = oleCmd.ExecuteReader
        fnum = 1
        jj = 0
        Dim sessionKind As String
        Dim Program As String
        While (oleReader.Read())
            Pid = oleReader.GetValue(0)
            Program = oleReader.GetValue(2)
            Etcinf = oleReader.GetValue(3)
            sessionKind = oleReader.GetValue(4)
            bg_cd = oleReader.GetValue(5)
            Machin1 = oleReader.GetValue(6)
            ' Column 6 equal to "1" gives code "2", and any other value gives "0". When
            ' ProcessBGFlag is not 1, code "2" rows are overwritten by the next row, as in
            ' ReadSessionCG_Data.
            If Machin1 = "1" Then
                Machin2 = "2"
            Else
                Machin2 = "0"
            End If
            ' Keeps the text between the first "(" and the next ")", so "prog (ABC)" becomes
            ' "ABC". Without "(" the value is unchanged, and a "(" with no ")" keeps everything
            ' after it.
            start = InStr(bg_cd, "(")
            If start > 0 Then
                bg_cd = Mid(bg_cd, start + 1)
                start = InStr(bg_cd, ")")
                If start > 0 Then
                    bg_cd = Left(bg_cd, start - 1)
                End If
            End If
            PrintA1(jj) = Program
            PrintA2(jj) = bg_cd
            PrintA3(jj) = Machin2
            PrintA4(jj) = sessionKind
            PrintA6(jj) = Pid
            If ProcessBGFlag = 1 Then
                jj = jj + 1
            Else
                If PrintA3(jj) <> "2" Then
                    jj = jj + 1
                End If
            End If
        End While
        oleReader.Close()
        oleCmd.Dispose()
        fnum = 0
        SesProCount = jj
        ReadProcessCG_Data = jj
        Exit Function
L_error:
        MsgBox(CStr(Err.Number) & ":" & Err.Description)
        If fnum = 1 Then
            oleReader.Close()
            oleCmd.Dispose()
            fnum = 0
        End If
    End Function

End Class
