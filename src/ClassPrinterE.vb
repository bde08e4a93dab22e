' Prints a DataGridView as a paged table through a shared PrintDocument, with a title, the date,
' page numbers and a footer. Print_DataGridView lists the visible columns, gets options from
' PrintOptionsE, then shows a print preview and prints if the preview returns OK. Each rendering
' pass raises BeginPrint, which resets the counters, and then PrintPage, which is called once per
' page. PrintPage keeps its position in shared fields between calls, so it can resume at the right
' row. Column positions are worked out only while page 1 is being printed, and later pages reuse
' them.
Imports System.Drawing.Printing

Public Class ClassPrinterE

    Private Shared StrFormat As StringFormat
    ''' <summary>
    ''' Sum of the widths of the visible, selected columns, computed in BeginPrint and used to scale
    ''' columns to the page.
    ''' </summary>
    Private Shared TotalWidth As Int16
    ''' <summary>
    ''' Index of the next grid row to print; it persists across PrintPage calls so each page resumes
    ''' where the previous one stopped.
    ''' </summary>
    Private Shared RowPos As Int16
    Private Shared NewPage As Boolean
    Private Shared PageNo As Int16
    Private Shared ColumnLefts As New ArrayList
    Private Shared ColumnWidths As New ArrayList
    Private Shared ColumnTypes As New ArrayList
    Private Shared CellHeight As Int16
    ''' <summary>
    ''' Counted only while page 1 prints and then used as the divisor for the total page count in
    ''' the footer.
    ''' </summary>
    Private Shared RowsPerPage As Int16
    ''' <summary>
    ''' Shared and WithEvents, so the Handles clauses below receive the document's events for every
    ''' print or preview run.
    ''' </summary>
    Private Shared WithEvents PrintDoc As New PrintDocument
    Private Shared PrintTitle As String = ""
    Private Shared dgv As DataGridView
    Private Shared SelectedColumns As New List(Of String) ' List to Store Selected Coulmns to be printed
    Private Shared AvailableColumns As New List(Of String) ' List to Store Available Coulmns to be printed
    Private Shared PrintAllRows As Boolean = True ' Set to true if you want to print all rows. set false if you want to print selected rows only
    Private Shared FitToPageWidth As Boolean = True
    Private Shared ViewLandscape As Boolean = True
    Private Shared ViewPageNumber As Boolean = True
    ''' <summary>
    ''' Assigned once per laid-out column, so the value that sticks is the height measured for the
    ''' last column in display order.
    ''' </summary>
    Private Shared HeaderHeight As Int16 = 0

    Public Shared Sub Print_DataGridView(dgv1 As DataGridView)
        Try
            dgv = dgv1
            AvailableColumns.Clear()
            ' Outer loop walks display positions and inner loop finds the visible column at each
            ' one, so headers are listed in on-screen order. Columns are matched by header text,
            ' so columns that share a header text are chosen or skipped together.
            For j As Integer = 0 To dgv.ColumnCount - 1
                For i As Integer = 0 To dgv.ColumnCount - 1
                    If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible = True Then
                        AvailableColumns.Add(dgv.Columns(i).HeaderText)
                        Exit For
                    End If
                Next
            Next
            Dim PO As New PrintOptionsE(AvailableColumns)
            If PO.ShowDialog() <> DialogResult.OK Then Exit Sub
            PrintTitle = PO.PrintTitle
            PrintAllRows = PO.PrintAllRows
            ViewPageNumber = PO.ViewPageNumber
            ViewLandscape = PO.ViewLandscape
            SelectedColumns = PO.GetSelectedColumns()
            ' Cleared so the page-count divisor is rebuilt by the next pass over page 1.
            RowsPerPage = 0
            Dim PPV As New PrintPreviewDialog()
            PPV.Document = PrintDoc
            ' Preview renders the pages through the same events, and Print runs them again, which
            ' is why BeginPrint must reset all paging state.
            If PPV.ShowDialog() <> DialogResult.OK Then Exit Sub
            PrintDoc.Print()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    Private Shared Sub PrintDoc_BeginPrint(sender As Object, e As Printing.PrintEventArgs) Handles PrintDoc.BeginPrint

        Try
            StrFormat = New StringFormat()
            StrFormat.Alignment = StringAlignment.Center
            StrFormat.LineAlignment = StringAlignment.Center
            StrFormat.Trimming = StringTrimming.EllipsisCharacter
            ' Clearing the layout lists is what lets page 1 rebuild them on each run; otherwise
            ' preview and print would append twice the columns.
            ColumnLefts.Clear()
            ColumnWidths.Clear()
            ColumnTypes.Clear()
            CellHeight = 0
            RowsPerPage = 0
            TotalWidth = 0

            For Each GridCol As DataGridViewColumn In dgv.Columns
                If Not GridCol.Visible Then Continue For

                If SelectedColumns.Contains(GridCol.HeaderText) Then
                    TotalWidth += GridCol.Width
                End If
            Next

            ' PageNo = 1 makes PrintPage compute the column layout, and NewPage makes it draw the
            ' header before the first row.
            PageNo = 1
            NewPage = True
            RowPos = 0

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    Private Shared Sub PrintDoc_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        ' Any runtime error inside this handler skips to the next statement instead of aborting
        ' the page.
        On Error Resume Next

        ' Integer halves of the margins; Top is used for the first fit check, and Left is where
        ' the first column starts.
        Dim Top As Int16 = e.MarginBounds.Top / 2
        Dim Left As Int16 = e.MarginBounds.Left / 2
        Dim ColWidth As Int16
        Dim ColIndex As Int16
        Dim HeaderFont As Font
        Dim CellFont As Font
        Dim HeaderForeColor As Color
        Dim CellForeColor As Color

        If PageNo = 1 Then

            For j As Integer = 0 To dgv.ColumnCount - 1
                For i As Integer = 0 To dgv.ColumnCount - 1
                    If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible And SelectedColumns.Contains(dgv.Columns(i).HeaderText) Then

                        If FitToPageWidth Then
                            ' Reduces to column width × (margin width + margin left) / TotalWidth.
                            ' For example, a 100 px column with TotalWidth 400, margin width 700
                            ' and margin left 100 gives 100 × 800 / 400 = 200.
                            ColWidth = Math.Floor(dgv.Columns(i).Width / TotalWidth * TotalWidth * ((e.MarginBounds.Width + e.MarginBounds.Left) / TotalWidth))
                        Else
                            ColWidth = dgv.Columns(i).Width
                        End If

                        HeaderHeight = e.Graphics.MeasureString(dgv.Columns(i).HeaderText, ClassPrinterA.HeaderFont(dgv.Columns(i)), ColWidth).Height() + 11
                        ' ColumnLefts, ColumnWidths and ColumnTypes are filled in the same display
                        ' order and filter used when drawing, so ColIndex lines up with them;
                        ' changing one filter without the others misaligns the columns.
                        ColumnLefts.Add(Left)
                        ColumnWidths.Add(ColWidth)
                        ColumnTypes.Add(dgv.Columns(i).GetType)
                        Left += ColWidth
                        Exit For
                    End If
                Next
            Next

        End If

        Do While RowPos <= dgv.Rows.Count - 1

            Dim GridRow As DataGridViewRow = dgv.Rows(RowPos)
            ' Skips the grid's new-row placeholder and, in selected-only mode, unselected rows,
            ' without counting them toward RowsPerPage.
            If GridRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not GridRow.Selected) Then
                RowPos += 1
                Continue Do
            End If

            CellHeight = GridRow.Height
            ' Row would cross the bottom margin: the footer is drawn and the page ends with
            ' HasMorePages set. RowPos is not advanced, so this row is the first one on the next
            ' page.
            If Top + CellHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                DrawFooter(e, RowsPerPage)
                NewPage = True
                PageNo += 1
                e.HasMorePages = True
                Return
            End If

            If NewPage Then

                ' Draw Header
                StrFormat.Alignment = StringAlignment.Near
                ' Title is left-aligned and drawn above the top margin, raised by its measured
                ' height plus 13.
                e.Graphics.DrawString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top - e.Graphics.MeasureString(PrintTitle, New Font(dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Height - 13, StrFormat)
                Dim DateString As String = Now.ToShortDateString & " " & Now.ToShortTimeString
                ' Date and time are right-aligned by subtracting their measured width from the
                ' margin width.
                e.Graphics.DrawString(DateString, New Font(dgv.Font, FontStyle.Bold), Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width - e.Graphics.MeasureString(DateString, New Font(dgv.Font, FontStyle.Bold), e.MarginBounds.Width).Width), e.MarginBounds.Top - e.Graphics.MeasureString(PrintTitle, New Font(New Font(dgv.Font, FontStyle.Bold), FontStyle.Bold), e.MarginBounds.Width).Height - 13)
                StrFormat.Alignment = StringAlignment.Center
                e.Graphics.DrawString(MdlConnection.Header, New Font(dgv.Font, FontStyle.Bold), Brushes.Blue, e.MarginBounds.Left + (e.MarginBounds.Width / 2), 75, StrFormat)
                ' Draw Columns
                Top = e.MarginBounds.Top
                ColIndex = 0
                ' Same display-order walk as the layout loop; ColIndex counts only the printed
                ' columns so it indexes the layout lists.
                For j As Integer = 0 To dgv.ColumnCount - 1
                    For i As Integer = 0 To dgv.ColumnCount - 1
                        If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible And SelectedColumns.Contains(dgv.Columns(i).HeaderText) Then
                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight))
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight))
                            StrFormat.Alignment = StringAlignment.Center
                            e.Graphics.DrawString(dgv.Columns(i).HeaderText, ClassPrinterA.HeaderFont(dgv.Columns(i)), New SolidBrush(ClassPrinterA.HeaderColor(dgv.Columns(i))), New RectangleF(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight), StrFormat)
                            ColIndex += 1
                            Exit For
                        End If
                    Next
                Next

                NewPage = False
                ' Rows start below the header band, whose height is the shared HeaderHeight.
                Top += HeaderHeight
            End If

            ' Draw Row
            ColIndex = 0

            For j As Integer = 0 To dgv.ColumnCount - 1
                For i As Integer = 0 To dgv.ColumnCount - 1
                    If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible And SelectedColumns.Contains(dgv.Columns(i).HeaderText) Then
                        Dim Cel As DataGridViewCell = GridRow.Cells(i)
                        ' Writes an empty string back into the grid cell when its value is
                        ' Nothing, so ToString below has a value.
                        If Cel.Value Is Nothing Then Cel.Value = ""
                        ' Only text box and link columns get their text drawn; cells of other
                        ' column types print as an empty bordered box.
                        If ColumnTypes(ColIndex) Is GetType(DataGridViewTextBoxColumn) OrElse ColumnTypes(ColIndex) Is GetType(DataGridViewLinkColumn) Then
                            StrFormat.Alignment = StringAlignment.Near
                            ' Columns whose header contains TAdditional03(9) have their value
                            ' parsed with CDate and printed in the current short date format.
                            If (Cel.OwningColumn.HeaderText Like "*" & TAdditional03(9) & "*") Then
                                e.Graphics.DrawString(CStr(CDate(Cel.Value.ToString)), Cel.InheritedStyle.Font, New SolidBrush(Cel.InheritedStyle.ForeColor), New RectangleF(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), CellHeight), StrFormat)
                            Else
                                e.Graphics.DrawString(Cel.Value.ToString, Cel.InheritedStyle.Font, New SolidBrush(Cel.InheritedStyle.ForeColor), New RectangleF(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), CellHeight), StrFormat)
                            End If
                        End If
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), CellHeight))
                        ColIndex += 1
                        Exit For
                    End If
                Next
            Next

            Top += CellHeight
            RowPos += 1
            ' Counting stops after page 1, so the page-1 row count stands for all pages.
            If PageNo = 1 Then RowsPerPage += 1

        Loop

        ' When no row was printed on page 1, the footer is skipped, which also avoids dividing by
        ' zero in the page count.
        If RowsPerPage = 0 Then Return
        DrawFooter(e, RowsPerPage)
        e.HasMorePages = False
    End Sub

    Private Shared Sub DrawFooter(e As PrintPageEventArgs, RowsPerPage As Int32)
        Dim RowCount As Int32
        If PrintAllRows Then
            ' RowCount excludes the trailing new-row placeholder. For example, with 45 data rows
            ' and 20 rows per page, Ceiling(45 / 20) = 3 pages.
            RowCount = If(dgv.Rows(dgv.Rows.Count - 1).IsNewRow, dgv.Rows.Count - 1, dgv.Rows.Count)
        Else
            RowCount = dgv.SelectedRows.Count
        End If
        If ViewPageNumber Then
            Dim PageString As String = PageNo.ToString & " " & TAdditional03(8) & " " & Math.Ceiling(RowCount / RowsPerPage).ToString
            StrFormat.Alignment = StringAlignment.Center
            e.Graphics.DrawString(PageString, dgv.Font, Brushes.Black, e.MarginBounds.Left + (e.MarginBounds.Width / 2), e.MarginBounds.Top + e.MarginBounds.Height + 31, StrFormat)
        End If
        ' Footer text goes only on the page whose number equals the computed page count, or on any
        ' page when that count is 0.
        If PageNo.ToString = Math.Ceiling(RowCount / RowsPerPage).ToString Or Val(Math.Ceiling(RowCount / RowsPerPage).ToString) = 0 Then
            StrFormat.Alignment = StringAlignment.Near
            e.Graphics.DrawString(MdlConnection.Footer, dgv.Font, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height + 55, StrFormat)
        End If
    End Sub

    Private Shared Sub PrintDoc_QueryPageSettings1(sender As Object, e As Printing.QueryPageSettingsEventArgs) Handles PrintDoc.QueryPageSettings
        ' Applied before each page, so every page uses the orientation chosen in the options
        ' dialog.
        e.PageSettings.Landscape = ViewLandscape
    End Sub

End Class
