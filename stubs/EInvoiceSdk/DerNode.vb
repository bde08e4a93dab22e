' Stand-in helper of the e-invoice SDK (Zatca.EInvoice.SDK): a small reader of DER (ASN.1) bytes,
' enough to take the key numbers out of PKCS#1, SEC1 and PKCS#8 private keys and the public key
' and signature out of an X.509 certificate.
Imports System.Text

Namespace Zatca.EInvoice.SDK

    Friend Class DerNode
        Public Tag As Byte
        Public Content As Byte()
        Public Raw As Byte()
        Public Children As New List(Of DerNode)

        Public Shared Function Parse(ByVal data As Byte()) As DerNode
            Dim position As Integer = 0
            Return Read(data, position)
        End Function

        Private Shared Function Read(ByVal data As Byte(), ByRef position As Integer) As DerNode
            Dim start As Integer = position
            Dim node As New DerNode With {.Tag = data(position)}
            position += 1
            Dim length As Integer = data(position)
            position += 1
            If (length And &H80) <> 0 Then
                Dim count As Integer = length And &H7F
                length = 0
                For i As Integer = 1 To count
                    length = (length << 8) Or data(position)
                    position += 1
                Next
            End If
            node.Content = New Byte(length - 1) {}
            Buffer.BlockCopy(data, position, node.Content, 0, length)
            position += length
            node.Raw = New Byte(position - start - 1) {}
            Buffer.BlockCopy(data, start, node.Raw, 0, node.Raw.Length)
            ' Constructed forms (SEQUENCE, SET, context tags [n]) hold further nodes.
            If (node.Tag And &H20) <> 0 Then
                Dim inner As Integer = 0
                While inner < node.Content.Length
                    node.Children.Add(Read(node.Content, inner))
                End While
            End If
            Return node
        End Function

        ''' <summary>An INTEGER's value as unsigned big-endian bytes (no leading zero).</summary>
        Public Function AsUnsigned() As Byte()
            Dim skip As Integer = 0
            While skip < Content.Length - 1 AndAlso Content(skip) = 0
                skip += 1
            End While
            Dim result(Content.Length - skip - 1) As Byte
            Buffer.BlockCopy(Content, skip, result, 0, result.Length)
            Return result
        End Function

        Public Function AsOid() As String
            If Tag <> &H6 OrElse Content.Length = 0 Then Return Nothing
            Dim text As New StringBuilder()
            text.Append(Content(0) \ 40).Append("."c).Append(Content(0) Mod 40)
            Dim value As Long = 0
            For i As Integer = 1 To Content.Length - 1
                value = (value << 7) Or (Content(i) And &H7F)
                If (Content(i) And &H80) = 0 Then
                    text.Append("."c).Append(value)
                    value = 0
                End If
            Next
            Return text.ToString()
        End Function

        ''' <summary>DER of SEQUENCE { INTEGER r, INTEGER s } from two unsigned big-endian numbers.</summary>
        Public Shared Function EncodeSignature(ByVal r As Byte(), ByVal s As Byte()) As Byte()
            Dim body As New List(Of Byte)
            body.AddRange(EncodeInteger(r))
            body.AddRange(EncodeInteger(s))
            Dim result As New List(Of Byte) From {&H30}
            result.AddRange(EncodeLength(body.Count))
            result.AddRange(body)
            Return result.ToArray()
        End Function

        Private Shared Function EncodeInteger(ByVal value As Byte()) As Byte()
            Dim skip As Integer = 0
            While skip < value.Length - 1 AndAlso value(skip) = 0
                skip += 1
            End While
            Dim digits As New List(Of Byte)
            If (value(skip) And &H80) <> 0 Then digits.Add(0)
            For i As Integer = skip To value.Length - 1
                digits.Add(value(i))
            Next
            Dim result As New List(Of Byte) From {&H2}
            result.AddRange(EncodeLength(digits.Count))
            result.AddRange(digits)
            Return result.ToArray()
        End Function

        Private Shared Function EncodeLength(ByVal length As Integer) As Byte()
            If length < &H80 Then Return New Byte() {CByte(length)}
            If length < &H100 Then Return New Byte() {&H81, CByte(length)}
            Return New Byte() {&H82, CByte(length >> 8), CByte(length And &HFF)}
        End Function
    End Class

End Namespace
