' Stand-in for the inner work of the e-invoice SDK (Zatca.EInvoice.SDK): the invoice hash, the key
' and certificate reading, the XML signature and the QR text, written with System.Security.Cryptography
' and System.Xml from what the invoice code passes. Shared by both SDK namespaces of this library.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml

Namespace Zatca.EInvoice.SDK

    Friend Module EInvoiceCore

        Public Const NsInvoice As String = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2"
        Public Const NsCac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"
        Public Const NsCbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
        Public Const NsExt As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2"
        Public Const NsSig As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonSignatureComponents-2"
        Public Const NsSac As String = "urn:oasis:names:specification:ubl:schema:xsd:SignatureAggregateComponents-2"
        Public Const NsSbc As String = "urn:oasis:names:specification:ubl:schema:xsd:SignatureBasicComponents-2"
        Public Const NsDs As String = "http://www.w3.org/2000/09/xmldsig#"
        Public Const NsXades As String = "http://uri.etsi.org/01903/v1.3.2#"

        Public Function NewNamespaceManager(ByVal doc As XmlDocument) As XmlNamespaceManager
            Dim ns As New XmlNamespaceManager(doc.NameTable)
            ns.AddNamespace("inv", NsInvoice)
            ns.AddNamespace("cac", NsCac)
            ns.AddNamespace("cbc", NsCbc)
            ns.AddNamespace("ext", NsExt)
            ns.AddNamespace("sig", NsSig)
            ns.AddNamespace("sac", NsSac)
            ns.AddNamespace("sbc", NsSbc)
            ns.AddNamespace("ds", NsDs)
            ns.AddNamespace("xades", NsXades)
            Return ns
        End Function

        ''' <summary>Throws when the document is not a UBL 2.1 invoice (or credit/debit note written as Invoice).</summary>
        Public Sub CheckInvoice(ByVal doc As XmlDocument)
            If doc Is Nothing OrElse doc.DocumentElement Is Nothing Then Throw New ArgumentException("The e-invoice document is empty.")
            If doc.DocumentElement.LocalName <> "Invoice" OrElse doc.DocumentElement.NamespaceURI <> NsInvoice Then
                Throw New ArgumentException("The document is not a UBL 2.1 Invoice (root element {" & doc.DocumentElement.NamespaceURI & "}" & doc.DocumentElement.LocalName & ").")
            End If
        End Sub

        Public Function NodeText(ByVal doc As XmlDocument, ByVal xpath As String) As String
            Dim n As XmlNode = doc.SelectSingleNode(xpath, NewNamespaceManager(doc))
            If n Is Nothing Then Return ""
            Return n.InnerText.Trim()
        End Function

        ''' <summary>
        ''' The bytes that the invoice hash covers: the invoice without its signature parts
        ''' (ext:UBLExtensions, cac:Signature) and without the QR reference, in canonical XML form.
        ''' </summary>
        Public Function CanonicalInvoiceBytes(ByVal doc As XmlDocument) As Byte()
            CheckInvoice(doc)
            Dim copy As New XmlDocument()
            copy.PreserveWhitespace = True
            copy.LoadXml(doc.OuterXml)
            Dim ns As XmlNamespaceManager = NewNamespaceManager(copy)
            For Each xpath As String In New String() {"/inv:Invoice/ext:UBLExtensions", "/inv:Invoice/cac:Signature", "/inv:Invoice/cac:AdditionalDocumentReference[cbc:ID='QR']"}
                For Each n As XmlNode In copy.SelectNodes(xpath, ns)
                    n.ParentNode.RemoveChild(n)
                Next
            Next
            Dim c14n As New XmlDsigC14NTransform(False)
            c14n.LoadInput(copy)
            Using output As Stream = CType(c14n.GetOutput(GetType(Stream)), Stream), buffer As New MemoryStream()
                output.CopyTo(buffer)
                Return buffer.ToArray()
            End Using
        End Function

        Public Function InvoiceHashBytes(ByVal doc As XmlDocument) As Byte()
            Using sha As SHA256 = SHA256.Create()
                Return sha.ComputeHash(CanonicalInvoiceBytes(doc))
            End Using
        End Function

        Public Function InvoiceHash(ByVal doc As XmlDocument) As String
            Return Convert.ToBase64String(InvoiceHashBytes(doc))
        End Function

        Public Function LoadFile(ByVal filePath As String) As XmlDocument
            If String.IsNullOrEmpty(filePath) Then Throw New ArgumentException("No e-invoice file was given.")
            If Not File.Exists(filePath) Then Throw New FileNotFoundException("The e-invoice file does not exist.", filePath)
            Dim doc As New XmlDocument()
            doc.PreserveWhitespace = True
            doc.Load(filePath)
            Return doc
        End Function

        ' ---- certificate and key text ----

        ''' <summary>
        ''' Bytes of a certificate or key given as PEM text, as Base64 of the DER bytes, or as Base64
        ''' of that Base64 text (the form in which the portal hands out its binarySecurityToken).
        ''' </summary>
        Public Function DecodeDerText(ByVal text As String) As Byte()
            If String.IsNullOrWhiteSpace(text) Then Throw New ArgumentException("No certificate or key text was given.")
            Dim body As New StringBuilder()
            For Each line As String In text.Replace(vbCr, vbLf).Split(ControlChars.Lf)
                Dim l As String = line.Trim()
                If l = "" OrElse l.StartsWith("-----") OrElse l.Contains(":") Then Continue For
                body.Append(l)
            Next
            Dim bytes As Byte() = Convert.FromBase64String(body.ToString())
            ' A DER structure starts with a SEQUENCE (0x30); anything else may be Base64 once more.
            If bytes.Length > 0 AndAlso bytes(0) <> &H30 Then
                Dim inner As String = Encoding.ASCII.GetString(bytes)
                If inner.Contains("-----BEGIN") Then Return DecodeDerText(inner)
                Try
                    Dim again As Byte() = Convert.FromBase64String(inner.Trim())
                    If again.Length > 0 AndAlso again(0) = &H30 Then Return again
                Catch ex As FormatException
                End Try
            End If
            Return bytes
        End Function

        Public Function LoadCertificate(ByVal certificateContent As String) As X509Certificate2
            Return New X509Certificate2(DecodeDerText(certificateContent))
        End Function

        ' ---- the hash signed with the key ----

        ''' <summary>A private key read from PKCS#1 (RSA), SEC1 (EC) or PKCS#8 text.</summary>
        Public Class SigningKey
            Public Rsa As RSAParameters
            Public IsRsa As Boolean
            Public EcPrivate As Byte()
            Public EcCurveOid As String

            Public ReadOnly Property SignatureMethod As String
                Get
                    If IsRsa Then Return "http://www.w3.org/2001/04/xmldsig-more#rsa-sha256"
                    Return "http://www.w3.org/2001/04/xmldsig-more#ecdsa-sha256"
                End Get
            End Property

            ''' <summary>Signs a SHA-256 digest: RSA PKCS#1 v1.5, or ECDSA with a DER signature.</summary>
            Public Function SignHash(ByVal digest As Byte()) As Byte()
                If IsRsa Then
                    Using provider As New RSACryptoServiceProvider()
                        provider.ImportParameters(Rsa)
                        Return provider.SignHash(digest, CryptoConfig.MapNameToOID("SHA256"))
                    End Using
                End If
                Return EcdsaSigner.SignHash(EcCurveOid, EcPrivate, digest)
            End Function
        End Class

        Public Function LoadPrivateKey(ByVal privateKeyContent As String) As SigningKey
            Dim der As Byte() = DecodeDerText(privateKeyContent)
            Dim top As DerNode = DerNode.Parse(der)
            ' PKCS#8: SEQUENCE { INTEGER 0, SEQUENCE { algorithm OID, parameters }, OCTET STRING key }
            If top.Children.Count >= 3 AndAlso top.Children(1).Tag = &H30 AndAlso top.Children(2).Tag = &H4 Then
                Dim algorithm As String = top.Children(1).Children(0).AsOid()
                Dim inner As DerNode = DerNode.Parse(top.Children(2).Content)
                If algorithm = "1.2.840.113549.1.1.1" Then Return RsaFromPkcs1(inner)
                If algorithm = "1.2.840.10045.2.1" Then
                    Dim key As SigningKey = EcFromSec1(inner)
                    If key.EcCurveOid Is Nothing AndAlso top.Children(1).Children.Count > 1 Then key.EcCurveOid = top.Children(1).Children(1).AsOid()
                    Return key
                End If
                Throw New CryptographicException("Unsupported private key algorithm " & algorithm & ".")
            End If
            ' PKCS#1 RSA: SEQUENCE of nine INTEGERs. SEC1 EC: SEQUENCE { INTEGER 1, OCTET STRING, [0] curve, [1] public }
            If top.Children.Count >= 9 Then Return RsaFromPkcs1(top)
            If top.Children.Count >= 2 AndAlso top.Children(1).Tag = &H4 Then Return EcFromSec1(top)
            Throw New CryptographicException("The private key text is not a PKCS#1, SEC1 or PKCS#8 key.")
        End Function

        Private Function RsaFromPkcs1(ByVal seq As DerNode) As SigningKey
            Dim p As New RSAParameters()
            p.Modulus = seq.Children(1).AsUnsigned()
            Dim size As Integer = p.Modulus.Length
            Dim half As Integer = (size + 1) \ 2
            p.Exponent = seq.Children(2).AsUnsigned()
            p.D = Pad(seq.Children(3).AsUnsigned(), size)
            p.P = Pad(seq.Children(4).AsUnsigned(), half)
            p.Q = Pad(seq.Children(5).AsUnsigned(), half)
            p.DP = Pad(seq.Children(6).AsUnsigned(), half)
            p.DQ = Pad(seq.Children(7).AsUnsigned(), half)
            p.InverseQ = Pad(seq.Children(8).AsUnsigned(), half)
            Return New SigningKey With {.IsRsa = True, .Rsa = p}
        End Function

        Private Function EcFromSec1(ByVal seq As DerNode) As SigningKey
            Dim key As New SigningKey With {.IsRsa = False, .EcPrivate = seq.Children(1).Content}
            For Each child As DerNode In seq.Children
                If child.Tag = &HA0 AndAlso child.Children.Count > 0 Then key.EcCurveOid = child.Children(0).AsOid()
            Next
            Return key
        End Function

        Private Function Pad(ByVal value As Byte(), ByVal length As Integer) As Byte()
            If value.Length >= length Then Return value
            Dim result(length - 1) As Byte
            Buffer.BlockCopy(value, 0, result, length - value.Length, value.Length)
            Return result
        End Function

        ''' <summary>SubjectPublicKeyInfo and signature bytes of a certificate, for the QR tags 8 and 9.</summary>
        Public Sub CertificateParts(ByVal cert As X509Certificate2, ByRef publicKeyInfo As Byte(), ByRef certificateSignature As Byte())
            Dim top As DerNode = DerNode.Parse(cert.RawData)
            Dim tbs As DerNode = top.Children(0)
            ' TBSCertificate: [0] version, serial, signature algorithm, issuer, validity, subject, SubjectPublicKeyInfo …
            Dim index As Integer = If(tbs.Children(0).Tag = &HA0, 6, 5)
            publicKeyInfo = tbs.Children(index).Raw
            Dim bits As Byte() = top.Children(2).Content
            certificateSignature = New Byte(bits.Length - 2) {}
            Buffer.BlockCopy(bits, 1, certificateSignature, 0, bits.Length - 1)
        End Sub

    End Module

End Namespace
