' Stand-in for the Oracle OLE DB provider (Provider=OraOLEDB.Oracle). This is not a real Oracle:
' the instance named by "Data Source" is a SQLite file, <DataSource>.db, built from the seed
' script <DataSource>.sql beside the program the first time it is opened. The file sits beside
' the program, or in the folder named by the environment variable ORADOTNET_DB_DIR. Open checks
' "User ID" and "Password" against SYS.DBA_USERS in that file and fails with Oracle's messages.
' Every command opens the file anew, so rows changed from outside (sqlite3) show on the next query.
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection

        Public Property ConnectionString As String = ""

        ' The database file and the user logged on; Nothing while the connection is closed.
        Private dbFile As String
        Private logonUser As String

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(OracleToChar))
        End Sub

        Public Sub Open()
            If dbFile IsNot Nothing Then
                Throw New InvalidOperationException("The connection was not closed. The connection's current state is open.")
            End If
            Dim cs As New Common.DbConnectionStringBuilder()
            cs.ConnectionString = ConnectionString
            Dim source As String = Setting(cs, "Data Source").ToUpperInvariant()
            Dim user As String = Setting(cs, "User ID")
            Dim password As String = Setting(cs, "Password")

            ' A TNS alias names a file pair here: ORCL.sql (the seed) and ORCL.db (the instance).
            Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
            Dim dbDir As String = Environment.GetEnvironmentVariable("ORADOTNET_DB_DIR")
            If String.IsNullOrEmpty(dbDir) Then dbDir = baseDir
            Dim seed As String = Path.Combine(baseDir, source & ".sql")
            Dim db As String = Path.Combine(dbDir, source & ".db")
            If source = "" OrElse source.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0 OrElse
               Not (File.Exists(db) OrElse File.Exists(seed)) Then
                Throw New OleDbException("ORA-12154: TNS:could not resolve the connect identifier specified")
            End If
            If Not File.Exists(db) Then BuildDatabase(seed, db)

            ' User names are case-insensitive. Passwords are too, as in Oracle 10g.
            Dim rows As List(Of Object()) = Query(db, "",
                "SELECT USERNAME,PASSWORD,ACCOUNT_STATUS FROM SYS.DBA_USERS WHERE UPPER(USERNAME)=UPPER(@p1)",
                New List(Of Object) From {user})
            If password = "" OrElse rows.Count = 0 OrElse
               Not String.Equals(password, TryCast(rows(0)(1), String), StringComparison.OrdinalIgnoreCase) Then
                Throw New OleDbException("ORA-01017: invalid username/password; logon denied")
            End If
            If CStr(rows(0)(2)).Contains("LOCKED") Then
                Throw New OleDbException("ORA-28000: the account is locked")
            End If
            logonUser = CStr(rows(0)(0))
            dbFile = db
        End Sub

        Public Sub Close()
            dbFile = Nothing
            logonUser = Nothing
        End Sub

        Private Shared Function Setting(ByVal cs As Common.DbConnectionStringBuilder, ByVal key As String) As String
            Dim value As Object = Nothing
            If cs.TryGetValue(key, value) Then Return CStr(value).Trim()
            Return ""
        End Function

        ' Runs the seed into a new file, then moves it into place, so a half-built file is never used.
        Private Shared Sub BuildDatabase(ByVal seed As String, ByVal db As String)
            Dim tmp As String = db & ".tmp"
            If File.Exists(tmp) Then File.Delete(tmp)
            Using cn As New SqliteConnection("Data Source=" & tmp)
                cn.Open()
                Using cmd As New SqliteCommand(File.ReadAllText(seed), cn)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
            File.Move(tmp, db)
        End Sub

        ' Runs one command of the program against the instance and returns all its rows.
        Friend Function Execute(ByVal sql As String, ByVal values As List(Of Object)) As List(Of Object())
            If dbFile Is Nothing Then
                Throw New InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.")
            End If
            Return Query(dbFile, logonUser, OracleSql.ToSqlite(sql), values)
        End Function

        ' A new in-memory connection with the instance file attached as SYS, so both SYS.DBA_USERS
        ' and DBA_USERS resolve. USER_SYS_PRIVS and ROLE_SYS_PRIVS depend on the user logged on,
        ' so they are temporary views made for each connection.
        Private Shared Function Query(ByVal db As String, ByVal user As String, ByVal sql As String, ByVal values As List(Of Object)) As List(Of Object())
            Dim rows As New List(Of Object())
            Using cn As New SqliteConnection("Data Source=:memory:")
                cn.Open()
                Using setup As New SqliteCommand(SessionSql, cn)
                    setup.Parameters.AddWithValue("@file", db)
                    setup.Parameters.AddWithValue("@user", user)
                    setup.ExecuteNonQuery()
                End Using
                Using cmd As New SqliteCommand(sql, cn)
                    For i As Integer = 0 To values.Count - 1
                        cmd.Parameters.AddWithValue("@p" & (i + 1), If(values(i), DBNull.Value))
                    Next
                    Try
                        Using rdr As SqliteDataReader = cmd.ExecuteReader()
                            While rdr.Read()
                                Dim row(rdr.FieldCount - 1) As Object
                                For i As Integer = 0 To rdr.FieldCount - 1
                                    row(i) = OracleSql.AsOracleValue(rdr.GetValue(i))
                                Next
                                rows.Add(row)
                            End While
                        End Using
                    Catch ex As SqliteException
                        Throw New OleDbException(OracleSql.OracleMessage(ex.Message) & " (SQLite: " & ex.Message & " in: " & sql & ")")
                    End Try
                End Using
            End Using
            Return rows
        End Function

        Private Const SessionSql As String =
            "PRAGMA busy_timeout=5000; PRAGMA case_sensitive_like=ON; ATTACH DATABASE @file AS SYS; " &
            "CREATE TEMP TABLE LOGON_USER AS SELECT @user AS USERNAME; " &
            "CREATE TEMP VIEW USER_SYS_PRIVS AS SELECT GRANTEE USERNAME,PRIVILEGE,ADMIN_OPTION " &
            "FROM SYS.DBA_SYS_PRIVS WHERE GRANTEE=(SELECT USERNAME FROM LOGON_USER); " &
            "CREATE TEMP VIEW ROLE_SYS_PRIVS AS WITH RECURSIVE R(ROLE) AS (SELECT GRANTED_ROLE " &
            "FROM SYS.DBA_ROLE_PRIVS WHERE GRANTEE=(SELECT USERNAME FROM LOGON_USER) UNION " &
            "SELECT P.GRANTED_ROLE FROM SYS.DBA_ROLE_PRIVS P,R WHERE P.GRANTEE=R.ROLE) " &
            "SELECT GRANTEE ROLE,PRIVILEGE,ADMIN_OPTION FROM SYS.DBA_SYS_PRIVS WHERE GRANTEE IN (SELECT ROLE FROM R);"

    End Class

    ' What Open and the commands throw, with Oracle's message.
    Public NotInheritable Class OleDbException
        Inherits Runtime.InteropServices.ExternalException

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
