' Stand-in helper of the e-invoicing portal: arithmetic on the curve secp256k1 (the curve of the
' portal's e-invoicing certificates), to check an invoice's ECDSA signature and to make the EC key of
' the --onboard step, as the runtime here has no ECDsa.
Imports System.Globalization
Imports System.Numerics
Imports System.Security.Cryptography

Namespace EInvoicePortal

    Public NotInheritable Class Secp256k1
        Private Shared ReadOnly P As BigInteger = Hex("FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFEFFFFFC2F")
        Private Shared ReadOnly N As BigInteger = Hex("FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFEBAAEDCE6AF48A03BBFD25E8CD0364141")
        Private Shared ReadOnly G As BigInteger() = {Hex("79BE667EF9DCBBAC55A06295CE870B07029BFCDB2DCE28D959F2815B16F81798"), Hex("483ADA7726A3C4655DA4FBFC0E1108A8FD17B448A68554199C47D08FFB10D4B8")}
        Public Shared ReadOnly Oid As Byte() = {&H2B, &H81, &H4, &H0, &HA}

        Private Sub New()
        End Sub

        Private Shared Function Hex(ByVal text As String) As BigInteger
            Return BigInteger.Parse("0" & text, NumberStyles.HexNumber)
        End Function

        Public Shared Function FromUnsigned(ByVal bytes As Byte()) As BigInteger
            Return New BigInteger(bytes.Reverse().Concat(New Byte() {0}).ToArray())
        End Function

        Public Shared Function ToUnsigned(ByVal value As BigInteger) As Byte()
            Dim little As Byte() = value.ToByteArray()
            Dim result(31) As Byte
            For i As Integer = 0 To Math.Min(32, little.Length) - 1
                result(31 - i) = little(i)
            Next
            Return result
        End Function

        Private Shared Function Modulo(ByVal value As BigInteger, ByVal m As BigInteger) As BigInteger
            Dim r As BigInteger = BigInteger.Remainder(value, m)
            Return If(r.Sign < 0, r + m, r)
        End Function

        Private Shared Function Inverse(ByVal value As BigInteger, ByVal m As BigInteger) As BigInteger
            Return BigInteger.ModPow(Modulo(value, m), m - 2, m)
        End Function

        Private Shared Function Add(ByVal a As BigInteger(), ByVal b As BigInteger()) As BigInteger()
            If a Is Nothing Then Return b
            If b Is Nothing Then Return a
            Dim slope As BigInteger
            If a(0) = b(0) Then
                If Modulo(a(1) + b(1), P).IsZero Then Return Nothing
                slope = Modulo(3 * a(0) * a(0) * Inverse(2 * a(1), P), P)
            Else
                slope = Modulo((b(1) - a(1)) * Inverse(b(0) - a(0), P), P)
            End If
            Dim x As BigInteger = Modulo(slope * slope - a(0) - b(0), P)
            Return New BigInteger() {x, Modulo(slope * (a(0) - x) - a(1), P)}
        End Function

        Private Shared Function Multiply(ByVal k As BigInteger, ByVal point As BigInteger()) As BigInteger()
            Dim result As BigInteger() = Nothing
            While k.Sign > 0
                If Not k.IsEven Then result = Add(result, point)
                point = Add(point, point)
                k >>= 1
            End While
            Return result
        End Function

        ''' <summary>A new private key (32 bytes) and its public point 04 || X || Y.</summary>
        Public Shared Sub NewKey(ByRef privateKey As Byte(), ByRef publicPoint As Byte())
            Dim d As BigInteger
            Do
                Dim bytes(31) As Byte
                RandomNumberGenerator.Create().GetBytes(bytes)
                d = FromUnsigned(bytes)
            Loop While d.IsZero OrElse d >= N
            privateKey = ToUnsigned(d)
            Dim q As BigInteger() = Multiply(d, G)
            publicPoint = New Byte() {4}.Concat(ToUnsigned(q(0))).Concat(ToUnsigned(q(1))).ToArray()
        End Sub

        ''' <summary>Checks a DER ECDSA signature of a digest against a public point 04 || X || Y.</summary>
        Public Shared Function Verify(ByVal publicPoint As Byte(), ByVal digest As Byte(), ByVal signature As Byte()) As Boolean
            Dim parts As Der = Der.Parse(signature)
            Dim r As BigInteger = FromUnsigned(parts.Children(0).Content)
            Dim s As BigInteger = FromUnsigned(parts.Children(1).Content)
            If r.Sign <= 0 OrElse r >= N OrElse s.Sign <= 0 OrElse s >= N Then Return False
            Dim q As BigInteger() = {FromUnsigned(publicPoint.Skip(1).Take(32).ToArray()), FromUnsigned(publicPoint.Skip(33).Take(32).ToArray())}
            Dim w As BigInteger = Inverse(s, N)
            Dim point As BigInteger() = Add(Multiply(Modulo(FromUnsigned(digest) * w, N), G), Multiply(Modulo(r * w, N), q))
            Return point IsNot Nothing AndAlso Modulo(point(0), N) = r
        End Function
    End Class

End Namespace
