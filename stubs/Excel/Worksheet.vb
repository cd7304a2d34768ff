' Stand-in for Microsoft Excel's interop assembly, for running ORADOTNET without Excel or COM.
' It keeps the values written to cells, and Workbook.SaveAs writes them out as tab-separated
' text. This file: the worksheet, which holds its cell values by row and column.

Imports System.Collections.Generic
Imports System.IO

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet

        Private ReadOnly book As Workbook
        ' Cell values keyed by "row,column"; lastRow and lastCol are the largest ever written.
        Private ReadOnly cellValues As New Dictionary(Of String, Object)
        Private lastRow As Integer
        Private lastCol As Integer

        Friend Sub New(ByVal owner As Workbook, ByVal sheetName As String)
            book = owner
            Name = sheetName
        End Sub

        Public Property Name As String

        ' Takes the sheet out of its workbook, so SaveAs leaves it out.
        Public Sub Delete()
            book.SheetList.Remove(Me)
        End Sub

        ' The whole sheet, so that .Cells(row, column) is one cell.
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, 1048576, 16384)
            End Get
        End Property

        ' Cell1 is an address such as "B2" or "B4:C7". The exports pass Cell2 only as
        ' Missing.Value, so it is ignored.
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim parts() As String = CStr(Cell1).Split(":"c)
                Dim top, left As Integer
                ParseCell(parts(0), top, left)
                Dim bottom As Integer = top
                Dim right As Integer = left
                If parts.Length > 1 Then ParseCell(parts(1), bottom, right)
                Return New Range(Me, top, left, bottom, right)
            End Get
        End Property

        ' Column letters then row digits, e.g. "AC7" is row 7, column 29.
        Private Shared Sub ParseCell(ByVal address As String, ByRef row As Integer, ByRef col As Integer)
            Dim text As String = address.Trim().ToUpperInvariant()
            Dim i As Integer = 0
            col = 0
            While i < text.Length AndAlso text(i) >= "A"c AndAlso text(i) <= "Z"c
                col = col * 26 + AscW(text(i)) - AscW("A"c) + 1
                i += 1
            End While
            row = CInt(text.Substring(i))
        End Sub

        Friend Function GetValue(ByVal row As Integer, ByVal col As Integer) As Object
            Dim v As Object = Nothing
            cellValues.TryGetValue(row & "," & col, v)
            Return v
        End Function

        Friend Sub SetValue(ByVal row As Integer, ByVal col As Integer, ByVal v As Object)
            cellValues(row & "," & col) = v
            lastRow = Math.Max(lastRow, row)
            lastCol = Math.Max(lastCol, col)
        End Sub

        ' The sheet's name, then its rows as tab-separated lines. Tabs and line breaks inside a
        ' value become spaces so that each row stays on one line.
        Friend Sub WriteTo(ByVal w As TextWriter)
            w.WriteLine(Name)
            For row As Integer = 1 To lastRow
                Dim texts(lastCol - 1) As String
                For col As Integer = 1 To lastCol
                    texts(col - 1) = Convert.ToString(GetValue(row, col)).Replace(vbTab, " ").Replace(vbCr, " ").Replace(vbLf, " ")
                Next
                w.WriteLine(String.Join(vbTab, texts))
            Next
        End Sub

    End Class

End Namespace
