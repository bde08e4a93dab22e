' Part of the stand-in for the Crystal Reports library (no .rpt layout is rendered): lays out what a
' ReportDocument was given – its title, the parameter values and each table of its data source as
' rows and columns – on pages, drawn as pictures for printing (CrystalReportViewer.PrintReport) and for
' the PDF that ReportDocument.Export writes.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Text
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.ReportSource

    Public Class ReportPages
        Private Enum Kind
            Title
            Param
            Gap
            Caption
            Header
            Row
        End Enum

        Private Class Line
            Public Kind As Kind
            Public Text As String
            Public Table As DataTable
            Public Row As Integer
        End Class

        Private ReadOnly _Report As ReportDocument
        Private ReadOnly _Pages As New List(Of List(Of Line))
        Private ReadOnly _Widths As New Dictionary(Of DataTable, Single())
        Private ReadOnly _Body As Font, _Bold As Font, _TitleFont As Font
        Private _Bounds As RectangleF

        ''' <summary>Lays the report out on pages of the given bounds (hundredths of an inch).</summary>
        Public Sub New(report As ReportDocument, g As Graphics, bounds As RectangleF)
            _Report = report
            _Bounds = bounds
            ' Font sizes in hundredths of an inch (8.5 and 13 points), drawn through the page scale below.
            _Body = New Font(FontFamily.GenericSansSerif, 8.5F * 100 / 72, FontStyle.Regular, GraphicsUnit.Pixel)
            _Bold = New Font(FontFamily.GenericSansSerif, 8.5F * 100 / 72, FontStyle.Bold, GraphicsUnit.Pixel)
            _TitleFont = New Font(FontFamily.GenericSansSerif, 13.0F * 100 / 72, FontStyle.Bold, GraphicsUnit.Pixel)
            SetUnits(g)
            Paginate(g)
        End Sub

        Public ReadOnly Property PageCount As Integer
            Get
                Return _Pages.Count
            End Get
        End Property

        ''' <summary>Measures and draws in hundredths of an inch on bitmaps and printers alike (a scale
        ''' on device pixels: libgdiplus draws nothing with PageUnit Inch and a PageScale).</summary>
        Private Shared Sub SetUnits(g As Graphics)
            g.PageUnit = GraphicsUnit.Pixel
            g.ResetTransform()
            g.ScaleTransform(g.DpiX / 100.0F, g.DpiY / 100.0F)
        End Sub

        Private Function LineHeight(k As Kind) As Single
            Select Case k
                Case Kind.Title : Return _TitleFont.GetHeight(100.0F) * 1.6F
                Case Kind.Gap : Return _Body.GetHeight(100.0F)
                Case Kind.Caption : Return _Bold.GetHeight(100.0F) * 1.6F
                Case Else : Return _Body.GetHeight(100.0F) * 1.35F
            End Select
        End Function

        Private Sub Paginate(g As Graphics)
            Dim All As New List(Of Line)
            All.Add(New Line With {.Kind = Kind.Title, .Text = _Report.Title})
            For Each P In _Report.ParameterValues
                All.Add(New Line With {.Kind = Kind.Param, .Text = P.Key & ": " & ReportDocument.FormatValue(P.Value)})
            Next
            If _Report.DataSource IsNot Nothing Then
                For Each T As DataTable In _Report.DataSource.Tables
                    All.Add(New Line With {.Kind = Kind.Gap})
                    All.Add(New Line With {.Kind = Kind.Caption, .Text = T.TableName & "  (" & T.Rows.Count & ")", .Table = T})
                    All.Add(New Line With {.Kind = Kind.Header, .Table = T})
                    _Widths(T) = ColumnWidths(g, T)
                    For R As Integer = 0 To T.Rows.Count - 1
                        All.Add(New Line With {.Kind = Kind.Row, .Table = T, .Row = R})
                    Next
                Next
            End If
            Dim Page As New List(Of Line)
            Dim Y As Single = 0
            For Each L As Line In All
                Dim H As Single = LineHeight(L.Kind)
                If Y + H > _Bounds.Height AndAlso Page.Count > 0 Then
                    _Pages.Add(Page)
                    Page = New List(Of Line)
                    Y = 0
                    ' A table that goes on over the page break repeats its header row.
                    If L.Kind = Kind.Row Then
                        Page.Add(New Line With {.Kind = Kind.Header, .Table = L.Table})
                        Y += LineHeight(Kind.Header)
                    End If
                End If
                Page.Add(L)
                Y += H
            Next
            _Pages.Add(Page)
        End Sub

        ''' <summary>Each column as wide as its widest text (header and the first 500 rows), at most
        ''' two inches; narrowed together when the table is wider than the page.</summary>
        Private Function ColumnWidths(g As Graphics, t As DataTable) As Single()
            Dim W(t.Columns.Count - 1) As Single
            For C As Integer = 0 To t.Columns.Count - 1
                W(C) = g.MeasureString(t.Columns(C).ColumnName, _Bold).Width
                For R As Integer = 0 To Math.Min(t.Rows.Count, 500) - 1
                    W(C) = Math.Max(W(C), g.MeasureString(ReportDocument.FormatValue(t.Rows(R)(C)), _Body).Width)
                Next
                W(C) = Math.Min(W(C) + 8, 200)
            Next
            Dim Total As Single = W.Sum()
            If Total > _Bounds.Width Then
                For C As Integer = 0 To W.Length - 1
                    W(C) = W(C) * _Bounds.Width / Total
                Next
            End If
            Return W
        End Function

        ''' <summary>Draws page number index (0-based) inside the bounds given at layout.</summary>
        Public Sub DrawPage(g As Graphics, index As Integer)
            SetUnits(g)
            Dim Y As Single = _Bounds.Top
            Dim Format As New StringFormat(StringFormatFlags.NoWrap Or StringFormatFlags.NoClip) With {.Trimming = StringTrimming.EllipsisCharacter, .LineAlignment = StringAlignment.Center}
            For Each L As Line In _Pages(index)
                Dim H As Single = LineHeight(L.Kind)
                Select Case L.Kind
                    Case Kind.Title
                        g.DrawString(L.Text, _TitleFont, Brushes.Black, New RectangleF(_Bounds.Left, Y, _Bounds.Width, H), Format)
                    Case Kind.Param
                        g.DrawString(L.Text, _Body, Brushes.Black, New RectangleF(_Bounds.Left, Y, _Bounds.Width, H), Format)
                    Case Kind.Caption
                        g.DrawString(L.Text, _Bold, Brushes.Black, New RectangleF(_Bounds.Left, Y, _Bounds.Width, H), Format)
                    Case Kind.Header, Kind.Row
                        Dim W() As Single = _Widths(L.Table)
                        Dim X As Single = _Bounds.Left
                        If L.Kind = Kind.Header Then g.FillRectangle(Brushes.Gainsboro, _Bounds.Left, Y, W.Sum(), H)
                        For C As Integer = 0 To W.Length - 1
                            Dim Text As String = If(L.Kind = Kind.Header, L.Table.Columns(C).ColumnName, ReportDocument.FormatValue(L.Table.Rows(L.Row)(C)))
                            g.DrawString(Text, If(L.Kind = Kind.Header, _Bold, _Body), Brushes.Black, New RectangleF(X + 2, Y, W(C) - 4, H), Format)
                            g.DrawRectangle(Pens.Gray, X, Y, W(C), H)
                            X += W(C)
                        Next
                End Select
                Y += H
            Next
            g.DrawString((index + 1) & " / " & _Pages.Count, _Body, Brushes.Gray, New RectangleF(_Bounds.Left, _Bounds.Bottom, _Bounds.Width, LineHeight(Kind.Row)),
                         New StringFormat With {.Alignment = StringAlignment.Center})
        End Sub

        Private Const Dpi As Integer = 150, PxW As Integer = CInt(8.27 * Dpi), PxH As Integer = CInt(11.69 * Dpi)

        ''' <summary>Each page as a picture (JPEG) of an A4 sheet at 150 dpi, for the PDF and the printer.</summary>
        Public Shared Function PagePictures(report As ReportDocument) As List(Of Byte())
            Dim Images As New List(Of Byte())
            Using Bmp As New Bitmap(PxW, PxH)
                Bmp.SetResolution(Dpi, Dpi)
                Using G As Graphics = Graphics.FromImage(Bmp)
                    Dim Pages As New ReportPages(report, G, New RectangleF(50, 50, 727, 1039))
                    For I As Integer = 0 To Pages.PageCount - 1
                        G.Clear(Color.White)
                        G.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                        Pages.DrawPage(G, I)
                        Using Ms As New MemoryStream
                            Bmp.Save(Ms, ImageFormat.Jpeg)
                            Images.Add(Ms.ToArray())
                        End Using
                    Next
                End Using
            End Using
            Return Images
        End Function

        ''' <summary>Writes the report as a PDF file: one A4 page image (150 dpi) per page.</summary>
        Public Shared Sub WritePdf(report As ReportDocument, fileName As String)
            Dim Images As List(Of Byte()) = PagePictures(report)
            Using Fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Dim Offsets As New List(Of Long)
                Dim Ascii As Encoding = Encoding.ASCII
                Dim Put = Sub(s As String)
                              Dim B() As Byte = Ascii.GetBytes(s)
                              Fs.Write(B, 0, B.Length)
                          End Sub
                Dim StartObj = Sub(n As Integer)
                                   While Offsets.Count < n : Offsets.Add(0) : End While
                                   Offsets(n - 1) = Fs.Position
                                   Put(n & " 0 obj" & vbLf)
                               End Sub
                Put("%PDF-1.4" & vbLf)
                ' Objects: 1 catalog, 2 page tree, then for page i: 3+3i page, 4+3i contents, 5+3i image.
                Dim Kids As New StringBuilder
                For I As Integer = 0 To Images.Count - 1
                    Kids.Append((3 + 3 * I) & " 0 R ")
                Next
                StartObj(1) : Put("<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)
                StartObj(2) : Put("<< /Type /Pages /Kids [" & Kids.ToString() & "] /Count " & Images.Count & " >>" & vbLf & "endobj" & vbLf)
                For I As Integer = 0 To Images.Count - 1
                    Dim P As Integer = 3 + 3 * I
                    StartObj(P)
                    Put("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /XObject << /Im0 " & (P + 2) & " 0 R >> >> /Contents " & (P + 1) & " 0 R >>" & vbLf & "endobj" & vbLf)
                    Dim Content As String = "q 595 0 0 842 0 0 cm /Im0 Do Q"
                    StartObj(P + 1)
                    Put("<< /Length " & Content.Length & " >>" & vbLf & "stream" & vbLf & Content & vbLf & "endstream" & vbLf & "endobj" & vbLf)
                    StartObj(P + 2)
                    Put("<< /Type /XObject /Subtype /Image /Width " & PxW & " /Height " & PxH & " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & Images(I).Length & " >>" & vbLf & "stream" & vbLf)
                    Fs.Write(Images(I), 0, Images(I).Length)
                    Put(vbLf & "endstream" & vbLf & "endobj" & vbLf)
                Next
                Dim XRef As Long = Fs.Position
                Put("xref" & vbLf & "0 " & (Offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each O As Long In Offsets
                    Put(O.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                Put("trailer" & vbLf & "<< /Size " & (Offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & XRef & vbLf & "%%EOF" & vbLf)
            End Using
        End Sub
    End Class

End Namespace
