' Stand-in for the e-invoicing portal's validation of a submitted invoice: it reads the Base64
' invoice, checks its UUID, recomputes its hash, checks the signature parts against the hash and the
' caller's certificate, and checks the references and totals that the program writes.
Imports System.Globalization
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml

Namespace EInvoicePortal

    Public Class InvoiceChecks
        Public ReadOnly Infos As New List(Of Object)
        Public ReadOnly Warnings As New List(Of Object)
        Public ReadOnly Errors As New List(Of Object)
        Public Kind As String = ""
        Private Doc As XmlDocument
        Private Ns As XmlNamespaceManager

        Public Sub New(ByVal invoiceHash As String, ByVal uuid As String, ByVal invoiceBase64 As String, ByVal callerCertificate As Byte())
            Try
                Doc = New XmlDocument()
                Doc.PreserveWhitespace = True
                Doc.LoadXml(Encoding.UTF8.GetString(Convert.FromBase64String(invoiceBase64)).TrimStart(ChrW(&HFEFF)))
            Catch ex As Exception
                Add(Errors, "invalid-invoice", "XSD", "The invoice field is not Base64 of an XML document: " & ex.Message)
                Exit Sub
            End Try
            Ns = New XmlNamespaceManager(Doc.NameTable)
            Ns.AddNamespace("inv", "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2")
            Ns.AddNamespace("cac", "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2")
            Ns.AddNamespace("cbc", "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2")
            Ns.AddNamespace("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")
            Ns.AddNamespace("ds", "http://www.w3.org/2000/09/xmldsig#")
            If Doc.SelectSingleNode("/inv:Invoice", Ns) Is Nothing Then
                Add(Errors, "invalid-invoice", "XSD", "The document is not a UBL 2.1 Invoice.")
                Exit Sub
            End If
            Add(Infos, "XSD_ZATCA_VALID", "XSD validation", "The document is a UBL 2.1 Invoice.")
            Dim typeCode As XmlElement = CType(Doc.SelectSingleNode("/inv:Invoice/cbc:InvoiceTypeCode", Ns), XmlElement)
            If typeCode Is Nothing OrElse typeCode.GetAttribute("name").Length <> 7 Then
                Add(Errors, "BR-KSA-06", "KSA", "InvoiceTypeCode needs a name of seven characters (0100000 or 0200000).")
            Else
                Kind = typeCode.GetAttribute("name")
                If typeCode.InnerText.Trim() = "381" OrElse typeCode.InnerText.Trim() = "383" Then
                    If Text("/inv:Invoice/cac:BillingReference/cac:InvoiceDocumentReference/cbc:ID") = "" Then Add(Errors, "BR-KSA-56", "KSA", "A credit or debit note must reference the original invoice (BillingReference).")
                End If
            End If

            ' UUID and hash
            If uuid = "" OrElse uuid <> Text("/inv:Invoice/cbc:UUID") Then Add(Errors, "invalid-uuid", "KSA", "The uuid field '" & uuid & "' is not the invoice's UUID.")
            Dim computed As String = Hash()
            If invoiceHash <> computed Then
                Add(Errors, "invalid-invoice-hash", "KSA", "The invoiceHash field is not the hash of the invoice (" & computed & ").")
            Else
                Add(Infos, "HASH_VALID", "KSA", "The invoice hash is that of the invoice.")
            End If

            ' Previous invoice hash and counter
            Dim pih As String = Text("/inv:Invoice/cac:AdditionalDocumentReference[cbc:ID='PIH']/cac:Attachment/cbc:EmbeddedDocumentBinaryObject")
            If pih = "" Then Add(Errors, "BR-KSA-26", "KSA", "The previous invoice hash (PIH) is missing.")
            Dim icv As String = Text("/inv:Invoice/cac:AdditionalDocumentReference[cbc:ID='ICV']/cbc:UUID")
            Dim icvNumber As Long
            If Not Long.TryParse(icv, icvNumber) Then Add(Errors, "BR-KSA-33", "KSA", "The invoice counter (ICV) is missing or not a number.")

            ' Signature
            Dim signatureValue As String = Text("//ds:Signature/ds:SignatureValue")
            Dim signedDigest As String = Text("//ds:Signature/ds:SignedInfo/ds:Reference[@Id='invoiceSignedData']/ds:DigestValue")
            Dim certificateText As String = Text("//ds:Signature/ds:KeyInfo/ds:X509Data/ds:X509Certificate")
            If signatureValue = "" OrElse certificateText = "" Then
                Add(Errors, "signature", "KSA", "The invoice is not signed (no ds:Signature with value and certificate).")
            Else
                If signedDigest <> computed Then Add(Errors, "signed-properties-hashing", "KSA", "The signed digest is not the hash of the invoice.")
                Dim signingCertificate As Byte() = Convert.FromBase64String(certificateText)
                If callerCertificate IsNot Nothing AndAlso Not signingCertificate.SequenceEqual(callerCertificate) Then
                    Add(Warnings, "certificate-mismatch", "KSA", "The invoice was signed with another certificate than the one of the credentials.")
                End If
                CheckSignature(signingCertificate, Convert.FromBase64String(computed), Convert.FromBase64String(signatureValue))
            End If
            If Kind.StartsWith("02") AndAlso Text("/inv:Invoice/cac:AdditionalDocumentReference[cbc:ID='QR']/cac:Attachment/cbc:EmbeddedDocumentBinaryObject") = "" Then
                Add(Errors, "BR-KSA-27", "KSA", "A simplified invoice must carry its QR code.")
            End If

            ' Totals
            Dim exclusive As Decimal = Amount("/inv:Invoice/cac:LegalMonetaryTotal/cbc:TaxExclusiveAmount")
            Dim inclusive As Decimal = Amount("/inv:Invoice/cac:LegalMonetaryTotal/cbc:TaxInclusiveAmount")
            Dim tax As Decimal = Amount("/inv:Invoice/cac:TaxTotal/cbc:TaxAmount")
            If Math.Abs(exclusive + tax - inclusive) > 0.01D Then Add(Errors, "BR-CO-15", "EN", "TaxInclusiveAmount (" & inclusive & ") is not TaxExclusiveAmount plus the VAT total (" & exclusive & " + " & tax & ").")
            Dim lines As Decimal = 0
            For Each n As XmlNode In Doc.SelectNodes("/inv:Invoice/cac:InvoiceLine/cbc:LineExtensionAmount", Ns)
                lines += ToDecimal(n.InnerText)
            Next
            If Math.Abs(lines - Amount("/inv:Invoice/cac:LegalMonetaryTotal/cbc:LineExtensionAmount")) > 0.01D Then Add(Warnings, "BR-CO-10", "EN", "LineExtensionAmount is not the sum of the lines (" & lines & ").")
        End Sub

        ''' <summary>The reporting route takes simplified invoices (02…) with Clearance-Status 0, clearance standard ones (01…) with 1.</summary>
        Public Sub ExpectKind(ByVal kindPrefix As String, ByVal clearanceHeader As String, ByVal expectedHeader As String)
            If Doc Is Nothing OrElse Ns Is Nothing Then Exit Sub
            If Kind <> "" AndAlso Not Kind.StartsWith(kindPrefix) Then Add(Errors, "invoice-type", "KSA", "An invoice of type " & Kind & " does not belong to this route.")
            If clearanceHeader <> expectedHeader Then Add(Errors, "clearance-status", "KSA", "The Clearance-Status header must be " & expectedHeader & ".")
        End Sub

        Public Function Results() As Dictionary(Of String, Object)
            Return New Dictionary(Of String, Object) From {
                {"infoMessages", Infos}, {"warningMessages", Warnings}, {"errorMessages", Errors},
                {"status", If(Errors.Count > 0, "ERROR", If(Warnings.Count > 0, "WARNING", "PASS"))}}
        End Function

        Private Sub Add(ByVal list As List(Of Object), ByVal code As String, ByVal category As String, ByVal message As String)
            Dim type As String = If(list Is Errors, "ERROR", If(list Is Warnings, "WARNING", "INFO"))
            list.Add(New Dictionary(Of String, Object) From {{"type", type}, {"code", code}, {"category", category}, {"message", message}, {"status", If(type = "INFO", "PASS", type)}})
        End Sub

        Private Function Text(ByVal xpath As String) As String
            Dim n As XmlNode = Doc.SelectSingleNode(xpath, Ns)
            Return If(n Is Nothing, "", n.InnerText.Trim())
        End Function

        Private Shared Function ToDecimal(ByVal s As String) As Decimal
            Dim d As Decimal
            Decimal.TryParse(s.Trim(), NumberStyles.Number, CultureInfo.InvariantCulture, d)
            Return d
        End Function

        Private Function Amount(ByVal xpath As String) As Decimal
            Return ToDecimal(Text(xpath))
        End Function

        ''' <summary>SHA-256 (Base64) of the canonical invoice without UBLExtensions, cac:Signature and the QR reference.</summary>
        Private Function Hash() As String
            Dim copy As New XmlDocument()
            copy.PreserveWhitespace = True
            copy.LoadXml(Doc.OuterXml)
            For Each xpath As String In New String() {"/inv:Invoice/ext:UBLExtensions", "/inv:Invoice/cac:Signature", "/inv:Invoice/cac:AdditionalDocumentReference[cbc:ID='QR']"}
                For Each n As XmlNode In copy.SelectNodes(xpath, Ns)
                    n.ParentNode.RemoveChild(n)
                Next
            Next
            Dim c14n As New XmlDsigC14NTransform(False)
            c14n.LoadInput(copy)
            Using output As Stream = CType(c14n.GetOutput(GetType(Stream)), Stream), sha As SHA256 = SHA256.Create()
                Return Convert.ToBase64String(sha.ComputeHash(output))
            End Using
        End Function

        ' The signature is checked with the public key of the certificate in the invoice: RSA, or
        ' ECDSA on secp256k1.
        Private Sub CheckSignature(ByVal certificate As Byte(), ByVal digest As Byte(), ByVal signature As Byte())
            Try
                Dim tbs As Der = Der.Parse(certificate).Children(0)
                Dim first As Integer = If(tbs.Children(0).Tag = &HA0, 1, 0)
                Dim publicKeyInfo As Der = tbs.Children(first + 5)
                Dim algorithm As Der = publicKeyInfo.Children(0)
                Dim keyBits As Byte() = publicKeyInfo.Children(1).Content.Skip(1).ToArray()
                Dim valid As Boolean
                If algorithm.Children(0).Content.SequenceEqual(New Byte() {&H2A, &H86, &H48, &H86, &HF7, &HD, &H1, &H1, &H1}) Then
                    Dim rsaKey As Der = Der.Parse(keyBits)
                    Dim parameters As New RSAParameters With {.Modulus = rsaKey.Children(0).Content.SkipWhile(Function(b) b = 0).ToArray(), .Exponent = rsaKey.Children(1).Content.SkipWhile(Function(b) b = 0).ToArray()}
                    Using rsa As New RSACryptoServiceProvider()
                        rsa.ImportParameters(parameters)
                        valid = rsa.VerifyHash(digest, CryptoConfig.MapNameToOID("SHA256"), signature)
                    End Using
                ElseIf algorithm.Children.Count > 1 AndAlso algorithm.Children(1).Content.SequenceEqual(Secp256k1.Oid) Then
                    valid = Secp256k1.Verify(keyBits, digest, signature)
                Else
                    Add(Warnings, "signature-algorithm", "KSA", "The certificate's key type is not checked here.")
                    Exit Sub
                End If
                If valid Then
                    Add(Infos, "signature-valid", "KSA", "The signature fits the invoice hash and the certificate.")
                Else
                    Add(Errors, "invalid-signature", "KSA", "The signature does not fit the invoice hash and the certificate.")
                End If
            Catch ex As Exception
                Add(Errors, "invalid-signing-certificate", "KSA", "The signing certificate or signature cannot be read: " & ex.Message)
            End Try
        End Sub
    End Class

End Namespace
