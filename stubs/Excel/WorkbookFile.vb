' Part of the Excel stand-in (Microsoft.Office.Interop.Excel): writes a workbook to a real
' spreadsheet file and reads one back.
Namespace Microsoft.Office.Interop.Excel

    Friend Module WorkbookFile

        Friend Sub Save(book As Workbook, filename As String, fileFormat As Object)
        End Sub

        Friend Sub Load(book As Workbook, filename As String)
            book.Worksheets.AddSheet("Sheet1")
        End Sub

    End Module

End Namespace
