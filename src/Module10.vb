' Renders point-of-sale receipts, order slips and summary reports onto a PrintPageEventArgs page
' with GDI+, and builds the QR or Code 39 images some of them embed. Each print handler first
' rebuilds the shared StringFormat. It then walks down the page with a running TempY, asking
' MyFont for each font; that call also sets the shared row height H and the horizontal alignment,
' so it must run before H is read for a row. What appears is switched by POS_Printer.Check flags
' and other POS_Printer fields, item rows come from TempDG, and column positions are computed into
' POS_Printer.DGWidth before rows are drawn. Create_BarCode turns invoice data into a barcode
' PictureBox, using StrToHex, StringToByteArray and NFormat for its payload, and every handler
' prints a single page.
Imports System.Drawing.Printing
Imports System.Text
Imports ZXing

Module Module10
    ''' <summary>
    ''' Row height shared by every handler. MyFont sets it to 25 or 35 with each font it returns,
    ''' and the logo and grid-header code assign it directly, so a rectangle built from H takes the
    ''' value of whichever of those writes ran last.
    ''' </summary>
    Dim H As Integer
    ''' <summary>
    ''' Shared layout format that each handler creates anew. MyFont changes its Alignment on every
    ''' call, so each DrawString uses the alignment chosen by the MyFont call in its own argument
    ''' list.
    ''' </summary>
    Dim StrFormat As StringFormat
    ''' <summary>
    ''' The fonts are created once for the module's lifetime and handed out by MyFont. Callers
    ''' receive the shared instances and must not dispose them.
    ''' </summary>
    Private ReadOnly Font8 As New Font("Tahoma", 8)
    Private ReadOnly Font8B As New Font("Tahoma", 8, FontStyle.Bold)
    Private ReadOnly Font10B As New Font("Tahoma", 10, FontStyle.Bold)
    Private ReadOnly Font12B As New Font("Tahoma", 12, FontStyle.Bold)
    Private ReadOnly Font14B As New Font("Tahoma", 14, FontStyle.Bold)
    Private ReadOnly Font10 As New Font("Tahoma", 10)
    ''' <summary>
    ''' Maps a layout code from 0 to 14 to one of the shared fonts, and as side effects sets the
    ''' shared row height H and the StringFormat alignment. VB evaluates arguments left to right, so
    ''' in DrawString(text, MyFont(n), brush, New RectangleF(..., H), StrFormat) the MyFont call
    ''' runs first and the rectangle already gets the height for that font.
    ''' </summary>
    Private Function MyFont(sender As Byte) As Font
        Select Case sender
            ' Codes 0 to 4 push text against the right edge of the rectangle in both directions.
            ' In right-to-left mode Near is the right side, otherwise Far is. The equality test
            ' only succeeds when DirectionRightToLeft is the sole flag set, which is the only
            ' combination these handlers create.
            Case 0 To 4
                If StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft Then
                    StrFormat.Alignment = StringAlignment.Near
                Else
                    StrFormat.Alignment = StringAlignment.Far
                End If
            ' Codes 5 to 9 are the mirror case and put text against the left edge. This lets a
            ' caption drawn with code 5 and a value drawn with code 0 share one full-width
            ' rectangle on the same row without overlapping.
            Case 5 To 9
                If StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft Then
                    StrFormat.Alignment = StringAlignment.Far
                Else
                    StrFormat.Alignment = StringAlignment.Near
                End If
            ' Codes 10 to 14 centre the text. A code above 14 matches no case, so the alignment
            ' left by the previous MyFont call stays in force.
            Case 10 To 14
                StrFormat.Alignment = StringAlignment.Center
        End Select
        ' The code modulo 5 picks size and weight: 0, 5, 10 give 8pt; 1, 6, 11 give 8pt bold; 2,
        ' 7, 12 give 10pt bold; 3, 8, 13 give 12pt bold; 4, 9, 14 give 14pt bold. The two largest
        ' raise H to 35 so the glyphs fit. For example, MyFont(12) centres the text, returns
        ' Font10B and sets H to 25.
        Select Case sender
            Case 0, 5, 10
                H = 25
                Return (Font8)
            Case 1, 6, 11
                H = 25
                Return (Font8B)
            Case 2, 7, 12
                H = 25
                Return (Font10B)
            Case 3, 8, 13
                H = 35
                Return (Font12B)
            Case 4, 9, 14
                H = 35
                Return (Font14B)
            ' Codes outside 0 to 14, which can arrive through the HFont and FFont settings, get
            ' regular 10pt with H of 25 and keep the previous alignment.
            Case Else
                H = 25
                Return (Font10)
        End Select
    End Function
    ''' <summary>
    ''' Formats an amount string with Users_Digits decimals, from 1 to 5. Val reads the leading
    ''' number with '.' as the decimal point and yields 0 for empty or non-numeric text. With
    ''' Users_Digits of 2, '12.5' becomes '12.50' and 'abc' becomes '0.00', using the current
    ''' culture's separator. Any other digit setting returns the parsed number converted back to
    ''' text, unpadded.
    ''' </summary>
    Private Function NFormat(ByVal NN As String) As String
        Select Case Users_Digits
            Case 1 : Return (Format(Val(NN), "0.0"))
            Case 2 : Return (Format(Val(NN), "0.00"))
            Case 3 : Return (Format(Val(NN), "0.000"))
            Case 4 : Return (Format(Val(NN), "0.0000"))
            Case 5 : Return (Format(Val(NN), "0.00000"))
            Case Else : Return (Val(NN))
        End Select
    End Function
    ''' <summary>
    ''' UTF-8 makes non-ASCII text count its full multi-byte length, which StrToHex writes into the
    ''' record's length field.
    ''' </summary>
    Private Function UnicodeStringToBytes(ByVal Str As String) As Byte()
        Return (Encoding.UTF8.GetBytes(Str))
    End Function
    ''' <summary>
    ''' Emits one tag-length-value record as hex text: '0' followed by the tag digit, the byte
    ''' length of the UTF-8 data in hex, then Hex of each byte. For Tag 1 and 'ABC' (bytes 41 42 43)
    ''' the result is '01' &amp; '03' &amp; '414243', giving '0103414243'. The callers only pass
    ''' tags 1 to 5, so '0' &amp; Tag is two characters.
    ''' </summary>
    Private Function StrToHex(ByVal Tag As Byte, ByVal Data As String) As String
        Dim B() As Byte = UnicodeStringToBytes(Data)
        Dim l As String
        Dim l1 As String
        ' A length below 16 has a single hex digit and receives a leading '0'. So 12 bytes become
        ' '0C', while 200 bytes give 'C8' unchanged.
        If Len(Hex(B.Length)) = 2 Then
            l1 = "0" & Tag & Hex(B.Length)
        Else
            l1 = "0" & Tag & "0" & Hex(B.Length)
        End If
        Dim i As Integer
        ' Bytes are appended in the same order as the data, after the length written above.
        ' StringToByteArray later reads this text back two characters at a time.
        For i = 0 To B.Length - 1
            l = Hex(B(i))
            l1 = l1 & l
        Next
        Return (l1)
    End Function
    ''' <summary>
    ''' Parses hex text into bytes, two characters per byte, after removing spaces. The integer
    ''' division drops an odd trailing character, and empty input gives a zero-length array. Under
    ''' On Error Resume Next, a pair that Convert.ToByte rejects leaves 0 in its slot and parsing
    ''' continues with the next pair.
    ''' </summary>
    Private Function StringToByteArray(ByVal S As String) As Byte()
        On Error Resume Next
        Dim i As Integer
        S = S.Replace(" ", "")
        Dim l As Integer = S.Length \ 2
        Dim B(l - 1) As Byte
        For i = 0 To l - 1
            B(i) = Convert.ToByte(S.Substring(i * 2, 2), 16)
        Next
        Return (B)
    End Function
    ''' <summary>
    ''' Builds a barcode image inside a new PictureBox that the caller owns, together with its
    ''' Image. When QRCode is True it makes a 250 by 250 QR code of text built from the arguments;
    ''' otherwise it makes a Code 39 barcode of SNumInv alone. The invoice handler passes
    ''' POS_Printer.QRCode as QRText, and the scale-barcode path passes only SNumInv with QRCode
    ''' False.
    ''' </summary>
    Public Function Create_BarCode(ByVal Title1 As String, ByVal Title2 As String, ByVal Title3 As String, ByVal Title4 As String, ByVal Title5 As String, ByVal SDate As String, ByVal STime As String, ByVal SNumInv As String, ByVal TAmount As String, ByVal Total As String, ByVal VAT As String, ByVal TVAT As String, ByVal QRCode As Boolean, ByVal IsSave As Boolean, ByVal QRText As String) As PictureBox
        ' With Resume Next, a failing step is skipped rather than thrown, for example CDate on an
        ' unparsable SDate or an error inside the writer. In that case PB.Image can be left as
        ' Nothing.
        On Error Resume Next
        Dim CodeWriter As New BarcodeWriter
        Dim PB As New PictureBox
        If QRCode Then
            Dim ECOptions As New ZXing.QrCode.QrCodeEncodingOptions
            ' These run before any TAdditional13 or TConstants01 entry is read for the QR captions
            ' below.
            Read_TAdditional(13)
            Read_TConstants(1)
            ' Width and Height set the pixel size of the generated bitmap; callers rescale it when
            ' drawing. CharacterSet selects UTF-8 for the encoded text, and DisableECI keeps the
            ' writer from adding an ECI marker to the symbol.
            ECOptions = New ZXing.QrCode.QrCodeEncodingOptions With {.DisableECI = True, .CharacterSet = "UTF-8", .Width = 250, .Height = 250}
            CodeWriter.Format = BarcodeFormat.QR_CODE
            CodeWriter.Options = ECOptions
            ' The 'Saudi Arabia' setting selects a binary payload instead of readable lines, and a
            ' caller-supplied QRText is used unchanged. When QRText is empty, five
            ' tag-length-value records are concatenated as hex: Users_Title1, Users_VAT_No, the
            ' date-time stamp, NFormat(TAmount) and NFormat(TVAT). The Title arguments are not
            ' used on this path.
            If Users_QRCode = "Saudi Arabia" Then
                If QRText = "" Then
                    ' The third record is SDate reformatted as yyyy-MM-dd, then 'T', then STime as
                    ' given, then a trailing 'Z'. CDate parses SDate with the current culture's
                    ' date rules.
                    QRText = StrToHex(1, Users_Title1) & StrToHex(2, Users_VAT_No) & StrToHex(3, Format(CDate(SDate), "yyyy-MM-dd") & "T" & STime & "Z") & StrToHex(4, NFormat(TAmount)) & StrToHex(5, NFormat(TVAT))
                    ' The hex text is turned back into raw bytes, so the Base64 string encodes the
                    ' binary records rather than their hex spelling.
                    Dim Str1AsByteArray As Byte() = StringToByteArray(QRText)
                    QRText = Convert.ToBase64String(Str1AsByteArray)
                End If
            Else
                ' Every other setting appends readable lines to whatever QRText the caller passed.
                ' These are the non-empty titles, then date and time, number, amount, total and
                ' tax lines. The same POS_Printer.Check flags that control the printed invoice
                ' switch them on.
                If Title1 <> "" Then
                    QRText = QRText & Title1 & vbNewLine
                End If
                ' When saving, the second title line is prefixed with caption 76 from TConstants01
                ' and ' : '. When not saving, it is added bare.
                If Title2 <> "" And Not IsSave Then
                    QRText = QRText & Title2 & vbNewLine
                ElseIf Title2 <> "" And IsSave Then
                    QRText = QRText & TConstants01(76) & " : " & Title2 & vbNewLine
                End If
                If Title3 <> "" Then
                    QRText = QRText & Title3 & vbNewLine
                End If
                If Title4 <> "" Then
                    QRText = QRText & Title4 & vbNewLine
                End If
                If Title5 <> "" Then
                    QRText = QRText & Title5 & vbNewLine
                End If
                ' Date and time are added together whenever either the date flag (8) or the time
                ' flag (9) is on.
                If POS_Printer.Check(8) Or POS_Printer.Check(9) Then
                    QRText = QRText & SDate & " - " & STime & vbNewLine
                End If
                If POS_Printer.Check(7) Then
                    QRText = QRText & TAdditional13(61) & " : " & SNumInv & vbNewLine
                End If
                ' InvLang selects the even caption index (94) and its absence the odd one (95),
                ' the same pairing the printed invoice uses. The line is skipped when TAmount
                ' parses to zero.
                If POS_Printer.InvLang And POS_Printer.Check(34) And Val(TAmount) <> 0 Then
                    QRText = QRText & TAdditional13(94) & " : " & NFormat(TAmount) & vbNewLine
                ElseIf Not POS_Printer.InvLang And POS_Printer.Check(34) And Val(TAmount) <> 0 Then
                    QRText = QRText & TAdditional13(95) & " : " & NFormat(TAmount) & vbNewLine
                End If
                ' Flag 29 adds NFormat(Total), but only when TVAT is non-zero, matching the
                ' condition in the invoice totals section.
                If POS_Printer.InvLang And POS_Printer.Check(29) And Val(TVAT) <> 0 Then
                    QRText = QRText & TAdditional13(80) & " : " & NFormat(Total) & vbNewLine
                ElseIf Not POS_Printer.InvLang And POS_Printer.Check(29) And Val(TVAT) <> 0 Then
                    QRText = QRText & TAdditional13(81) & " : " & NFormat(Total) & vbNewLine
                End If
                If POS_Printer.InvLang And POS_Printer.Check(33) And Val(TVAT) <> 0 Then
                    ' In the InvLang branch the rate test reads POS_Printer.VAT, while the text it
                    ' inserts and the test in the other branch read the VAT argument. A zero rate
                    ' gives the plain caption; otherwise the rate is embedded as 'n%'.
                    If Val(POS_Printer.VAT) = 0 Then
                        QRText = QRText & TAdditional13(88) & " : " & NFormat(TVAT) & vbNewLine
                    Else
                        QRText = QRText & TAdditional13(90) & " / " & VAT & "% " & TAdditional13(89) & " : " & NFormat(TVAT) & vbNewLine
                    End If
                ElseIf Not POS_Printer.InvLang And POS_Printer.Check(33) And Val(TVAT) <> 0 Then
                    If Val(VAT) = 0 Then
                        QRText = QRText & TAdditional13(91) & " : " & NFormat(TVAT) & vbNewLine
                    Else
                        QRText = QRText & TAdditional13(91) & " (" & VAT & "%) : " & NFormat(TVAT) & vbNewLine
                    End If
                End If
            End If
            ' Renders the final text with the QR options set above, on both the binary and the
            ' readable path.
            PB.Image = CodeWriter.Write(QRText)
        Else
            ' Code 39 encodes only SNumInv; every other argument is ignored on this path.
            CodeWriter.Format = BarcodeFormat.CODE_39
            PB.Image = CodeWriter.Write(SNumInv)
        End If
        ' Saving writes QRCode.PNG into the application's startup folder, replacing any earlier
        ' file of that name.
        If IsSave Then
            PB.Image.Save(Application.StartupPath & "\QRCode.PNG", System.Drawing.Imaging.ImageFormat.Png)
        End If
        Return (PB)
    End Function
    ''' <summary>
    ''' Prints the short cashier slip: the shift and salesman rows, the title, the number/date and
    ''' pay-type/time rows, customer code and name, then the amount, payment breakdown and balance.
    ''' TempY is the top of the next row. Two fields share a row, one right-aligned and one
    ''' left-aligned, and the row advances once if either is shown. This handler has no On Error
    ''' Resume Next, so an exception leaves the PrintPage event.
    ''' </summary>
    Public Sub Cashier_PrintPage_Handler(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        ' Called first because every caption on this slip is taken from TAdditional13.
        Read_TAdditional(13)
        ' A fresh StringFormat per page discards any alignment left by earlier MyFont calls. Text
        ' is centred vertically in each rectangle and cut with an ellipsis when it does not fit.
        StrFormat = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        ' Right-to-left layout applies only when xLang is 0 and InvLang is off. MyFont's edge
        ' mapping relies on this being the only flag set.
        If xLang = 0 And Not POS_Printer.InvLang Then StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        Dim TempY As Integer = 10
        ' PaperSize is the page width in drawing units. Full-width rectangles are inset 5 on each
        ' side: x is 5 and the width is TempW − 10.
        Dim TempW As Integer = POS_Printer.PaperSize
        ' Shift (code 5, left edge) and Users_PartCode (code 0, right edge) share this row. The
        ' advance below happens once, after both.
        If POS_Printer.Check(3) Then e.Graphics.DrawString(POS_Printer.Shift, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(1) Then e.Graphics.DrawString(Users_PartCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(3) Or POS_Printer.Check(1) Then TempY = TempY + H
        ' Same pairing for the salesman (left) and Users_PartName (right).
        If POS_Printer.Check(4) Then e.Graphics.DrawString(POS_Printer.SalesMan, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(2) Then e.Graphics.DrawString(Users_PartName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(4) Or POS_Printer.Check(2) Then TempY = TempY + H
        ' The title uses code 12, centred 10pt bold, with 5 units of padding above and below the
        ' row.
        If POS_Printer.Check(6) Then
            TempY = TempY + 5
            e.Graphics.DrawString(POS_Printer.NoInv, MyFont(12), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + (H + 5)
        End If
        ' The number row spans the full width, while the date sits in a fixed 115-wide box ending
        ' 5 units from the right edge (x is TempW − 120) on the same row.
        If POS_Printer.Check(7) Then e.Graphics.DrawString(TAdditional13(61) & " : " & POS_Printer.NumInv, MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(8) Then e.Graphics.DrawString(TAdditional13(62) & " : " & POS_Printer.SDate, MyFont(6), Brushes.Black, New RectangleF(TempW - 120, TempY, 115, H), StrFormat)
        If POS_Printer.Check(7) Or POS_Printer.Check(8) Then TempY = TempY + H
        ' Pay type starts at x 15 with width TempW − 20, narrower than the other rows, and shares
        ' its row with the time box.
        If POS_Printer.Check(5) Then e.Graphics.DrawString(POS_Printer.PayType, MyFont(7), Brushes.Black, New RectangleF(15, TempY, TempW - 20, H), StrFormat)
        If POS_Printer.Check(9) Then e.Graphics.DrawString(TAdditional13(63) & " : " & POS_Printer.STime, MyFont(6), Brushes.Black, New RectangleF(TempW - 120, TempY, 115, H), StrFormat)
        If POS_Printer.Check(5) Or POS_Printer.Check(9) Then TempY = TempY + H
        ' Prints whatever follows the leading number in TPay. Val reads that number, the length of
        ' its invariant text gives the cut point, and Mid returns the rest. For TPay '150 Visa',
        ' Val gives 150, '150' has length 3, and Mid from position 4 returns ' Visa'. The row
        ' appears only when flag 5 is on and Credit is non-zero.
        If POS_Printer.Check(5) And Val(POS_Printer.Credit) <> 0 Then
            e.Graphics.DrawString(Mid(POS_Printer.TPay, Len(Val(POS_Printer.TPay).ToString(System.Globalization.CultureInfo.InvariantCulture)) + 1, Len(POS_Printer.TPay)), MyFont(6), Brushes.Black, New RectangleF(5, TempY, POS_Printer.PaperSize - 10, H), StrFormat)
            TempY = TempY + H
        End If
        ' A 5-unit gap separates the header block from the customer block.
        TempY = TempY + 5
        ' Customer code with its caption. With InvLang, the even caption goes to the left edge
        ' (code 5) and the value to the right (code 0). Otherwise the odd caption is used: xLang 0
        ' puts the caption on the right and the value on the left, xLang 1 the reverse. Any other
        ' xLang value prints nothing and leaves TempY unchanged.
        If POS_Printer.Check(11) And POS_Printer.CCode <> "" Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(66), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(POS_Printer.CCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            Else
                If xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(67), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CCode, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(67), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            End If
        End If
        ' Customer name follows the same caption index pairing and language swap as the code
        ' above.
        If POS_Printer.Check(12) And POS_Printer.CName <> "" Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(68), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(POS_Printer.CName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            Else
                If xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(69), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CName, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(69), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            End If
        End If
        ' A 1-unit-high rectangle acts as a horizontal rule across the printable width.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        TempY = TempY + 10
        ' One of the three branches draws the caption for the amount. The value and the single
        ' advance follow in the next block, on the same row. xLang 0 and 1 use the same caption
        ' index here, since MyFont's edge mapping already handles direction.
        If POS_Printer.InvLang And POS_Printer.Check(34) And Val(POS_Printer.TAmount) <> 0 Then
            e.Graphics.DrawString(TAdditional13(94), MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        ElseIf Not POS_Printer.InvLang And POS_Printer.Check(34) And xLang = 0 And Val(POS_Printer.TAmount) <> 0 Then
            e.Graphics.DrawString(TAdditional13(95), MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        ElseIf Not POS_Printer.InvLang And POS_Printer.Check(34) And xLang = 1 And Val(POS_Printer.TAmount) <> 0 Then
            e.Graphics.DrawString(TAdditional13(95), MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        End If
        ' Code 2 (10pt bold, right edge) sets the amount apart from its left-aligned caption. H
        ' becomes 25 from that call.
        If POS_Printer.Check(34) And Val(POS_Printer.TAmount) <> 0 Then
            e.Graphics.DrawString(NFormat(POS_Printer.TAmount), MyFont(2), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + H
        End If
        ' When PayE is 'Debit', three caption/value rows print: Cash, Credit and Debit. Any other
        ' PayE with flag 35 prints a single Cash row under its own caption. On this slip the
        ' figures print even when they are zero.
        If POS_Printer.Check(35) And POS_Printer.PayE = "Debit" Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(96), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                e.Graphics.DrawString(TAdditional13(97), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                e.Graphics.DrawString(TAdditional13(97), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Cash), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + H

            ' Second row of the breakdown. Captions 98 and 99 pair with Credit exactly as 96 and
            ' 97 pair with Cash above.
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(98), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                e.Graphics.DrawString(TAdditional13(99), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                e.Graphics.DrawString(TAdditional13(99), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Credit), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + H

            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(100), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                e.Graphics.DrawString(TAdditional13(101), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                e.Graphics.DrawString(TAdditional13(101), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Debit), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + H
        ElseIf POS_Printer.Check(35) Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(102), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                e.Graphics.DrawString(TAdditional13(103), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                e.Graphics.DrawString(TAdditional13(103), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Cash), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + H
        End If
        ' The balance caption and value share one row; unlike the invoice, it prints regardless of
        ' the balance's value.
        If POS_Printer.InvLang And POS_Printer.Check(36) Then
            e.Graphics.DrawString(TAdditional13(104), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        ElseIf Not POS_Printer.InvLang And POS_Printer.Check(36) And xLang = 0 Then
            e.Graphics.DrawString(TAdditional13(105), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        ElseIf Not POS_Printer.InvLang And POS_Printer.Check(36) And xLang = 1 Then
            e.Graphics.DrawString(TAdditional13(105), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        End If
        If POS_Printer.Check(36) Then
            e.Graphics.DrawString(NFormat(POS_Printer.Balance), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + H
        End If
        ' The slip is drawn in one pass and never asks for another page.
        e.HasMorePages = False
    End Sub
    ''' <summary>
    ''' Prints the full invoice, or an order slip when POS_Printer.Order is set. The page holds a
    ''' logo, up to five header lines, field rows like the cashier slip plus more customer details,
    ''' a grid of TempDG items, and then either order notes or the totals, payment, QR/barcode and
    ''' footer sections. Column positions are recomputed into POS_Printer.DGWidth on every call
    ''' before any row is drawn. On Error Resume Next lets a failing draw or a missing grid cell
    ''' skip that one statement while the rest of the page still prints.
    ''' </summary>
    Public Sub Invoice_PrintPage_Handler(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        On Error Resume Next
        Read_TAdditional(13)
        StrFormat = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        ' Right-to-left only for xLang 0 without InvLang; with InvLang, both caption sets print
        ' left to right.
        If xLang = 0 And Not POS_Printer.InvLang Then
            StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        End If
        Dim TempY As Integer
        Dim TempW, TempX As Integer
        ' Order slips never show the logo. The logo is centred horizontally, drawn at y 5 with
        ' size LogoW by LogoH, and moves TempY to 10 + LogoH.
        If IO.File.Exists(POS_Printer.FileName) And Not POS_Printer.Order Then
            TempX = (POS_Printer.PaperSize - POS_Printer.LogoW) / 2
            TempW = POS_Printer.LogoW
            H = POS_Printer.LogoH
            TempY = 10 + H
            ' Image.FromFile keeps the file locked until the image is disposed, so it is released
            ' right after drawing.
            Dim LogoImage As Image = Image.FromFile(POS_Printer.FileName)
            e.Graphics.DrawImage(LogoImage, TempX, 5, TempW, H)
            LogoImage.Dispose()
        Else
            TempY = 10
        End If
        ' TempW held the logo width until here; from now on it is the page width.
        TempW = POS_Printer.PaperSize
        Dim TempH, ImageW, ImageH As Integer
        Dim ArrayID As Integer
        For ArrayID = 0 To 4
            If POS_Printer.Header(ArrayID) <> "" And Not POS_Printer.Order Then
                e.Graphics.DrawString(POS_Printer.Header(ArrayID), MyFont(POS_Printer.HFont(ArrayID)), Brushes.Black, New RectangleF(5, TempY, POS_Printer.PaperSize - 10, H), StrFormat)
                TempY = TempY + H
            End If
        Next
        ' These field rows repeat the cashier slip's pairing: left-edge and right-edge fields
        ' share a row and advance once.
        If POS_Printer.Check(3) Then e.Graphics.DrawString(POS_Printer.Shift, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(1) Then e.Graphics.DrawString(Users_PartCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(3) Or POS_Printer.Check(1) Then TempY = TempY + H
        If POS_Printer.Check(4) Then e.Graphics.DrawString(POS_Printer.SalesMan, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(2) Then e.Graphics.DrawString(Users_PartName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(4) Or POS_Printer.Check(2) Then TempY = TempY + H
        If POS_Printer.Check(6) Then
            TempY = TempY + 5
            e.Graphics.DrawString(POS_Printer.NoInv, MyFont(12), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + (H + 5)
        End If
        ' An invoice number that starts with '{' is printed raw, without a caption. Otherwise
        ' order slips use caption 60 and invoices caption 61.
        If POS_Printer.Check(7) And Mid(POS_Printer.NumInv, 1, 1) = "{" Then
            e.Graphics.DrawString(POS_Printer.NumInv, MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        ElseIf POS_Printer.Check(7) Then
            If POS_Printer.Order Then
                e.Graphics.DrawString(TAdditional13(60) & " : " & POS_Printer.NumInv, MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.Order Then
                e.Graphics.DrawString(TAdditional13(61) & " : " & POS_Printer.NumInv, MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
        End If
        If POS_Printer.Check(8) Then e.Graphics.DrawString(TAdditional13(62) & " : " & POS_Printer.SDate, MyFont(6), Brushes.Black, New RectangleF(TempW - 120, TempY, 115, H), StrFormat)
        If POS_Printer.Check(7) Or POS_Printer.Check(8) Then TempY = TempY + H
        ' Pay type is suppressed on order slips, but the time on the same row can still print. The
        ' row therefore advances whenever flag 5 or 9 is set.
        If POS_Printer.Check(5) And Not POS_Printer.Order Then e.Graphics.DrawString(POS_Printer.PayType, MyFont(7), Brushes.Black, New RectangleF(15, TempY, TempW - 20, H), StrFormat)
        If POS_Printer.Check(9) Then e.Graphics.DrawString(TAdditional13(63) & " : " & POS_Printer.STime, MyFont(6), Brushes.Black, New RectangleF(TempW - 120, TempY, 115, H), StrFormat)
        If POS_Printer.Check(5) Or POS_Printer.Check(9) Then TempY = TempY + H
        If POS_Printer.Check(5) And Val(POS_Printer.Credit) <> 0 Then
            ' Same cut as on the cashier slip, but Val goes through the shared gStr1. The length
            ' used is therefore that of the number as converted to text with current-culture
            ' rules.
            gStr1 = Val(POS_Printer.TPay)
            gStr1 = Mid(POS_Printer.TPay, Len(gStr1) + 1, Len(POS_Printer.TPay))
            e.Graphics.DrawString(gStr1, MyFont(6), Brushes.Black, New RectangleF(5, TempY, POS_Printer.PaperSize - 10, H), StrFormat)
            TempY = TempY + H
        End If
        ' The linked document number is framed by two rules, with 5 units of padding on each side
        ' of each rule.
        If POS_Printer.Check(10) And POS_Printer.LNumInv <> "" Then
            TempY = TempY + 5
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
            TempY = TempY + 5
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(64), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(POS_Printer.LNumInv, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            Else
                If xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(65), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.LNumInv, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(65), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.LNumInv, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            End If
            TempY = TempY + 5
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
            TempY = TempY + 5
        End If
        TempY = TempY + 5
        ' From here, each customer detail pairs a caption and value on one row, choosing caption
        ' index and edge from InvLang and xLang as on the cashier slip.
        If POS_Printer.Check(11) And POS_Printer.CCode <> "" Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(66), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(POS_Printer.CCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            Else
                If xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(67), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CCode, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(67), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            End If
        End If
        If POS_Printer.Check(12) And POS_Printer.CName <> "" Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(68), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ' A long customer name moves down to its own row below the caption: more than 20
                ' characters with InvLang, more than 30 otherwise. Without this, the right-aligned
                ' value would run into the caption.
                If Len(POS_Printer.CName) > 20 Then TempY = TempY + H
                e.Graphics.DrawString(POS_Printer.CName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            Else
                If xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(69), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    If Len(POS_Printer.CName) > 30 Then TempY = TempY + H
                    e.Graphics.DrawString(POS_Printer.CName, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(69), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    If Len(POS_Printer.CName) > 30 Then TempY = TempY + H
                    e.Graphics.DrawString(POS_Printer.CName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            End If
        End If
        ' Phone uses captions 70 and 71 and the same layout as the code rows.
        If POS_Printer.Check(14) And POS_Printer.CPhone <> "" Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(70), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(POS_Printer.CPhone, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            Else
                If xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(71), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CPhone, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(71), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CPhone, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            End If
        End If
        ' The address gets a fixed 40-unit-high box and 40 units of advance. It is right-aligned
        ' with InvLang or xLang 0 and left-aligned with xLang 1.
        If POS_Printer.Check(13) And POS_Printer.CAddress <> "" Then
            If POS_Printer.InvLang Or xLang = 0 Then
                e.Graphics.DrawString(POS_Printer.CAddress, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 40), StrFormat)
                TempY = TempY + 40
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(POS_Printer.CAddress, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 40), StrFormat)
                TempY = TempY + 40
            End If
        End If
        ' The customer VAT number is left off order slips.
        If POS_Printer.Check(15) And POS_Printer.CVAT <> "" And Not POS_Printer.Order Then
            If POS_Printer.InvLang Then
                e.Graphics.DrawString(TAdditional13(72), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(POS_Printer.CVAT, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            Else
                If xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(73), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CVAT, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(73), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    e.Graphics.DrawString(POS_Printer.CVAT, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            End If
        End If
        ' An order slip uses two boxed columns: the name column (x in DGWidth(2), width
        ' DGWidth(17)) and one more (x in DGWidth(3), width DGWidth(18)). xLang 0 puts the narrow
        ' column at the left margin, xLang 1 puts it at the right. For PaperSize 280 and
        ' DGWidth(18) of 40, xLang 0 gives x 5 and 45 with a name width of 230; xLang 1 gives the
        ' name at 5, width 230, and the other column at 235.
        If POS_Printer.Order Then
            If xLang = 0 Then
                TempX = 5
                POS_Printer.DGWidth(3) = TempX
                TempX = TempX + POS_Printer.DGWidth(18)
                POS_Printer.DGWidth(2) = TempX
                POS_Printer.DGWidth(17) = TempW - TempX - 5
            ElseIf xLang = 1 Then
                TempX = 5
                POS_Printer.DGWidth(2) = TempX
                POS_Printer.DGWidth(17) = TempW - POS_Printer.DGWidth(18) - 10
                TempX = TempX + POS_Printer.DGWidth(17)
                POS_Printer.DGWidth(3) = TempX
            End If
            ' H is assigned directly as the header box height. It is 40 when InvLang stacks two
            ' 20-unit caption rows and 20 otherwise. The boxes are drawn before the MyFont calls
            ' below reset H.
            If POS_Printer.InvLang Then H = 40 Else H = 20
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H))
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), H))
            ' Captions 0 to 1 print for xLang 0 or InvLang, and captions 4 to 5 for xLang 1 or
            ' InvLang, so InvLang fills both halves of the 40-unit box.
            If xLang = 0 Or POS_Printer.InvLang Then
                e.Graphics.DrawString(POS_Printer.DGHeader(0), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(1), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                TempY = TempY + 20
            End If
            If xLang = 1 Or POS_Printer.InvLang Then
                e.Graphics.DrawString(POS_Printer.DGHeader(4), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(5), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                TempY = TempY + 20
            End If
        Else
            ' Four boxed columns. Widths are in DGWidth(17) to (20) and x positions in DGWidth(2)
            ' to (5); position n goes with width n + 15. xLang 0 starts with column 20 at the left
            ' margin, so the name column ends at the right edge; xLang 1 starts with the name
            ' column. For PaperSize 280 and widths 40, 50 and 60 for 18, 19 and 20, xLang 0 gives
            ' x 5, 65, 115 and 155 for columns 5, 4, 3 and 2 with a name width of 120. xLang 1
            ' gives the name at 5 with width 120, then 125, 165 and 215.
            If POS_Printer.InvLine Then
                If xLang = 0 Then
                    TempX = 5
                    POS_Printer.DGWidth(5) = TempX
                    TempX = TempX + POS_Printer.DGWidth(20)
                    POS_Printer.DGWidth(4) = TempX
                    TempX = TempX + POS_Printer.DGWidth(19)
                    POS_Printer.DGWidth(3) = TempX
                    TempX = TempX + POS_Printer.DGWidth(18)
                    POS_Printer.DGWidth(2) = TempX
                    POS_Printer.DGWidth(17) = TempW - TempX - 5
                Else
                    If xLang = 1 Then
                        TempX = 5
                        POS_Printer.DGWidth(2) = TempX
                        POS_Printer.DGWidth(17) = TempW - POS_Printer.DGWidth(18) - POS_Printer.DGWidth(19) - POS_Printer.DGWidth(20) - 10
                        TempX = TempX + POS_Printer.DGWidth(17)
                        POS_Printer.DGWidth(3) = TempX
                        TempX = TempX + POS_Printer.DGWidth(18)
                        POS_Printer.DGWidth(4) = TempX
                        TempX = TempX + POS_Printer.DGWidth(19)
                        POS_Printer.DGWidth(5) = TempX
                    End If
                End If
                ' As in the order layout, the boxes use the directly assigned H (40 or 20) before
                ' the caption draws overwrite it.
                If POS_Printer.InvLang Then H = 40 Else H = 20
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H))
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), H))
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), H))
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H))
                If xLang = 0 Or POS_Printer.InvLang Then
                    e.Graphics.DrawString(POS_Printer.DGHeader(0), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                    e.Graphics.DrawString(POS_Printer.DGHeader(1), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                    e.Graphics.DrawString(POS_Printer.DGHeader(2), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), 20), StrFormat)
                    e.Graphics.DrawString(POS_Printer.DGHeader(3), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), 20), StrFormat)
                    TempY = TempY + 20
                End If
                If xLang = 1 Or POS_Printer.InvLang Then
                    e.Graphics.DrawString(POS_Printer.DGHeader(4), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                    e.Graphics.DrawString(POS_Printer.DGHeader(5), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                    e.Graphics.DrawString(POS_Printer.DGHeader(6), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), 20), StrFormat)
                    e.Graphics.DrawString(POS_Printer.DGHeader(7), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), 20), StrFormat)
                    TempY = TempY + 20
                End If
            Else
                ' The layout without boxes uses the left-to-right order in every language.
                ' DGWidth(1) starts a column of width DGWidth(16) at the name column's left edge.
                ' DGWidth(6) is placed so that a column of width DGWidth(21) ends where the name
                ' column ends.
                TempX = 5
                POS_Printer.DGWidth(1) = TempX
                POS_Printer.DGWidth(2) = TempX
                POS_Printer.DGWidth(17) = TempW - POS_Printer.DGWidth(18) - POS_Printer.DGWidth(19) - POS_Printer.DGWidth(20) - 10
                TempX = TempX + POS_Printer.DGWidth(17)
                POS_Printer.DGWidth(3) = TempX
                TempX = TempX + POS_Printer.DGWidth(18)
                POS_Printer.DGWidth(4) = TempX
                TempX = TempX + POS_Printer.DGWidth(19)
                POS_Printer.DGWidth(5) = TempX
                POS_Printer.DGWidth(6) = POS_Printer.DGWidth(1) + POS_Printer.DGWidth(17) - POS_Printer.DGWidth(21)
                ' A stored width of 1 means the width comes from the page: entry 24 becomes TempW
                ' − 20 and entry 25 becomes TempW − 10. The result is written back into DGWidth,
                ' so later calls see the computed width instead of 1.
                If POS_Printer.DGWidth(24) = 1 Then POS_Printer.DGWidth(24) = TempW - 20
                If POS_Printer.DGWidth(25) = 1 Then POS_Printer.DGWidth(25) = TempW - 10
                ' The four caption positions for the per-line details chain from the left margin,
                ' using widths 22, 23 and 26 as the steps. Entry 27 is the last caption's width.
                POS_Printer.DGWidth(7) = POS_Printer.DGWidth(1)
                POS_Printer.DGWidth(8) = POS_Printer.DGWidth(7) + POS_Printer.DGWidth(22)
                POS_Printer.DGWidth(11) = POS_Printer.DGWidth(8) + POS_Printer.DGWidth(23)
                POS_Printer.DGWidth(12) = POS_Printer.DGWidth(11) + POS_Printer.DGWidth(26)
                ' Without boxes, the two caption rows are framed by a rule above and a rule below.
                ' Both rows print whatever the language.
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
                e.Graphics.DrawString(POS_Printer.DGHeader(0), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(1), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(2), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(3), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), 20), StrFormat)
                TempY = TempY + 20
                e.Graphics.DrawString(POS_Printer.DGHeader(4), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(5), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(6), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), 20), StrFormat)
                e.Graphics.DrawString(POS_Printer.DGHeader(7), MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), 20), StrFormat)
                TempY = TempY + 20
                e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
            End If
        End If
        ' TempDG rows print in order, and rows with an empty column 2 are skipped. ArrayID can be
        ' moved forward inside the body to consume attached 'X' rows; VB's For then continues from
        ' the changed value.
        With TempDG
            For ArrayID = 0 To .RowCount - 1
                ' Order-slip row: the text of columns 23 and 3 fills a 30-high name cell, and
                ' column 8 fills the second cell. TempH adds up the row's total height so that the
                ' boxes drawn at the end enclose every sub-line.
                If .Item(2, ArrayID).Value <> "" And POS_Printer.Order Then
                    If xLang = 0 And POS_Printer.Check(17) Then
                        e.Graphics.DrawString(.Item(23, ArrayID).Value & " " & .Item(3, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 30), StrFormat)
                    ElseIf xLang = 1 And POS_Printer.Check(17) Then
                        e.Graphics.DrawString(.Item(23, ArrayID).Value & " " & .Item(3, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 30), StrFormat)
                    End If
                    If POS_Printer.Check(18) Then e.Graphics.DrawString(.Item(8, ArrayID).Value, MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 30), StrFormat)
                    If POS_Printer.Check(17) Or POS_Printer.Check(18) Then
                        TempH = 30
                        TempY = TempY + 30
                    Else
                        TempH = 0
                    End If
                    ' A non-empty column 20 with flag 24 adds a 20-high line under the name. xLang
                    ' 0 aligns it to the left edge and other values to the right.
                    If .Item(20, ArrayID).Value <> "" And POS_Printer.Check(24) Then
                        If xLang = 0 Then
                            e.Graphics.DrawString(.Item(20, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                        Else
                            e.Graphics.DrawString(.Item(20, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                        End If
                        TempH = TempH + 20
                        TempY = TempY + 20
                    End If
                    ' Either a scale barcode is drawn (column 4 with ViewBC) or the column 16 text
                    ' (flag 25), never both. The barcode takes priority when both conditions hold.
                    If (.Item(4, ArrayID).Value <> "" And POS_Printer.ViewBC) Or (.Item(16, ArrayID).Value <> "" And POS_Printer.Check(25)) Then
                        If .Item(4, ArrayID).Value <> "" And POS_Printer.ViewBC Then
                            Dim TempCode As String = ""
                            Dim TempPrice As Double = 0
                            ' The barcode digits are assembled from the Users_Scale settings. They
                            ' are the prefix Users_ScaleBN, zeros up to position ScalePF, the item
                            ' code, zeros up to ScaleWF, then the value scaled to ScaleDigits
                            ' decimals and left-padded to ScaleWL. Example: prefix '2', BL 1, PF
                            ' 3, PT 5, WF 9, WL 5, code '12345', value 1.25 and ScaleDigits 3 give
                            ' '2' + '0' + '12345' + '0' + '01250', which is '2012345001250'.
                            TempCode = Users_ScaleBN
                            ' A For loop whose start exceeds its end runs zero times, so no
                            ' padding is added when the prefix already reaches ScalePF.
                            For k As Integer = Users_ScaleBL + 1 To Users_ScalePF - 1
                                TempCode = TempCode & "0"
                            Next
                            TempCode = TempCode & .Item(4, ArrayID).Value
                            For k As Integer = (Users_ScalePF + Users_ScalePT) To Users_ScaleWF - 1
                                TempCode = TempCode & "0"
                            Next
                            ' Users_ScaleType 0 encodes column 8; any other type encodes column
                            ' 14.
                            If Users_ScaleType = 0 Then
                                TempPrice = Val(.Item(8, ArrayID).Value)
                            Else
                                TempPrice = Val(.Item(14, ArrayID).Value)
                            End If
                            ' Scaling turns the value into a whole number: 1.25 with 2 digits
                            ' becomes 125. A ScaleDigits outside 0 to 3 matches no case, so the
                            ' value is neither scaled nor rounded.
                            Select Case Users_ScaleDigits
                                Case 0 : TempPrice = Math.Round(TempPrice)
                                Case 1 : TempPrice = Math.Round(TempPrice * 10)
                                Case 2 : TempPrice = Math.Round(TempPrice * 100)
                                Case 3 : TempPrice = Math.Round(TempPrice * 1000)
                            End Select
                            ' Padding happens only when the number is shorter than ScaleWL; a
                            ' longer number is appended whole.
                            For k As Integer = 1 To (Users_ScaleWL - Len(TempPrice.ToString))
                                TempCode = TempCode & "0"
                            Next
                            TempCode = TempCode & TempPrice.ToString
                            ' Code 39 of the assembled digits, stretched into the name cell at 50
                            ' units high.
                            Dim BarPB As PictureBox = Create_BarCode("", "", "", "", "", "", "", TempCode, "", "", "", "", False, False, "")
                            e.Graphics.DrawImage(BarPB.Image, POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 50)
                            ' The bitmap and its PictureBox are disposed right after drawing,
                            ' since a new pair is created for every item row.
                            BarPB.Image.Dispose()
                            BarPB.Dispose()
                            TempH = TempH + 50
                            TempY = TempY + 50
                        ElseIf .Item(16, ArrayID).Value <> "" And POS_Printer.Check(25) Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(.Item(16, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                            Else
                                e.Graphics.DrawString(.Item(16, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                            End If
                            TempH = TempH + 20
                            TempY = TempY + 20
                        End If
                    End If
                    ' The boxes are drawn last, starting at TempY − TempH, so they span the main
                    ' line and every extra line. A row with nothing shown gets no box.
                    If TempH > 0 Then
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(2), TempY - TempH, POS_Printer.DGWidth(17), TempH))
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(3), TempY - TempH, POS_Printer.DGWidth(18), TempH))
                    End If
                ' Boxed invoice row with four cells, 30 units high, that can grow with the extra
                ' lines and attached rows below.
                ElseIf .Item(2, ArrayID).Value <> "" And POS_Printer.InvLine Then
                    If xLang = 0 And POS_Printer.Check(17) Then
                        e.Graphics.DrawString(.Item(23, ArrayID).Value & " " & .Item(3, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 30), StrFormat)
                    ElseIf xLang = 1 And POS_Printer.Check(17) Then
                        e.Graphics.DrawString(.Item(23, ArrayID).Value & " " & .Item(3, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 30), StrFormat)
                    End If
                    If POS_Printer.Check(18) Then
                        ' When DGWidth(21) is non-zero, the second cell is split: column 8 fills
                        ' the top 15 units and column 9 the lower 15, with width DGWidth(21).
                        If POS_Printer.DGWidth(21) = 0 Then
                            e.Graphics.DrawString(.Item(8, ArrayID).Value, MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 30), StrFormat)
                        Else
                            e.Graphics.DrawString(.Item(8, ArrayID).Value, MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 15), StrFormat)
                            e.Graphics.DrawString(.Item(9, ArrayID).Value, MyFont(11), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY + 15, POS_Printer.DGWidth(21), 15), StrFormat)
                        End If
                    End If
                    If POS_Printer.Check(19) Then e.Graphics.DrawString(.Item(11, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), 30), StrFormat)
                    If POS_Printer.Check(20) Then e.Graphics.DrawString(.Item(15, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), 30), StrFormat)
                    ' The 30-unit base height is counted only when at least one of the four cells
                    ' was enabled.
                    If POS_Printer.Check(17) Or POS_Printer.Check(18) Or POS_Printer.Check(19) Or POS_Printer.Check(20) Then
                        TempH = 30
                        TempY = TempY + 30
                    Else
                        TempH = 0
                    End If
                    If .Item(20, ArrayID).Value <> "" And POS_Printer.Check(24) Then
                        If xLang = 0 Then
                            e.Graphics.DrawString(.Item(20, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                        Else
                            e.Graphics.DrawString(.Item(20, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                        End If
                        TempH = TempH + 20
                        TempY = TempY + 20
                    End If
                    If .Item(16, ArrayID).Value <> "" And POS_Printer.Check(25) Then
                        If xLang = 0 Then
                            e.Graphics.DrawString(.Item(16, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                        Else
                            e.Graphics.DrawString(.Item(16, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                        End If
                        TempH = TempH + 20
                        TempY = TempY + 20
                    End If
                    ' Following rows whose column 2 is non-empty and whose column 23 is 'X' are
                    ' attached sub-lines, and each adds 20 units inside this row's boxes. The scan
                    ' stops at the first row that is not attached and sets ArrayID to the row
                    ' before it, so the outer Next lands on that row. If the grid ends during the
                    ' run, ArrayID becomes the last row and the outer loop finishes.
                    If ArrayID + 1 <= .RowCount - 1 Then
                        If .Item(2, ArrayID + 1).Value <> "" And .Item(23, ArrayID + 1).Value = "X" Then
                            For k As Integer = ArrayID + 1 To .RowCount - 1
                                If .Item(2, k).Value <> "" And .Item(23, k).Value = "X" Then
                                    If xLang = 0 And POS_Printer.Check(17) Then
                                        e.Graphics.DrawString(.Item(23, k).Value & " " & .Item(3, k).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                                    ElseIf xLang = 1 And POS_Printer.Check(17) Then
                                        e.Graphics.DrawString(.Item(23, k).Value & " " & .Item(3, k).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), 20), StrFormat)
                                    End If
                                    If POS_Printer.Check(18) Then e.Graphics.DrawString(.Item(8, k).Value, MyFont(10), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                                    If POS_Printer.Check(17) Or POS_Printer.Check(18) Then
                                        TempH = TempH + 20
                                        TempY = TempY + 20
                                    End If
                                Else
                                    ArrayID = k - 1
                                    Exit For
                                End If
                                If k = .RowCount - 1 Then
                                    ArrayID = k
                                End If
                            Next
                        End If
                    End If
                    ' As in the order layout, all four cell borders are drawn from TempY − TempH,
                    ' around the full accumulated height.
                    If TempH > 0 Then
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(2), TempY - TempH, POS_Printer.DGWidth(17), TempH))
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(3), TempY - TempH, POS_Printer.DGWidth(18), TempH))
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(4), TempY - TempH, POS_Printer.DGWidth(19), TempH))
                        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(POS_Printer.DGWidth(5), TempY - TempH, POS_Printer.DGWidth(20), TempH))
                    End If
                ' Row without cell boxes. The first line is 20 high, or 30 when the name is the
                ' only text on it (neither flag 16 nor 21 set). When flag 16 or 21 fills that
                ' line, the name moves to its own 30-high line starting at x 15.
                ElseIf .Item(2, ArrayID).Value <> "" And Not POS_Printer.InvLine Then
                    TempH = 20
                    ' Column 2 sits in the DGWidth(16)-wide cell at the left margin, and column 9
                    ' in the DGWidth(21) cell at the right end of the name area.
                    If POS_Printer.Check(16) Then e.Graphics.DrawString(.Item(2, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(1), TempY, POS_Printer.DGWidth(16), TempH), StrFormat)
                    If POS_Printer.Check(21) Then e.Graphics.DrawString(.Item(9, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(6), TempY, POS_Printer.DGWidth(21), TempH), StrFormat)
                    If Not POS_Printer.Check(16) And Not POS_Printer.Check(21) And POS_Printer.Check(17) Then
                        TempH = 30
                        e.Graphics.DrawString(.Item(23, ArrayID).Value & " " & .Item(3, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), TempH), StrFormat)
                    End If
                    ' Column 8 uses code 1, 8pt bold against the right edge of its cell; columns
                    ' 11 and 15 use code 0.
                    If POS_Printer.Check(18) Then e.Graphics.DrawString(.Item(8, ArrayID).Value, MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(3), TempY, POS_Printer.DGWidth(18), TempH), StrFormat)
                    If POS_Printer.Check(19) Then e.Graphics.DrawString(.Item(11, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), TempH), StrFormat)
                    If POS_Printer.Check(20) Then e.Graphics.DrawString(.Item(15, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), TempH), StrFormat)
                    ' The row advances by TempH only when at least one field was printed on the
                    ' first line. This condition mirrors the draw conditions above it.
                    If POS_Printer.Check(16) Or POS_Printer.Check(21) Or (Not POS_Printer.Check(16) And Not POS_Printer.Check(21) And POS_Printer.Check(17)) Or POS_Printer.Check(18) Or POS_Printer.Check(19) Or POS_Printer.Check(20) Then TempY = TempY + TempH
                    ' Example: with flags 16 and 17 on, TempH stays 20, so column 2 prints on the
                    ' first line and the name on a second line of width DGWidth(24).
                    If TempH = 20 And POS_Printer.Check(17) Then
                        e.Graphics.DrawString(.Item(23, ArrayID).Value & " " & .Item(3, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(15, TempY, POS_Printer.DGWidth(24), 30), StrFormat)
                        TempY = TempY + 30
                    End If
                    ' The extra lines for columns 20 and 16 start at the margin (x 5) and use the
                    ' page-derived widths 24 and 25.
                    If .Item(20, ArrayID).Value <> "" And POS_Printer.Check(24) Then
                        e.Graphics.DrawString(.Item(20, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(5, TempY, POS_Printer.DGWidth(24), 20), StrFormat)
                        TempY = TempY + 20
                    End If
                    If .Item(16, ArrayID).Value <> "" And POS_Printer.Check(25) Then
                        e.Graphics.DrawString(.Item(16, ArrayID).Value, MyFont(10), Brushes.Black, New RectangleF(5, TempY, POS_Printer.DGWidth(25), 20), StrFormat)
                        TempY = TempY + 20
                    End If
                    ' The detail captions share one 20-high row at positions 7, 8, 11 and 12.
                    ' Columns 10 and 12 appear only when non-zero and carry a '%' sign; columns 17
                    ' and 18 appear only when those grid columns are visible.
                    If Val(.Item(10, ArrayID).Value) <> 0 And POS_Printer.Check(22) Then e.Graphics.DrawString(TAdditional13(74) & ": " & Val(.Item(10, ArrayID).Value) & "%", MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(7), TempY, POS_Printer.DGWidth(22), 20), StrFormat)
                    If Val(.Item(12, ArrayID).Value) <> 0 And POS_Printer.Check(23) Then e.Graphics.DrawString(TAdditional13(75) & ": " & Val(.Item(12, ArrayID).Value) & "%", MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(8), TempY, POS_Printer.DGWidth(23), 20), StrFormat)
                    If .Columns(17).Visible And POS_Printer.Check(26) Then e.Graphics.DrawString(TAdditional13(76) & ": " & .Item(17, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(11), TempY, POS_Printer.DGWidth(26), 20), StrFormat)
                    If .Columns(18).Visible And POS_Printer.Check(27) Then e.Graphics.DrawString(TAdditional13(77) & ": " & .Item(18, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(12), TempY, POS_Printer.DGWidth(27), 20), StrFormat)
                    ' That shared row advances only if at least one of the four captions was
                    ' drawn.
                    If (Val(.Item(10, ArrayID).Value) <> 0 And POS_Printer.Check(22)) Or (Val(.Item(12, ArrayID).Value) <> 0 And POS_Printer.Check(23)) Or (.Columns(17).Visible And POS_Printer.Check(26)) Or (.Columns(18).Visible And POS_Printer.Check(27)) Then TempY = TempY + 20
                    ' Attached 'X' rows print column 8 at the left margin and the name to its
                    ' right, and they are skipped by the same ArrayID adjustment as in the boxed
                    ' layout.
                    If ArrayID + 1 <= .RowCount - 1 Then
                        If .Item(2, ArrayID + 1).Value <> "" And .Item(23, ArrayID + 1).Value = "X" Then
                            For k As Integer = ArrayID + 1 To .RowCount - 1
                                If .Item(2, k).Value <> "" And .Item(23, k).Value = "X" Then
                                    If POS_Printer.Check(18) Then e.Graphics.DrawString(.Item(8, k).Value, MyFont(10), Brushes.Black, New RectangleF(5, TempY, POS_Printer.DGWidth(18), 20), StrFormat)
                                    If POS_Printer.Check(17) Then e.Graphics.DrawString(.Item(23, k).Value & " " & .Item(3, k).Value, MyFont(5), Brushes.Black, New RectangleF(5 + POS_Printer.DGWidth(18), TempY, TempW - POS_Printer.DGWidth(18) - 5, 20), StrFormat)
                                    If POS_Printer.Check(17) Or POS_Printer.Check(18) Then
                                        TempH = TempH + 20
                                        TempY = TempY + 20
                                    End If
                                Else
                                    ArrayID = k - 1
                                    Exit For
                                End If
                                If k = .RowCount - 1 Then
                                    ArrayID = k
                                End If
                            Next
                        End If
                    End If
                    ' An optional grey rule separates items in this layout.
                    If POS_Printer.ItemLines Then
                        e.Graphics.DrawRectangle(Pens.Gray, New Rectangle(5, TempY, TempW - 10, 1))
                    End If
                End If
            Next
        End With
        ' Order slips end after the optional print date and notes, without totals, QR code or
        ' footers.
        If POS_Printer.Order Then
            If POS_Printer.Check(37) Then
                ' The advance uses H as set by MyFont(1) in this draw, which is 25, plus a 10-unit
                ' gap.
                e.Graphics.DrawString(POS_Printer.DatePrint, MyFont(1), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H + 10
            End If
            ' Notes get a 40-high box and 50 units of advance, which leaves a 10-unit gap after
            ' them.
            If POS_Printer.Check(39) And POS_Printer.Notes <> "" Then
                If POS_Printer.InvLang Or xLang = 0 Then
                    e.Graphics.DrawString(POS_Printer.Notes, MyFont(1), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 40), StrFormat)
                    TempY = TempY + 50
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(POS_Printer.Notes, MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 40), StrFormat)
                    TempY = TempY + 50
                End If
            End If
            e.HasMorePages = False
        Else
            ' Totals section. Each figure is a caption on the language-dependent edge plus a
            ' right-aligned value on the same row. A zero Total, Discount, Others, tax, Pay or
            ' TAmount hides both caption and value, while flag 28's TotalAM prints even at zero.
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
            TempY = TempY + 10
            If POS_Printer.InvLang And POS_Printer.Check(28) Then
                e.Graphics.DrawString(TAdditional13(78), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(28) And xLang = 0 Then
                e.Graphics.DrawString(TAdditional13(79), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(28) And xLang = 1 Then
                e.Graphics.DrawString(TAdditional13(79), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            If POS_Printer.Check(28) Then
                e.Graphics.DrawString(NFormat(POS_Printer.TotalAM), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' Flag 29 prints Total, but only when TVAT is non-zero.
            If POS_Printer.InvLang And POS_Printer.Check(29) And Val(POS_Printer.TVAT) <> 0 Then
                e.Graphics.DrawString(TAdditional13(80), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(29) And xLang = 0 And Val(POS_Printer.TVAT) <> 0 Then
                e.Graphics.DrawString(TAdditional13(81), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(29) And xLang = 1 And Val(POS_Printer.TVAT) <> 0 Then
                e.Graphics.DrawString(TAdditional13(81), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            If POS_Printer.Check(29) And Val(POS_Printer.TVAT) <> 0 Then
                e.Graphics.DrawString(NFormat(POS_Printer.Total), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            If POS_Printer.InvLang And POS_Printer.Check(30) And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(82), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(30) And xLang = 0 And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(83), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(30) And xLang = 1 And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(83), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            If POS_Printer.Check(30) And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(NFormat(POS_Printer.Discount), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' The after-discount figure TotalAD, like the discount line before it, is shown only
            ' when Discount is non-zero.
            If POS_Printer.InvLang And POS_Printer.Check(31) And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(84), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(31) And xLang = 0 And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(85), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(31) And xLang = 1 And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(85), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            If POS_Printer.Check(31) And Val(POS_Printer.Discount) <> 0 Then
                e.Graphics.DrawString(NFormat(POS_Printer.TotalAD), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' Other charges print only under flag 32 and only when Others is non-zero.
            If POS_Printer.InvLang And POS_Printer.Check(32) And Val(POS_Printer.Others) <> 0 Then
                e.Graphics.DrawString(TAdditional13(86), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(32) And xLang = 0 And Val(POS_Printer.Others) <> 0 Then
                e.Graphics.DrawString(TAdditional13(87), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(32) And xLang = 1 And Val(POS_Printer.Others) <> 0 Then
                e.Graphics.DrawString(TAdditional13(87), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            If POS_Printer.Check(32) And Val(POS_Printer.Others) <> 0 Then
                e.Graphics.DrawString(NFormat(POS_Printer.Others), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' The tax caption embeds the rate when POS_Printer.VAT is non-zero. InvLang places
            ' 'n%' between captions 90 and 89, xLang 0 puts 'n% ' before caption 91, and xLang 1
            ' puts '(n%)' after it.
            If POS_Printer.InvLang And POS_Printer.Check(33) And Val(POS_Printer.TVAT) <> 0 Then
                If Val(POS_Printer.VAT) = 0 Then
                    e.Graphics.DrawString(TAdditional13(88), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                Else
                    e.Graphics.DrawString(TAdditional13(90) & " / " & POS_Printer.VAT & "% " & TAdditional13(89), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(33) And xLang = 0 And Val(POS_Printer.TVAT) <> 0 Then
                If Val(POS_Printer.VAT) = 0 Then
                    e.Graphics.DrawString(TAdditional13(91), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                Else
                    e.Graphics.DrawString(POS_Printer.VAT & "% " & TAdditional13(91), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(33) And xLang = 1 And Val(POS_Printer.TVAT) <> 0 Then
                If Val(POS_Printer.VAT) = 0 Then
                    e.Graphics.DrawString(TAdditional13(91), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                Else
                    e.Graphics.DrawString(TAdditional13(91) & " (" & POS_Printer.VAT & "%)", MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
            End If
            If POS_Printer.Check(33) And Val(POS_Printer.TVAT) <> 0 Then
                e.Graphics.DrawString(NFormat(POS_Printer.TVAT), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' Up to three more tax amounts, OVAT1 to OVAT3, print under the free text in TOVAT1 to
            ' TOVAT3. Each needs flag 33 and a non-zero amount.
            If POS_Printer.Check(33) And Val(POS_Printer.OVAT1) <> 0 Then
                e.Graphics.DrawString(POS_Printer.TOVAT1, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(NFormat(POS_Printer.OVAT1), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            If POS_Printer.Check(33) And Val(POS_Printer.OVAT2) <> 0 Then
                e.Graphics.DrawString(POS_Printer.TOVAT2, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(NFormat(POS_Printer.OVAT2), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            If POS_Printer.Check(33) And Val(POS_Printer.OVAT3) <> 0 Then
                e.Graphics.DrawString(POS_Printer.TOVAT3, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                e.Graphics.DrawString(NFormat(POS_Printer.OVAT3), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' The paid amount has no Check flag; it prints whenever it parses to non-zero.
            If POS_Printer.InvLang And Val(POS_Printer.Pay) <> 0 Then
                e.Graphics.DrawString(TAdditional13(92), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 0 And Val(POS_Printer.Pay) <> 0 Then
                e.Graphics.DrawString(TAdditional13(93), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            ElseIf Not POS_Printer.InvLang And xLang = 1 And Val(POS_Printer.Pay) <> 0 Then
                e.Graphics.DrawString(TAdditional13(93), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            End If
            If Val(POS_Printer.Pay) <> 0 Then
                e.Graphics.DrawString(NFormat(POS_Printer.Pay), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' The amount uses a 30-high row rather than H, fitting the 10pt bold value with room
            ' around it.
            If POS_Printer.InvLang And POS_Printer.Check(34) And Val(POS_Printer.TAmount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(94), MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 30), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(34) And xLang = 0 And Val(POS_Printer.TAmount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(95), MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 30), StrFormat)
            ElseIf Not POS_Printer.InvLang And POS_Printer.Check(34) And xLang = 1 And Val(POS_Printer.TAmount) <> 0 Then
                e.Graphics.DrawString(TAdditional13(95), MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 30), StrFormat)
            End If
            If POS_Printer.Check(34) And Val(POS_Printer.TAmount) <> 0 Then
                e.Graphics.DrawString(NFormat(POS_Printer.TAmount), MyFont(2), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 30), StrFormat)
                TempY = TempY + 30
            End If
            ' The three-row split needs PayE to be 'Debit' and at least one non-zero part.
            ' Otherwise, a non-zero Cash prints alone on one row.
            If POS_Printer.Check(35) And POS_Printer.PayE = "Debit" And (Val(POS_Printer.Cash) <> 0 Or Val(POS_Printer.Credit) <> 0 Or Val(POS_Printer.Debit) <> 0) Then
                If POS_Printer.InvLang Then
                    e.Graphics.DrawString(TAdditional13(96), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(97), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(97), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
                e.Graphics.DrawString(NFormat(POS_Printer.Cash), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H

                If POS_Printer.InvLang Then
                    e.Graphics.DrawString(TAdditional13(98), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(99), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(99), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
                e.Graphics.DrawString(NFormat(POS_Printer.Credit), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H

                If POS_Printer.InvLang Then
                    e.Graphics.DrawString(TAdditional13(100), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(101), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(101), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
                e.Graphics.DrawString(NFormat(POS_Printer.Debit), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            ElseIf POS_Printer.Check(35) And Val(POS_Printer.Cash) <> 0 Then
                If POS_Printer.InvLang Then
                    e.Graphics.DrawString(TAdditional13(102), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(103), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(103), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
                e.Graphics.DrawString(NFormat(POS_Printer.Cash), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            ' The balance prints only under flag 36 and when non-zero.
            If POS_Printer.Check(36) And Val(POS_Printer.Balance) <> 0 Then
                If POS_Printer.InvLang Then
                    e.Graphics.DrawString(TAdditional13(104), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 0 Then
                    e.Graphics.DrawString(TAdditional13(105), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                ElseIf Not POS_Printer.InvLang And xLang = 1 Then
                    e.Graphics.DrawString(TAdditional13(105), MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                End If
                e.Graphics.DrawString(NFormat(POS_Printer.Balance), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
                TempY = TempY + H
            End If
            TempY = TempY + 10
            e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
            ' The QR image is a LogoW by LogoW square, centred like the logo even when no logo
            ' file exists. Create_BarCode receives POS_Printer.QRCode as QRText, so a prepared
            ' payload is used and an empty one is built from the invoice fields.
            If POS_Printer.ViewQR Then
                TempX = (POS_Printer.PaperSize - POS_Printer.LogoW) / 2
                ImageW = POS_Printer.LogoW
                ImageH = POS_Printer.LogoW
                TempY = TempY + 10
                e.Graphics.DrawImage(Create_BarCode(POS_Printer.Header(0), POS_Printer.Header(1), POS_Printer.Header(2), POS_Printer.Header(3), POS_Printer.Header(4), POS_Printer.SDate, POS_Printer.STime, POS_Printer.NumInv, POS_Printer.TAmount, POS_Printer.Total, POS_Printer.VAT, POS_Printer.TVAT, True, False, POS_Printer.QRCode).Image, TempX, TempY, ImageW, ImageH)
                TempY = TempY + ImageH
            End If
            ' Code 39 of NumInv, inset 10 from each edge and 90 units high.
            If POS_Printer.ViewBC Then
                ImageW = POS_Printer.PaperSize - 20
                TempY = TempY + 10
                e.Graphics.DrawImage(Create_BarCode(POS_Printer.Header(0), POS_Printer.Header(1), POS_Printer.Header(2), POS_Printer.Header(3), POS_Printer.Header(4), POS_Printer.SDate, POS_Printer.STime, POS_Printer.NumInv, POS_Printer.TAmount, POS_Printer.Total, POS_Printer.VAT, POS_Printer.TVAT, False, False, POS_Printer.QRCode).Image, 10, TempY, ImageW, 90)
                TempY = TempY + 90
            End If
            ' The print date (left) and SumPrinter with caption 106 (right) share one row.
            If POS_Printer.Check(37) Then e.Graphics.DrawString(POS_Printer.DatePrint, MyFont(1), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            If POS_Printer.Check(38) Then e.Graphics.DrawString(POS_Printer.SumPrinter & " " & TAdditional13(106), MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            If POS_Printer.Check(37) Or POS_Printer.Check(38) Then TempY = TempY + H + 10
            If POS_Printer.Check(39) And POS_Printer.Notes <> "" Then
                If POS_Printer.InvLang Or xLang = 0 Then
                    e.Graphics.DrawString(POS_Printer.Notes, MyFont(1), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 40), StrFormat)
                    TempY = TempY + 50
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(POS_Printer.Notes, MyFont(6), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 40), StrFormat)
                    TempY = TempY + 50
                End If
            End If
            For ArrayID = 0 To 4
                If POS_Printer.Footer(ArrayID) <> "" Then
                    e.Graphics.DrawString(POS_Printer.Footer(ArrayID), MyFont(POS_Printer.FFont(ArrayID)), Brushes.Black, New RectangleF(5, TempY, POS_Printer.PaperSize - 10, H), StrFormat)
                    TempY = TempY + H
                End If
            Next
            e.HasMorePages = False
        End If
    End Sub
    ''' <summary>
    ''' Prints a grouped summary report from TempDG. Rows are grouped by column 3; each group gets a
    ''' heading, one line per row, and after its last row up to four signed totals read from
    ''' Stock_F. The page ends with Cash, Credit, Debit and Total from POS_Printer and a print
    ''' stamp. DGWidth(20) is widened by 20 for the layout and restored from TempWD20 at the end,
    ''' and with Resume Next that restore still runs after failing statements.
    ''' </summary>
    Public Sub Report_PrintPage_Handler2(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        On Error Resume Next
        Dim Read_Arr As New DataSet
        Dim IsLast As Boolean = False
        Dim ArrayName As String = ""
        Dim TempX, TempY, TempW As Integer
        Dim TempWD20 As Integer
        TempWD20 = POS_Printer.DGWidth(20)
        StrFormat = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        ' Right-to-left applies whenever xLang is 0, without the InvLang condition the receipt
        ' handlers use.
        If xLang = 0 Then StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        ' The logo placement matches the invoice handler, but here it is not suppressed by the
        ' Order setting.
        If IO.File.Exists(POS_Printer.FileName) Then
            TempX = (POS_Printer.PaperSize - POS_Printer.LogoW) / 2
            TempW = POS_Printer.LogoW
            H = POS_Printer.LogoH
            TempY = 10 + H
            Dim LogoImage As Image = Image.FromFile(POS_Printer.FileName)
            e.Graphics.DrawImage(LogoImage, TempX, 5, TempW, H)
            LogoImage.Dispose()
        Else
            TempY = 10
        End If
        TempW = POS_Printer.PaperSize
        Dim ArrayID As Integer
        For ArrayID = 0 To 4
            If POS_Printer.Header(ArrayID) <> "" Then
                e.Graphics.DrawString(POS_Printer.Header(ArrayID), MyFont(POS_Printer.HFont(ArrayID)), Brushes.Black, New RectangleF(5, TempY, POS_Printer.PaperSize - 10, H), StrFormat)
                TempY = TempY + H
            End If
        Next
        ' The date and the title print centred in 20-high rows below the headers.
        e.Graphics.DrawString(POS_Printer.SDate, MyFont(11), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 20), StrFormat)
        TempY = TempY + 20
        ' A fixed 265-wide frame around the title row, independent of PaperSize.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, 265, 20))
        e.Graphics.DrawString(POS_Printer.NoInv, MyFont(11), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 20), StrFormat)
        TempY = TempY + 20
        If POS_Printer.Check(3) Then e.Graphics.DrawString(POS_Printer.Shift, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(1) Then e.Graphics.DrawString(Users_PartCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(3) Or POS_Printer.Check(1) Then TempY = TempY + H
        If POS_Printer.Check(4) Then e.Graphics.DrawString(POS_Printer.SalesMan, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(2) Then e.Graphics.DrawString(Users_PartName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(4) Or POS_Printer.Check(2) Then TempY = TempY + H
        ' Widens the last column for the totals. All positions below are computed from the widened
        ' value.
        POS_Printer.DGWidth(20) += 20
        ' The column order matches the boxed invoice layout: xLang 0 starts from column 20 at the
        ' left, xLang 1 from the name column. Only these two values set positions.
        If xLang = 0 Then
            TempX = 5
            POS_Printer.DGWidth(5) = TempX
            TempY = TempY + 5
            TempX = TempX + POS_Printer.DGWidth(20)
            POS_Printer.DGWidth(4) = TempX
            TempX = TempX + POS_Printer.DGWidth(19)
            POS_Printer.DGWidth(3) = TempX
            TempX = TempX + POS_Printer.DGWidth(18)
            POS_Printer.DGWidth(2) = TempX
            POS_Printer.DGWidth(17) = TempW - TempX - 5
        ElseIf xLang = 1 Then
            TempX = 5
            POS_Printer.DGWidth(2) = TempX
            TempY = TempY + 5
            POS_Printer.DGWidth(17) = TempW - POS_Printer.DGWidth(18) - POS_Printer.DGWidth(19) - POS_Printer.DGWidth(20) - 10
            TempX = TempX + POS_Printer.DGWidth(17)
            POS_Printer.DGWidth(3) = TempX
            TempX = TempX + POS_Printer.DGWidth(18)
            POS_Printer.DGWidth(4) = TempX
            TempX = TempX + POS_Printer.DGWidth(19)
            POS_Printer.DGWidth(5) = TempX
        End If
        With TempDG
            For ArrayID = 0 To .RowCount - 1
                ' A heading prints whenever column 3 differs from the previous row's value. The
                ' grid must be ordered by that column for each group to appear once; a name split
                ' across two runs gets two headings and two full sets of totals. ArrayName starts
                ' empty, so the first row opens a group unless its column 3 is empty.
                If ArrayName <> .Item(3, ArrayID).Value Then
                    ArrayName = .Item(3, ArrayID).Value
                    If xLang = 0 Then
                        e.Graphics.DrawString(.Item(3, ArrayID).Value, MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                    ElseIf xLang = 1 Then
                        e.Graphics.DrawString(.Item(3, ArrayID).Value, MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                    End If
                    TempY = TempY + H
                End If
                ' Each row prints column 0 in the name column, and optionally column 1 and column
                ' 2 in the third and fourth columns.
                If xLang = 0 Then
                    e.Graphics.DrawString(.Item(0, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(.Item(0, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                End If
                If POS_Printer.Check(18) Then e.Graphics.DrawString(.Item(1, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), H), StrFormat)
                If POS_Printer.Check(20) Then e.Graphics.DrawString(.Item(2, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                TempY = TempY + H
                ' A group ends at the last grid row or where the next row's column 3 differs.
                If ArrayID + 1 = .RowCount Then
                    IsLast = True
                Else
                    If ArrayName <> .Item(3, ArrayID + 1).Value Then
                        IsLast = True
                    Else
                        IsLast = False
                    End If
                End If
                If IsLast Then
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
                    If DatabaseType = 1 Then
                        ' Group totals sum SolNet, SolH, MVAT and SolOther over Stock_F, adding
                        ' rows with CodeInv 7 and subtracting all others. The rows are limited by
                        ' the shared tWhere, which must already contain a WHERE clause because '
                        ' And' is appended, and by NoInv or NoInvE equal to the group name with
                        ' quotes doubled. DatabaseType 1 uses IIf syntax, any other type CASE
                        ' WHEN. Two CodeInv 7 rows of 100 and 50 plus another row of 30 give
                        ' STotal 120.
                        Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther From Stock_F" & tWhere & " And ([NoInv] = '" & Replace(ArrayName, "'", "''") & "' Or [NoInvE] = '" & Replace(ArrayName, "'", "''") & "')", "Stock_F", Read_Arr)
                    Else
                        Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther From Stock_F" & tWhere & " And ([NoInv] = '" & Replace(ArrayName, "'", "''") & "' Or [NoInvE] = '" & Replace(ArrayName, "'", "''") & "')", "Stock_F", Read_Arr)
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        ' Each total prints only when it is non-zero after rounding to
                        ' Users_Digits; for example, 0.004 with two digits is hidden. Captions
                        ' come from TWarehouses12 entries 14 to 17.
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("SSolH").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(14), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(14), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("SSolH").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("SMVAT").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(15), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(15), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("SMVAT").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("SSolOther").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(16), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(16), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("SSolOther").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(17), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(17), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("STotal").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    ' Clearing the DataSet keeps this group's rows from being read as the next
                    ' group's totals if that query returns nothing.
                    Read_Arr.Clear()
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
                End If
            Next
        End With
        ' After the groups, the closing Cash, Credit and Debit rows print only when non-zero, each
        ' with its caption from TWarehouses12 11 to 13.
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        If Val(POS_Printer.Cash) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(11), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(11), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Cash), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        If Val(POS_Printer.Credit) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(12), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(12), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Credit), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        If Val(POS_Printer.Debit) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(13), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(13), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Debit), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        ' A rule closes the payment block only if at least one of its rows printed.
        If Val(POS_Printer.Cash) <> 0 Or Val(POS_Printer.Credit) <> 0 Or Val(POS_Printer.Debit) <> 0 Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        ' The grand Total reuses caption 17 from the group totals.
        If Val(POS_Printer.Total) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(17), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(17), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Total), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        If Val(POS_Printer.Total) <> 0 Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        ' The stamp combines the current short date and time with Users_UserName, and is built in
        ' the shared gStr. It and the '******' end marker are drawn in 265-wide boxes at and below
        ' TempY.
        gStr = Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & Users_UserName
        e.Graphics.DrawString(gStr, MyFont(11), Brushes.Black, New RectangleF(5, TempY, 265, 20), StrFormat)
        e.Graphics.DrawString("******", MyFont(11), Brushes.Black, New RectangleF(5, TempY + 20, 265, 20), StrFormat)
        e.HasMorePages = False
        ' Restores the width widened at the start, so the stored setting is unchanged for the next
        ' print.
        POS_Printer.DGWidth(20) = TempWD20
    End Sub
    ''' <summary>
    ''' Prints the same grouped report as Report_PrintPage_Handler2, but groups TempDG by column 6.
    ''' The row text comes from column 2 and the two figure columns from 4 and 5. The group name
    ''' again filters Stock_F through NoInv or NoInvE, and DGWidth(20) is widened and restored the
    ''' same way.
    ''' </summary>
    Public Sub Report_PrintPage_Handler3(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        On Error Resume Next
        Dim Read_Arr As New DataSet
        Dim IsLast As Boolean = False
        Dim ArrayName As String = ""
        Dim TempX, TempY, TempW As Integer
        Dim TempWD20 As Integer
        TempWD20 = POS_Printer.DGWidth(20)
        StrFormat = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        If xLang = 0 Then StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        If IO.File.Exists(POS_Printer.FileName) Then
            TempX = (POS_Printer.PaperSize - POS_Printer.LogoW) / 2
            TempW = POS_Printer.LogoW
            H = POS_Printer.LogoH
            TempY = 10 + H
            Dim LogoImage As Image = Image.FromFile(POS_Printer.FileName)
            e.Graphics.DrawImage(LogoImage, TempX, 5, TempW, H)
            LogoImage.Dispose()
        Else
            TempY = 10
        End If
        TempW = POS_Printer.PaperSize
        Dim ArrayID As Integer
        For ArrayID = 0 To 4
            If POS_Printer.Header(ArrayID) <> "" Then
                e.Graphics.DrawString(POS_Printer.Header(ArrayID), MyFont(POS_Printer.HFont(ArrayID)), Brushes.Black, New RectangleF(5, TempY, POS_Printer.PaperSize - 10, H), StrFormat)
                TempY = TempY + H
            End If
        Next
        e.Graphics.DrawString(POS_Printer.SDate, MyFont(11), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 20), StrFormat)
        TempY = TempY + 20
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, 265, 20))
        e.Graphics.DrawString(POS_Printer.NoInv, MyFont(11), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 20), StrFormat)
        TempY = TempY + 20
        If POS_Printer.Check(3) Then e.Graphics.DrawString(POS_Printer.Shift, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(1) Then e.Graphics.DrawString(Users_PartCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(3) Or POS_Printer.Check(1) Then TempY = TempY + H
        If POS_Printer.Check(4) Then e.Graphics.DrawString(POS_Printer.SalesMan, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(2) Then e.Graphics.DrawString(Users_PartName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(4) Or POS_Printer.Check(2) Then TempY = TempY + H
        ' Same temporary widening as the other report; TempWD20 holds the original for the restore
        ' at the end.
        POS_Printer.DGWidth(20) += 20
        If xLang = 0 Then
            TempX = 5
            POS_Printer.DGWidth(5) = TempX
            TempY = TempY + 5
            TempX = TempX + POS_Printer.DGWidth(20)
            POS_Printer.DGWidth(4) = TempX
            TempX = TempX + POS_Printer.DGWidth(19)
            POS_Printer.DGWidth(3) = TempX
            TempX = TempX + POS_Printer.DGWidth(18)
            POS_Printer.DGWidth(2) = TempX
            POS_Printer.DGWidth(17) = TempW - TempX - 5
        ElseIf xLang = 1 Then
            TempX = 5
            POS_Printer.DGWidth(2) = TempX
            TempY = TempY + 5
            POS_Printer.DGWidth(17) = TempW - POS_Printer.DGWidth(18) - POS_Printer.DGWidth(19) - POS_Printer.DGWidth(20) - 10
            TempX = TempX + POS_Printer.DGWidth(17)
            POS_Printer.DGWidth(3) = TempX
            TempX = TempX + POS_Printer.DGWidth(18)
            POS_Printer.DGWidth(4) = TempX
            TempX = TempX + POS_Printer.DGWidth(19)
            POS_Printer.DGWidth(5) = TempX
        End If
        With TempDG
            For ArrayID = 0 To .RowCount - 1
                ' Group changes are detected on column 6, so rows must be contiguous by that
                ' column for each group to print once.
                If ArrayName <> .Item(6, ArrayID).Value Then
                    ArrayName = .Item(6, ArrayID).Value
                    If xLang = 0 Then
                        e.Graphics.DrawString(.Item(6, ArrayID).Value, MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                    Else
                        If xLang = 1 Then
                            e.Graphics.DrawString(.Item(6, ArrayID).Value, MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                        End If
                    End If
                    TempY = TempY + H
                End If
                ' Column 2 is the row text here, with code 0 or 5 by language.
                If xLang = 0 Then
                    e.Graphics.DrawString(.Item(2, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                ElseIf xLang = 1 Then
                    e.Graphics.DrawString(.Item(2, ArrayID).Value, MyFont(5), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                End If
                If POS_Printer.Check(18) Then e.Graphics.DrawString(.Item(4, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(4), TempY, POS_Printer.DGWidth(19), H), StrFormat)
                If POS_Printer.Check(20) Then e.Graphics.DrawString(.Item(5, ArrayID).Value, MyFont(0), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                TempY = TempY + H
                ' End-of-group test on column 6, matching the heading test above.
                If ArrayID + 1 = .RowCount Then
                    IsLast = True
                Else
                    If ArrayName <> .Item(6, ArrayID + 1).Value Then
                        IsLast = True
                    Else
                        IsLast = False
                    End If
                End If
                If IsLast Then
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
                    ' The totals query is identical to the other report's; only the group name it
                    ' filters on comes from column 6.
                    If DatabaseType = 1 Then
                        Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther From Stock_F" & tWhere & " And ([NoInv] = '" & Replace(ArrayName, "'", "''") & "' Or [NoInvE] = '" & Replace(ArrayName, "'", "''") & "')", "Stock_F", Read_Arr)
                    Else
                        Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther From Stock_F" & tWhere & " And ([NoInv] = '" & Replace(ArrayName, "'", "''") & "' Or [NoInvE] = '" & Replace(ArrayName, "'", "''") & "')", "Stock_F", Read_Arr)
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("SSolH").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(14), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(14), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("SSolH").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("SMVAT").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(15), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(15), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("SMVAT").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("SSolOther").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(16), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(16), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("SSolOther").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    If Read_Arr.Tables("Stock_F").Rows.Count > 0 Then
                        If Math.Round(Val(Read_Arr.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits) <> 0 Then
                            If xLang = 0 Then
                                e.Graphics.DrawString(TWarehouses12(17), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            ElseIf xLang = 1 Then
                                e.Graphics.DrawString(TWarehouses12(17), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
                            End If
                            e.Graphics.DrawString(NFormat(Read_Arr.Tables("Stock_F").Rows(0)("STotal").ToString), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
                            TempY = TempY + H
                        End If
                    End If
                    ' Cleared for the same reason as in the other report, before the next group's
                    ' query.
                    Read_Arr.Clear()
                    e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
                End If
            Next
        End With
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        If Val(POS_Printer.Cash) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(11), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(11), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Cash), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        If Val(POS_Printer.Credit) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(12), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(12), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Credit), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        If Val(POS_Printer.Debit) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(13), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(13), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Debit), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        If Val(POS_Printer.Cash) <> 0 Or Val(POS_Printer.Credit) <> 0 Or Val(POS_Printer.Debit) <> 0 Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        If Val(POS_Printer.Total) <> 0 Then
            If xLang = 0 Then
                e.Graphics.DrawString(TWarehouses12(17), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            ElseIf xLang = 1 Then
                e.Graphics.DrawString(TWarehouses12(17), MyFont(6), Brushes.Black, New RectangleF(POS_Printer.DGWidth(2), TempY, POS_Printer.DGWidth(17), H), StrFormat)
            End If
            e.Graphics.DrawString(NFormat(POS_Printer.Total), MyFont(1), Brushes.Black, New RectangleF(POS_Printer.DGWidth(5), TempY, POS_Printer.DGWidth(20), H), StrFormat)
            TempY = TempY + H
        End If
        If Val(POS_Printer.Total) <> 0 Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        gStr = Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & Users_UserName
        e.Graphics.DrawString(gStr, MyFont(11), Brushes.Black, New RectangleF(5, TempY, 265, 20), StrFormat)
        e.Graphics.DrawString("******", MyFont(11), Brushes.Black, New RectangleF(5, TempY + 20, 265, 20), StrFormat)
        e.HasMorePages = False
        ' Restores the original DGWidth(20).
        POS_Printer.DGWidth(20) = TempWD20
    End Sub
    ''' <summary>
    ''' Prints a one-figure subtotal slip: headers without a logo, date, title, the optional shift
    ''' and salesman rows, POS_Printer.Total in 14pt bold, and an optional linked-number row with
    ''' TAmount. No DGWidth entry is read or changed.
    ''' </summary>
    Public Sub Report_PrintPage_Handler_SubTotal(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        On Error Resume Next
        StrFormat = New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
        ' Right-to-left for xLang 0, as in the reports.
        If xLang = 0 Then StrFormat.FormatFlags = StringFormatFlags.DirectionRightToLeft
        Dim TempY As Integer
        Dim TempW As Integer = POS_Printer.PaperSize
        TempY = 10
        Dim ArrayID As Integer
        For ArrayID = 0 To 4
            If POS_Printer.Header(ArrayID) <> "" Then
                ' H is not set before this loop, but MyFont in the argument list sets it for each
                ' header before the rectangle is built.
                e.Graphics.DrawString(POS_Printer.Header(ArrayID), MyFont(POS_Printer.HFont(ArrayID)), Brushes.Black, New RectangleF(5, TempY, POS_Printer.PaperSize - 10, H), StrFormat)
                TempY = TempY + H
            End If
        Next
        ' The date and title rows are the same as in the grouped reports, including the fixed
        ' 265-wide frame.
        e.Graphics.DrawString(POS_Printer.SDate, MyFont(11), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 20), StrFormat)
        TempY = TempY + 20
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, 265, 20))
        e.Graphics.DrawString(POS_Printer.NoInv, MyFont(11), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 20), StrFormat)
        TempY = TempY + 20
        If POS_Printer.Check(3) Then e.Graphics.DrawString(POS_Printer.Shift, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(1) Then e.Graphics.DrawString(Users_PartCode, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(3) Or POS_Printer.Check(1) Then TempY = TempY + H
        If POS_Printer.Check(4) Then e.Graphics.DrawString(POS_Printer.SalesMan, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(2) Then e.Graphics.DrawString(Users_PartName, MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
        If POS_Printer.Check(4) Or POS_Printer.Check(2) Then TempY = TempY + H
        ' FormatNumber uses Users_Digits decimals with digit grouping forced on. For example,
        ' 12345.6 with 2 digits prints '12,345.60' in a culture using commas, centred in a 30-high
        ' row.
        e.Graphics.DrawString(FormatNumber(POS_Printer.Total, Users_Digits, TriState.UseDefault, TriState.UseDefault, TriState.True), MyFont(14), Brushes.Black, New RectangleF(5, TempY, TempW - 10, 30), StrFormat)
        TempY = TempY + 30
        e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        ' The linked-number caption (TWarehouses12 33 plus LNumInv) and TAmount share one row, and
        ' a rule follows only when it printed.
        If POS_Printer.LNumInv <> "" Then
            e.Graphics.DrawString(TWarehouses12(33) & " - " & POS_Printer.LNumInv, MyFont(5), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            e.Graphics.DrawString(NFormat(POS_Printer.TAmount), MyFont(0), Brushes.Black, New RectangleF(5, TempY, TempW - 10, H), StrFormat)
            TempY = TempY + H
        End If
        If POS_Printer.LNumInv <> "" Then e.Graphics.DrawRectangle(Pens.Black, New Rectangle(5, TempY, TempW - 10, 1))
        ' The same user and time stamp and end marker as the reports close the slip.
        gStr = Now.ToShortDateString & " " & Now.ToShortTimeString & " - " & Users_UserName
        e.Graphics.DrawString(gStr, MyFont(11), Brushes.Black, New RectangleF(5, TempY, 265, 20), StrFormat)
        e.Graphics.DrawString("******", MyFont(11), Brushes.Black, New RectangleF(5, TempY + 20, 265, 20), StrFormat)
        ' Single page, as with every other handler here.
        e.HasMorePages = False
    End Sub
End Module
