' Stand-in for the Oracle OLE DB provider (not a real Oracle): the reader walks the rows that
' OleDbCommand.ExecuteReader fetched. Values are typed as Oracle's provider gives them: NUMBER as
' Decimal, DATE as DateTime, VARCHAR2 as String and NULL as DBNull. Reading a value with no
' current row throws, as the real reader does.
Namespace Global.System.Data.OleDb

    Public Class OleDbDataReader

        Private ReadOnly rows As List(Of Object())
        Private position As Integer = -1

        Friend Sub New(ByVal rows As List(Of Object()))
            Me.rows = rows
        End Sub

        Public Function Read() As Boolean
            If position < rows.Count Then position += 1
            Return position < rows.Count
        End Function

        Public Sub Close()
            IsClosed = True
        End Sub

        Public Property IsClosed As Boolean

        Public Function GetValue(ByVal ordinal As Integer) As Object
            If position < 0 OrElse position >= rows.Count Then
                Throw New InvalidOperationException("No data exists for the row/column.")
            End If
            Return rows(position)(ordinal)
        End Function

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Public Function GetString(ByVal ordinal As Integer) As String
            Return DirectCast(GetValue(ordinal), String)
        End Function

        Public Function GetDateTime(ByVal ordinal As Integer) As Date
            Return DirectCast(GetValue(ordinal), Date)
        End Function

    End Class

End Namespace
