' Stand-in for the UBL 2.1 Invoice document class (UblLarsen.Ubl2.InvoiceType): the root element
' Invoice in the Invoice-2 namespace, written by XmlSerializer with the cac/cbc/ext prefixes that
' its Xmlns property declares.
Imports System.Xml.Serialization
Imports UblLarsen.Ubl2.Cac
Imports UblLarsen.Ubl2.Udt

Namespace UblLarsen.Ubl2

    <XmlRoot("Invoice", [Namespace]:=UblNamespaces.Invoice)>
    <XmlType("InvoiceType", [Namespace]:=UblNamespaces.Invoice)>
    Public Class InvoiceType

        ''' <summary>Prefixes declared on the root element; cbc and cac are there from the start, the code adds ext.</summary>
        <XmlNamespaceDeclarations()>
        Public Property Xmlns As XmlSerializerNamespaces

        Public Sub New()
            Xmlns = New XmlSerializerNamespaces()
            Xmlns.Add("cbc", UblNamespaces.Cbc)
            Xmlns.Add("cac", UblNamespaces.Cac)
        End Sub

        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ProfileID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property ID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=3)> Public Property UUID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=4)> Public Property IssueDate As DateType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=5)> Public Property IssueTime As TimeType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=6)> Public Property InvoiceTypeCode As CodeType
        <XmlElement("Note", [Namespace]:=UblNamespaces.Cbc, Order:=7)> Public Property Note As TextType()
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=8)> Public Property DocumentCurrencyCode As CodeType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=9)> Public Property TaxCurrencyCode As CodeType
        <XmlElement("BillingReference", [Namespace]:=UblNamespaces.Cac, Order:=10)> Public Property BillingReference As BillingReferenceType()
        <XmlElement("AdditionalDocumentReference", [Namespace]:=UblNamespaces.Cac, Order:=11)> Public Property AdditionalDocumentReference As DocumentReferenceType()
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=12)> Public Property AccountingSupplierParty As SupplierPartyType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=13)> Public Property AccountingCustomerParty As CustomerPartyType
        <XmlElement("Delivery", [Namespace]:=UblNamespaces.Cac, Order:=14)> Public Property Delivery As DeliveryType()
        <XmlElement("PaymentMeans", [Namespace]:=UblNamespaces.Cac, Order:=15)> Public Property PaymentMeans As PaymentMeansType()
        <XmlElement("AllowanceCharge", [Namespace]:=UblNamespaces.Cac, Order:=16)> Public Property AllowanceCharge As AllowanceChargeType()
        <XmlElement("TaxTotal", [Namespace]:=UblNamespaces.Cac, Order:=17)> Public Property TaxTotal As TaxTotalType()
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=18)> Public Property LegalMonetaryTotal As MonetaryTotalType
        <XmlElement("InvoiceLine", [Namespace]:=UblNamespaces.Cac, Order:=19)> Public Property InvoiceLine As InvoiceLineType()

    End Class

End Namespace
