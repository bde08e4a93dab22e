' Stand-in for the public classes of the e-invoice SDK (Zatca.EInvoice.SDK): the invoice hash, the
' QR text, the signature and the portal request, each taken from the invoice XmlDocument the code
' passes. The work itself is in EInvoiceCore.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Text
Imports System.Xml
Imports Zatca.EInvoice.SDK.Contracts.Models

Namespace Zatca.EInvoice.SDK

    Public Class EInvoiceHashGenerator
        ''' <summary>Base64 of the SHA-256 digest of the invoice without its signature parts.</summary>
        Public Function GenerateEInvoiceHashing(ByVal eInvoice As XmlDocument) As HashResult
            Try
                Return New HashResult With {.IsValid = True, .Hash = EInvoiceCore.InvoiceHash(eInvoice), .ErrorMessage = ""}
            Catch ex As Exception
                Return New HashResult With {.IsValid = False, .Hash = "", .ErrorMessage = ex.Message, .Exception = ex}
            End Try
        End Function
    End Class

    Public Class EInvoiceQRGenerator
        ''' <summary>
        ''' Base64 of the tag-length-value bytes: 1 seller name, 2 VAT number, 3 time stamp, 4 total
        ''' with VAT, 5 VAT total, 6 invoice hash and, once signed, 7 signature, 8 public key and (for
        ''' simplified invoices) 9 the certificate's signature.
        ''' </summary>
        Public Function GenerateEInvoiceQRCode(ByVal eInvoice As XmlDocument) As QRResult
            Try
                Return New QRResult With {.IsValid = True, .QR = BuildQR(eInvoice), .ErrorMessage = ""}
            Catch ex As Exception
                Return New QRResult With {.IsValid = False, .QR = "", .ErrorMessage = ex.Message, .Exception = ex}
            End Try
        End Function

        Friend Shared Function BuildQR(ByVal doc As XmlDocument) As String
            EInvoiceCore.CheckInvoice(doc)
            Dim tlv As New List(Of Byte)
            Dim party As String = "/inv:Invoice/cac:AccountingSupplierParty/cac:Party/"
            Dim sellerName As String = EInvoiceCore.NodeText(doc, party & "cac:PartyLegalEntity/cbc:RegistrationName")
            Dim vatNumber As String = EInvoiceCore.NodeText(doc, party & "cac:PartyTaxScheme/cbc:CompanyID")
            If sellerName = "" Then Throw New ArgumentException("The invoice has no seller name (RegistrationName).")
            If vatNumber = "" Then Throw New ArgumentException("The invoice has no seller VAT number (CompanyID).")
            AddField(tlv, 1, Encoding.UTF8.GetBytes(sellerName))
            AddField(tlv, 2, Encoding.UTF8.GetBytes(vatNumber))
            AddField(tlv, 3, Encoding.UTF8.GetBytes(EInvoiceCore.NodeText(doc, "/inv:Invoice/cbc:IssueDate") & "T" & EInvoiceCore.NodeText(doc, "/inv:Invoice/cbc:IssueTime")))
            AddField(tlv, 4, Encoding.UTF8.GetBytes(EInvoiceCore.NodeText(doc, "/inv:Invoice/cac:LegalMonetaryTotal/cbc:TaxInclusiveAmount")))
            AddField(tlv, 5, Encoding.UTF8.GetBytes(EInvoiceCore.NodeText(doc, "/inv:Invoice/cac:TaxTotal/cbc:TaxAmount")))
            AddField(tlv, 6, Encoding.UTF8.GetBytes(EInvoiceCore.InvoiceHash(doc)))
            Dim signatureValue As String = EInvoiceCore.NodeText(doc, "//ds:Signature/ds:SignatureValue")
            Dim certificateText As String = EInvoiceCore.NodeText(doc, "//ds:Signature/ds:KeyInfo/ds:X509Data/ds:X509Certificate")
            If signatureValue <> "" AndAlso certificateText <> "" Then
                Dim publicKeyInfo As Byte() = Nothing, certificateSignature As Byte() = Nothing
                EInvoiceCore.CertificateParts(New X509Certificate2(Convert.FromBase64String(certificateText)), publicKeyInfo, certificateSignature)
                AddField(tlv, 7, Encoding.UTF8.GetBytes(signatureValue))
                AddField(tlv, 8, publicKeyInfo)
                Dim typeName As String = ""
                Dim typeCode As XmlElement = TryCast(doc.SelectSingleNode("/inv:Invoice/cbc:InvoiceTypeCode", EInvoiceCore.NewNamespaceManager(doc)), XmlElement)
                If typeCode IsNot Nothing Then typeName = typeCode.GetAttribute("name")
                If typeName.StartsWith("02") Then AddField(tlv, 9, certificateSignature)
            End If
            Return Convert.ToBase64String(tlv.ToArray())
        End Function

        ' One byte of tag, one byte of length, then the value; a value of more than 255 bytes (an
        ' RSA public key) does not fit this form and is left out.
        Private Shared Sub AddField(ByVal tlv As List(Of Byte), ByVal tag As Byte, ByVal value As Byte())
            If value.Length > 255 Then Exit Sub
            tlv.Add(tag)
            tlv.Add(CByte(value.Length))
            tlv.AddRange(value)
        End Sub
    End Class

    Public Class RequestGenerator
        ''' <summary>The portal request: the invoice text as Base64, its hash and its UUID.</summary>
        Public Function GenerateRequest(ByVal eInvoice As XmlDocument) As RequestResult
            Dim result As New RequestResult()
            Try
                EInvoiceCore.CheckInvoice(eInvoice)
                result.InvoiceRequest.Invoice = Convert.ToBase64String(Encoding.UTF8.GetBytes(eInvoice.OuterXml))
                result.InvoiceRequest.InvoiceHash = EInvoiceCore.InvoiceHash(eInvoice)
                result.InvoiceRequest.Uuid = EInvoiceCore.NodeText(eInvoice, "/inv:Invoice/cbc:UUID")
                result.IsValid = True
                result.ErrorMessage = ""
            Catch ex As Exception
                result.IsValid = False
                result.InvoiceRequest.Invoice = ""
                result.InvoiceRequest.InvoiceHash = ""
                result.InvoiceRequest.Uuid = ""
                result.ErrorMessage = ex.Message
            End Try
            Return result
        End Function
    End Class

    Public Class EInvoiceSigner

        ''' <summary>
        ''' Signs the invoice with the private key and the certificate (PEM or Base64 text): the
        ''' signature goes into ext:UBLExtensions, a cac:Signature reference and the QR text into a
        ''' QR AdditionalDocumentReference. The invoice hash is the same before and after.
        ''' </summary>
        Public Function SignDocument(ByVal eInvoice As XmlDocument, ByVal certificateContent As String, ByVal privateKeyContent As String) As SignResult
            Dim result As New SignResult()
            Dim cert As X509Certificate2 = Nothing
            Dim key As EInvoiceCore.SigningKey = Nothing
            Dim doc As XmlDocument = Nothing
            Dim hash As Byte() = Nothing
            Dim signatureValue As Byte() = Nothing

            If Not RunStep(result, "Read the invoice", Sub()
                                                           EInvoiceCore.CheckInvoice(eInvoice)
                                                           doc = New XmlDocument()
                                                           doc.PreserveWhitespace = True
                                                           doc.LoadXml(eInvoice.OuterXml)
                                                           RemoveSignatureParts(doc)
                                                       End Sub) Then Return result
            If Not RunStep(result, "Read the certificate", Sub() cert = EInvoiceCore.LoadCertificate(certificateContent)) Then Return result
            If Not RunStep(result, "Read the private key", Sub() key = EInvoiceCore.LoadPrivateKey(privateKeyContent)) Then Return result
            If Not RunStep(result, "Generate the invoice hash", Sub() hash = EInvoiceCore.InvoiceHashBytes(doc)) Then Return result
            If Not RunStep(result, "Sign the invoice hash", Sub() signatureValue = key.SignHash(hash)) Then Return result
            If Not RunStep(result, "Write the signature", Sub() WriteSignature(doc, cert, key, hash, signatureValue)) Then Return result
            If Not RunStep(result, "Generate the QR code", Sub() WriteQR(doc, EInvoiceQRGenerator.BuildQR(doc))) Then Return result
            result.SignedEInvoice = doc
            result.IsValid = True
            Return result
        End Function

        Private Shared Function RunStep(ByVal result As SignResult, ByVal name As String, ByVal work As Action) As Boolean
            Dim stepResult As New StepResult With {.StepName = name}
            Try
                work()
                stepResult.IsValid = True
            Catch ex As Exception
                stepResult.IsValid = False
                stepResult.ErrorMessages.Add(ex.Message)
            End Try
            result.Steps.Add(stepResult)
            result.IsValid = stepResult.IsValid
            Return stepResult.IsValid
        End Function

        Private Shared Sub RemoveSignatureParts(ByVal doc As XmlDocument)
            Dim ns As XmlNamespaceManager = EInvoiceCore.NewNamespaceManager(doc)
            For Each xpath As String In New String() {"/inv:Invoice/ext:UBLExtensions", "/inv:Invoice/cac:Signature", "/inv:Invoice/cac:AdditionalDocumentReference[cbc:ID='QR']"}
                For Each n As XmlNode In doc.SelectNodes(xpath, ns)
                    n.ParentNode.RemoveChild(n)
                Next
            Next
        End Sub

        Private Shared Function Child(ByVal parent As XmlNode, ByVal prefix As String, ByVal name As String, ByVal ns As String, Optional ByVal text As String = Nothing) As XmlElement
            Dim doc As XmlDocument = If(parent.OwnerDocument, CType(parent, XmlDocument))
            Dim e As XmlElement = doc.CreateElement(prefix, name, ns)
            If text IsNot Nothing Then e.InnerText = text
            parent.AppendChild(e)
            Return e
        End Function

        Private Shared Function Sha256Base64(ByVal data As Byte()) As String
            Using sha As SHA256 = SHA256.Create()
                Return Convert.ToBase64String(sha.ComputeHash(data))
            End Using
        End Function

        ' The elements are put in without whitespace around them, so that taking them out again
        ' gives back the very text that was hashed.
        Private Shared Sub WriteSignature(ByVal doc As XmlDocument, ByVal cert As X509Certificate2, ByVal key As EInvoiceCore.SigningKey, ByVal hash As Byte(), ByVal signatureValue As Byte())
            Dim root As XmlElement = doc.DocumentElement
            Dim ns As XmlNamespaceManager = EInvoiceCore.NewNamespaceManager(doc)

            ' The signed properties: signing time and the certificate's digest, issuer and serial.
            Dim holder As New XmlDocument()
            holder.PreserveWhitespace = True
            Dim signedProperties As XmlElement = holder.CreateElement("xades", "SignedProperties", EInvoiceCore.NsXades)
            signedProperties.SetAttribute("Id", "xadesSignedProperties")
            holder.AppendChild(signedProperties)
            Dim signatureProperties As XmlElement = Child(signedProperties, "xades", "SignedSignatureProperties", EInvoiceCore.NsXades)
            Child(signatureProperties, "xades", "SigningTime", EInvoiceCore.NsXades, Date.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss"))
            Dim certRef As XmlElement = Child(Child(signatureProperties, "xades", "SigningCertificate", EInvoiceCore.NsXades), "xades", "Cert", EInvoiceCore.NsXades)
            Dim certDigest As XmlElement = Child(certRef, "xades", "CertDigest", EInvoiceCore.NsXades)
            Child(certDigest, "ds", "DigestMethod", EInvoiceCore.NsDs).SetAttribute("Algorithm", "http://www.w3.org/2001/04/xmlenc#sha256")
            Child(certDigest, "ds", "DigestValue", EInvoiceCore.NsDs, Sha256Base64(cert.RawData))
            Dim issuerSerial As XmlElement = Child(certRef, "xades", "IssuerSerial", EInvoiceCore.NsXades)
            Child(issuerSerial, "ds", "X509IssuerName", EInvoiceCore.NsDs, cert.Issuer)
            Child(issuerSerial, "ds", "X509SerialNumber", EInvoiceCore.NsDs, System.Numerics.BigInteger.Parse("0" & cert.SerialNumber, Globalization.NumberStyles.HexNumber).ToString())
            Dim c14n As New XmlDsigC14NTransform(False)
            c14n.LoadInput(holder)
            Dim propertiesBytes As Byte()
            Using output As IO.Stream = CType(c14n.GetOutput(GetType(IO.Stream)), IO.Stream), buffer As New IO.MemoryStream()
                output.CopyTo(buffer)
                propertiesBytes = buffer.ToArray()
            End Using

            ' ext:UBLExtensions, the first child of the invoice.
            Dim extensions As XmlElement = doc.CreateElement("ext", "UBLExtensions", EInvoiceCore.NsExt)
            Dim extension As XmlElement = Child(extensions, "ext", "UBLExtension", EInvoiceCore.NsExt)
            Child(extension, "ext", "ExtensionURI", EInvoiceCore.NsExt, "urn:oasis:names:specification:ubl:dsig:enveloped:xades")
            Dim documentSignatures As XmlElement = Child(Child(extension, "ext", "ExtensionContent", EInvoiceCore.NsExt), "sig", "UBLDocumentSignatures", EInvoiceCore.NsSig)
            Dim information As XmlElement = Child(documentSignatures, "sac", "SignatureInformation", EInvoiceCore.NsSac)
            Child(information, "cbc", "ID", EInvoiceCore.NsCbc, "urn:oasis:names:specification:ubl:signature:1")
            Child(information, "sbc", "ReferencedSignatureID", EInvoiceCore.NsSbc, "urn:oasis:names:specification:ubl:signature:Invoice")
            Dim signature As XmlElement = Child(information, "ds", "Signature", EInvoiceCore.NsDs)
            signature.SetAttribute("Id", "signature")
            Dim signedInfo As XmlElement = Child(signature, "ds", "SignedInfo", EInvoiceCore.NsDs)
            Child(signedInfo, "ds", "CanonicalizationMethod", EInvoiceCore.NsDs).SetAttribute("Algorithm", "http://www.w3.org/2006/12/xml-c14n11")
            Child(signedInfo, "ds", "SignatureMethod", EInvoiceCore.NsDs).SetAttribute("Algorithm", key.SignatureMethod)
            Dim invoiceReference As XmlElement = Child(signedInfo, "ds", "Reference", EInvoiceCore.NsDs)
            invoiceReference.SetAttribute("Id", "invoiceSignedData")
            invoiceReference.SetAttribute("URI", "")
            Dim transforms As XmlElement = Child(invoiceReference, "ds", "Transforms", EInvoiceCore.NsDs)
            For Each xpath As String In New String() {"not(//ancestor-or-self::ext:UBLExtensions)", "not(//ancestor-or-self::cac:Signature)", "not(//ancestor-or-self::cac:AdditionalDocumentReference[cbc:ID='QR'])"}
                Dim transform As XmlElement = Child(transforms, "ds", "Transform", EInvoiceCore.NsDs)
                transform.SetAttribute("Algorithm", "http://www.w3.org/TR/1999/REC-xpath-19991116")
                Child(transform, "ds", "XPath", EInvoiceCore.NsDs, xpath)
            Next
            Child(transforms, "ds", "Transform", EInvoiceCore.NsDs).SetAttribute("Algorithm", "http://www.w3.org/2006/12/xml-c14n11")
            Child(invoiceReference, "ds", "DigestMethod", EInvoiceCore.NsDs).SetAttribute("Algorithm", "http://www.w3.org/2001/04/xmlenc#sha256")
            Child(invoiceReference, "ds", "DigestValue", EInvoiceCore.NsDs, Convert.ToBase64String(hash))
            Dim propertiesReference As XmlElement = Child(signedInfo, "ds", "Reference", EInvoiceCore.NsDs)
            propertiesReference.SetAttribute("Type", "http://www.w3.org/2000/09/xmldsig#SignatureProperties")
            propertiesReference.SetAttribute("URI", "#xadesSignedProperties")
            Child(propertiesReference, "ds", "DigestMethod", EInvoiceCore.NsDs).SetAttribute("Algorithm", "http://www.w3.org/2001/04/xmlenc#sha256")
            Child(propertiesReference, "ds", "DigestValue", EInvoiceCore.NsDs, Sha256Base64(propertiesBytes))
            Child(signature, "ds", "SignatureValue", EInvoiceCore.NsDs, Convert.ToBase64String(signatureValue))
            Child(Child(Child(signature, "ds", "KeyInfo", EInvoiceCore.NsDs), "ds", "X509Data", EInvoiceCore.NsDs), "ds", "X509Certificate", EInvoiceCore.NsDs, Convert.ToBase64String(cert.RawData))
            Dim qualifying As XmlElement = Child(Child(signature, "ds", "Object", EInvoiceCore.NsDs), "xades", "QualifyingProperties", EInvoiceCore.NsXades)
            qualifying.SetAttribute("Target", "signature")
            qualifying.AppendChild(doc.ImportNode(signedProperties, True))
            root.PrependChild(extensions)

            ' cac:Signature, which UBL places before the supplier party.
            Dim signatureReference As XmlElement = doc.CreateElement("cac", "Signature", EInvoiceCore.NsCac)
            Child(signatureReference, "cbc", "ID", EInvoiceCore.NsCbc, "urn:oasis:names:specification:ubl:signature:Invoice")
            Child(signatureReference, "cbc", "SignatureMethod", EInvoiceCore.NsCbc, "urn:oasis:names:specification:ubl:dsig:enveloped:xades")
            Dim supplier As XmlNode = root.SelectSingleNode("cac:AccountingSupplierParty", ns)
            If supplier IsNot Nothing Then root.InsertBefore(signatureReference, supplier) Else root.AppendChild(signatureReference)
        End Sub

        ' The QR text as the last AdditionalDocumentReference (after ICV and PIH).
        Private Shared Sub WriteQR(ByVal doc As XmlDocument, ByVal qr As String)
            Dim root As XmlElement = doc.DocumentElement
            Dim ns As XmlNamespaceManager = EInvoiceCore.NewNamespaceManager(doc)
            Dim reference As XmlElement = doc.CreateElement("cac", "AdditionalDocumentReference", EInvoiceCore.NsCac)
            Child(reference, "cbc", "ID", EInvoiceCore.NsCbc, "QR")
            Dim binary As XmlElement = Child(Child(reference, "cac", "Attachment", EInvoiceCore.NsCac), "cbc", "EmbeddedDocumentBinaryObject", EInvoiceCore.NsCbc, qr)
            binary.SetAttribute("mimeCode", "text/plain")
            Dim references As XmlNodeList = root.SelectNodes("cac:AdditionalDocumentReference", ns)
            If references.Count > 0 Then
                root.InsertAfter(reference, references(references.Count - 1))
            Else
                root.InsertBefore(reference, root.SelectSingleNode("cac:Signature", ns))
            End If
        End Sub

    End Class

End Namespace

Namespace SDKNETFrameWorkLib.BLL

    ''' <summary>The invoice hash of an invoice file.</summary>
    Public Class HashingValidator
        Public Function GenerateEInvoiceHashing(ByVal filePath As String) As GeneralLogic.Result
            Try
                Return New GeneralLogic.Result With {.IsValid = True, .ResultedValue = Zatca.EInvoice.SDK.EInvoiceCore.InvoiceHash(Zatca.EInvoice.SDK.EInvoiceCore.LoadFile(filePath))}
            Catch ex As Exception
                Return New GeneralLogic.Result With {.IsValid = False, .ErrorMessage = ex.Message}
            End Try
        End Function
    End Class

    ''' <summary>The QR text of an invoice file.</summary>
    Public Class QRValidator
        Public Function GenerateEInvoiceQRCode(ByVal filePath As String) As GeneralLogic.Result
            Try
                Return New GeneralLogic.Result With {.IsValid = True, .ResultedValue = Zatca.EInvoice.SDK.EInvoiceQRGenerator.BuildQR(Zatca.EInvoice.SDK.EInvoiceCore.LoadFile(filePath))}
            Catch ex As Exception
                Return New GeneralLogic.Result With {.IsValid = False, .ErrorMessage = ex.Message}
            End Try
        End Function
    End Class

    ''' <summary>Signs an invoice file; the result holds the signed invoice text.</summary>
    Public Class EInvoiceSigningLogic
        Public Function SignDocument(ByVal filePath As String, ByVal certificateContent As String, ByVal privateKeyContent As String) As GeneralLogic.Result
            Try
                Dim signed As Zatca.EInvoice.SDK.Contracts.Models.SignResult = New Zatca.EInvoice.SDK.EInvoiceSigner().SignDocument(Zatca.EInvoice.SDK.EInvoiceCore.LoadFile(filePath), certificateContent, privateKeyContent)
                If signed.IsValid Then Return New GeneralLogic.Result With {.IsValid = True, .ResultedValue = signed.SignedEInvoice.OuterXml}
                Dim failed As Zatca.EInvoice.SDK.Contracts.Models.StepResult = signed.Steps(signed.Steps.Count - 1)
                Return New GeneralLogic.Result With {.IsValid = False, .ErrorMessage = failed.StepName & ": " & String.Join("; ", failed.ErrorMessages)}
            Catch ex As Exception
                Return New GeneralLogic.Result With {.IsValid = False, .ErrorMessage = ex.Message}
            End Try
        End Function
    End Class

    ''' <summary>Declared by the invoice code; none of its members is called.</summary>
    Public Class EInvoiceValidator
    End Class

End Namespace
