' Stand-in for Microsoft Excel's interop assembly, for running ORADOTNET without Excel or COM.
' It keeps the values written to cells, and Workbook.SaveAs writes them out as tab-separated
' text. This file: the application, which shows nothing (Visible is only kept, Quit does nothing).

Namespace Microsoft.Office.Interop.Excel

    Public Class Application

        Public Property Visible As Boolean

        Public ReadOnly Property Workbooks As New Workbooks

        Public Sub Quit()
        End Sub

    End Class

    ' What New Excel.ApplicationClass makes; the exports use it as an Application.
    Public Class ApplicationClass
        Inherits Application
    End Class

    Public Class Workbooks

        Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
            Return New Workbook
        End Function

    End Class

End Namespace
