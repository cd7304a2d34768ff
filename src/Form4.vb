Imports System.Data.OleDb

''' <summary>
''' Column list of one table, opened from the table and index diagram's 項目詳細 button. The owner
''' and table come from userName99 and tableName99, which the caller sets before showing the form.
''' </summary>
Public Class Form4

    Private Sub Form4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Item As ListViewItem
        Dim i As Integer

        Me.Text = "項目詳細 : " & userName99 & "." & tableName99
        ' SQL(118) ends after the opening quote of OWNER; the owner and table go in as parameters.
        oleCmd = New OleDbCommand(SQL(118).TrimEnd("'"c) & "? AND TABLE_NAME=? ORDER BY COLUMN_ID", oleCn)
        oleCmd.Parameters.AddWithValue("OWNER", userName99)
        oleCmd.Parameters.AddWithValue("TABLE_NAME", tableName99)
        oleReader = oleCmd.ExecuteReader()
        While oleReader.Read()
            Item = ListView1.Items.Add(CStr(oleReader.GetValue(0)))
            For i = 1 To 5
                ' NVL gives -1 where Oracle has no precision or scale.
                If i >= 3 And i <= 4 AndAlso CLng(oleReader.GetValue(i)) = -1 Then
                    Item.SubItems.Add("")
                Else
                    Item.SubItems.Add(CStr(oleReader.GetValue(i)))
                End If
            Next
        End While
        oleReader.Close()
        oleCmd.Dispose()
    End Sub

End Class
