' Stand-in for the certificate authority behind the e-invoicing portal: it issues X.509 certificates
' for the public key and subject of a certificate signing request (PKCS#10), signed with the portal's
' own RSA key (made at start). DER reading and writing are done here by hand, as the runtime has no
' certificate builder.
Imports System.Security.Cryptography
Imports System.Text

Namespace EInvoicePortal

    ''' <summary>A DER (ASN.1) element: tag, content, and the parts of a constructed one.</summary>
    Public Class Der
        Public Tag As Byte
        Public Content As Byte()
        Public Raw As Byte()
        Public Children As New List(Of Der)

        Public Shared Function Parse(ByVal data As Byte()) As Der
            Dim position As Integer = 0
            Return Read(data, position)
        End Function

        Private Shared Function Read(ByVal data As Byte(), ByRef position As Integer) As Der
            Dim start As Integer = position
            Dim node As New Der With {.Tag = data(position)}
            Dim length As Integer = data(position + 1)
            position += 2
            If (length And &H80) <> 0 Then
                Dim count As Integer = length And &H7F
                length = 0
                For i As Integer = 1 To count
                    length = (length << 8) Or data(position)
                    position += 1
                Next
            End If
            node.Content = data.Skip(position).Take(length).ToArray()
            position += length
            node.Raw = data.Skip(start).Take(position - start).ToArray()
            If (node.Tag And &H20) <> 0 Then
                Dim inner As Integer = 0
                While inner < node.Content.Length
                    node.Children.Add(Read(node.Content, inner))
                End While
            End If
            Return node
        End Function

        Public Shared Function Encode(ByVal tag As Byte, ByVal ParamArray parts As Byte()()) As Byte()
            Dim body As New List(Of Byte)
            For Each part As Byte() In parts
                body.AddRange(part)
            Next
            Dim result As New List(Of Byte) From {tag}
            If body.Count < &H80 Then
                result.Add(CByte(body.Count))
            ElseIf body.Count < &H100 Then
                result.Add(&H81) : result.Add(CByte(body.Count))
            Else
                result.Add(&H82) : result.Add(CByte(body.Count >> 8)) : result.Add(CByte(body.Count And &HFF))
            End If
            result.AddRange(body)
            Return result.ToArray()
        End Function

        Public Shared Function Sequence(ByVal ParamArray parts As Byte()()) As Byte()
            Return Encode(&H30, parts)
        End Function

        Public Shared Function UnsignedInteger(ByVal value As Byte()) As Byte()
            If (value(0) And &H80) <> 0 Then value = New Byte() {0}.Concat(value).ToArray()
            Return Encode(&H2, value)
        End Function

        ''' <summary>Certificate or request bytes from PEM text, Base64 of DER, or Base64 of the PEM text.</summary>
        Public Shared Function DecodeText(ByVal text As String) As Byte()
            If String.IsNullOrWhiteSpace(text) Then Throw New ArgumentException("it is empty.")
            Dim body As New StringBuilder()
            For Each line As String In text.Replace(vbCr, vbLf).Split(ControlChars.Lf)
                Dim l As String = line.Trim()
                If l <> "" AndAlso Not l.StartsWith("-----") Then body.Append(l)
            Next
            Dim bytes As Byte() = Convert.FromBase64String(body.ToString())
            If bytes.Length > 0 AndAlso bytes(0) <> &H30 Then Return DecodeText(Encoding.ASCII.GetString(bytes))
            Return bytes
        End Function
    End Class

    Public Class Authority
        Private ReadOnly Key As New RSACryptoServiceProvider(2048)
        Private ReadOnly IssuerName As Byte()
        Private Shared ReadOnly Sha256WithRsa As Byte() = Der.Sequence(Der.Encode(&H6, New Byte() {&H2A, &H86, &H48, &H86, &HF7, &HD, &H1, &H1, &HB}), New Byte() {&H5, &H0})

        Public Sub New()
            ' CN=e-invoicing portal stand-in
            Dim commonName As Byte() = Der.Sequence(Der.Encode(&H6, New Byte() {&H55, &H4, &H3}), Der.Encode(&HC, Encoding.UTF8.GetBytes("e-invoicing portal stand-in")))
            IssuerName = Der.Sequence(Der.Encode(&H31, commonName))
        End Sub

        ''' <summary>A certificate for a PKCS#10 request: its subject and public key; the request must be well formed.</summary>
        Public Function IssueFromRequest(ByVal request As Byte()) As Byte()
            Dim top As Der = Der.Parse(request)
            If top.Tag <> &H30 OrElse top.Children.Count <> 3 Then Throw New ArgumentException("it is not a PKCS#10 request.")
            Dim info As Der = top.Children(0)
            If info.Children.Count < 3 OrElse info.Children(1).Tag <> &H30 OrElse info.Children(2).Tag <> &H30 Then Throw New ArgumentException("the request holds no subject or public key.")
            Return Issue(info.Children(1).Raw, info.Children(2).Raw)
        End Function

        ''' <summary>A new certificate with the subject and public key of an earlier one.</summary>
        Public Function Reissue(ByVal certificate As Byte()) As Byte()
            Dim tbs As Der = Der.Parse(certificate).Children(0)
            Dim first As Integer = If(tbs.Children(0).Tag = &HA0, 1, 0)
            Return Issue(tbs.Children(first + 4).Raw, tbs.Children(first + 5).Raw)
        End Function

        ''' <summary>A certificate for a subject name and a SubjectPublicKeyInfo (both DER).</summary>
        Public Function Issue(ByVal subject As Byte(), ByVal publicKeyInfo As Byte()) As Byte()
            Dim serial(15) As Byte
            RandomNumberGenerator.Create().GetBytes(serial)
            serial(0) = CByte(serial(0) And &H7F Or &H1)
            Dim validity As Byte() = Der.Sequence(UtcTime(Date.UtcNow.AddMinutes(-5)), UtcTime(Date.UtcNow.AddYears(1)))
            Dim tbs As Byte() = Der.Sequence(Der.Encode(&HA0, Der.Encode(&H2, New Byte() {2})), Der.UnsignedInteger(serial), Sha256WithRsa, IssuerName, validity, subject, publicKeyInfo)
            Dim signature As Byte() = Key.SignData(tbs, CryptoConfig.MapNameToOID("SHA256"))
            Return Der.Sequence(tbs, Sha256WithRsa, Der.Encode(&H3, New Byte() {0}.Concat(signature).ToArray()))
        End Function

        Private Shared Function UtcTime(ByVal value As Date) As Byte()
            Return Der.Encode(&H17, Encoding.ASCII.GetBytes(value.ToString("yyMMddHHmmss", Globalization.CultureInfo.InvariantCulture) & "Z"))
        End Function
    End Class

End Namespace
