' Stand-in helper of the e-invoice SDK (Zatca.EInvoice.SDK): ECDSA signing of a SHA-256 digest with
' an EC private key (secp256k1, the curve of the portal's certificates, or P-256). It uses the
' runtime's ECDsa where it has one, and otherwise the curve arithmetic below (Mono has no ECDsa).
Imports System.Globalization
Imports System.Numerics
Imports System.Security.Cryptography

Namespace Zatca.EInvoice.SDK

    Friend NotInheritable Class EcdsaSigner

        Private Class Curve
            Public P, A, B, N, Gx, Gy As BigInteger
            Public Size As Integer
        End Class

        Private Sub New()
        End Sub

        Private Shared Function Hex(ByVal text As String) As BigInteger
            Return BigInteger.Parse("0" & text.Replace(" ", ""), NumberStyles.HexNumber)
        End Function

        Private Shared Function GetCurve(ByVal oid As String) As Curve
            Select Case oid
                Case "1.2.840.10045.3.1.7" ' P-256
                    Dim p As BigInteger = Hex("FFFFFFFF 00000001 00000000 00000000 00000000 FFFFFFFF FFFFFFFF FFFFFFFF")
                    Return New Curve With {.P = p, .A = p - 3, .Size = 32,
                        .B = Hex("5AC635D8 AA3A93E7 B3EBBD55 769886BC 651D06B0 CC53B0F6 3BCE3C3E 27D2604B"),
                        .N = Hex("FFFFFFFF 00000000 FFFFFFFF FFFFFFFF BCE6FAAD A7179E84 F3B9CAC2 FC632551"),
                        .Gx = Hex("6B17D1F2 E12C4247 F8BCE6E5 63A440F2 77037D81 2DEB33A0 F4A13945 D898C296"),
                        .Gy = Hex("4FE342E2 FE1A7F9B 8EE7EB4A 7C0F9E16 2BCE3357 6B315ECE CBB64068 37BF51F5")}
                Case "1.3.132.0.10", Nothing ' secp256k1
                    Return New Curve With {.A = BigInteger.Zero, .B = New BigInteger(7), .Size = 32,
                        .P = Hex("FFFFFFFF FFFFFFFF FFFFFFFF FFFFFFFF FFFFFFFF FFFFFFFF FFFFFFFE FFFFFC2F"),
                        .N = Hex("FFFFFFFF FFFFFFFF FFFFFFFF FFFFFFFE BAAEDCE6 AF48A03B BFD25E8C D0364141"),
                        .Gx = Hex("79BE667E F9DCBBAC 55A06295 CE870B07 029BFCDB 2DCE28D9 59F2815B 16F81798"),
                        .Gy = Hex("483ADA77 26A3C465 5DA4FBFC 0E1108A8 FD17B448 A6855419 9C47D08F FB10D4B8")}
                Case Else
                    Throw New CryptographicException("Unsupported EC curve " & oid & ".")
            End Select
        End Function

        Private Shared Function FromUnsigned(ByVal bytes As Byte()) As BigInteger
            Dim little(bytes.Length) As Byte
            For i As Integer = 0 To bytes.Length - 1
                little(i) = bytes(bytes.Length - 1 - i)
            Next
            Return New BigInteger(little)
        End Function

        Private Shared Function ToUnsigned(ByVal value As BigInteger, ByVal size As Integer) As Byte()
            Dim little As Byte() = value.ToByteArray()
            Dim result(size - 1) As Byte
            For i As Integer = 0 To Math.Min(size, little.Length) - 1
                result(size - 1 - i) = little(i)
            Next
            Return result
        End Function

        Private Shared Function Modulo(ByVal value As BigInteger, ByVal m As BigInteger) As BigInteger
            Dim r As BigInteger = BigInteger.Remainder(value, m)
            If r.Sign < 0 Then r += m
            Return r
        End Function

        Private Shared Function Inverse(ByVal value As BigInteger, ByVal m As BigInteger) As BigInteger
            Return BigInteger.ModPow(Modulo(value, m), m - 2, m)
        End Function

        ' Points in affine form; Nothing is the point at infinity.
        Private Shared Function Add(ByVal c As Curve, ByVal p1 As BigInteger(), ByVal p2 As BigInteger()) As BigInteger()
            If p1 Is Nothing Then Return p2
            If p2 Is Nothing Then Return p1
            Dim slope As BigInteger
            If p1(0) = p2(0) Then
                If Modulo(p1(1) + p2(1), c.P).IsZero Then Return Nothing
                slope = Modulo((3 * p1(0) * p1(0) + c.A) * Inverse(2 * p1(1), c.P), c.P)
            Else
                slope = Modulo((p2(1) - p1(1)) * Inverse(p2(0) - p1(0), c.P), c.P)
            End If
            Dim x As BigInteger = Modulo(slope * slope - p1(0) - p2(0), c.P)
            Dim y As BigInteger = Modulo(slope * (p1(0) - x) - p1(1), c.P)
            Return New BigInteger() {x, y}
        End Function

        Private Shared Function Multiply(ByVal c As Curve, ByVal k As BigInteger, ByVal point As BigInteger()) As BigInteger()
            Dim result As BigInteger() = Nothing
            Dim addend As BigInteger() = point
            While k.Sign > 0
                If Not k.IsEven Then result = Add(c, result, addend)
                addend = Add(c, addend, addend)
                k = k >> 1
            End While
            Return result
        End Function

        ''' <summary>The public point of a private key, as the uncompressed form 04 || X || Y.</summary>
        Public Shared Function PublicPoint(ByVal curveOid As String, ByVal privateKey As Byte()) As Byte()
            Dim c As Curve = GetCurve(curveOid)
            Dim q As BigInteger() = Multiply(c, FromUnsigned(privateKey), New BigInteger() {c.Gx, c.Gy})
            Dim result As New List(Of Byte) From {4}
            result.AddRange(ToUnsigned(q(0), c.Size))
            result.AddRange(ToUnsigned(q(1), c.Size))
            Return result.ToArray()
        End Function

        ''' <summary>ECDSA signature of a digest, DER encoded (SEQUENCE of r and s).</summary>
        Public Shared Function SignHash(ByVal curveOid As String, ByVal privateKey As Byte(), ByVal digest As Byte()) As Byte()
            Dim c As Curve = GetCurve(curveOid)
            Try
                ' The runtime's own ECDsa, where it has one (not on Mono).
                Dim point As Byte() = PublicPoint(curveOid, privateKey)
                Dim parameters As New ECParameters With {
                    .Curve = ECCurve.CreateFromValue(If(curveOid, "1.3.132.0.10")),
                    .D = ToUnsigned(FromUnsigned(privateKey), c.Size),
                    .Q = New ECPoint With {.X = point.Skip(1).Take(c.Size).ToArray(), .Y = point.Skip(1 + c.Size).ToArray()}}
                Using key As ECDsa = ECDsa.Create(parameters)
                    Dim plain As Byte() = key.SignHash(digest)
                    Return DerNode.EncodeSignature(plain.Take(c.Size).ToArray(), plain.Skip(c.Size).ToArray())
                End Using
            Catch ex As Exception When TypeOf ex Is NotImplementedException OrElse TypeOf ex Is PlatformNotSupportedException OrElse TypeOf ex Is CryptographicException OrElse TypeOf ex Is NullReferenceException
            End Try
            Dim d As BigInteger = FromUnsigned(privateKey)
            Dim z As BigInteger = FromUnsigned(digest)
            Dim random As RandomNumberGenerator = RandomNumberGenerator.Create()
            Do
                Dim kBytes(c.Size - 1) As Byte
                random.GetBytes(kBytes)
                Dim k As BigInteger = Modulo(FromUnsigned(kBytes), c.N)
                If k.IsZero Then Continue Do
                Dim r As BigInteger = Modulo(Multiply(c, k, New BigInteger() {c.Gx, c.Gy})(0), c.N)
                If r.IsZero Then Continue Do
                Dim s As BigInteger = Modulo(Inverse(k, c.N) * (z + r * d), c.N)
                If s.IsZero Then Continue Do
                Return DerNode.EncodeSignature(ToUnsigned(r, c.Size), ToUnsigned(s, c.Size))
            Loop
        End Function

    End Class

End Namespace
