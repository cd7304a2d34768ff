' Stand-in for Microsoft Excel's interop assembly, for running ORADOTNET without Excel or COM.
' It keeps the values written to cells, and Workbook.SaveAs writes them out as tab-separated
' text. This file: the Xl* constants the exports name, with Excel's values.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlBordersIndex
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
        xlMedium = -4138
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
    End Enum

End Namespace
