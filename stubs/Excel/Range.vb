' Stand-in for Microsoft Excel's interop assembly, for running ORADOTNET without Excel or COM.
' It keeps the values written to cells, and Workbook.SaveAs writes them out as tab-separated
' text. This file: a range of cells with its formatting, which is accepted and changes nothing.

Namespace Microsoft.Office.Interop.Excel

    ' A block of cells on one sheet, from (top, left) to (bottom, right), counted from 1.
    Public Class Range

        Private ReadOnly sheet As Worksheet
        Private ReadOnly top, left, bottom, right As Integer

        Friend Sub New(ByVal owner As Worksheet, ByVal top As Integer, ByVal left As Integer, ByVal bottom As Integer, ByVal right As Integer)
            sheet = owner
            Me.top = top
            Me.left = left
            Me.bottom = bottom
            Me.right = right
        End Sub

        ' One cell, counted from the block's top-left corner. .Cells(r, c) = value stores the
        ' value; .Cells(r, c).Interior... reaches the cell late-bound, hence As Object.
        Default Public Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Object
            Get
                Dim row As Integer = top + CInt(RowIndex) - 1
                Dim col As Integer = left + CInt(ColumnIndex) - 1
                Return New Range(sheet, row, col, row, col)
            End Get
            Set(ByVal value As Object)
                sheet.SetValue(top + CInt(RowIndex) - 1, left + CInt(ColumnIndex) - 1, value)
            End Set
        End Property

        ' The value of the block's top-left cell; no export writes a value to a larger block.
        Public Property Value As Object
            Get
                Return sheet.GetValue(top, left)
            End Get
            Set(ByVal v As Object)
                sheet.SetValue(top, left, v)
            End Set
        End Property

        Public ReadOnly Property Font As New Font

        Public ReadOnly Property Interior As New Interior

        Public ReadOnly Property Borders As New Borders

        Public Property ColumnWidth As Object

        Public Property HorizontalAlignment As Object

        Public Sub BorderAround(Optional ByVal LineStyle As Object = Nothing, Optional ByVal Weight As XlBorderWeight = XlBorderWeight.xlThin, Optional ByVal ColorIndex As XlColorIndex = XlColorIndex.xlColorIndexAutomatic, Optional ByVal Color As Object = Nothing)
        End Sub

        Public Sub Merge(Optional ByVal Across As Object = Nothing)
        End Sub

    End Class

    Public Class Font
        Public Property Name As Object
        Public Property Size As Object
        Public Property Bold As Object
        Public Property Underline As Object
    End Class

    Public Class Interior
        Public Property ColorIndex As Object
    End Class

    Public Class Borders
        Default Public ReadOnly Property Item(ByVal Index As XlBordersIndex) As Border
            Get
                Return New Border
            End Get
        End Property
    End Class

    Public Class Border
        Public Property Weight As Object
    End Class

End Namespace
