' Stand-in for the tax authority's e-invoicing portal, which can't be reached from here: a small HTTP
' server on this machine that answers the requests the program sends (compliance CSID, compliance
' invoice check, reporting, clearance, production CSID) from what each request carries.
'   mono EInvoicePortal.exe [--prefix http://127.0.0.1:8765/] [--key TEXT] [--onboard FOLDER]
' The program finds it through its portal address setting (DATA\E-Invoice\Data\Base_url.txt or the
' PIH column of the part's settings row in Stock_H), e.g. http://127.0.0.1:8765/e-invoicing/.
' --onboard FOLDER does, for the program in FOLDER, what a taxpayer's onboarding leaves behind: it
' writes the portal address, an EC key, a certificate issued for it and the credentials of that
' certificate into FOLDER\DATA\E-Invoice\Data (Base_url.txt, PrivateKey.txt, Certificate.txt,
' Crypto.txt), where the program's signing reads them.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web.Script.Serialization

Namespace EInvoicePortal

    Public Module Program

        Public Sub Main(ByVal args As String())
            Dim prefix As String = "http://127.0.0.1:8765/"
            Dim key As String = "local-portal"
            Dim onboard As String = Nothing
            For i As Integer = 0 To args.Length - 2
                If args(i) = "--prefix" Then prefix = args(i + 1)
                If args(i) = "--key" Then key = args(i + 1)
                If args(i) = "--onboard" Then onboard = args(i + 1)
            Next
            If Not prefix.EndsWith("/") Then prefix &= "/"
            Dim portal As New Portal(key)
            If onboard IsNot Nothing Then
                Console.WriteLine("onboarded: " & portal.Onboard(onboard, prefix & "e-invoicing/"))
            End If
            Dim listener As New HttpListener()
            listener.Prefixes.Add(prefix)
            listener.Start()
            Console.WriteLine("e-invoicing portal stand-in listening on " & prefix)
            Console.Out.Flush()
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                Try
                    portal.Handle(context)
                Catch ex As Exception
                    Console.WriteLine("error: " & ex.Message)
                    Try
                        Portal.Reply(context, 500, New Dictionary(Of String, Object) From {{"message", ex.Message}})
                    Catch
                    End Try
                End Try
            Loop
        End Sub

    End Module

    ''' <summary>The answers, one method a route. Credentials are derived from the portal key, so a restart keeps them valid.</summary>
    Public Class Portal

        Private ReadOnly PortalKey As Byte()
        Private ReadOnly Authority As Authority

        Public Sub New(ByVal key As String)
            PortalKey = Encoding.UTF8.GetBytes(key)
            Authority = New Authority()
        End Sub

        Public Sub Handle(ByVal context As HttpListenerContext)
            Dim path As String = context.Request.Url.AbsolutePath.TrimEnd("/"c).ToLowerInvariant()
            Dim body As String
            Using reader As New StreamReader(context.Request.InputStream, Encoding.UTF8)
                body = reader.ReadToEnd()
            End Using
            Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & context.Request.HttpMethod & " " & context.Request.Url.AbsolutePath)
            If context.Request.HttpMethod <> "POST" Then
                Reply(context, 405, New Dictionary(Of String, Object) From {{"message", "Only POST is answered."}})
            ElseIf path.EndsWith("/compliance/invoices") Then
                Invoice(context, body, "compliance")
            ElseIf path.EndsWith("/compliance") Then
                ComplianceCsid(context, body)
            ElseIf path.EndsWith("/invoices/reporting/single") Then
                Invoice(context, body, "reporting")
            ElseIf path.EndsWith("/invoices/clearance/single") Then
                Invoice(context, body, "clearance")
            ElseIf path.EndsWith("/production/csids") Then
                ProductionCsid(context, body)
            Else
                Reply(context, 404, New Dictionary(Of String, Object) From {{"message", "No such route: " & context.Request.Url.AbsolutePath}})
            End If
        End Sub

        Public Shared Sub Reply(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal answer As Object)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(answer))
            context.Response.StatusCode = status
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.OutputStream.Close()
            Console.WriteLine("  -> " & status)
        End Sub

        Private Shared Function ParseBody(ByVal body As String) As Dictionary(Of String, Object)
            If String.IsNullOrWhiteSpace(body) Then Return New Dictionary(Of String, Object)
            Return New JavaScriptSerializer() With {.MaxJsonLength = Integer.MaxValue}.Deserialize(Of Dictionary(Of String, Object))(body)
        End Function

        Private Shared Function Field(ByVal values As Dictionary(Of String, Object), ByVal name As String) As String
            For Each pair As KeyValuePair(Of String, Object) In values
                If String.Equals(pair.Key, name, StringComparison.OrdinalIgnoreCase) AndAlso pair.Value IsNot Nothing Then Return pair.Value.ToString()
            Next
            Return ""
        End Function

        ' ---- credentials ----

        Private Function Secret(ByVal token As String) As String
            Using hmac As New System.Security.Cryptography.HMACSHA256(PortalKey)
                Return Convert.ToBase64String(hmac.ComputeHash(Encoding.UTF8.GetBytes("secret:" & token)))
            End Using
        End Function

        Private Function RequestId(ByVal token As String) As String
            Using hmac As New System.Security.Cryptography.HMACSHA256(PortalKey)
                Dim digest As Byte() = hmac.ComputeHash(Encoding.UTF8.GetBytes("request:" & token))
                Return (BitConverter.ToUInt64(digest, 0) Mod 9000000000UL + 1000000000UL).ToString()
            End Using
        End Function

        Private Function Credentials(ByVal certificateDer As Byte()) As Dictionary(Of String, Object)
            ' The token is Base64 of the certificate's Base64 text.
            Dim token As String = Convert.ToBase64String(Encoding.ASCII.GetBytes(Convert.ToBase64String(certificateDer)))
            Return New Dictionary(Of String, Object) From {
                {"requestID", Long.Parse(RequestId(token))},
                {"dispositionMessage", "ISSUED"},
                {"binarySecurityToken", token},
                {"secret", Secret(token)},
                {"errors", Nothing}}
        End Function

        ''' <summary>Writes the portal address, a new EC key, its certificate and credentials where the program reads them.</summary>
        Public Function Onboard(ByVal programFolder As String, ByVal baseUrl As String) As String
            Dim folder As String = Path.Combine(programFolder, "DATA", "E-Invoice", "Data")
            Directory.CreateDirectory(folder)
            Dim privateKey As Byte() = Nothing, publicPoint As Byte() = Nothing
            Secp256k1.NewKey(privateKey, publicPoint)
            Dim curve As Byte() = Der.Encode(&H6, Secp256k1.Oid)
            Dim publicKeyInfo As Byte() = Der.Sequence(Der.Sequence(Der.Encode(&H6, New Byte() {&H2A, &H86, &H48, &HCE, &H3D, &H2, &H1}), curve), Der.Encode(&H3, New Byte() {0}.Concat(publicPoint).ToArray()))
            Dim subject As Byte() = Der.Sequence(Der.Encode(&H31, Der.Sequence(Der.Encode(&H6, New Byte() {&H55, &H4, &H3}), Der.Encode(&HC, Encoding.UTF8.GetBytes("EGS")))))
            Dim keyDer As Byte() = Der.Sequence(Der.Encode(&H2, New Byte() {1}), Der.Encode(&H4, privateKey), Der.Encode(&HA0, curve), Der.Encode(&HA1, Der.Encode(&H3, New Byte() {0}.Concat(publicPoint).ToArray())))
            Dim credentialsText As Dictionary(Of String, Object) = Credentials(Authority.Issue(subject, publicKeyInfo))
            Dim utf8 As New UTF8Encoding(False)
            File.WriteAllText(Path.Combine(folder, "Base_url.txt"), baseUrl, utf8)
            File.WriteAllText(Path.Combine(folder, "PrivateKey.txt"), "-----BEGIN EC PRIVATE KEY-----" & vbLf & Convert.ToBase64String(keyDer, Base64FormattingOptions.InsertLineBreaks) & vbLf & "-----END EC PRIVATE KEY-----" & vbLf, utf8)
            File.WriteAllText(Path.Combine(folder, "Certificate.txt"), credentialsText("binarySecurityToken").ToString(), utf8)
            File.WriteAllText(Path.Combine(folder, "Crypto.txt"), New JavaScriptSerializer().Serialize(credentialsText), utf8)
            Return folder
        End Function

        ''' <summary>The certificate of the Basic credentials, when the token is one of this portal's and the secret fits it.</summary>
        Private Function Authenticate(ByVal context As HttpListenerContext, ByRef token As String, ByRef certificate As Byte()) As Boolean
            Dim header As String = context.Request.Headers("Authorization")
            If header Is Nothing OrElse Not header.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then Return False
            Dim pair As String
            Try
                pair = Encoding.ASCII.GetString(Convert.FromBase64String(header.Substring(6).Trim()))
            Catch ex As FormatException
                Return False
            End Try
            Dim colon As Integer = pair.IndexOf(":"c)
            If colon <= 0 Then Return False
            token = pair.Substring(0, colon)
            If pair.Substring(colon + 1) <> Secret(token) Then Return False
            Try
                certificate = Convert.FromBase64String(Encoding.ASCII.GetString(Convert.FromBase64String(token)))
            Catch ex As FormatException
                Return False
            End Try
            Return True
        End Function

        ' ---- routes ----

        ''' <summary>POST compliance: OTP header and {"csr"} give a compliance certificate and its credentials.</summary>
        Private Sub ComplianceCsid(ByVal context As HttpListenerContext, ByVal body As String)
            Dim otp As String = If(context.Request.Headers("OTP"), "").Trim()
            If otp = "" OrElse Not otp.All(AddressOf Char.IsDigit) Then
                Reply(context, 400, New Dictionary(Of String, Object) From {{"errors", New String() {"Invalid-OTP: the OTP header must hold digits."}}})
                Exit Sub
            End If
            Dim csr As String = Field(ParseBody(body), "csr")
            Dim certificate As Byte()
            Try
                certificate = Authority.IssueFromRequest(Der.DecodeText(csr))
            Catch ex As Exception
                Reply(context, 400, New Dictionary(Of String, Object) From {{"errors", New String() {"Invalid-CSR: " & ex.Message}}})
                Exit Sub
            End Try
            Reply(context, 200, Credentials(certificate))
        End Sub

        ''' <summary>POST production/csids: compliance credentials and {"compliance_request_id"} give a production certificate.</summary>
        Private Sub ProductionCsid(ByVal context As HttpListenerContext, ByVal body As String)
            Dim token As String = Nothing, certificate As Byte() = Nothing
            If Not Authenticate(context, token, certificate) Then
                Reply(context, 401, New Dictionary(Of String, Object) From {{"message", "Unauthorized: the token and secret were not issued by this portal."}})
                Exit Sub
            End If
            Dim requestIdText As String = Field(ParseBody(body), "compliance_request_id")
            If requestIdText <> RequestId(token) Then
                Reply(context, 400, New Dictionary(Of String, Object) From {{"errors", New String() {"Invalid-Request-ID: compliance_request_id '" & requestIdText & "' does not belong to these credentials."}}})
                Exit Sub
            End If
            Reply(context, 200, Credentials(Authority.Reissue(certificate)))
        End Sub

        ''' <summary>compliance/invoices, invoices/reporting/single, invoices/clearance/single: the checks of InvoiceChecks.</summary>
        Private Sub Invoice(ByVal context As HttpListenerContext, ByVal body As String, ByVal route As String)
            Dim token As String = Nothing, certificate As Byte() = Nothing
            If Not Authenticate(context, token, certificate) Then
                Reply(context, 401, New Dictionary(Of String, Object) From {{"message", "Unauthorized: the token and secret were not issued by this portal."}})
                Exit Sub
            End If
            Dim values As Dictionary(Of String, Object) = ParseBody(body)
            Dim check As New InvoiceChecks(Field(values, "invoiceHash"), Field(values, "uuid"), Field(values, "invoice"), certificate)
            Dim clearanceHeader As String = If(context.Request.Headers("Clearance-Status"), "")
            If route = "reporting" Then check.ExpectKind("02", clearanceHeader, "0")
            If route = "clearance" Then check.ExpectKind("01", clearanceHeader, "1")
            Dim passed As Boolean = check.Errors.Count = 0
            Dim answer As New Dictionary(Of String, Object) From {{"validationResults", check.Results()}}
            Select Case route
                Case "reporting"
                    answer("reportingStatus") = If(passed, "REPORTED", "NOT_REPORTED")
                Case "clearance"
                    answer("clearanceStatus") = If(passed, "CLEARED", "NOT_CLEARED")
                    answer("clearedInvoice") = If(passed, Field(values, "invoice"), Nothing)
                Case Else
                    answer("reportingStatus") = If(passed AndAlso check.Kind.StartsWith("02"), "REPORTED", Nothing)
                    answer("clearanceStatus") = If(passed AndAlso check.Kind.StartsWith("01"), "CLEARED", Nothing)
            End Select
            Reply(context, If(Not passed, 400, If(check.Warnings.Count > 0, 202, 200)), answer)
        End Sub

    End Class

End Namespace
