' Stand-in for Microsoft Excel's interop assembly, for running ORADOTNET without Excel or COM.
' It keeps the values written to cells, and Workbook.SaveAs writes them out as tab-separated
' text. This file: the workbook, which starts with three sheets and saves them as text.

Imports System.Collections.Generic
Imports System.IO
Imports System.Text

Namespace Microsoft.Office.Interop.Excel

    Public Class Workbook

        ' The sheets still in the workbook, in order. The exports fetch Sheets(1) to Sheets(3)
        ' of a new workbook, so it starts with three.
        Friend ReadOnly SheetList As New List(Of Worksheet)

        Public Sub New()
            For i As Integer = 1 To 3
                SheetList.Add(New Worksheet(Me, "Sheet" & i))
            Next
        End Sub

        ' Index counts from 1 among the sheets not deleted.
        Public ReadOnly Property Sheets(ByVal Index As Object) As Worksheet
            Get
                Return SheetList(CInt(Index) - 1)
            End Get
        End Property

        ' Writes every sheet to the file as UTF-8 text: the sheet's name on one line, then one
        ' line per row from 1 to the last used row, its cells from column 1 to the last used
        ' column joined by tabs. The program builds the path with "\", so off Windows that is
        ' turned into the platform's separator.
        Public Sub SaveAs(ByVal Filename As Object)
            Dim target As String = CStr(Filename)
            If Path.DirectorySeparatorChar <> "\"c Then
                target = target.Replace("\"c, Path.DirectorySeparatorChar)
            End If
            Using w As New StreamWriter(target, False, New UTF8Encoding(False))
                For Each sheet As Worksheet In SheetList
                    sheet.WriteTo(w)
                Next
            End Using
        End Sub

    End Class

End Namespace
