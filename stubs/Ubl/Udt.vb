' Stand-in for the UBL 2.1 unqualified data types (UblLarsen.Ubl2.Udt): a value plus the attributes
' that the invoice code sets, serialised by XmlSerializer as the text and attributes of a cbc element.
' Plain values (String, Date, Decimal, Boolean) convert to them, as the invoice code assigns them so;
' a String that is Nothing gives Nothing, so that its element is left out.
Imports System.Globalization
Imports System.Xml.Serialization

Namespace UblLarsen.Ubl2

    ''' <summary>The UBL namespaces that the document classes write.</summary>
    Public NotInheritable Class UblNamespaces
        Public Const Invoice As String = "urn:oasis:names:specification:ubl:schema:xsd:Invoice-2"
        Public Const Cac As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"
        Public Const Cbc As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"
        Public Const Ext As String = "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2"
        Public Const Udt As String = "urn:oasis:names:specification:ubl:schema:xsd:UnqualifiedDataTypes-2"

        Private Sub New()
        End Sub

        ' Text that the code passes for a number: "15", "100.00", also with a comma as separator.
        Friend Shared Function ToDecimal(ByVal s As String) As Decimal
            If String.IsNullOrEmpty(s) Then Return 0D
            Dim d As Decimal
            If Decimal.TryParse(s.Trim(), NumberStyles.Number, CultureInfo.InvariantCulture, d) Then Return d
            If Decimal.TryParse(s.Trim(), NumberStyles.Number, CultureInfo.CurrentCulture, d) Then Return d
            Return CDec(Conversion.Val(s))
        End Function
    End Class

End Namespace

Namespace UblLarsen.Ubl2.Udt

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class AmountType
        <XmlAttribute()> Public Property currencyID As String
        <XmlText()> Public Property Value As Decimal

        Public Shared Widening Operator CType(ByVal v As Decimal) As AmountType
            Return New AmountType With {.Value = v}
        End Operator
        Public Shared Widening Operator CType(ByVal v As String) As AmountType
            If v Is Nothing Then Return Nothing
            Return New AmountType With {.Value = UblNamespaces.ToDecimal(v)}
        End Operator
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class QuantityType
        <XmlAttribute()> Public Property unitCode As String
        <XmlText()> Public Property Value As Decimal

        Public Shared Widening Operator CType(ByVal v As Decimal) As QuantityType
            Return New QuantityType With {.Value = v}
        End Operator
        Public Shared Widening Operator CType(ByVal v As String) As QuantityType
            If v Is Nothing Then Return Nothing
            Return New QuantityType With {.Value = UblNamespaces.ToDecimal(v)}
        End Operator
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class PercentType
        <XmlText()> Public Property Value As Decimal

        Public Shared Widening Operator CType(ByVal v As Decimal) As PercentType
            Return New PercentType With {.Value = v}
        End Operator
        Public Shared Widening Operator CType(ByVal v As String) As PercentType
            If v Is Nothing Then Return Nothing
            Return New PercentType With {.Value = UblNamespaces.ToDecimal(v)}
        End Operator
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class BinaryObjectType
        <XmlAttribute()> Public Property mimeCode As String
        <XmlText()> Public Property Value As Byte()
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class CodeType
        <XmlAttribute()> Public Property name As String
        <XmlText()> Public Property Value As String

        Public Shared Widening Operator CType(ByVal v As String) As CodeType
            If v Is Nothing Then Return Nothing
            Return New CodeType With {.Value = v}
        End Operator
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class IdentifierType
        <XmlAttribute()> Public Property schemeID As String
        <XmlAttribute()> Public Property schemeAgencyID As String
        <XmlText()> Public Property Value As String

        Public Shared Widening Operator CType(ByVal v As String) As IdentifierType
            If v Is Nothing Then Return Nothing
            Return New IdentifierType With {.Value = v}
        End Operator
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class TextType
        <XmlAttribute()> Public Property languageID As String
        <XmlText()> Public Property Value As String

        Public Shared Widening Operator CType(ByVal v As String) As TextType
            If v Is Nothing Then Return Nothing
            Return New TextType With {.Value = v}
        End Operator
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class NameType
        <XmlAttribute()> Public Property languageID As String
        <XmlText()> Public Property Value As String

        Public Shared Widening Operator CType(ByVal v As String) As NameType
            If v Is Nothing Then Return Nothing
            Return New NameType With {.Value = v}
        End Operator
    End Class

    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class IndicatorType
        <XmlText()> Public Property Value As Boolean

        Public Shared Widening Operator CType(ByVal v As Boolean) As IndicatorType
            Return New IndicatorType With {.Value = v}
        End Operator
        Public Shared Widening Operator CType(ByVal v As String) As IndicatorType
            If v Is Nothing Then Return Nothing
            Dim b As Boolean
            If Not Boolean.TryParse(If(v, "").Trim(), b) Then b = (Conversion.Val(v) <> 0)
            Return New IndicatorType With {.Value = b}
        End Operator
    End Class

    ''' <summary>A calendar date, written yyyy-MM-dd.</summary>
    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class DateType
        <XmlText(DataType:="date")> Public Property Value As Date

        Public Shared Widening Operator CType(ByVal v As Date) As DateType
            Return New DateType With {.Value = v.Date}
        End Operator
        Public Shared Widening Operator CType(ByVal v As String) As DateType
            If v Is Nothing Then Return Nothing
            Dim d As Date
            If Not Date.TryParseExact(If(v, "").Trim(), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, d) Then d = CDate(v)
            Return New DateType With {.Value = d.Date}
        End Operator
    End Class

    ''' <summary>A time of day, written as given (HH:mm:ss).</summary>
    <XmlType([Namespace]:=UblNamespaces.Udt)>
    Public Class TimeType
        <XmlText()> Public Property Value As String

        Public Shared Widening Operator CType(ByVal v As String) As TimeType
            If v Is Nothing Then Return Nothing
            Return New TimeType With {.Value = v}
        End Operator
        Public Shared Widening Operator CType(ByVal v As Date) As TimeType
            Return New TimeType With {.Value = v.ToString("HH:mm:ss", CultureInfo.InvariantCulture)}
        End Operator
    End Class

End Namespace
