' Stand-in for the UBL 2.1 aggregate components (UblLarsen.Ubl2.Cac) that the invoice code builds.
' Each class is written by XmlSerializer as a cac element; its members are cac (aggregate) or cbc
' (basic) elements in the order of the UBL 2.1 schema. Members that are Nothing are left out.
Imports System.Xml.Serialization
Imports UblLarsen.Ubl2.Udt

Namespace UblLarsen.Ubl2.Cac

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class AddressType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property StreetName As NameType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property BuildingNumber As TextType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=3)> Public Property PlotIdentification As TextType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=4)> Public Property CitySubdivisionName As NameType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=5)> Public Property CityName As NameType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=6)> Public Property PostalZone As TextType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=7)> Public Property CountrySubentity As TextType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=8)> Public Property Country As CountryType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class CountryType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property IdentificationCode As CodeType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class TaxSchemeType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ID As IdentifierType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class TaxCategoryType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property Percent As PercentType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=3)> Public Property TaxScheme As TaxSchemeType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class PartyIdentificationType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ID As IdentifierType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class PartyTaxSchemeType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property CompanyID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=2)> Public Property TaxScheme As TaxSchemeType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class PartyLegalEntityType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property RegistrationName As NameType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class PartyType
        <XmlElement("PartyIdentification", [Namespace]:=UblNamespaces.Cac, Order:=1)> Public Property PartyIdentification As PartyIdentificationType()
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=2)> Public Property PostalAddress As AddressType
        <XmlElement("PartyTaxScheme", [Namespace]:=UblNamespaces.Cac, Order:=3)> Public Property PartyTaxScheme As PartyTaxSchemeType()
        <XmlElement("PartyLegalEntity", [Namespace]:=UblNamespaces.Cac, Order:=4)> Public Property PartyLegalEntity As PartyLegalEntityType()
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class SupplierPartyType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=1)> Public Property Party As PartyType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class CustomerPartyType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=1)> Public Property Party As PartyType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class AttachmentType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property EmbeddedDocumentBinaryObject As BinaryObjectType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class DocumentReferenceType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property UUID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=3)> Public Property Attachment As AttachmentType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class BillingReferenceType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=1)> Public Property InvoiceDocumentReference As DocumentReferenceType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class DeliveryType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ActualDeliveryDate As DateType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class PaymentMeansType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property PaymentMeansCode As CodeType
        <XmlElement("InstructionNote", [Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property InstructionNote As TextType()
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class AllowanceChargeType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ChargeIndicator As IndicatorType
        <XmlElement("AllowanceChargeReason", [Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property AllowanceChargeReason As TextType()
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=3)> Public Property Amount As AmountType
        <XmlElement("TaxCategory", [Namespace]:=UblNamespaces.Cac, Order:=4)> Public Property TaxCategory As TaxCategoryType()
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class TaxSubtotalType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property TaxableAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property TaxAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=3)> Public Property TaxCategory As TaxCategoryType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class TaxTotalType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property TaxAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property RoundingAmount As AmountType
        <XmlElement("TaxSubtotal", [Namespace]:=UblNamespaces.Cac, Order:=3)> Public Property TaxSubtotal As TaxSubtotalType()
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class MonetaryTotalType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property LineExtensionAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property TaxExclusiveAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=3)> Public Property TaxInclusiveAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=4)> Public Property AllowanceTotalAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=5)> Public Property PrepaidAmount As AmountType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=6)> Public Property PayableAmount As AmountType
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class ItemType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property Name As NameType
        <XmlElement("ClassifiedTaxCategory", [Namespace]:=UblNamespaces.Cac, Order:=2)> Public Property ClassifiedTaxCategory As TaxCategoryType()
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class PriceType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property PriceAmount As AmountType
        <XmlElement("AllowanceCharge", [Namespace]:=UblNamespaces.Cac, Order:=2)> Public Property AllowanceCharge As AllowanceChargeType()
    End Class

    <XmlType([Namespace]:=UblNamespaces.Cac)>
    Public Class InvoiceLineType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=1)> Public Property ID As IdentifierType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=2)> Public Property InvoicedQuantity As QuantityType
        <XmlElement([Namespace]:=UblNamespaces.Cbc, Order:=3)> Public Property LineExtensionAmount As AmountType
        <XmlElement("TaxTotal", [Namespace]:=UblNamespaces.Cac, Order:=4)> Public Property TaxTotal As TaxTotalType()
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=5)> Public Property Item As ItemType
        <XmlElement([Namespace]:=UblNamespaces.Cac, Order:=6)> Public Property Price As PriceType
    End Class

End Namespace
