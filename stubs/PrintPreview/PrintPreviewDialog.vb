' Stands in for the Print button of the Windows Forms print preview dialog, which Mono leaves undone (its
' handler only writes "do print here"): on Windows that button prints the previewed document. Declared in
' the program's namespace, this dialog is found before System.Windows.Forms.PrintPreviewDialog; it is that
' dialog, with the Print button printing the pages it previews, and landscape pages drawn and printed
' landscape (Mono's preview sizes every page picture from the paper alone).
Imports System.Drawing.Printing

Public Class PrintPreviewDialog
    Inherits System.Windows.Forms.PrintPreviewDialog

    Public Sub New()
        ' Mono's preview control draws its pages through a controller of its own, kept in a field.
        Dim field = GetType(PrintPreviewControl).GetField("controller", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If field IsNot Nothing Then field.SetValue(PrintPreviewControl, New TurnedPagesController())
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Mono's dialog has a ToolBar (Windows' has a ToolStrip, whose Print button prints by itself).
        For Each bar As ToolBar In Controls.OfType(Of ToolBar)()
            AddHandler bar.ButtonClick, AddressOf Bar_ButtonClick
        Next
    End Sub

    ' Mono numbers its buttons in Tag: 0 is Print. Mono's printer output (PostScript) loses the text drawn in
    ' a layout rectangle, so each page is drawn as the preview draws it and that picture is printed, fitted to
    ' the sheet, which is turned as the pages are. The preview's own print controller is put back after.
    Private Sub Bar_ButtonClick(sender As Object, e As ToolBarButtonClickEventArgs)
        If Not (TypeOf e.Button.Tag Is Integer AndAlso CInt(e.Button.Tag) = 0 AndAlso Document IsNot Nothing) Then Exit Sub
        Dim previewController As PrintController = Document.PrintController
        Dim pages As PreviewPageInfo()
        Try
            Dim pictures As New TurnedPagesController()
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
            ' Landscape pages go on the paper turned: with Mono's Landscape flag the printer turns every page after the first.
            Dim sheetPaper As PaperSize = sheet.DefaultPageSettings.PaperSize
            If pages(0).PhysicalSize.Width > pages(0).PhysicalSize.Height Then sheet.DefaultPageSettings.PaperSize = New PaperSize(sheetPaper.PaperName, sheetPaper.Height, sheetPaper.Width)
            sheet.PrintController = New StandardPrintController()
            AddHandler sheet.PrintPage,
                Sub(s As Object, p As PrintPageEventArgs)
                    Dim size As Size = pages(index).PhysicalSize
                    Dim paper As PaperSize = p.PageSettings.PaperSize
                    Dim across As Integer = If(p.PageSettings.Landscape, paper.Height, paper.Width)
                    Dim down As Integer = If(p.PageSettings.Landscape, paper.Width, paper.Height)
                    Dim scale As Single = Math.Min(across / size.Width, down / size.Height)
                    p.Graphics.DrawImage(pages(index).Image, New RectangleF(0, 0, size.Width * scale, size.Height * scale))
                    index += 1
                    p.HasMorePages = index < pages.Length
                End Sub
            sheet.Print()
        End Using
    End Sub

    ''' <summary>Mono's page pictures, a landscape page's as wide as the paper is long.</summary>
    Private Class TurnedPagesController
        Inherits PreviewPrintController

        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            If Not e.PageSettings.Landscape Then Return MyBase.OnStartPage(document, e)
            ' The page's settings are the document's copy for this page: its paper turned while the picture is made.
            Dim paper As PaperSize = e.PageSettings.PaperSize
            e.PageSettings.PaperSize = New PaperSize(paper.PaperName, paper.Height, paper.Width)
            Try
                Return MyBase.OnStartPage(document, e)
            Finally
                e.PageSettings.PaperSize = paper
            End Try
        End Function

        ' Each page's Graphics closed with its page: Mono's controller leaves it to the finalizer, which brings the
        ' process down (SIGSEGV in GdipDeleteGraphics) once the page's picture is gone.
        Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
            e.Graphics.Dispose()
            MyBase.OnEndPage(document, e)
        End Sub
    End Class

End Class
