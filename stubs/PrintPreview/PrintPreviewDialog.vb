' Stands in for the Print button of the Windows Forms print preview dialog, which Mono leaves undone (its
' handler only writes "do print here"): on Windows that button prints the previewed document. Declared in
' the program's namespace, this dialog is found before System.Windows.Forms.PrintPreviewDialog; it is that
' dialog, with the Print button printing the document as on Windows.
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

    ' Mono numbers its buttons in Tag: 0 is Print. Its preview leaves its own print controller on the document,
    ' so the document prints through a standard one, and the preview's is put back after.
    Private Sub Bar_ButtonClick(sender As Object, e As ToolBarButtonClickEventArgs)
        If Not (TypeOf e.Button.Tag Is Integer AndAlso CInt(e.Button.Tag) = 0 AndAlso Document IsNot Nothing) Then Exit Sub
        Dim previewController As PrintController = Document.PrintController
        Try
            Document.PrintController = New StandardPrintController()
            Document.Print()
        Finally
            Document.PrintController = previewController
        End Try
    End Sub

End Class
