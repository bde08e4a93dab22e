' Stands in for the Excel object library's enumerations (Microsoft.Office.Interop.Excel), which
' can't be had here: the members this program names, with the values Excel gives them.
Namespace Microsoft.Office.Interop.Excel

    Public Enum XlFileFormat
        xlExcel5 = 39
        xlExcel8 = 56
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlBorderWeight
        xlMedium = -4138
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
    End Enum

End Namespace
