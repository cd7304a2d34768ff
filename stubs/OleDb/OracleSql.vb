' Stand-in for the Oracle OLE DB provider (not a real Oracle): turns the program's Oracle SQL into
' SQLite SQL before it runs, and SQLite's values and errors into what Oracle's provider gives.
' Rewrites, outside quoted literals:
'   ?              -> @p1, @p2, ... in order (OLE DB markers are positional)
'   NAME#          -> "NAME#" (TS#, FILE#, GROUP#, SEQUENCE#, ...)
'   NVL(           -> IFNULL(
'   alias LIMIT    -> alias "LIMIT" (an Oracle column alias that is a SQLite keyword)
'   ORDER BY name  -> ORDER BY t.name when the select list has t.name (Oracle's reading)
'   a.x(+)=b.y     -> the table of a moved out of the FROM list into LEFT JOIN ... ON a.x=b.y
' The SYS. prefix needs no rewrite: the instance is attached as SYS. TO_CHAR(date, 'format') is
' a SQLite function (OracleToChar) for the Oracle date formats YYYY, YY, MM, DD, HH24, HH, MI, SS.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Module OracleSql

        Private Const OuterJoin As String =
            "(\w+)\.[\w""#$]+\s*\(\+\)\s*=\s*[\w.""#$]+|[\w.""#$]+\s*=\s*(\w+)\.[\w""#$]+\s*\(\+\)"

        Function ToSqlite(ByVal sql As String) As String
            ' The odd pieces are the quoted literals, which stay as they are.
            Dim pieces As String() = Regex.Split(sql, "('(?:[^']|'')*')")
            Dim marker As Integer = 0
            For i As Integer = 0 To pieces.Length - 1 Step 2
                Dim s As String = pieces(i)
                Dim q As Integer = s.IndexOf("?"c)
                While q >= 0
                    marker += 1
                    s = s.Substring(0, q) & "@p" & marker & s.Substring(q + 1)
                    q = s.IndexOf("?"c, q)
                End While
                s = Regex.Replace(s, "\b([A-Za-z_][\w$]*#)", """$1""")
                s = Regex.Replace(s, "\bNVL\s*\(", "IFNULL(", RegexOptions.IgnoreCase)
                s = Regex.Replace(s, "\s(LIMIT)(?=\s*(,|\bFROM\b))", " ""$1""", RegexOptions.IgnoreCase)
                pieces(i) = s
            Next
            sql = String.Concat(pieces)

            ' Oracle takes a bare name in ORDER BY from the select list first, so "ORDER BY
            ' table_name" means the selected dt.table_name; SQLite finds it ambiguous.
            Dim orderBy As Match = Regex.Match(sql, "\bORDER\s+BY\s+(.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim selected As Match = Regex.Match(sql, "^\s*SELECT\s+(.*?)\s+FROM\b", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If orderBy.Success AndAlso selected.Success Then
                Dim terms As String = orderBy.Groups(1).Value
                For Each item As String In selected.Groups(1).Value.Split(","c)
                    Dim column As Match = Regex.Match(item, "^\s*(?:DISTINCT\s+)?(\w+\.([\w$]+))\s*$", RegexOptions.IgnoreCase)
                    If column.Success Then
                        terms = Regex.Replace(terms, "(?<![\w.$])" & Regex.Escape(column.Groups(2).Value) & "(?![\w.$])",
                                              column.Groups(1).Value, RegexOptions.IgnoreCase)
                    End If
                Next
                sql = sql.Substring(0, orderBy.Groups(1).Index) & terms
            End If

            Dim m As Match = Regex.Match(sql, OuterJoin)
            While m.Success
                Dim tableAlias As String = m.Groups(1).Value & m.Groups(2).Value
                Dim condition As String = m.Value.Replace("(+)", "")
                ' Take the condition out of WHERE, with the AND that joins it to the others.
                Dim c As String = Regex.Escape(m.Value)
                Dim before As String = sql
                For Each pattern As String In {"\s+AND\s+" & c, c & "\s+AND\s+", "\s+WHERE\s+" & c}
                    sql = New Regex(pattern, RegexOptions.IgnoreCase).Replace(sql, " ", 1)
                    If sql <> before Then Exit For
                Next
                ' Move "table alias" from the FROM list to a LEFT JOIN after it.
                Dim from As Match = Regex.Match(sql, "\bFROM\s+(.*?)(?=\s+(WHERE|GROUP|ORDER)\b|\s*$)",
                                                RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                Dim tables As New List(Of String)(from.Groups(1).Value.Split(","c))
                Dim joined As String = tables.Find(Function(t) Regex.IsMatch(t, "^\s*\S+\s+" & tableAlias & "\s*$", RegexOptions.IgnoreCase))
                tables.Remove(joined)
                sql = sql.Substring(0, from.Groups(1).Index) & String.Join(",", tables) &
                      " LEFT JOIN " & joined.Trim() & " ON " & condition &
                      sql.Substring(from.Groups(1).Index + from.Groups(1).Length)
                m = Regex.Match(sql, OuterJoin)
            End While
            Return sql
        End Function

        ' NUMBER comes back as Decimal, and a date that lost its column type in an expression as
        ' DateTime, as Oracle's provider returns them.
        Function AsOracleValue(ByVal value As Object) As Object
            If TypeOf value Is Long OrElse TypeOf value Is Integer OrElse TypeOf value Is Double Then Return CDec(value)
            Dim s As String = TryCast(value, String)
            If s IsNot Nothing AndAlso Regex.IsMatch(s, "^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d$") Then
                Return Date.ParseExact(s, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            End If
            Return value
        End Function

        Function OracleMessage(ByVal sqliteMessage As String) As String
            If sqliteMessage.Contains("no such table") Then Return "ORA-00942: table or view does not exist"
            If sqliteMessage.Contains("no such column") Then Return "ORA-00904: invalid identifier"
            If sqliteMessage.Contains("ambiguous column") Then Return "ORA-00918: column ambiguously defined"
            Return "ORA-00900: invalid SQL statement"
        End Function

    End Module

    ' TO_CHAR(date, 'YY-MM-DD HH24:MI:SS') in SQLite. Other characters of the format are copied.
    <SqliteFunction(Name:="TO_CHAR", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class OracleToChar
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            Dim text As String = Convert.ToString(args(0), CultureInfo.InvariantCulture)
            Dim d As Date
            If args.Length < 2 OrElse Not Date.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then Return text
            Dim format As New Text.StringBuilder
            For Each m As Match In Regex.Matches(CStr(args(1)), "YYYY|YY|MM|DD|HH24|HH12|HH|MI|SS|.", RegexOptions.IgnoreCase)
                Select Case m.Value.ToUpperInvariant()
                    Case "YYYY" : format.Append("yyyy")
                    Case "YY" : format.Append("yy")
                    Case "MM" : format.Append("MM")
                    Case "DD" : format.Append("dd")
                    Case "HH24" : format.Append("HH")
                    Case "HH12", "HH" : format.Append("hh")
                    Case "MI" : format.Append("mm")
                    Case "SS" : format.Append("ss")
                    Case Else : format.Append("\"c).Append(m.Value)
                End Select
            Next
            Return d.ToString(format.ToString(), CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
