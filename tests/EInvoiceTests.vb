' E-invoicing (Module14) over the SDK stand-in: the invoice hash and the QR text that an uploaded invoice carries.
Public Class EInvoiceTests
    Inherits JobTest

    Private Shared Function Invoice(total As String) As String
        Return "<?xml version=""1.0"" encoding=""UTF-8""?>" &
            "<Invoice xmlns=""urn:oasis:names:specification:ubl:schema:xsd:Invoice-2"" xmlns:cac=""urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"" xmlns:cbc=""urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"">" &
            "<cbc:ID>INV-1</cbc:ID><cbc:UUID>3cf5ee18-ee25-44ea-a444-2c37ba7f28be</cbc:UUID>" &
            "<cbc:IssueDate>2026-12-14</cbc:IssueDate><cbc:IssueTime>10:00:00</cbc:IssueTime>" &
            "<cbc:InvoiceTypeCode name=""0200000"">388</cbc:InvoiceTypeCode>" &
            "<cac:AccountingSupplierParty><cac:Party>" &
            "<cac:PartyTaxScheme><cbc:CompanyID>300000000000003</cbc:CompanyID></cac:PartyTaxScheme>" &
            "<cac:PartyLegalEntity><cbc:RegistrationName>Main branch</cbc:RegistrationName></cac:PartyLegalEntity>" &
            "</cac:Party></cac:AccountingSupplierParty>" &
            "<cac:TaxTotal><cbc:TaxAmount currencyID=""SAR"">15.00</cbc:TaxAmount></cac:TaxTotal>" &
            "<cac:LegalMonetaryTotal><cbc:TaxInclusiveAmount currencyID=""SAR"">" & total & "</cbc:TaxInclusiveAmount></cac:LegalMonetaryTotal>" &
            "</Invoice>"
    End Function

    ' The tag-length-value fields of a QR text.
    Private Shared Function Tags(qr As String) As Dictionary(Of Integer, String)
        Dim b = Convert.FromBase64String(qr)
        Dim d As New Dictionary(Of Integer, String)
        Dim i = 0
        Do While i + 1 < b.Length
            d(b(i)) = Text.Encoding.UTF8.GetString(b, i + 2, b(i + 1))
            i += 2 + b(i + 1)
        Loop
        Return d
    End Function

    ' The hash is SHA-256 of the invoice (32 bytes, Base64) and follows its content; the QR text carries the
    ' seller's name and VAT number, the totals and that same hash; a file that is no invoice gives the SDK's
    ' error, not a hash.
    <Fact>
    Public Sub HashAndQrFollowTheInvoice()
        Dim dir = DataFile("Export")
        Dim a = Path.Combine(dir, "einv_a.xml"), b = Path.Combine(dir, "einv_b.xml"), c = Path.Combine(dir, "einv_c.xml")
        IO.File.WriteAllText(a, Invoice("115.00"))
        IO.File.WriteAllText(b, Invoice("116.00"))
        IO.File.WriteAllText(c, "<Other/>")
        Dim h = ACCOUNT.Module14.GetHashCodeForXML_Invoice_NewSDK(a)
        Assert.Equal(32, Convert.FromBase64String(h).Length)
        Assert.Equal(h, ACCOUNT.Module14.GetHashCodeForXML_Invoice(a))
        Assert.NotEqual(h, ACCOUNT.Module14.GetHashCodeForXML_Invoice_NewSDK(b))
        Dim t = Tags(ACCOUNT.Module14.Get_QR_CodeXML_Invoice(a))
        Assert.Equal("Main branch", t(1))
        Assert.Equal("300000000000003", t(2))
        Assert.Equal("2026-12-14T10:00:00", t(3))
        Assert.Equal("115.00", t(4))
        Assert.Equal("15.00", t(5))
        Assert.Equal(h, t(6))
        Dim bad = ACCOUNT.Module14.GetHashCodeForXML_Invoice(c)
        Assert.NotEqual("", bad)
        Assert.ThrowsAny(Of FormatException)(Sub() Convert.FromBase64String(bad))
    End Sub

    ' The first invoice of a part, beside the e-invoicing settings row (blank H_UUID) in Stock_H, takes the seed
    ' previous-invoice hash (Base64) and ICV 1, not the settings row's blank hash.
    <Fact>
    Public Sub FirstInvoiceTakesTheSeedHashBesideTheSettingsRow()
        SignedIn()
        Dim part = ACCOUNT.MdlConnection.Users_PartName
        Dim code = Rows(CompanyPath, "SELECT [Code] FROM [ACC_A] ORDER BY [Number] LIMIT 1").Rows(0)(0).ToString()
        Rows(CompanyPath, "DELETE FROM [Stock_H] WHERE [InvTypeName] = @p0", part)
        Rows(CompanyPath, "INSERT INTO [Stock_H] ([H_UUID], [InvTypeName]) VALUES ('', @p0)", part)
        Rows(CompanyPath, "INSERT INTO [Stock_F] ([UUID], [Code], [CodeInv], [Date]) VALUES ('H59F', @p0, 1, '2026-12-14')", code)
        ACCOUNT.Module14.FillInv1("H59F")
        ' UpLoad_Invoice reads Stock_H whole into Module14's DataSet before FillInv1; called alone, FillInv1 leaves
        ' that table with its two columns, which Insert_To_Stock_H would fill by index, so it is dropped again.
        CType(GetType(ACCOUNT.Module14).GetField("DS", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), DataSet).Tables.Remove("Stock_H")
        Rows(CompanyPath, "DELETE FROM [Stock_F] WHERE [UUID] = 'H59F'")
        Rows(CompanyPath, "DELETE FROM [Stock_H] WHERE [InvTypeName] = @p0", part)
        Assert.Equal(1, ACCOUNT.Module14.ICV_UUID)
        Assert.NotEmpty(Convert.FromBase64String(ACCOUNT.Module14.PihContent))
    End Sub
End Class
