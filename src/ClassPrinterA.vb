Imports System.Drawing.Printing

''' <summary>
''' Prints a grid of an Arabic screen: PrintOptionsA picks the columns, the title and the rows, a
''' print preview shows the pages, and its print button sends them to the printer. It is the twin of
''' ClassPrinterE laid out right to left: the first displayed column stands at the right edge and
''' the texts run right to left.
''' </summary>
Public Class ClassPrinterA

    Private Shared StrFormat As StringFormat
    Private Shared TotalWidth As Int16
    Private Shared RowPos As Int16
    Private Shared NewPage As Boolean
    Private Shared PageNo As Int16
    Private Shared ColumnLefts As New ArrayList
    Private Shared ColumnWidths As New ArrayList
    Private Shared ColumnTypes As New ArrayList
    Private Shared CellHeight As Int16
    Private Shared RowsPerPage As Int16
    Private Shared WithEvents PrintDoc As New PrintDocument
    Private Shared PrintTitle As String = ""
    Private Shared dgv As DataGridView
    Private Shared SelectedColumns As New List(Of String)
    Private Shared AvailableColumns As New List(Of String)
    Private Shared PrintAllRows As Boolean = True
    Private Shared FitToPageWidth As Boolean = True
    Private Shared ViewLandscape As Boolean = True
    Private Shared ViewPageNumber As Boolean = True
    Private Shared HeaderHeight As Int16 = 0

    Public Shared Sub Print_DataGridView(dgv1 As DataGridView)
        Try
            dgv = dgv1
            AvailableColumns.Clear()
            ' The visible columns in their on-screen order (display position 0 first).
            For j As Integer = 0 To dgv.ColumnCount - 1
                For i As Integer = 0 To dgv.ColumnCount - 1
                    If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible = True Then
                        AvailableColumns.Add(dgv.Columns(i).HeaderText)
                        Exit For
                    End If
                Next
            Next
            Dim PO As New PrintOptionsA(AvailableColumns)
            If PO.ShowDialog() <> DialogResult.OK Then Exit Sub
            PrintTitle = PO.PrintTitle
            PrintAllRows = PO.PrintAllRows
            ViewPageNumber = PO.ViewPageNumber
            ViewLandscape = PO.ViewLandscape
            SelectedColumns = PO.GetSelectedColumns()
            RowsPerPage = 0
            Dim PPV As New PrintPreviewDialog()
            PPV.Document = PrintDoc
            PPV.RightToLeft = RightToLeft.Yes
            PPV.RightToLeftLayout = True
            If PPV.ShowDialog() <> DialogResult.OK Then Exit Sub
            PrintDoc.Print()

        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
        End Try
    End Sub

    Private Shared Sub PrintDoc_BeginPrint(sender As Object, e As Printing.PrintEventArgs) Handles PrintDoc.BeginPrint
        Try
            StrFormat = New StringFormat(StringFormatFlags.DirectionRightToLeft)
            StrFormat.Alignment = StringAlignment.Center
            StrFormat.LineAlignment = StringAlignment.Center
            StrFormat.Trimming = StringTrimming.EllipsisCharacter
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

            PageNo = 1
            NewPage = True
            RowPos = 0

        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
        End Try
    End Sub

    Private Shared Sub PrintDoc_PrintPage(sender As Object, e As Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        On Error Resume Next

        ' The table spans the same width as ClassPrinterE's, from half the left margin to half a
        ' left margin past the right margin, but is filled from its right end.
        Dim Top As Int16 = e.MarginBounds.Top / 2
        Dim Right As Int16 = e.MarginBounds.Right + e.MarginBounds.Left / 2
        Dim ColWidth As Int16
        Dim ColIndex As Int16

        If PageNo = 1 Then
            For j As Integer = 0 To dgv.ColumnCount - 1
                For i As Integer = 0 To dgv.ColumnCount - 1
                    If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible And SelectedColumns.Contains(dgv.Columns(i).HeaderText) Then
                        If FitToPageWidth Then
                            ColWidth = Math.Floor(dgv.Columns(i).Width * (e.MarginBounds.Width + e.MarginBounds.Left) / TotalWidth)
                        Else
                            ColWidth = dgv.Columns(i).Width
                        End If
                        HeaderHeight = e.Graphics.MeasureString(dgv.Columns(i).HeaderText, HeaderFont(dgv.Columns(i)), ColWidth).Height() + 11
                        Right -= ColWidth
                        ColumnLefts.Add(Right)
                        ColumnWidths.Add(ColWidth)
                        ColumnTypes.Add(dgv.Columns(i).GetType)
                        Exit For
                    End If
                Next
            Next
        End If

        Do While RowPos <= dgv.Rows.Count - 1

            Dim GridRow As DataGridViewRow = dgv.Rows(RowPos)
            If GridRow.IsNewRow OrElse (Not PrintAllRows AndAlso Not GridRow.Selected) Then
                RowPos += 1
                Continue Do
            End If

            CellHeight = GridRow.Height
            ' A row that would cross the bottom margin starts the next page.
            If Top + CellHeight >= e.MarginBounds.Height + e.MarginBounds.Top Then
                DrawFooter(e, RowsPerPage)
                NewPage = True
                PageNo += 1
                e.HasMorePages = True
                Return
            End If

            If NewPage Then
                ' Draw Header: the title at the right, the date at the left, the heading in the middle.
                Dim HFont As New Font(dgv.Font, FontStyle.Bold)
                Dim TitleHeight As Single = e.Graphics.MeasureString(PrintTitle, HFont, e.MarginBounds.Width).Height
                Dim TitleBox As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top - TitleHeight - 13, e.MarginBounds.Width, TitleHeight)
                StrFormat.Alignment = StringAlignment.Near
                StrFormat.LineAlignment = StringAlignment.Near
                e.Graphics.DrawString(PrintTitle, HFont, Brushes.Black, TitleBox, StrFormat)
                Dim DateString As String = Now.ToShortDateString & " " & Now.ToShortTimeString
                StrFormat.Alignment = StringAlignment.Far
                e.Graphics.DrawString(DateString, HFont, Brushes.Black, TitleBox, StrFormat)
                StrFormat.Alignment = StringAlignment.Center
                e.Graphics.DrawString(MdlConnection.Header, HFont, Brushes.Blue, New RectangleF(e.MarginBounds.Left, 75, e.MarginBounds.Width, e.Graphics.MeasureString(MdlConnection.Header, HFont, e.MarginBounds.Width).Height), StrFormat)
                StrFormat.LineAlignment = StringAlignment.Center
                ' Draw Columns
                Top = e.MarginBounds.Top
                ColIndex = 0
                For j As Integer = 0 To dgv.ColumnCount - 1
                    For i As Integer = 0 To dgv.ColumnCount - 1
                        If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible And SelectedColumns.Contains(dgv.Columns(i).HeaderText) Then
                            e.Graphics.FillRectangle(New SolidBrush(Drawing.Color.LightGray), New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight))
                            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight))
                            StrFormat.Alignment = StringAlignment.Center
                            e.Graphics.DrawString(dgv.Columns(i).HeaderText, HeaderFont(dgv.Columns(i)), New SolidBrush(HeaderColor(dgv.Columns(i))), New RectangleF(ColumnLefts(ColIndex), Top, ColumnWidths(ColIndex), HeaderHeight), StrFormat)
                            ColIndex += 1
                            Exit For
                        End If
                    Next
                Next

                NewPage = False
                Top += HeaderHeight
            End If

            ' Draw Row
            ColIndex = 0
            For j As Integer = 0 To dgv.ColumnCount - 1
                For i As Integer = 0 To dgv.ColumnCount - 1
                    If dgv.Columns(i).DisplayIndex = j And dgv.Columns(i).Visible And SelectedColumns.Contains(dgv.Columns(i).HeaderText) Then
                        Dim Cel As DataGridViewCell = GridRow.Cells(i)
                        If Cel.Value Is Nothing Then Cel.Value = ""
                        ' Only text and link columns get their value drawn, as in ClassPrinterE.
                        If ColumnTypes(ColIndex) Is GetType(DataGridViewTextBoxColumn) OrElse ColumnTypes(ColIndex) Is GetType(DataGridViewLinkColumn) Then
                            StrFormat.Alignment = StringAlignment.Near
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
            If PageNo = 1 Then RowsPerPage += 1

        Loop

        If RowsPerPage = 0 Then Return
        DrawFooter(e, RowsPerPage)
        e.HasMorePages = False
    End Sub

    Private Shared Sub DrawFooter(e As PrintPageEventArgs, RowsPerPage As Int32)
        Dim RowCount As Int32
        If PrintAllRows Then
            RowCount = If(dgv.Rows(dgv.Rows.Count - 1).IsNewRow, dgv.Rows.Count - 1, dgv.Rows.Count)
        Else
            RowCount = dgv.SelectedRows.Count
        End If
        Dim FootBox As New RectangleF(e.MarginBounds.Left, e.MarginBounds.Top + e.MarginBounds.Height + 31, e.MarginBounds.Width, dgv.Font.GetHeight(e.Graphics) + 4)
        StrFormat.LineAlignment = StringAlignment.Near
        If ViewPageNumber Then
            Dim PageString As String = PageNo.ToString & " " & TAdditional03(8) & " " & Math.Ceiling(RowCount / RowsPerPage).ToString
            StrFormat.Alignment = StringAlignment.Center
            e.Graphics.DrawString(PageString, dgv.Font, Brushes.Black, FootBox, StrFormat)
        End If
        ' The footer text goes on the last page, as in ClassPrinterE.
        If PageNo.ToString = Math.Ceiling(RowCount / RowsPerPage).ToString Or Val(Math.Ceiling(RowCount / RowsPerPage).ToString) = 0 Then
            StrFormat.Alignment = StringAlignment.Near
            FootBox.Y = e.MarginBounds.Top + e.MarginBounds.Height + 55
            e.Graphics.DrawString(MdlConnection.Footer, dgv.Font, Brushes.Black, FootBox, StrFormat)
        End If
        StrFormat.LineAlignment = StringAlignment.Center
    End Sub

    ''' <summary>The column's header font and colour; where the column's style leaves them unset (as Mono's
    ''' grid does), the grid's header style, else the grid's font and black. ClassPrinterE uses them too.</summary>
    Friend Shared Function HeaderFont(ByVal Col As DataGridViewColumn) As Font
        If Col.InheritedStyle.Font IsNot Nothing Then Return Col.InheritedStyle.Font
        If Col.DataGridView.ColumnHeadersDefaultCellStyle.Font IsNot Nothing Then Return Col.DataGridView.ColumnHeadersDefaultCellStyle.Font
        Return Col.DataGridView.Font
    End Function

    Friend Shared Function HeaderColor(ByVal Col As DataGridViewColumn) As Color
        If Not Col.InheritedStyle.ForeColor.IsEmpty Then Return Col.InheritedStyle.ForeColor
        If Not Col.DataGridView.ColumnHeadersDefaultCellStyle.ForeColor.IsEmpty Then Return Col.DataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        Return Color.Black
    End Function

    Private Shared Sub PrintDoc_QueryPageSettings(sender As Object, e As Printing.QueryPageSettingsEventArgs) Handles PrintDoc.QueryPageSettings
        e.PageSettings.Landscape = ViewLandscape
    End Sub

End Class
