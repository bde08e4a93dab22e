' Stands in for the Print button of the Windows Forms print preview dialog, which Mono leaves undone (its
' handler only writes "do print here"): on Windows that button prints the previewed document. Declared in
' the program's namespace, this dialog is found before System.Windows.Forms.PrintPreviewDialog; it is that
' dialog, with the Print button printing the pages it previews.
Imports System.Drawing.Printing

Public Class PrintPreviewDialog
    Inherits System.Windows.Forms.PrintPreviewDialog

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Mono's dialog has a ToolBar (Windows' has a ToolStrip, whose Print button prints by itself).
        For Each bar As ToolBar In Controls.OfType(Of ToolBar)()
            AddHandler bar.ButtonClick, AddressOf Bar_ButtonClick
        Next
    End Sub

    ' Mono numbers its buttons in Tag: 0 is Print. Mono's printer output (PostScript) loses the text drawn in
    ' a layout rectangle, so each page is drawn as the preview draws it and that picture is printed, fitted to
    ' the sheet. The preview's own print controller is put back after.
    Private Sub Bar_ButtonClick(sender As Object, e As ToolBarButtonClickEventArgs)
        If Not (TypeOf e.Button.Tag Is Integer AndAlso CInt(e.Button.Tag) = 0 AndAlso Document IsNot Nothing) Then Exit Sub
        Dim previewController As PrintController = Document.PrintController
        Dim pages As PreviewPageInfo()
        Try
            Dim pictures As New PreviewPrintController()
            Document.PrintController = pictures
            Document.Print()
            pages = pictures.GetPreviewPageInfo()
        Finally
            Document.PrintController = previewController
        End Try
        If pages.Length = 0 Then Exit Sub
        Dim index As Integer = 0
        Using sheet As New PrintDocument()
            sheet.DocumentName = Document.DocumentName
            sheet.PrinterSettings.PrinterName = Document.PrinterSettings.PrinterName
            sheet.PrintController = New StandardPrintController()
            AddHandler sheet.PrintPage,
                Sub(s As Object, p As PrintPageEventArgs)
                    Dim size As Size = pages(index).PhysicalSize
                    Dim scale As Single = Math.Min(p.PageBounds.Width / size.Width, p.PageBounds.Height / size.Height)
                    p.Graphics.DrawImage(pages(index).Image, New RectangleF(0, 0, size.Width * scale, size.Height * scale))
                    index += 1
                    p.HasMorePages = index < pages.Length
                End Sub
            sheet.Print()
        End Using
    End Sub

End Class
