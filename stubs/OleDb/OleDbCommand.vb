' Stand-in for the Oracle OLE DB provider (not a real Oracle): a command runs its Oracle SQL,
' rewritten for SQLite by OracleSql, against the instance of its OleDbConnection, and returns all
' rows at once. "?" markers are positional and take the parameters in the order they were added.
Namespace Global.System.Data.OleDb

    Public Class OleDbCommand

        Private ReadOnly commandText As String
        Private ReadOnly connection As OleDbConnection

        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            commandText = cmdText
            Me.connection = connection
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Dim values As New List(Of Object)
            For Each p As OleDbParameter In Parameters.Items
                values.Add(p.Value)
            Next
            Return New OleDbDataReader(connection.Execute(commandText, values))
        End Function

        Public Sub Dispose()
        End Sub

    End Class

    Public Class OleDbParameter

        Public Property ParameterName As String
        Public Property Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

    End Class

    Public Class OleDbParameterCollection

        Friend ReadOnly Items As New List(Of OleDbParameter)

        Public Function Add(ByVal value As OleDbParameter) As OleDbParameter
            Items.Add(value)
            Return value
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

    End Class

End Namespace
