' Part of the stand-in for the Excel object library (Microsoft.Office.Interop.Excel): writes a
' workbook to a real spreadsheet file and reads one back. Written: an xlsx workbook (Office Open
' XML), the XML spreadsheet of Excel 2002/2003 (for xlExcel5, xlExcel8 and .xls/.xml names) or CSV (.csv,
' first sheet). Read: the same three, and any xlsx with shared strings; old binary .xls is not read.
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Xml

Namespace Microsoft.Office.Interop.Excel

    Friend Module WorkbookFile
        Private Const XlCsv As Integer = 6
        Private Const SsNs As String = "urn:schemas-microsoft-com:office:spreadsheet"
        Private Const MainNs As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
        Private Const RelNs As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"
        Private Const PkgRelNs As String = "http://schemas.openxmlformats.org/package/2006/relationships"

        ''' <summary>Excel's first eight palette colours (ColorIndex 1 to 8).</summary>
        Private ReadOnly Palette() As String = {"000000", "FFFFFF", "FF0000", "00FF00", "0000FF", "FFFF00", "FF00FF", "00FFFF"}

        Private Enum Kind
            Xlsx
            XmlSpreadsheet
            Csv
        End Enum

#Region "Save"
        Friend Sub Save(book As Workbook, filename As String, fileFormat As Object)
            If String.IsNullOrEmpty(filename) Then Throw New COMException("SaveAs needs a file name.", &H800A03EC)
            Dim Ext As String = Path.GetExtension(filename).ToLowerInvariant()
            Dim Fmt As Integer = 0
            If fileFormat IsNot Nothing AndAlso Not TypeOf fileFormat Is System.Reflection.Missing Then Fmt = CInt(fileFormat)
            Dim K As Kind = Kind.Xlsx
            If Fmt = XlFileFormat.xlExcel5 OrElse Fmt = XlFileFormat.xlExcel8 OrElse (Fmt = 0 AndAlso (Ext = ".xls" OrElse Ext = ".xml")) Then
                K = Kind.XmlSpreadsheet
            ElseIf Fmt = XlCsv OrElse (Fmt = 0 AndAlso Ext = ".csv") Then
                K = Kind.Csv
            End If
            Select Case K
                Case Kind.XmlSpreadsheet : SaveXmlSpreadsheet(book, filename)
                Case Kind.Csv : SaveCsv(book.Worksheets(1), filename)
                Case Else : SaveXlsx(book, filename)
            End Select
        End Sub

        ''' <summary>The cells of a sheet with a value or a format, row by row.</summary>
        Private Function SortedCells(sheet As Worksheet) As List(Of KeyValuePair(Of Long, CellData))
            Dim L = sheet.CellsData.Where(Function(p) Not p.Value.IsEmpty OrElse StyleKey(sheet, p.Key) <> "").ToList()
            L.Sort(Function(a, b) a.Key.CompareTo(b.Key))
            Return L
        End Function

        Private Function RowOf(key As Long) As Integer
            Return CInt(key >> 16)
        End Function

        Private Function ColOf(key As Long) As Integer
            Return CInt(key And &HFFFFL)
        End Function

        Friend Function NumberFormatOf(sheet As Worksheet, key As Long) As String
            Dim Cell As CellData = sheet.CellsData(key)
            If Cell.NumberFormat IsNot Nothing Then Return Cell.NumberFormat
            Dim F As String = Nothing
            If sheet.ColumnFormats.TryGetValue(ColOf(key), F) Then Return F
            Return ""
        End Function

        ''' <summary>"" for a cell with no format, else a key that is the same for the same format.</summary>
        Private Function StyleKey(sheet As Worksheet, key As Long) As String
            Dim Cell As CellData = sheet.CellsData(key)
            Dim F As String = NumberFormatOf(sheet, key)
            If F = "General" Then F = ""
            Dim Color As String = If(Cell.ColorIndex >= 1 AndAlso Cell.ColorIndex <= Palette.Length, Palette(Cell.ColorIndex - 1), "")
            If Not Cell.Bold AndAlso Color = "" AndAlso Not Cell.Border AndAlso F = "" Then Return ""
            Return If(Cell.Bold, "1", "0") & "|" & Color & "|" & If(Cell.Border, "1", "0") & "|" & F
        End Function

        Friend Function IsNumber(v As Object) As Boolean
            Return TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Byte OrElse
                   TypeOf v Is Double OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal
        End Function

        ''' <summary>Whether a number format shows a date or a time: a letter d, m, y, h or s outside its literal
        ''' text ("...", \x), padding (_x, *x) and colour or locale brackets ([Red], [$-409]; [h], [mm], [ss] are
        ''' elapsed time).</summary>
        Friend Function IsDateFormat(format As String) As Boolean
            If String.IsNullOrEmpty(format) Then Return False
            Dim Bare As String = RegularExpressions.Regex.Replace(format, """[^""]*""|\\.|_.|\*.|\[(?![hms]+\])[^\]]*\]", "", RegularExpressions.RegexOptions.IgnoreCase)
            Return RegularExpressions.Regex.IsMatch(Bare, "[dmyhs]", RegularExpressions.RegexOptions.IgnoreCase)
        End Function

        Private Sub SaveXmlSpreadsheet(book As Workbook, filename As String)
            Dim Styles As New Dictionary(Of String, String)
            For Each Sheet As Worksheet In book.Worksheets
                For Each P In SortedCells(Sheet)
                    Dim K As String = StyleKey(Sheet, P.Key)
                    If K <> "" AndAlso Not Styles.ContainsKey(K) Then Styles(K) = "s" & (Styles.Count + 1)
                Next
            Next
            Dim Settings As New XmlWriterSettings With {.Indent = True, .Encoding = New UTF8Encoding(False)}
            Using W As XmlWriter = XmlWriter.Create(filename, Settings)
                W.WriteStartDocument()
                W.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                W.WriteStartElement("Workbook", SsNs)
                W.WriteAttributeString("xmlns", "ss", Nothing, SsNs)
                W.WriteStartElement("", "Styles", SsNs)
                For Each S In Styles
                    Dim Parts() As String = S.Key.Split("|"c)
                    W.WriteStartElement("", "Style", SsNs)
                    W.WriteAttributeString("ss", "ID", SsNs, S.Value)
                    If Parts(0) = "1" OrElse Parts(1) <> "" Then
                        W.WriteStartElement("", "Font", SsNs)
                        If Parts(0) = "1" Then W.WriteAttributeString("ss", "Bold", SsNs, "1")
                        If Parts(1) <> "" Then W.WriteAttributeString("ss", "Color", SsNs, "#" & Parts(1))
                        W.WriteEndElement()
                    End If
                    If Parts(2) = "1" Then
                        W.WriteStartElement("", "Borders", SsNs)
                        For Each Side As String In {"Left", "Top", "Right", "Bottom"}
                            W.WriteStartElement("", "Border", SsNs)
                            W.WriteAttributeString("ss", "Position", SsNs, Side)
                            W.WriteAttributeString("ss", "LineStyle", SsNs, "Continuous")
                            W.WriteAttributeString("ss", "Weight", SsNs, "2")
                            W.WriteEndElement()
                        Next
                        W.WriteEndElement()
                    End If
                    If Parts(3) <> "" Then
                        W.WriteStartElement("", "NumberFormat", SsNs)
                        W.WriteAttributeString("ss", "Format", SsNs, Parts(3))
                        W.WriteEndElement()
                    End If
                    W.WriteEndElement()
                Next
                W.WriteEndElement()
                For Each Sheet As Worksheet In book.Worksheets
                    W.WriteStartElement("", "Worksheet", SsNs)
                    W.WriteAttributeString("ss", "Name", SsNs, Sheet.Name)
                    W.WriteStartElement("", "Table", SsNs)
                    Dim CurRow As Integer = 0, CurCol As Integer = 0
                    For Each P In SortedCells(Sheet)
                        Dim R As Integer = RowOf(P.Key), C As Integer = ColOf(P.Key)
                        If R <> CurRow Then
                            If CurRow <> 0 Then W.WriteEndElement()
                            W.WriteStartElement("", "Row", SsNs)
                            If R <> CurRow + 1 Then W.WriteAttributeString("ss", "Index", SsNs, R.ToString(CultureInfo.InvariantCulture))
                            CurRow = R
                            CurCol = 0
                        End If
                        W.WriteStartElement("", "Cell", SsNs)
                        If C <> CurCol + 1 Then W.WriteAttributeString("ss", "Index", SsNs, C.ToString(CultureInfo.InvariantCulture))
                        CurCol = C
                        Dim K As String = StyleKey(Sheet, P.Key)
                        If K <> "" Then W.WriteAttributeString("ss", "StyleID", SsNs, Styles(K))
                        Dim V As Object = P.Value.Value
                        If V IsNot Nothing Then
                            W.WriteStartElement("", "Data", SsNs)
                            If IsNumber(V) Then
                                W.WriteAttributeString("ss", "Type", SsNs, "Number")
                                W.WriteString(Convert.ToString(V, CultureInfo.InvariantCulture))
                            ElseIf TypeOf V Is Boolean Then
                                W.WriteAttributeString("ss", "Type", SsNs, "Boolean")
                                W.WriteString(If(CBool(V), "1", "0"))
                            ElseIf TypeOf V Is Date Then
                                W.WriteAttributeString("ss", "Type", SsNs, "DateTime")
                                W.WriteString(CDate(V).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture))
                            Else
                                W.WriteAttributeString("ss", "Type", SsNs, "String")
                                W.WriteString(CStr(V))
                            End If
                            W.WriteEndElement()
                        End If
                        W.WriteEndElement()
                    Next
                    If CurRow <> 0 Then W.WriteEndElement()
                    W.WriteEndElement()
                    W.WriteEndElement()
                Next
                W.WriteEndElement()
                W.WriteEndDocument()
            End Using
        End Sub

        Private Sub SaveCsv(sheet As Worksheet, filename As String)
            Dim Used As Range = sheet.UsedRange
            Using W As New StreamWriter(filename, False, New UTF8Encoding(True))
                For R As Integer = 1 To Used.Row2
                    Dim Fields As New List(Of String)
                    For C As Integer = 1 To Used.Col2
                        Dim Cell As CellData = sheet.GetCell(R, C, False)
                        Dim S As String = If(Cell Is Nothing OrElse Cell.Value Is Nothing, "", Convert.ToString(Cell.Value, CultureInfo.InvariantCulture))
                        If S.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then S = """" & S.Replace("""", """""") & """"
                        Fields.Add(S)
                    Next
                    W.WriteLine(String.Join(",", Fields))
                Next
            End Using
        End Sub

        Private Sub SaveXlsx(book As Workbook, filename As String)
            ' Style 0 is the default; each other format gets its own font/border/number format entry.
            Dim Styles As New List(Of String) From {""}
            For Each Sheet As Worksheet In book.Worksheets
                For Each P In SortedCells(Sheet)
                    Dim K As String = StyleKey(Sheet, P.Key)
                    If Not Styles.Contains(K) Then Styles.Add(K)
                Next
            Next
            If File.Exists(filename) Then File.Delete(filename)
            Using Zip As ZipArchive = ZipFile.Open(filename, ZipArchiveMode.Create)
                Dim N As Integer = book.Worksheets.Count
                Dim Ct As New StringBuilder("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types"">")
                Ct.Append("<Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Default Extension=""xml"" ContentType=""application/xml""/>")
                Ct.Append("<Override PartName=""/xl/workbook.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml""/>")
                Ct.Append("<Override PartName=""/xl/styles.xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.styles+xml""/>")
                For I As Integer = 1 To N
                    Ct.Append("<Override PartName=""/xl/worksheets/sheet" & I & ".xml"" ContentType=""application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml""/>")
                Next
                Ct.Append("</Types>")
                Put(Zip, "[Content_Types].xml", Ct.ToString())
                Put(Zip, "_rels/.rels", "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><Relationships xmlns=""" & PkgRelNs & """><Relationship Id=""rId1"" Type=""" & RelNs & "/officeDocument"" Target=""xl/workbook.xml""/></Relationships>")
                Dim Wb As New StringBuilder("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><workbook xmlns=""" & MainNs & """ xmlns:r=""" & RelNs & """><sheets>")
                Dim Rels As New StringBuilder("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><Relationships xmlns=""" & PkgRelNs & """>")
                For I As Integer = 1 To N
                    Wb.Append("<sheet name=""" & SecurityElementEscape(book.Worksheets(I).Name) & """ sheetId=""" & I & """ r:id=""rId" & I & """/>")
                    Rels.Append("<Relationship Id=""rId" & I & """ Type=""" & RelNs & "/worksheet"" Target=""worksheets/sheet" & I & ".xml""/>")
                Next
                Wb.Append("</sheets></workbook>")
                Rels.Append("<Relationship Id=""rId" & (N + 1) & """ Type=""" & RelNs & "/styles"" Target=""styles.xml""/></Relationships>")
                Put(Zip, "xl/workbook.xml", Wb.ToString())
                Put(Zip, "xl/_rels/workbook.xml.rels", Rels.ToString())
                Put(Zip, "xl/styles.xml", XlsxStyles(Styles))
                For I As Integer = 1 To N
                    Dim Sheet As Worksheet = book.Worksheets(I)
                    Dim S As New StringBuilder("<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><worksheet xmlns=""" & MainNs & """><sheetData>")
                    Dim CurRow As Integer = 0
                    For Each P In SortedCells(Sheet)
                        Dim R As Integer = RowOf(P.Key), C As Integer = ColOf(P.Key)
                        If R <> CurRow Then
                            If CurRow <> 0 Then S.Append("</row>")
                            S.Append("<row r=""" & R & """>")
                            CurRow = R
                        End If
                        Dim Ref As String = Worksheet.ColumnName(C) & R
                        Dim St As Integer = Styles.IndexOf(StyleKey(Sheet, P.Key))
                        Dim SAttr As String = If(St > 0, " s=""" & St & """", "")
                        Dim V As Object = P.Value.Value
                        If V Is Nothing Then
                            S.Append("<c r=""" & Ref & """" & SAttr & "/>")
                        ElseIf IsNumber(V) Then
                            S.Append("<c r=""" & Ref & """" & SAttr & "><v>" & Convert.ToString(V, CultureInfo.InvariantCulture) & "</v></c>")
                        ElseIf TypeOf V Is Boolean Then
                            S.Append("<c r=""" & Ref & """" & SAttr & " t=""b""><v>" & If(CBool(V), "1", "0") & "</v></c>")
                        Else
                            Dim Text As String = If(TypeOf V Is Date, CDate(V).ToString(), CStr(V))
                            S.Append("<c r=""" & Ref & """" & SAttr & " t=""inlineStr""><is><t xml:space=""preserve"">" & SecurityElementEscape(Text) & "</t></is></c>")
                        End If
                    Next
                    If CurRow <> 0 Then S.Append("</row>")
                    S.Append("</sheetData></worksheet>")
                    Put(Zip, "xl/worksheets/sheet" & I & ".xml", S.ToString())
                Next
            End Using
        End Sub

        Private Function XlsxStyles(styles As List(Of String)) As String
            Dim Fonts As New StringBuilder, Xfs As New StringBuilder, NumFmts As New StringBuilder
            Dim FmtIds As New Dictionary(Of String, Integer)
            For I As Integer = 0 To styles.Count - 1
                Dim Parts() As String = If(styles(I) = "", {"0", "", "0", ""}, styles(I).Split("|"c))
                Fonts.Append("<font>" & If(Parts(0) = "1", "<b/>", "") & "<sz val=""11""/>" & If(Parts(1) <> "", "<color rgb=""FF" & Parts(1) & """/>", "") & "<name val=""Calibri""/></font>")
                Dim FmtId As Integer = 0
                If Parts(3) = "@" Then
                    FmtId = 49
                ElseIf Parts(3) <> "" Then
                    If Not FmtIds.TryGetValue(Parts(3), FmtId) Then
                        FmtId = 164 + FmtIds.Count
                        FmtIds(Parts(3)) = FmtId
                        NumFmts.Append("<numFmt numFmtId=""" & FmtId & """ formatCode=""" & SecurityElementEscape(Parts(3)) & """/>")
                    End If
                End If
                Xfs.Append("<xf numFmtId=""" & FmtId & """ fontId=""" & I & """ fillId=""0"" borderId=""" & If(Parts(2) = "1", 1, 0) & """ xfId=""0""" &
                           If(FmtId <> 0, " applyNumberFormat=""1""", "") & If(I > 0, " applyFont=""1""", "") & If(Parts(2) = "1", " applyBorder=""1""", "") & "/>")
            Next
            Return "<?xml version=""1.0"" encoding=""UTF-8"" standalone=""yes""?><styleSheet xmlns=""" & MainNs & """>" &
                If(FmtIds.Count > 0, "<numFmts count=""" & FmtIds.Count & """>" & NumFmts.ToString() & "</numFmts>", "") &
                "<fonts count=""" & styles.Count & """>" & Fonts.ToString() & "</fonts>" &
                "<fills count=""2""><fill><patternFill patternType=""none""/></fill><fill><patternFill patternType=""gray125""/></fill></fills>" &
                "<borders count=""2""><border><left/><right/><top/><bottom/><diagonal/></border>" &
                "<border><left style=""medium""><color auto=""1""/></left><right style=""medium""><color auto=""1""/></right><top style=""medium""><color auto=""1""/></top><bottom style=""medium""><color auto=""1""/></bottom><diagonal/></border></borders>" &
                "<cellStyleXfs count=""1""><xf numFmtId=""0"" fontId=""0"" fillId=""0"" borderId=""0""/></cellStyleXfs>" &
                "<cellXfs count=""" & styles.Count & """>" & Xfs.ToString() & "</cellXfs></styleSheet>"
        End Function

        Private Sub Put(zip As ZipArchive, name As String, text As String)
            Using S As Stream = zip.CreateEntry(name).Open(), W As New StreamWriter(S, New UTF8Encoding(False))
                W.Write(text)
            End Using
        End Sub

        Private Function SecurityElementEscape(s As String) As String
            Return System.Security.SecurityElement.Escape(If(s, ""))
        End Function
#End Region

#Region "Load"
        Friend Sub Load(book As Workbook, filename As String)
            If Not File.Exists(filename) Then Throw New COMException("'" & filename & "' could not be found.", &H800A03EC)
            Dim Head(4) As Byte
            Using F As FileStream = File.OpenRead(filename)
                F.Read(Head, 0, Head.Length)
            End Using
            If Head(0) = &H50 AndAlso Head(1) = &H4B Then
                LoadXlsx(book, filename)
            ElseIf Head(0) = &HD0 AndAlso Head(1) = &HCF Then
                Throw New COMException("The binary Excel 97-2003 format can't be read here; save the file as .xlsx or .csv.", &H800A03EC)
            ElseIf LooksLikeXml(filename) Then
                LoadXmlSpreadsheet(book, filename)
            Else
                LoadCsv(book, filename)
            End If
            If book.Worksheets.Count = 0 Then book.Worksheets.AddSheet("Sheet1")
        End Sub

        Private Function LooksLikeXml(filename As String) As Boolean
            Using R As New StreamReader(filename, True)
                Dim Start As String = New String(Enumerable.Range(0, 512).Select(Function(i) If(R.Peek() >= 0, ChrW(R.Read()), " "c)).ToArray()).TrimStart()
                Return Start.StartsWith("<") AndAlso Start.Contains(SsNs)
            End Using
        End Function

        Private Sub LoadCsv(book As Workbook, filename As String)
            Dim Sheet As Worksheet = book.Worksheets.AddSheet(Path.GetFileNameWithoutExtension(filename))
            Using P As New FileIO.TextFieldParser(filename, Encoding.UTF8, True)
                P.TextFieldType = FileIO.FieldType.Delimited
                P.SetDelimiters(",")
                P.HasFieldsEnclosedInQuotes = True
                Dim R As Integer = 0
                Do While Not P.EndOfData
                    Dim Fields() As String = P.ReadFields()
                    R += 1
                    If Fields Is Nothing Then Continue Do
                    For C As Integer = 0 To Fields.Length - 1
                        If Fields(C) <> "" Then Sheet.GetCell(R, C + 1, True).Value = Fields(C)
                    Next
                Loop
            End Using
        End Sub

        Private Sub LoadXmlSpreadsheet(book As Workbook, filename As String)
            Dim Doc As New XmlDocument
            Doc.Load(filename)
            Dim Ns As New XmlNamespaceManager(Doc.NameTable)
            Ns.AddNamespace("ss", SsNs)
            For Each WsNode As XmlElement In Doc.SelectNodes("/ss:Workbook/ss:Worksheet", Ns)
                Dim Sheet As Worksheet = book.Worksheets.AddSheet(WsNode.GetAttribute("Name", SsNs))
                Dim R As Integer = 0
                For Each RowNode As XmlElement In WsNode.SelectNodes("ss:Table/ss:Row", Ns)
                    Dim Idx As String = RowNode.GetAttribute("Index", SsNs)
                    R = If(Idx <> "", CInt(Idx), R + 1)
                    Dim C As Integer = 0
                    For Each CellNode As XmlElement In RowNode.SelectNodes("ss:Cell", Ns)
                        Idx = CellNode.GetAttribute("Index", SsNs)
                        C = If(Idx <> "", CInt(Idx), C + 1)
                        Dim Data As XmlElement = CType(CellNode.SelectSingleNode("ss:Data", Ns), XmlElement)
                        If Data IsNot Nothing Then
                            Dim Text As String = Data.InnerText
                            Dim V As Object = Text
                            Select Case Data.GetAttribute("Type", SsNs)
                                Case "Number"
                                    Dim D As Double
                                    If Double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, D) Then V = D
                                Case "Boolean"
                                    V = (Text.Trim() = "1")
                                Case "DateTime"
                                    Dim D As Date
                                    If Date.TryParse(Text, CultureInfo.InvariantCulture, DateTimeStyles.None, D) Then V = D
                            End Select
                            Sheet.GetCell(R, C, True).Value = V
                        End If
                        Dim Across As String = CellNode.GetAttribute("MergeAcross", SsNs)
                        If Across <> "" Then C += CInt(Across)
                    Next
                Next
            Next
        End Sub

        ''' <summary>The built-in number formats that show a date or a time (the others are not kept).</summary>
        Private ReadOnly BuiltInDateFormats As New Dictionary(Of String, String) From {
            {"14", "m/d/yyyy"}, {"15", "d-mmm-yy"}, {"16", "d-mmm"}, {"17", "mmm-yy"}, {"18", "h:mm AM/PM"}, {"19", "h:mm:ss AM/PM"},
            {"20", "h:mm"}, {"21", "h:mm:ss"}, {"22", "m/d/yyyy h:mm"}, {"45", "mm:ss"}, {"46", "[h]:mm:ss"}, {"47", "mmss.0"}}

        ''' <summary>The number format of each cell style (cellXfs, by index): a custom format's code, a built-in
        ''' date or time format's, else Nothing.</summary>
        Private Function XlsxCellFormats(zip As ZipArchive) As List(Of String)
            Dim Formats As New List(Of String)
            Dim Entry As ZipArchiveEntry = FindEntry(zip, "xl/styles.xml")
            If Entry Is Nothing Then Return Formats
            Dim Doc As XmlDocument = ReadXml(Entry)
            Dim Codes As New Dictionary(Of String, String)(BuiltInDateFormats)
            For Each F As XmlElement In Doc.GetElementsByTagName("numFmt", MainNs)
                Codes(F.GetAttribute("numFmtId")) = F.GetAttribute("formatCode")
            Next
            For Each Xfs As XmlElement In Doc.GetElementsByTagName("cellXfs", MainNs)
                For Each Xf As XmlElement In Xfs.GetElementsByTagName("xf", MainNs)
                    Dim Code As String = Nothing
                    Codes.TryGetValue(Xf.GetAttribute("numFmtId"), Code)
                    Formats.Add(Code)
                Next
            Next
            Return Formats
        End Function

        Private Sub LoadXlsx(book As Workbook, filename As String)
            Using Zip As ZipArchive = ZipFile.OpenRead(filename)
                Dim Formats As List(Of String) = XlsxCellFormats(Zip)
                Dim Shared_ As New List(Of String)
                Dim SsEntry As ZipArchiveEntry = FindEntry(Zip, "xl/sharedStrings.xml")
                If SsEntry IsNot Nothing Then
                    Dim SsDoc As XmlDocument = ReadXml(SsEntry)
                    For Each Si As XmlElement In SsDoc.GetElementsByTagName("si", MainNs)
                        Dim T As New StringBuilder
                        For Each Tn As XmlElement In Si.GetElementsByTagName("t", MainNs)
                            ' Phonetic runs (rPh) are not part of the text.
                            If Tn.ParentNode.LocalName <> "rPh" Then T.Append(Tn.InnerText)
                        Next
                        Shared_.Add(T.ToString())
                    Next
                End If
                Dim Targets As New Dictionary(Of String, String)
                Dim RelEntry As ZipArchiveEntry = FindEntry(Zip, "xl/_rels/workbook.xml.rels")
                If RelEntry IsNot Nothing Then
                    For Each Rel As XmlElement In ReadXml(RelEntry).GetElementsByTagName("Relationship", PkgRelNs)
                        Dim Target As String = Rel.GetAttribute("Target")
                        Target = If(Target.StartsWith("/"), Target.Substring(1), "xl/" & Target)
                        Targets(Rel.GetAttribute("Id")) = Target
                    Next
                End If
                Dim Wb As XmlDocument = ReadXml(FindEntry(Zip, "xl/workbook.xml"))
                For Each SheetNode As XmlElement In Wb.GetElementsByTagName("sheet", MainNs)
                    Dim Sheet As Worksheet = book.Worksheets.AddSheet(SheetNode.GetAttribute("name"))
                    Dim Target As String = Nothing
                    If Not Targets.TryGetValue(SheetNode.GetAttribute("id", RelNs), Target) Then Continue For
                    Dim Entry As ZipArchiveEntry = FindEntry(Zip, Target)
                    If Entry Is Nothing Then Continue For
                    Dim R As Integer = 0
                    For Each RowNode As XmlElement In ReadXml(Entry).GetElementsByTagName("row", MainNs)
                        R = If(RowNode.HasAttribute("r"), CInt(RowNode.GetAttribute("r")), R + 1)
                        Dim C As Integer = 0
                        For Each CNode As XmlElement In RowNode.GetElementsByTagName("c", MainNs)
                            If CNode.HasAttribute("r") Then
                                Dim Rr As Integer
                                Worksheet.ParseAddress(CNode.GetAttribute("r"), Rr, C)
                            Else
                                C += 1
                            End If
                            Dim VNode As XmlNode = CNode.GetElementsByTagName("v", MainNs).Item(0)
                            Dim Text As String = If(VNode Is Nothing, Nothing, VNode.InnerText)
                            Dim V As Object = Nothing
                            Select Case CNode.GetAttribute("t")
                                Case "s"
                                    If Text IsNot Nothing Then V = Shared_(CInt(Text))
                                Case "inlineStr"
                                    Dim T As New StringBuilder
                                    For Each Tn As XmlElement In CNode.GetElementsByTagName("t", MainNs)
                                        T.Append(Tn.InnerText)
                                    Next
                                    V = T.ToString()
                                Case "b"
                                    If Text IsNot Nothing Then V = (Text = "1")
                                Case "str", "e"
                                    V = Text
                                Case Else
                                    Dim D As Double
                                    If Text IsNot Nothing Then V = If(Double.TryParse(Text, NumberStyles.Float, CultureInfo.InvariantCulture, D), CObj(D), Text)
                            End Select
                            If V IsNot Nothing Then
                                Dim Cell As CellData = Sheet.GetCell(R, C, True)
                                Cell.Value = V
                                Dim S As Integer
                                If Integer.TryParse(CNode.GetAttribute("s"), S) AndAlso S < Formats.Count Then Cell.NumberFormat = Formats(S)
                            End If
                        Next
                    Next
                Next
            End Using
        End Sub

        Private Function FindEntry(zip As ZipArchive, name As String) As ZipArchiveEntry
            For Each E As ZipArchiveEntry In zip.Entries
                If String.Equals(E.FullName.Replace("\"c, "/"c), name, StringComparison.OrdinalIgnoreCase) Then Return E
            Next
            Return Nothing
        End Function

        Private Function ReadXml(entry As ZipArchiveEntry) As XmlDocument
            Dim Doc As New XmlDocument
            Using S As Stream = entry.Open()
                Doc.Load(S)
            End Using
            Return Doc
        End Function
#End Region

    End Module

End Namespace
