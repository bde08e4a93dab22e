' Stands in for the Crystal Reports viewer control (CrystalDecisions.Windows.Forms), which can't be
' had here. It draws no report layout: it shows the title, the parameter values and each table of
' the data source of the ReportDocument it is given, and prints them through
' System.Drawing.Printing (the page layout is in ReportPages.vb).
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits UserControl

        Private _ReportSource As Object
        Private ReadOnly _Tools As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly _Title As New Label With {.Dock = DockStyle.Top, .Height = 28, .TextAlign = ContentAlignment.MiddleCenter}
        Private ReadOnly _Params As New DataGridView With {.Dock = DockStyle.Top, .Height = 110, .ReadOnly = True, .AllowUserToAddRows = False,
            .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
        Private ReadOnly _Tables As New TabControl With {.Dock = DockStyle.Fill}

        Public Sub New()
            _Title.Font = New Font(Font.FontFamily, 12.0F, FontStyle.Bold)
            _Params.Columns.Add("Parameter", "Parameter")
            _Params.Columns.Add("Value", "Value")
            _Tools.Items.Add("Print", Nothing, Sub() PrintReport())
            _Tools.Items.Add("Export PDF", Nothing, Sub() ExportPdf())
            Controls.Add(_Tables)
            Controls.Add(_Params)
            Controls.Add(_Title)
            Controls.Add(_Tools)
        End Sub

        ''' <summary>The report to show (a ReportDocument).</summary>
        Public Property ReportSource As Object
            Get
                Return _ReportSource
            End Get
            Set(value As Object)
                _ReportSource = value
                ShowReport()
            End Set
        End Property

        Private ReadOnly Property Report As ReportDocument
            Get
                Return TryCast(_ReportSource, ReportDocument)
            End Get
        End Property

        Private Sub ShowReport()
            _Params.Rows.Clear()
            For Each Page As TabPage In _Tables.TabPages.Cast(Of TabPage).ToList()
                _Tables.TabPages.Remove(Page)
                Page.Dispose()
            Next
            Dim Rep As ReportDocument = Report
            If Rep Is Nothing Then
                _Title.Text = ""
                Exit Sub
            End If
            _Title.Text = Rep.Title
            For Each P In Rep.ParameterValues
                _Params.Rows.Add(P.Key, ReportDocument.FormatValue(P.Value))
            Next
            If Rep.DataSource Is Nothing Then Exit Sub
            For Each T As DataTable In Rep.DataSource.Tables
                Dim Page As New TabPage(T.TableName & " (" & T.Rows.Count & ")")
                Dim Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells}
                Page.Controls.Add(Grid)
                _Tables.TabPages.Add(Page)
                Grid.DataSource = T
            Next
        End Sub

        ''' <summary>Prints the report on the default printer.</summary>
        ''' <remarks>Mono's printer output (PostScript) draws text and lines at different scales and loses the
        ''' text drawn in a cell's rectangle, so each page is printed as the picture the PDF export draws,
        ''' fitted inside the margins.</remarks>
        Public Sub PrintReport()
            Dim Rep As ReportDocument = Report
            If Rep Is Nothing Then Exit Sub
            Dim Pictures As List(Of Byte()) = ReportPages.PagePictures(Rep)
            Dim Index As Integer = 0
            Using Doc As New PrintDocument
                Doc.DocumentName = Rep.Title
                AddHandler Doc.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        Using Ms As New IO.MemoryStream(Pictures(Index)), Pic As Image = Image.FromStream(Ms)
                            Dim Box As Rectangle = e.MarginBounds
                            Dim Scale As Single = Math.Min(Box.Width / Pic.Width, Box.Height / Pic.Height)
                            e.Graphics.DrawImage(Pic, New RectangleF(Box.Left, Box.Top, Pic.Width * Scale, Pic.Height * Scale))
                        End Using
                        Index += 1
                        e.HasMorePages = Index < Pictures.Count
                    End Sub
                Doc.Print()
            End Using
        End Sub

        Private Sub ExportPdf()
            If Report Is Nothing Then Exit Sub
            Using Dlg As New SaveFileDialog With {.Filter = "PDF (*.pdf)|*.pdf", .FileName = Report.Title & ".pdf"}
                If Dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                ReportPages.WritePdf(Report, Dlg.FileName)
            End Using
        End Sub

    End Class

End Namespace
