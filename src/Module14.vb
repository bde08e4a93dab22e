' Turns a stored sales document into a signed UBL e-invoice and submits it to the tax authority's
' e-invoicing API, using the Zatca SDK, RestSharp and UblLarsen types. UpLoad_Invoice drives the
' whole path: FillInv1 reads the Stock_F, account, Stock_I and line rows into an
' InvoiceResultClass, and PopulateInvoiceWithSampleData_Invoice maps that onto a Ubl2.InvoiceType.
' SaveXML_File writes it to disk, SignInvoiceByFilePath signs the file in place, hash and QR are
' read from the signed file, and ComplianceInvoiceAPI_Func posts it through apireqlogic. Results
' pass between steps through module-level fields and one shared DataSet whose named tables each
' step refills and clears. FillInv1 must run before the XML is built, since it sets the previous
' hash and counter, and signing must run before the API call, since it loads BaseURL and the token
' and secret used for authentication.
Imports System.IO
Imports System.Data.OleDb
Imports UblLarsen
Imports UblLarsen.Ubl2
Imports System.Xml
Imports RestSharp
Imports RestSharp.Authenticators
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Module Module14

    ''' <summary>
    ''' Shared SDK helper instances. GetHashCodeForXML_Invoice, Get_QR_CodeXML_Invoice and
    ''' Get_SigningXML_Invoice each replace the matching field with a new instance before calling
    ''' it, so no state is carried between calls through those three fields.
    ''' </summary>
    Public _IHashingValidator As SDKNETFrameWorkLib.BLL.HashingValidator = New SDKNETFrameWorkLib.BLL.HashingValidator()
    Public _IQRValidator As SDKNETFrameWorkLib.BLL.QRValidator = New SDKNETFrameWorkLib.BLL.QRValidator()
    Public _IEInvoiceValidator As SDKNETFrameWorkLib.BLL.EInvoiceValidator = New SDKNETFrameWorkLib.BLL.EInvoiceValidator()
    Public _IEInvoiceSigningLogic As SDKNETFrameWorkLib.BLL.EInvoiceSigningLogic = New SDKNETFrameWorkLib.BLL.EInvoiceSigningLogic()

    ''' <summary>
    ''' Signing credentials kept as text. SignInvoiceByFilePath fills both when either is empty,
    ''' from the part's Stock_H settings row or from PrivateKey.txt and Certificate.txt; once set
    ''' they are reused for later invoices in the session. Get_SigningXML_Invoice reads them but
    ''' never loads them, so it depends on that earlier load.
    ''' </summary>
    Public PrivateKeyContent As String = ""
    Public CertificateContent As String = ""
    ''' <summary>
    ''' Previous invoice hash (PIH) in Base64. FillInv1 sets it from the newest Stock_H row for the
    ''' part, or from a fixed seed when there is none; PopulateInvoiceWithSampleData_Invoice decodes
    ''' it into the PIH reference, and UpLoad_Invoice stores it in the new Stock_H row.
    ''' </summary>
    Public PihContent As String = ""
    ''' <summary>
    ''' Invoice counter (ICV). FillInv1 sets it to the last stored Uploaded value plus one, so a
    ''' last value of 41 gives 42, and to 1 when no earlier hash exists; UpLoad_Invoice stores it in
    ''' the new row and in Uploaded.txt.
    ''' </summary>
    Public ICV_UUID As Integer = 1

    ''' <summary>
    ''' Type code held as text; the integer 388 becomes "388" on assignment. FillInv1 resets it to
    ''' 388 and switches it to 381 for the credit-note cases, following InovoiceTypeClass.List, and
    ''' UpLoad_Invoice stores it joined with the name, as in "0200000|388".
    ''' </summary>
    Public InvoiceTypeCode_Code As String = 388
    ''' <summary>
    ''' Simplified ("0200000") or standard ("0100000") marker, matching InovoiceTypeNameClass.List.
    ''' FillInv1 decides it per invoice; ComplianceInvoiceAPI_Func uses it to pick the reporting
    ''' endpoint for simplified and the clearance endpoint for anything else.
    ''' </summary>
    Public InvoiceTypeCode_Name As String = "0200000"
    ''' <summary>
    ''' Per-upload results that UpLoad_Invoice gathers into the Stock_H row: hash and QR from the
    ''' signed file, the UUID generated by FillInv1, the XML text before signing, the text after
    ''' signing, and the cleared invoice returned by the clearance endpoint.
    ''' </summary>
    Public InvoiceHash As String = ""
    Public InvoiceQRCode As String = ""
    Public InvoiceUUID As String = ""
    Public InvoiceXML As String = ""
    Public InvoiceSinged As String = ""
    Public InvoiceClearance As String = ""

    ''' <summary>
    ''' Copied from the Stock_F row by FillInv1 and read again by UpLoad_Invoice when it picks the
    ''' history code and description, so those history calls rely on FillInv1 having run for the
    ''' same invoice.
    ''' </summary>
    Dim CodeInv As Integer
    Dim NumInv As String
    Dim NoInv As String
    Dim NoInvE As String
    ''' <summary>
    ''' Validation text from the last reporting or clearance response. UpLoad_Invoice shows it when
    ''' submission fails and stores it in the Stock_H row when it succeeds.
    ''' </summary>
    Public ReportZatika As String = ""
    ''' <summary>
    ''' Request ID, token and secret parsed from the crypto JSON by SignInvoiceByFilePath.
    ''' ComplianceInvoiceAPI_Func passes the token as the Basic user name and the secret as the
    ''' password.
    ''' </summary>
    Public txtRequestID_2 As String = ""
    Public txtBinarySecurityToken_2 As String = ""
    Public txtSecret_2 As String = ""
    Dim xv As Single
    ''' <summary>
    ''' One DataSet shared by the queries here, keyed by table name. Read_To_DataSet_With_Params
    ''' clears a named table before refilling it, and most methods call DS.Clear when done, so rows
    ''' from one invoice don't mix into the next.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Held at module level so that Update in Insert_To_Stock_H and in the history code runs on the
    ''' same adapter whose Select filled the table; the command builder attached to it derives the
    ''' Insert from that Select.
    ''' </summary>
    Dim Adapt As New SqlClient.SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Root of every endpoint URL. The endpoint paths are appended with no separator, so the stored
    ''' value must end with the path separator. SignInvoiceByFilePath loads it from the settings
    ''' row's PIH column or from Base_url.txt.
    ''' </summary>
    Public BaseURL As String = ""
    Public CSR_For_Portal As String = ""
    Public ComplianceCSID_OTB As String = ""

    ''' <summary>
    ''' Older-SDK hashing of an XML file. A valid result comes back with line breaks removed; an
    ''' invalid one returns the SDK's error message in the same string, and an empty path or any
    ''' exception returns "".
    ''' </summary>
    Public Function GetHashCodeForXML_Invoice(ByVal FilePath) As String
        Dim _Result As New SDKNETFrameWorkLib.GeneralLogic.Result
        Dim Result_Var As String = ""
        Try
            If (FilePath <> "") Then
                _IHashingValidator = New SDKNETFrameWorkLib.BLL.HashingValidator()

                _Result = _IHashingValidator.GenerateEInvoiceHashing(FilePath)

                If _Result.IsValid Then
                    ' Environment.NewLine is CRLF on Windows; removing it keeps the value on one
                    ' line so it can be stored as a single field.
                    Result_Var = _Result.ResultedValue.Replace(System.Environment.NewLine, String.Empty)
                Else
                    Result_Var = _Result.ErrorMessage
                End If

            Else
                Result_Var = ""
            End If

        Catch ex As Exception
            Result_Var = ""
        End Try
        Return Result_Var
    End Function

    ''' <summary>
    ''' Newer-SDK hashing of an XML file. Loading happens before the Try, so a missing or malformed
    ''' file raises to the caller instead of returning ""; an invalid result returns the error
    ''' message and the exception text joined by "|".
    ''' </summary>
    Public Function GetHashCodeForXML_Invoice_NewSDK(ByVal FilePath) As String
        Dim Result_Var As String = ""
        'Load the xml file into XmlDocument object.
        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        ' Whitespace is kept because the hash is computed over the document as written;
        ' reformatting on load would change the hash.
        xmlDoc.PreserveWhitespace = True
        xmlDoc.Load(FilePath)
        Try
            Dim hashGenerator As Zatca.EInvoice.SDK.EInvoiceHashGenerator =
                                       New Zatca.EInvoice.SDK.EInvoiceHashGenerator()
            Dim hashResult As Zatca.EInvoice.SDK.Contracts.Models.HashResult =
                                      hashGenerator.GenerateEInvoiceHashing(xmlDoc)
            If hashResult.IsValid Then
                Result_Var = hashResult.Hash
            Else
                Result_Var = hashResult.ErrorMessage.ToString & "|" & hashResult.Exception.ToString
            End If
        Catch ex As Exception
            Result_Var = ""
        End Try
        Return Result_Var
    End Function

    ''' <summary>
    ''' QR generation with the older SDK, following the same result pattern as
    ''' GetHashCodeForXML_Invoice: the QR text without line breaks, the error message, or "" on an
    ''' empty path or exception.
    ''' </summary>
    Public Function Get_QR_CodeXML_Invoice(ByVal FilePath) As String
        Dim _Result As New SDKNETFrameWorkLib.GeneralLogic.Result
        Dim Result_Var As String = ""
        Try
            If (FilePath <> "") Then
                _IQRValidator = New SDKNETFrameWorkLib.BLL.QRValidator()

                _Result = _IQRValidator.GenerateEInvoiceQRCode(FilePath)

                If _Result.IsValid Then
                    Result_Var = _Result.ResultedValue.Replace(System.Environment.NewLine, String.Empty)
                Else
                    Result_Var = _Result.ErrorMessage
                End If
            Else
                Result_Var = ""
            End If
        Catch ex As Exception
            Result_Var = ""
        End Try
        Return Result_Var
    End Function
    ''' <summary>
    ''' Signs the file with the older SDK using CertificateContent and PrivateKeyContent as they
    ''' stand; it does not load them, so with empty fields the SDK receives empty credentials. The
    ''' return follows the same value-or-error-text pattern as the other helpers.
    ''' </summary>
    Public Function Get_SigningXML_Invoice(ByVal FilePath) As String
        Dim _Result As New SDKNETFrameWorkLib.GeneralLogic.Result
        Dim Result_Var As String = ""
        Try
            If (FilePath <> "") Then

                _IEInvoiceSigningLogic = New SDKNETFrameWorkLib.BLL.EInvoiceSigningLogic()

                _Result = _IEInvoiceSigningLogic.SignDocument(FilePath, CertificateContent, PrivateKeyContent)

                If _Result.IsValid Then
                    Result_Var = _Result.ResultedValue.Replace(System.Environment.NewLine, String.Empty)
                Else
                    Result_Var = _Result.ErrorMessage
                End If
            Else
                Result_Var = ""
            End If
        Catch ex As Exception
            Result_Var = ""
        End Try
        Return Result_Var
    End Function

    ''' <summary>
    ''' Payload for the reporting, clearance and compliance calls; each of those calls maps these
    ''' three fields to the JSON names invoiceHash, uuid and invoice.
    ''' </summary>
    Public Class InvoiceReportingRequest
        Public Property invoiceXml_Base64 As String
        Public Property InvoiceHash As String
        Public Property uuid As String
    End Class

    ''' <summary>
    ''' REST client for the authority's endpoints under BaseURL. Every call builds a new RestClient,
    ''' posts JSON with Accept-Version V2, runs synchronously, and copies the outcome into one of
    ''' the nested response classes rather than throwing on HTTP errors.
    ''' </summary>
    Public Class apireqlogic

        ''' <summary>
        ''' Exchanges a CSR and one-time password for compliance credentials. On Error Resume Next
        ''' makes any failing statement fall through to the next one, so a missing key in the
        ''' response leaves that field Nothing instead of raising.
        ''' </summary>
        Public Function GetComplianceCSIDAPI(ByVal OTP_var As String, ByVal CSR_var As String) As ComplianceCsrResponse
            On Error Resume Next
            Dim URL_Var As String = BaseURL & "compliance"
            Dim client As New RestClient(URL_Var)
            Dim request As New RestRequest()
            request.Method = Method.Post
            request.AddHeader("Accept", "application/json")
            request.AddHeader("OTP", OTP_var)
            request.AddHeader("Accept-Version", "V2")
            request.AddHeader("Content-Type", "application/json")
            ' The anonymous object is serialized as the JSON body, its property name becoming the
            ' key "csr".
            request.AddBody(New With {.csr = CSR_var})
            Dim response As RestResponse = client.Execute(request)
            ' Assigning to the function name sets the return value up front, so even when later
            ' statements fail and are skipped the caller still gets an object.
            GetComplianceCSIDAPI = New ComplianceCsrResponse()
            ' Only a completed response with a success status code is parsed here. Error bodies
            ' from the Authority are returned in error_msg.
            If response.ResponseStatus = ResponseStatus.Completed AndAlso response.IsSuccessful Then
                Dim Result_Dic As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)
                GetComplianceCSIDAPI.binarySecurityToken = Result_Dic("binarySecurityToken").ToString
                GetComplianceCSIDAPI.secret = Result_Dic("secret").ToString
                GetComplianceCSIDAPI.requestID = Result_Dic("requestID").ToString
                GetComplianceCSIDAPI.error_msg = ""
                If Not Directory.Exists(Application.StartupPath & "\DATA\E-Invoice\Data") Then
                    Directory.CreateDirectory(Application.StartupPath & "\DATA\E-Invoice\Data")
                End If
                ' SaveDataToTxtFile overwrites, so CSID.txt keeps only the latest successful
                ' response.
                SaveDataToTxtFile(Application.StartupPath & "\DATA\E-Invoice\Data\CSID.txt", response.Content)
            Else
                ' Example: with an empty body, error message "timeout" and no exception, error_msg
                ' is an empty line, then "Error :timeout", then "ErrorException: None".
                GetComplianceCSIDAPI.error_msg = response.Content & vbCrLf & "Error :" & response.ErrorMessage & vbCrLf & "ErrorException: " & If(response.ErrorException IsNot Nothing, response.ErrorException.Message, "None")
            End If
        End Function

        ''' <summary>
        ''' Submits an invoice to the compliance check endpoint. The Basic header is built by hand:
        ''' user "a" and password "b" become "a:b", whose ASCII bytes encode to "YTpi", sent as
        ''' "Basic YTpi".
        ''' </summary>
        Public Function CallComplianceInvoiceAPI(ByVal TakenUser As String, ByVal TakenPass As String, ByVal InvoiceReportingRequest_var As InvoiceReportingRequest) As InvoiceReportingResponse
            On Error Resume Next
            Dim URL_Var As String = BaseURL & "compliance/invoices"
            Dim client As New RestClient(URL_Var)
            Dim request As New RestRequest()
            request.Method = Method.Post
            request.AddHeader("Accept", "application/json")
            request.AddHeader("Accept-Language", "en")
            request.AddHeader("Accept-Version", "V2")
            request.AddHeader("Authorization", "Basic " & Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(TakenUser & ":" & TakenPass)))
            request.AddHeader("Content-Type", "application/json")
            request.AddBody(New With {.invoiceHash = InvoiceReportingRequest_var.InvoiceHash, .uuid = InvoiceReportingRequest_var.uuid, .invoice = InvoiceReportingRequest_var.invoiceXml_Base64})
            Dim response As RestResponse = client.Execute(request)
            CallComplianceInvoiceAPI = New InvoiceReportingResponse()
            ' Completed means an HTTP exchange took place, whatever its status code, so accepted
            ' and rejected invoices both land here; the raw body goes into ErrorMessage for the
            ' caller to parse, and ReportingStatus holds the ResponseStatus value as an integer
            ' string.
            If response.ResponseStatus = ResponseStatus.Completed Then
                Dim Result_Dic As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)
                CallComplianceInvoiceAPI.ReportingStatus = CStr(CInt(response.ResponseStatus))
                CallComplianceInvoiceAPI.ErrorMessage = response.Content
            Else
                ' Only transport failures reach this branch; it reports the body if there is one,
                ' else the error message, else the exception's message.
                If response.Content <> "" Then
                    CallComplianceInvoiceAPI.ErrorMessage = response.Content
                Else
                    If response.ErrorMessage <> "" Then
                        CallComplianceInvoiceAPI.ErrorMessage = "{ErrorMessage : " & response.ErrorMessage & "}"
                    Else
                        CallComplianceInvoiceAPI.ErrorMessage = "{ErrorException.Message : " & response.ErrorException.Message & "}"
                    End If
                End If
            End If
        End Function

        ''' <summary>
        ''' Posts a simplified invoice to the single-invoice reporting endpoint;
        ''' ComplianceInvoiceAPI_Func passes "0" for the Clearance-Status header. The response is
        ''' mapped as in CallComplianceInvoiceAPI, but exceptions inside the call are caught here.
        ''' </summary>
        Public Function CallReportingModelEndpoint_InvoiceAPI(ByVal TakenUser As String, ByVal TakenPass As String, ByVal InvoiceReportingRequest_var As InvoiceReportingRequest, ByVal ClearanceStatus_0_Or_1 As String) As InvoiceReportingResponse
            Try
                Dim URL_Var As String = BaseURL & "invoices/reporting/single"
                Dim client As New RestClient(URL_Var)
                Dim request As New RestRequest()
                request.Method = Method.Post
                request.AddHeader("Authorization", "Basic " & Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(TakenUser & ":" & TakenPass)))
                request.AddHeader("Accept", "application/json")
                request.AddHeader("Accept-Language", "ar")
                request.AddHeader("Clearance-Status", ClearanceStatus_0_Or_1)
                request.AddHeader("Accept-Version", "V2")
                request.AddHeader("Content-Type", "application/json")
                request.AddBody(New With {.invoiceHash = InvoiceReportingRequest_var.InvoiceHash, .uuid = InvoiceReportingRequest_var.uuid, .invoice = InvoiceReportingRequest_var.invoiceXml_Base64})
                Dim response As RestResponse = client.Execute(request)
                Dim Result_Var As New InvoiceReportingResponse()
                If response.ResponseStatus = ResponseStatus.Completed Then
                    Dim Result_Dic As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)
                    Result_Var.ReportingStatus = CStr(CInt(response.ResponseStatus))
                    Result_Var.ErrorMessage = response.Content
                Else
                    If response.Content <> "" Then
                        Result_Var.ErrorMessage = response.Content
                    Else
                        If response.ErrorMessage <> "" Then
                            Result_Var.ErrorMessage = "{ErrorMessage : " & response.ErrorMessage & "}"
                        Else
                            Result_Var.ErrorMessage = "{ErrorException.Message : " & response.ErrorException.Message & "}"
                        End If
                    End If
                End If
                Return Result_Var
            Catch ex As Exception
                ' Any exception is shown to the user and returned as an empty ErrorMessage, which
                ' ComplianceInvoiceAPI_Func treats as a failed submission without parsing
                ' anything.
                MsgBox(ex.Message, vbOKOnly, STitle)
                Dim Error_Var As New InvoiceReportingResponse()
                Error_Var.ErrorMessage = ""
                Return Error_Var
            End Try
        End Function

        ''' <summary>
        ''' Posts a standard invoice to the single-invoice clearance endpoint. Unlike the reporting
        ''' call, the Basic header comes from HttpBasicAuthenticator built from the same user and
        ''' password, and the body is added with AddJsonBody; the response mapping is the same.
        ''' </summary>
        Public Function CallClearanceModelEndpoint_InvoiceAPI(ByVal TakenUser As String, ByVal TakenPass As String, ByVal InvoiceReportingRequest_var As InvoiceReportingRequest, ByVal ClearanceStatus_0_Or_1 As String) As InvoiceReportingResponse
            Try
                Dim URL_Var As String = BaseURL & "invoices/clearance/single"
                Dim options As New RestClientOptions(URL_Var) With {
                    .Authenticator = New HttpBasicAuthenticator(TakenUser, TakenPass)
                }
                Dim client As New RestClient(options)
                Dim request As New RestRequest("", Method.Post)
                request.AddHeader("Accept", "application/json")
                request.AddHeader("Accept-Language", "ar")
                request.AddHeader("Clearance-Status", ClearanceStatus_0_Or_1)
                request.AddHeader("Accept-Version", "V2")
                request.AddHeader("Content-Type", "application/json")
                request.AddJsonBody(New With {.invoiceHash = InvoiceReportingRequest_var.InvoiceHash, .uuid = InvoiceReportingRequest_var.uuid, .invoice = InvoiceReportingRequest_var.invoiceXml_Base64})
                Dim response As RestResponse = client.Execute(request)
                Dim Result_Var As New InvoiceReportingResponse()
                If response.ResponseStatus = ResponseStatus.Completed Then
                    Dim Result_Dic As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)
                    Result_Var.ReportingStatus = CStr(CInt(response.ResponseStatus))
                    Result_Var.ErrorMessage = response.Content
                Else
                    ' Transport failures fall through body, error message and exception in turn,
                    ' each checked for null or empty, ending with a fixed text when none is
                    ' available.
                    If Not String.IsNullOrEmpty(response.Content) Then
                        Result_Var.ErrorMessage = response.Content
                    ElseIf Not String.IsNullOrEmpty(response.ErrorMessage) Then
                        Result_Var.ErrorMessage = "{ErrorMessage : " & response.ErrorMessage & "}"
                    ElseIf response.ErrorException IsNot Nothing Then
                        Result_Var.ErrorMessage = "{ErrorException.Message : " & response.ErrorException.Message & "}"
                    Else
                        Result_Var.ErrorMessage = "Unknown error occurred"
                    End If
                End If
                Return Result_Var
            Catch ex As Exception
                MsgBox(ex.Message, vbOKOnly, STitle)
                Dim Error_Var As New InvoiceReportingResponse()
                Error_Var.ErrorMessage = ""
                Return Error_Var
            End Try
        End Function

        ''' <summary>
        ''' Requests production credentials for a compliance request ID. There is no Try here, so a
        ''' network or parsing exception, or a missing key in a completed response, reaches the
        ''' caller; unlike CallCryptographicStampIdentifier_InvoiceAPI, nothing is written to disk.
        ''' </summary>
        Public Function CallCryptographicStampIdentifier_Renew_InvoiceAPI(ByVal TakenUser As String, ByVal TakenPass As String, ByVal requestID As String) As CryptographicStampIdentifierResponse
            Dim URL_Var As String = BaseURL & "production/csids"
            Dim options As New RestClientOptions(URL_Var) With {
                .Authenticator = New HttpBasicAuthenticator(TakenUser, TakenPass)
            }
            Dim client As New RestClient(options)
            Dim request As New RestRequest("", Method.Post)
            request.AddHeader("Accept", "application/json")
            request.AddHeader("Accept-Version", "V2")
            request.AddHeader("Content-Type", "application/json")
            request.AddJsonBody(New With {.compliance_request_id = requestID})
            Dim response As RestResponse = client.Execute(request)
            Dim Result_Var As New CryptographicStampIdentifierResponse()
            If response.ResponseStatus = ResponseStatus.Completed Then
                Dim Result_Dic As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)
                Result_Var.requestID = Result_Dic("requestID").ToString
                Result_Var.dispositionMessage = Result_Dic("dispositionMessage").ToString
                Result_Var.binarySecurityToken = Result_Dic("binarySecurityToken").ToString
                Result_Var.secret = Result_Dic("secret").ToString
                Result_Var.ReportingStatus = CStr(CInt(response.ResponseStatus))
                Result_Var.ErrorMessage = ""
            Else
                Result_Var.ErrorMessage = response.Content & vbCrLf & "Error: " & response.ErrorMessage & vbCrLf & "ErrorException: " & If(response.ErrorException IsNot Nothing, response.ErrorException.Message, "None")
            End If
            Return Result_Var
        End Function

        ''' <summary>
        ''' Same request as the renew variant, wrapped in Try; on a completed response the raw JSON
        ''' is saved to Crypto.txt, which SignInvoiceByFilePath reads for the token, secret and
        ''' request ID when the part has no Stock_H settings row.
        ''' </summary>
        Public Function CallCryptographicStampIdentifier_InvoiceAPI(ByVal TakenUser As String, ByVal TakenPass As String, ByVal requestID As String) As CryptographicStampIdentifierResponse
            Try
                Dim URL_Var As String = BaseURL & "production/csids"
                Dim options As New RestClientOptions(URL_Var) With {
                    .Authenticator = New HttpBasicAuthenticator(TakenUser, TakenPass)
                }
                Dim client As New RestClient(options)
                Dim request As New RestRequest("", Method.Post)
                request.AddHeader("Accept", "application/json")
                request.AddHeader("Accept-Version", "V2")
                request.AddHeader("Content-Type", "application/json")
                request.AddJsonBody(New With {.compliance_request_id = requestID})
                Dim response As RestResponse = client.Execute(request)
                Dim Result_Var As New CryptographicStampIdentifierResponse()
                If response.ResponseStatus = ResponseStatus.Completed Then
                    Dim Result_Dic As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(response.Content)
                    Result_Var.requestID = Result_Dic("requestID").ToString
                    Result_Var.dispositionMessage = Result_Dic("dispositionMessage").ToString
                    Result_Var.binarySecurityToken = Result_Dic("binarySecurityToken").ToString
                    Result_Var.secret = Result_Dic("secret").ToString
                    Result_Var.ReportingStatus = CStr(CInt(response.ResponseStatus))
                    Result_Var.ErrorMessage = ""
                    Dim DataPath As String = Path.Combine(Application.StartupPath, "DATA\E-Invoice\Data")
                    If Not Directory.Exists(DataPath) Then Directory.CreateDirectory(DataPath)
                    SaveDataToTxtFile(Path.Combine(DataPath, "Crypto.txt"), response.Content)
                Else
                    ' The exception part is added only when there is one, whereas the renew
                    ' variant writes "None".
                    Result_Var.ErrorMessage = response.Content & vbCrLf & "Error: " & response.ErrorMessage & vbCrLf & If(response.ErrorException IsNot Nothing, "ErrorException: " & response.ErrorException.Message, "")
                End If
                Return Result_Var
            Catch ex As Exception
                ' Exceptions come back as text with an "Exception: " prefix rather than being
                ' raised.
                Dim Error_Var As New CryptographicStampIdentifierResponse()
                Error_Var.ErrorMessage = "Exception: " & ex.Message
                Return Error_Var
            End Try
        End Function

        ''' <summary>
        ''' Credentials from the compliance CSR call; error_msg is "" on success and carries the
        ''' failure details otherwise.
        ''' </summary>
        Public Class ComplianceCsrResponse
            Public Property requestID As String
            Public Property binarySecurityToken As String
            Public Property secret As String
            Public Property error_msg As String
        End Class

        ''' <summary>
        ''' ErrorMessage holds the response body even on success; callers parse it as JSON to learn
        ''' the reporting or clearance status.
        ''' </summary>
        Public Class InvoiceReportingResponse
            Public Property ReportingStatus As String
            Public Property ErrorMessage As String
        End Class

        ''' <summary>
        ''' Production credential response; ErrorMessage is "" after a completed call and carries
        ''' failure details otherwise.
        ''' </summary>
        Public Class CryptographicStampIdentifierResponse
            Public Property requestID As String
            Public Property dispositionMessage As String
            Public Property binarySecurityToken As String
            Public Property secret As String
            Public Property ReportingStatus As String
            Public Property ErrorMessage As String
        End Class
    End Class

    ''' <summary>
    ''' Invoice type codes written to the UBL InvoiceTypeCode value; the module-level
    ''' InovoiceTypeVar enum repeats the same three values.
    ''' </summary>
    Public Class InovoiceTypeClass
        Enum List
            InvoiceDoc = 388
            CreditNote = 381
            DebitNote = 383
        End Enum
    End Class
    ''' <summary>
    ''' Values for the InvoiceTypeCode name attribute. InvoiceTypeCode_Name is compared with these
    ''' constants in some places and with the same literals in others, so the two must stay
    ''' identical.
    ''' </summary>
    Public Class InovoiceTypeNameClass
        Structure List
            Public Const Simplified = "0200000"
            Public Const Standared = "0100000"
        End Structure
    End Class

    ''' <summary>
    ''' Discount or charge entry. Amount is kept as text and read back with Val when the UBL object
    ''' is built, so "0" and "" both give zero.
    ''' </summary>
    Public Class AllowanceChargeClass
        Public Property ChargeIndicator As Boolean
        Public Property AllowanceChargeReason As String 'between AR or En and fix the word discount
        Public Property Amount As String
        ''' <summary>
        ''' Created with the object so the nested With blocks can assign to it without a null check.
        ''' </summary>
        Public Property TaxCategory_Var As New TaxCategoryClass
    End Class
    Public Class TaxCategoryClass
        Public Property ID_Value As String
        Public Property Percent As String
    End Class
    ''' <summary>
    ''' One invoice line. Numbers are stored as text and turned back into numbers with Val by
    ''' PopulateInvoiceWithSampleData_Invoice; the ID property is not what appears in the XML, where
    ''' line IDs come from position.
    ''' </summary>
    Public Class InvoiceLineClass
        Public Property ID As String            '1,2,...
        Public Property InvoicedQuantity_unitCode As String
        Public Property InvoicedQuantity_Value As String
        Public Property TaxTotal_TaxAmount As String
        Public Property Item_Name As String
        Public Property Item_ClassifiedTaxCat_ID As String 'S Or Z
        Public Property Item_ClassifiedTaxCat_Percent As String 'S = 15 And Z = 0
        'Price Info
        Public Property Price_PriceAmount As String
        Public Property Price_AllowanceCharge As New AllowanceChargeClass
    End Class
    ''' <summary>
    ''' Seller party fields mapped one-to-one into the UBL supplier party; FillInv1 and FillInv2
    ''' fill them from the Users_ settings.
    ''' </summary>
    Public Class AccountingSupplierClass
        Public Property CRN As String
        Public Property CRN_Value As String
        Public Property StreetName As String
        Public Property BuildingNumber As String
        Public Property PlotIdentification As String
        Public Property CitySubdivisionName As String
        Public Property CityName As String
        Public Property PostalZone As String
        Public Property CountrySubentity As String
        Public Property CountryCode As String
        Public Property PartyTax_CompanyID As String
        Public Property RegistrationName As String
    End Class
    ''' <summary>
    ''' Buyer party fields. The builders fill them only for standard invoices; for simplified
    ''' invoices they stay Nothing and only a reduced customer block is emitted.
    ''' </summary>
    Public Class AccountingCustomerClass
        Public Property CRN As String
        Public Property CRN_Value As String
        Public Property StreetName As String
        Public Property BuildingNumber As String
        Public Property PlotIdentification As String
        Public Property CitySubdivisionName As String
        Public Property CityName As String
        Public Property PostalZone As String
        Public Property CountrySubentity As String
        Public Property CountryCode As String
        Public Property PartyTax_CompanyID As String
        Public Property RegistrationName As String
    End Class
    ''' <summary>
    ''' Intermediate model between the database (FillInv1) or sample data (FillInv2) and the UBL
    ''' object built by PopulateInvoiceWithSampleData_Invoice. Child objects are created with it, so
    ''' builders can fill them directly.
    ''' </summary>
    Public Class InvoiceResultClass
        Public Property ID As String
        Public Property UUID As String
        Public Property IssueDate As String
        Public Property IssueTime As String
        Public Property InvoiceTypeCode_Name_Simp_02_Or_Stand_01 As String
        Public Property InvoiceTypeCode_Value As String
        Public Property Note_languageID_AR_Or_EN As String
        Public Property Note_Value As String
        Public Property DocumentCurrencyCode_SAR As String
        Public Property TaxCurrencyCode_SAR As String
        Public Property InvoiceDocumentReference_ID As String
        Public Property AdditionalDocumentReference_ICV_ID As String
        Public Property AdditionalDocumentReference_ICV_UUID As String
        Public Property AdditionalDocumentReference_PIH_Value As String
        Public Property AdditionalDocumentReference_QR_Value As String
        Public Property SupplierClass_Var As New AccountingSupplierClass
        Public Property CustomerClass_Var As New AccountingCustomerClass
        Public Property PaymentMeans_Code As String
        Public Property PaymentMeans_InstructionNote As String
        Public Property AllowanceCharge_Var As New AllowanceChargeClass
        Public Property TaxAmount_ForAllInv As String
        Public Property TaxCategory_ID_Value As String ' S under 15 & Z under 0
        Public Property TaxCategory_Percent_var As String ' if S 15 if Z 0
        Public Property InvoiceLinesClass_Var As New List(Of InvoiceLineClass)
    End Class

    Public Enum InovoiceTypeVar
        InvoiceDoc = 388
        CreditNote = 381
        DebitNote = 383
    End Enum

    ''' <summary>
    ''' Builds the invoice model for the Stock_F row with the given UUID and, as side effects, sets
    ''' the module's type code and name, PihContent, ICV_UUID, InvoiceUUID, CodeInv, NumInv, NoInv
    ''' and NoInvE. An empty UUID or no matching row returns an empty model; an exception part-way
    ''' shows a message box and returns whatever was filled so far.
    ''' </summary>
    Function FillInv1(ByVal UUID As String) As InvoiceResultClass
        Dim PayE_Var, TPay_Var As String
        Dim InvUUID As String = ""

        Dim InvResult As New InvoiceResultClass
        ' Reset first so a previous invoice's type never carries over into this one.
        InvoiceTypeCode_Code = 388
        InvoiceTypeCode_Name = "0200000"

        If UUID <> "" Then
            Read_To_DataSet_With_Params("SELECT * FROM [Stock_F] Where [UUID] = ?", "Stock_F", DS, UUID)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                Try
                    PayE_Var = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
                    TPay_Var = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString

                    NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                    NoInvE = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
                    NumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                    CodeInv = Val(DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString)

                    ' A non-empty Identity on the ACC_A account for the row's Code makes the
                    ' invoice standard and gives the UUID under which its party details sit in
                    ' Stock_I.
                    Read_To_DataSet_With_Params("SELECT * FROM [ACC_A] Where [Code] = ?", "ACC_A", DS, DS.Tables("Stock_F").Rows(0).Item("Code").ToString)
                    If DS.Tables("ACC_A").Rows(0).Item("Identity").ToString <> "" Then
                        InvUUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                        InvoiceTypeCode_Name = "0100000"
                    End If

                    ' The ACC_B account for CCode is checked after ACC_A, so when both carry an
                    ' Identity, ACC_B's UUID wins.
                    Read_To_DataSet_With_Params("SELECT * FROM [ACC_B] Where [Code] = ?", "ACC_B", DS, DS.Tables("Stock_F").Rows(0).Item("CCode").ToString)
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If DS.Tables("ACC_B").Rows(0).Item("Identity").ToString <> "" Then
                            InvUUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                            InvoiceTypeCode_Name = "0100000"
                        End If
                    End If
                    ' A standard invoice needs party rows in Stock_I (Num = -1) for that UUID,
                    ' ordered by Amount; with none it drops back to simplified. The customer block
                    ' below reads rows 0 to 10 by position, so this ordering fixes which detail
                    ' sits where, and at least 11 rows are needed.
                    If InvoiceTypeCode_Name = "0100000" Then
                        Read_To_DataSet_With_Params("SELECT * FROM Stock_I Where I_UUID = ? And [Num] = -1 Order By Amount", "Stock_I", DS, InvUUID)
                        If DS.Tables("Stock_I").Rows.Count = 0 Then
                            InvoiceTypeCode_Name = "0200000"
                        End If
                    End If
                    Read_To_DataSet_With_Params("SELECT TOP 1 [InvoiceHash], [Uploaded] FROM [Stock_H] Where InvTypeName = ? Order By [Uploaded] DESC", "Stock_H", DS, Users_PartName)
                    ' A settings row (blank H_UUID) carries the last hash and ICV into a new file
                    ' (Module07.9); one with no hash yet counts as no row.
                    If DS.Tables("Stock_H").Rows.Count > 0 AndAlso DS.Tables("Stock_H").Rows(0).Item("InvoiceHash").ToString <> "" Then
                        PihContent = DS.Tables("Stock_H").Rows(0).Item("InvoiceHash").ToString
                        ' Example: a newest row with Uploaded = "41" and a hash gives ICV 42 and
                        ' that hash as PIH.
                        ICV_UUID = Val(DS.Tables("Stock_H").Rows(0).Item("Uploaded").ToString) + 1
                    Else
                        ICV_UUID = 1
                        ' Seed PIH for the first invoice of a part. It must stay valid Base64,
                        ' since PopulateInvoiceWithSampleData_Invoice decodes it.
                        PihContent = "NWZlY2ViNjZmZmM4NmYzOGQ5NTI3ODZjNmQ2OTZjNzljMmRiYzIzOWRkNGU5MWI0NjcyOWQ3M2EyN2ZiNTdlOQ=="
                    End If

                    With InvResult
                        .ID = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                        ' A fresh GUID on every call, so rebuilding the same Stock_F row gives a
                        ' new UUID; InvoiceUUID keeps it for the Stock_H row.
                        .UUID = Guid.NewGuid.ToString
                        InvoiceUUID = .UUID
                        .IssueDate = Format(CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString), "yyyy-MM-dd")
                        ' For CodeInv 7 and 8 the issue time is read from NumOrder; every other
                        ' code uses the current clock time.
                        If CodeInv = 7 Or CodeInv = 8 Then
                            .IssueTime = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
                        Else
                            .IssueTime = Date.Now.ToString("HH:mm:ss")
                        End If
                        .InvoiceTypeCode_Name_Simp_02_Or_Stand_01 = InvoiceTypeCode_Name
                        ' CodeInv 3, 8, 26 and 37 become type 381 and get a billing reference:
                        ' TSaleE for 8, NumOrder for the others, falling back to the invoice's own
                        ' NumInv when empty. All other codes stay 388; nothing in this method
                        ' produces 383.
                        If CodeInv = 3 Or CodeInv = 8 Or CodeInv = 26 Or CodeInv = 37 Then
                            InvoiceTypeCode_Code = 381
                            If CodeInv = 8 Then
                                .InvoiceDocumentReference_ID = DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString
                            Else
                                .InvoiceDocumentReference_ID = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
                            End If
                            If .InvoiceDocumentReference_ID = "" Then
                                .InvoiceDocumentReference_ID = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
                            End If
                        End If
                        .InvoiceTypeCode_Value = InvoiceTypeCode_Code
                        .Note_languageID_AR_Or_EN = "AR"
                        .Note_Value = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                        .DocumentCurrencyCode_SAR = "SAR"
                        .TaxCurrencyCode_SAR = "SAR"
                        .AdditionalDocumentReference_ICV_ID = "ICV"
                        .AdditionalDocumentReference_ICV_UUID = ICV_UUID
                        .AdditionalDocumentReference_PIH_Value = PihContent
                        .AdditionalDocumentReference_QR_Value = ""

                        With .SupplierClass_Var
                            ' Seller details come from the Users_ globals, not from the invoice
                            ' row.
                            .CRN = Users_Identification_schemeID
                            .CRN_Value = Users_Identification_ID
                            .StreetName = Users_StreetName
                            .BuildingNumber = Users_BuildingNumber
                            .PlotIdentification = Users_AdditionalStreetName
                            .CitySubdivisionName = Users_CitySubdivisionName
                            .CityName = Users_CityName
                            .PostalZone = Users_PostalZone
                            .CountrySubentity = Users_CountrySubentity
                            .CountryCode = "SA"
                            .PartyTax_CompanyID = Users_VAT_No
                            .RegistrationName = Users_RegistrationName
                        End With
                        ' Positions in the ordered Stock_I rows: 0 name, 1 VAT number, 2 scheme, 3
                        ' CRN value, 4 postal zone, 5 building number, 6 street, 7 plot, 8 city, 9
                        ' subdivision, 10 country subentity.
                        If InvoiceTypeCode_Name = "0100000" Then
                            With .CustomerClass_Var
                                .CRN = DS.Tables("Stock_I").Rows(2).Item("Note").ToString
                                .CRN_Value = DS.Tables("Stock_I").Rows(3).Item("Note").ToString
                                .StreetName = DS.Tables("Stock_I").Rows(6).Item("Note").ToString
                                .BuildingNumber = DS.Tables("Stock_I").Rows(5).Item("Note").ToString
                                .PlotIdentification = DS.Tables("Stock_I").Rows(7).Item("Note").ToString
                                .CitySubdivisionName = DS.Tables("Stock_I").Rows(9).Item("Note").ToString
                                .CityName = DS.Tables("Stock_I").Rows(8).Item("Note").ToString
                                .PostalZone = DS.Tables("Stock_I").Rows(4).Item("Note").ToString
                                .CountrySubentity = DS.Tables("Stock_I").Rows(10).Item("Note").ToString
                                .CountryCode = "SA"
                                .PartyTax_CompanyID = DS.Tables("Stock_I").Rows(1).Item("Note").ToString
                                .RegistrationName = DS.Tables("Stock_I").Rows(0).Item("Note").ToString
                            End With
                        End If
                        ' Payment code chosen in order: for CodeInv 7 or 8 the PayE text decides
                        ' (Cash 10, Credit 48, Debit 30); otherwise, or when PayE is none of those
                        ' words, TPay is matched against PaymentType1 entries 0 and 3, then a zero
                        ' TPay gives 30, and any other TPay is an ACC_A code whose SNoNameE picks
                        ' 10, 48 or 30, with 1 when the account is absent. Example: TPay "1205"
                        ' whose account has SNoNameE "4" gives 48.
                        If (CodeInv = 7 Or CodeInv = 8) And PayE_Var = "Cash" Then
                            .PaymentMeans_Code = 10
                        ElseIf (CodeInv = 7 Or CodeInv = 8) And PayE_Var = "Credit" Then
                            .PaymentMeans_Code = 48
                        ElseIf (CodeInv = 7 Or CodeInv = 8) And PayE_Var = "Debit" Then
                            .PaymentMeans_Code = 30
                        ElseIf TPay_Var = PaymentType1(0) Then
                            .PaymentMeans_Code = 10
                        ElseIf TPay_Var = PaymentType1(3) Then
                            .PaymentMeans_Code = 42
                        ElseIf Val(TPay_Var) = 0 Then
                            .PaymentMeans_Code = 30
                        Else
                            ' The account code is inserted as the number returned by Val, so
                            ' trailing non-digits in TPay are dropped: "12A" queries code '12'.
                            Read_To_DataSet("SELECT SNoNameE FROM ACC_A Where [Code] = '" & Val(TPay_Var) & "'", "ACC", DS)
                            If DS.Tables("ACC").Rows.Count > 0 Then
                                If DS.Tables("ACC").Rows(0).Item("SNoNameE").ToString = "3" Then
                                    .PaymentMeans_Code = 10
                                ElseIf DS.Tables("ACC").Rows(0).Item("SNoNameE").ToString = "4" Then
                                    .PaymentMeans_Code = 48
                                Else
                                    .PaymentMeans_Code = 30
                                End If
                            Else
                                .PaymentMeans_Code = 1
                            End If
                            DS.Tables("ACC").Clear()
                        End If
                        .PaymentMeans_InstructionNote = "Payment Notes"
                        With .AllowanceCharge_Var
                            .AllowanceChargeReason = "discount"
                            .Amount = 0
                            ' MVAT is compared numerically under late binding: zero gives the
                            ' user's configured tax category at 0%, anything else S at 15%. The
                            ' same rule sets the invoice-level category below.
                            If DS.Tables("Stock_F").Rows(0).Item("MVAT").ToString = 0 Then
                                .TaxCategory_Var.ID_Value = Users_TaxCategory
                                .TaxCategory_Var.Percent = 0
                            Else
                                .TaxCategory_Var.ID_Value = "S"
                                .TaxCategory_Var.Percent = 15
                            End If
                        End With

                        If DS.Tables("Stock_F").Rows(0).Item("MVAT").ToString = 0 Then
                            .TaxAmount_ForAllInv = 0
                            .TaxCategory_ID_Value = Users_TaxCategory
                            .TaxCategory_Percent_var = 0
                        Else
                            .TaxAmount_ForAllInv = 15
                            .TaxCategory_ID_Value = "S"
                            .TaxCategory_Percent_var = 15
                        End If

                        ' Users_Check(11) selects Stock_G0 or Stock_G1 as the line table; lines
                        ' with TypeE 'X' are left out, and Num order sets the order of the XML
                        ' lines.
                        If Users_Check(11) Then
                            Read_To_DataSet_With_Params("SELECT * FROM [Stock_G0] Where [G_UUID] = ? And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS, UUID)
                        Else
                            Read_To_DataSet_With_Params("SELECT * FROM [Stock_G1] Where [G_UUID] = ? And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS, UUID)
                        End If
                        For il = 0 To DS.Tables("Stock_G").Rows.Count - 1
                            Dim InvRes As New InvoiceLineClass
                            ' Each line's net price and tax are rounded to three decimals here;
                            ' PopulateInvoiceWithSampleData_Invoice rounds the line amounts again
                            ' to two decimals when totalling.
                            Dim Qty, TaxA, ToIH, UP, Tot As Double
                            Dim TaxAmount As Double
                            Qty = Val(DS.Tables("Stock_G").Rows(il).Item("Qty").ToString)
                            TaxA = Val(DS.Tables("Stock_G").Rows(il).Item("VAT").ToString)
                            ToIH = Val(DS.Tables("Stock_F").Rows(0).Item("SolH").ToString)
                            UP = Val(DS.Tables("Stock_G").Rows(il).Item("UPrice").ToString)
                            Tot = Val(DS.Tables("Stock_F").Rows(0).Item("Total").ToString)
                            ' When Audit is false the stored unit price includes VAT and is
                            ' converted to net. Example: UPrice 115 at 15% gives 115 / 1.15 =
                            ' 100.000, and for Qty 2 the tax is 100 × 2 × 15 / 100 = 30.000.
                            If DS.Tables("Stock_F").Rows(0).Item("Audit").ToString = False Then UP = Math.Round(UP / (1 + (0.01 * TaxA)), 3)
                            TaxAmount = Math.Round(UP * Qty * TaxA / 100, 3)
                            ' A non-zero SolH is spread over each unit price in proportion to the
                            ' invoice Total, and tax is recomputed on the reduced price. Example:
                            ' UP 100, SolH 50, Total 1000 gives 100 − 5 = 95.000 and, for Qty 2 at
                            ' 15%, tax 28.500. With SolH non-zero and Total zero the Double
                            ' division gives an infinite or NaN price rather than an exception.
                            If ToIH <> 0 Then
                                UP = Math.Round(UP - ((UP * ToIH) / Tot), 3)
                                TaxAmount = Math.Round(UP * Qty * TaxA / 100, 3)
                            End If
                            With InvRes
                                .Item_Name = DS.Tables("Stock_G").Rows(il).Item("Name").ToString
                                .InvoicedQuantity_unitCode = DS.Tables("Stock_G").Rows(il).Item("Type").ToString
                                .InvoicedQuantity_Value = Qty
                                .TaxTotal_TaxAmount = TaxAmount
                                ' Any non-zero VAT on a line is emitted as category S at 15%,
                                ' whatever the stored rate; zero uses the user's configured
                                ' category at 0%.
                                If TaxA = 0 Then
                                    .Item_ClassifiedTaxCat_ID = Users_TaxCategory
                                    .Item_ClassifiedTaxCat_Percent = 0
                                Else
                                    .Item_ClassifiedTaxCat_ID = "S"
                                    .Item_ClassifiedTaxCat_Percent = 15
                                End If
                                ' The price written is the net one after the Audit and SolH
                                ' adjustments; the line-level discount amount is set to zero for
                                ' every line.
                                .Price_PriceAmount = UP
                                With .Price_AllowanceCharge
                                    .ChargeIndicator = False
                                    .AllowanceChargeReason = "discount"
                                    .Amount = 0
                                End With
                            End With
                            InvResult.InvoiceLinesClass_Var.Add(InvRes)
                        Next
                    End With
                Catch ex As Exception
                    MsgBox(ex.Message, vbCritical)
                End Try
            End If
            ' Clears every table in the shared DataSet, including Stock_I and Stock_G, whether or
            ' not the Stock_F row was found.
            DS.Clear()
        End If
        Return InvResult
    End Function
    ''' <summary>
    ''' Builds a fixed sample invoice for exercising the pipeline: only the date, type name and type
    ''' code come from the arguments, PIH comes from PihContent, and a credit or debit note gets a
    ''' fixed billing reference. Its single line, 1 PCE at 1000 with tax 150, totals 1000 taxable
    ''' and 1150 payable once converted.
    ''' </summary>
    Function FillInv2(ByVal InvDate_Var As Date, ByVal var_InvoiceTypeCode_Name As String, ByVal var_InovoiceTypeCode As String, Optional ByVal RefInvoiceForCreditAndDebit As String = "") As InvoiceResultClass
        Dim InvResult As New InvoiceResultClass
        Try
            With InvResult
                .ID = "SME00010"
                .UUID = Guid.NewGuid.ToString
                .IssueDate = InvDate_Var.ToString("yyyy-MM-dd")
                .IssueTime = InvDate_Var.ToString("HH:mm:ss")
                .InvoiceTypeCode_Name_Simp_02_Or_Stand_01 = var_InvoiceTypeCode_Name
                .InvoiceTypeCode_Value = var_InovoiceTypeCode
                .Note_languageID_AR_Or_EN = "AR"
                .Note_Value = "Sample"
                .DocumentCurrencyCode_SAR = "SAR"
                .TaxCurrencyCode_SAR = "SAR"
                If var_InovoiceTypeCode = "381" Or var_InovoiceTypeCode = "383" Then
                    .InvoiceDocumentReference_ID = "555555"
                End If
                .AdditionalDocumentReference_ICV_ID = "ICV"
                .AdditionalDocumentReference_ICV_UUID = "23"
                .AdditionalDocumentReference_PIH_Value = PihContent
                .AdditionalDocumentReference_QR_Value = ""

                With .SupplierClass_Var
                    .CRN = Users_Identification_schemeID
                    .CRN_Value = Users_Identification_ID
                    .StreetName = Users_StreetName
                    .BuildingNumber = Users_BuildingNumber
                    .PlotIdentification = Users_AdditionalStreetName
                    .CitySubdivisionName = Users_CitySubdivisionName
                    .CityName = Users_CityName
                    .PostalZone = Users_PostalZone
                    .CountrySubentity = Users_CountrySubentity
                    .CountryCode = "SA"
                    .PartyTax_CompanyID = Users_VAT_No
                    .RegistrationName = Users_RegistrationName
                End With
                ' Sample buyer details are added only for a standard invoice, matching how
                ' FillInv1 fills the customer.
                If var_InvoiceTypeCode_Name = InovoiceTypeNameClass.List.Standared Then
                    With .CustomerClass_Var
                        .CRN = "CRN"
                        .CRN_Value = "3011219711"
                        .StreetName = "Busy Street"
                        .BuildingNumber = "3242"
                        .PlotIdentification = "4323"
                        .CitySubdivisionName = "32423423"
                        .CityName = "Farthing"
                        .PostalZone = "32432"
                        .CountrySubentity = "Makkah"
                        .CountryCode = "SA"
                        .PartyTax_CompanyID = "301121971100003"
                        .RegistrationName = "301121971100003"
                    End With
                End If

                If var_InovoiceTypeCode = "381" Or var_InovoiceTypeCode = "383" Then
                    .PaymentMeans_Code = 10
                Else
                    .PaymentMeans_Code = 10
                End If

                .PaymentMeans_InstructionNote = "Payment Notes"
                With .AllowanceCharge_Var
                    .AllowanceChargeReason = "discount"
                    .Amount = 0
                    .TaxCategory_Var.ID_Value = "S"
                    .TaxCategory_Var.Percent = 15
                End With

                .TaxAmount_ForAllInv = 15
                .TaxCategory_ID_Value = "S"
                .TaxCategory_Percent_var = 15

                For il = 0 To 0
                    Dim InvRes As New InvoiceLineClass
                    With InvRes
                        .InvoicedQuantity_unitCode = "PCE"
                        .InvoicedQuantity_Value = 1
                        .TaxTotal_TaxAmount = 150
                        .Item_Name = "Item " & (il + 1).ToString
                        .Item_ClassifiedTaxCat_ID = "S"
                        .Item_ClassifiedTaxCat_Percent = 15
                        .Price_PriceAmount = 1000
                        With .Price_AllowanceCharge
                            .ChargeIndicator = False
                            .AllowanceChargeReason = "discount"
                            .Amount = 0
                        End With
                    End With
                    InvResult.InvoiceLinesClass_Var.Add(InvRes)
                Next
            End With
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
        Return InvResult
    End Function

    ''' <summary>
    ''' Maps the model onto a UBL Invoice. Money becomes strings through DecAmount (two decimals)
    ''' and DecAmount_6 (three decimals), both tagged with the document currency; document totals
    ''' are summed from the lines here rather than read from the model.
    ''' </summary>
    Function PopulateInvoiceWithSampleData_Invoice(ByVal InvoiceResultClass_var As InvoiceResultClass) As Ubl2.InvoiceType
        ' Math.Round on a Decimal rounds half to even, so 12.345 gives "12.34" and 12.355 gives
        ' "12.36".
        Dim DecAmount As Func(Of Decimal, Ubl2.Udt.AmountType) = Function(v As Decimal)
                                                                     Return New Ubl2.Udt.AmountType With {.Value = (Math.Round(v, 2).ToString("0.00")), .currencyID = InvoiceResultClass_var.DocumentCurrencyCode_SAR}
                                                                 End Function
        Dim DecAmount_6 As Func(Of Decimal, Ubl2.Udt.AmountType) = Function(v As Decimal)
                                                                       Return New Ubl2.Udt.AmountType With {.Value = (Math.Round(v, 3).ToString("0.000")), .currencyID = InvoiceResultClass_var.DocumentCurrencyCode_SAR}
                                                                   End Function

        Dim Invoice As New Ubl2.InvoiceType()

        With Invoice
            ' Declares the ext prefix on the root; SaveXML_File later rewrites the root's
            ' namespace declarations into a fixed string that includes it.
            .Xmlns.Add("ext", "urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2")
            .ProfileID = "reporting:1.0"
            .ID = InvoiceResultClass_var.ID
            .UUID = InvoiceResultClass_var.UUID
            .IssueDate = InvoiceResultClass_var.IssueDate
            .IssueTime = InvoiceResultClass_var.IssueTime
            ' The name attribute carries the simplified or standard marker and the value carries
            ' the numeric type code.
            .InvoiceTypeCode = New Udt.CodeType With {.name = InvoiceResultClass_var.InvoiceTypeCode_Name_Simp_02_Or_Stand_01, .Value = InvoiceResultClass_var.InvoiceTypeCode_Value}

            .Note = {
                    New Udt.TextType With {
                        .languageID = InvoiceResultClass_var.Note_languageID_AR_Or_EN,
                        .Value = InvoiceResultClass_var.Note_Value
                    }
                }
            .DocumentCurrencyCode = InvoiceResultClass_var.DocumentCurrencyCode_SAR
            .TaxCurrencyCode = InvoiceResultClass_var.DocumentCurrencyCode_SAR

            ' Credit and debit notes point to the original invoice through BillingReference; other
            ' types get none. Comparing the text code with numbers works through late-bound
            ' conversion.
            If InvoiceResultClass_var.InvoiceTypeCode_Value = 383 Or InvoiceResultClass_var.InvoiceTypeCode_Value = 381 Then
                .BillingReference = New Cac.BillingReferenceType() {
                        New Cac.BillingReferenceType With {
                            .InvoiceDocumentReference = New Cac.DocumentReferenceType With {.ID = InvoiceResultClass_var.InvoiceDocumentReference_ID}
                        }
                    }
            End If
            ' Two references: the ICV counter and the PIH. The PIH text is decoded to bytes
            ' because the serializer writes a byte array back out as Base64; text that is not
            ' valid Base64 throws FormatException here.
            .AdditionalDocumentReference = {New Cac.DocumentReferenceType With {.ID = InvoiceResultClass_var.AdditionalDocumentReference_ICV_ID, .UUID = InvoiceResultClass_var.AdditionalDocumentReference_ICV_UUID},
                                        New Cac.DocumentReferenceType With {.ID = "PIH", .Attachment = New Cac.AttachmentType With {.EmbeddedDocumentBinaryObject = New Ubl2.Udt.BinaryObjectType With {.mimeCode = "text/plain", .Value = System.Convert.FromBase64String(InvoiceResultClass_var.AdditionalDocumentReference_PIH_Value)}}}
            }
            Dim SupplierPartyType As New Ubl2.Cac.SupplierPartyType() With {
                    .Party = New Ubl2.Cac.PartyType() With {
                        .PartyIdentification = {New Ubl2.Cac.PartyIdentificationType With {
                            .ID = New Ubl2.Udt.IdentifierType With {.schemeID = InvoiceResultClass_var.SupplierClass_Var.CRN, .Value = InvoiceResultClass_var.SupplierClass_Var.CRN_Value}
                        }},
                        .PostalAddress = New Ubl2.Cac.AddressType() With {
                            .StreetName = InvoiceResultClass_var.SupplierClass_Var.StreetName,
                            .BuildingNumber = InvoiceResultClass_var.SupplierClass_Var.BuildingNumber,
                            .PlotIdentification = InvoiceResultClass_var.SupplierClass_Var.PlotIdentification,
                            .CitySubdivisionName = InvoiceResultClass_var.SupplierClass_Var.CitySubdivisionName,
                            .CityName = InvoiceResultClass_var.SupplierClass_Var.CityName,
                            .PostalZone = InvoiceResultClass_var.SupplierClass_Var.PostalZone,
                            .Country = New Ubl2.Cac.CountryType() With {.IdentificationCode = InvoiceResultClass_var.SupplierClass_Var.CountryCode}
                        },
                        .PartyTaxScheme = {New Ubl2.Cac.PartyTaxSchemeType With {.CompanyID = InvoiceResultClass_var.SupplierClass_Var.PartyTax_CompanyID,
                            .TaxScheme = New Cac.TaxSchemeType With {
                                .ID = "VAT"
                            }}
                        },
                        .PartyLegalEntity = {New Cac.PartyLegalEntityType With {.RegistrationName = InvoiceResultClass_var.SupplierClass_Var.RegistrationName}}
                    }
                }
            .AccountingSupplierParty = SupplierPartyType

            ' Standard invoices get the full buyer party and a delivery date equal to the issue
            ' date; simplified ones get only street, subdivision, country, an empty VAT scheme and
            ' the registration name.
            If InvoiceResultClass_var.InvoiceTypeCode_Name_Simp_02_Or_Stand_01 = "0100000" Then
                .AccountingCustomerParty = New Ubl2.Cac.CustomerPartyType() With {
                    .Party = New Ubl2.Cac.PartyType() With {
                        .PartyIdentification = {New Ubl2.Cac.PartyIdentificationType With {
                            .ID = New Ubl2.Udt.IdentifierType With {.schemeID = InvoiceResultClass_var.CustomerClass_Var.CRN, .Value = InvoiceResultClass_var.CustomerClass_Var.CRN_Value}
                        }},
                        .PostalAddress = New Ubl2.Cac.AddressType() With {
                            .StreetName = InvoiceResultClass_var.CustomerClass_Var.StreetName,
                            .BuildingNumber = InvoiceResultClass_var.CustomerClass_Var.BuildingNumber,
                            .CitySubdivisionName = InvoiceResultClass_var.CustomerClass_Var.CitySubdivisionName,
                            .CityName = InvoiceResultClass_var.CustomerClass_Var.CityName,
                            .PostalZone = InvoiceResultClass_var.CustomerClass_Var.PostalZone,
                            .CountrySubentity = InvoiceResultClass_var.CustomerClass_Var.CountrySubentity,
                            .Country = New Ubl2.Cac.CountryType() With {.IdentificationCode = InvoiceResultClass_var.CustomerClass_Var.CountryCode}
                        },
                        .PartyTaxScheme = {New Ubl2.Cac.PartyTaxSchemeType With {.CompanyID = InvoiceResultClass_var.CustomerClass_Var.PartyTax_CompanyID,
                            .TaxScheme = New Cac.TaxSchemeType With {
                                .ID = "VAT"}
                            }
                        },
                        .PartyLegalEntity = {New Cac.PartyLegalEntityType With {.RegistrationName = InvoiceResultClass_var.CustomerClass_Var.RegistrationName}}
                    }
                }

                .Delivery = {New Cac.DeliveryType With {.ActualDeliveryDate = InvoiceResultClass_var.IssueDate}}
            Else
                .AccountingCustomerParty = New Ubl2.Cac.CustomerPartyType() With {
                    .Party = New Ubl2.Cac.PartyType() With {
                        .PostalAddress = New Ubl2.Cac.AddressType() With {
                            .StreetName = InvoiceResultClass_var.CustomerClass_Var.StreetName,
                            .CitySubdivisionName = InvoiceResultClass_var.CustomerClass_Var.CitySubdivisionName,
                            .Country = New Ubl2.Cac.CountryType() With {.IdentificationCode = InvoiceResultClass_var.CustomerClass_Var.CountryCode}
                        },
                        .PartyTaxScheme = {New Ubl2.Cac.PartyTaxSchemeType With {.TaxScheme = New Cac.TaxSchemeType With {.ID = "VAT"}}},
                        .PartyLegalEntity = {New Cac.PartyLegalEntityType With {.RegistrationName = InvoiceResultClass_var.CustomerClass_Var.RegistrationName}}
                    }
                }
            End If

            ' On standard invoices PaymentMeans is written only for credit and debit notes;
            ' simplified invoices always carry it.
            If InvoiceResultClass_var.InvoiceTypeCode_Name_Simp_02_Or_Stand_01 = "0100000" Then
                If InvoiceResultClass_var.InvoiceTypeCode_Value = 383 Or InvoiceResultClass_var.InvoiceTypeCode_Value = 381 Then
                    .PaymentMeans = {
                    New Ubl2.Cac.PaymentMeansType With {
                    .PaymentMeansCode = InvoiceResultClass_var.PaymentMeans_Code,
                    .InstructionNote = {InvoiceResultClass_var.PaymentMeans_InstructionNote}
                    }
                }
                End If
            Else
                .PaymentMeans = {
                    New Ubl2.Cac.PaymentMeansType With {
                    .PaymentMeansCode = InvoiceResultClass_var.PaymentMeans_Code,
                    .InstructionNote = {InvoiceResultClass_var.PaymentMeans_InstructionNote}
                    }
                }
            End If

            ' Document-level allowance with the model's reason and amount, listed under two
            ' identical tax categories built from the same values.
            .AllowanceCharge = {New Ubl2.Cac.AllowanceChargeType With {
                .ChargeIndicator = "false",
                .AllowanceChargeReason = {InvoiceResultClass_var.AllowanceCharge_Var.AllowanceChargeReason},
                .Amount = DecAmount(Val(InvoiceResultClass_var.AllowanceCharge_Var.Amount)),
                .TaxCategory = {
                New Cac.TaxCategoryType() With {
                    .ID = New Udt.IdentifierType() With {
                        .schemeID = "UN/ECE 5305",
                        .schemeAgencyID = "6",
                        .Value = InvoiceResultClass_var.AllowanceCharge_Var.TaxCategory_Var.ID_Value
                    },
                    .Percent = InvoiceResultClass_var.AllowanceCharge_Var.TaxCategory_Var.Percent,
                    .TaxScheme = New Cac.TaxSchemeType() With {.ID = New Udt.IdentifierType() With {.schemeID = "UN/ECE 5153", .schemeAgencyID = "6", .Value = "VAT"}}
                },
                    New Cac.TaxCategoryType() With {
                    .ID = New Udt.IdentifierType() With {
                        .schemeID = "UN/ECE 5305",
                        .schemeAgencyID = "6",
                        .Value = InvoiceResultClass_var.AllowanceCharge_Var.TaxCategory_Var.ID_Value
                    },
                    .Percent = InvoiceResultClass_var.AllowanceCharge_Var.TaxCategory_Var.Percent,
                    .TaxScheme = New Cac.TaxSchemeType() With {.ID = New Udt.IdentifierType() With {.schemeID = "UN/ECE 5153", .schemeAgencyID = "6", .Value = "VAT"}}
                }
                }
            }}

            ' Totals are built from per-line amounts each rounded to two decimals, so the document
            ' totals equal the sum of the rounded line values. Example: 2 × 95 with tax 28.5 and 1
            ' × 100 with tax 15 give 290 taxable, 43.5 tax and 333.5 payable.
            Dim Total_var As Double = 0, GrandTotal_var As Double = 0
            Dim TotalT_Var As Double = 0

            For Row As Integer = 0 To Val(InvoiceResultClass_var.InvoiceLinesClass_Var.Count) - 1
                'Totalizing
                Total_var += Math.Round(Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).InvoicedQuantity_Value) * (Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_PriceAmount) - Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_AllowanceCharge.Amount)), 2)
                TotalT_Var += Math.Round(Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).TaxTotal_TaxAmount), 2)
                GrandTotal_var = Math.Round(Total_var + TotalT_Var, 2)
            Next
            .TaxTotal = New Cac.TaxTotalType(2) {}

            .TaxTotal(1) = New Cac.TaxTotalType With {.TaxAmount = DecAmount(Val(TotalT_Var))}

            ' Two TaxTotal entries: the first carries only the tax amount, the second adds one
            ' subtotal that puts the whole taxable amount under the invoice-level category from
            ' TaxCategory_ID_Value and TaxCategory_Percent_var.
            .TaxTotal = {New Cac.TaxTotalType With {.TaxAmount = DecAmount(Val(TotalT_Var))},
                         New Cac.TaxTotalType With {
                             .TaxAmount = DecAmount(Val(TotalT_Var)),
                             .TaxSubtotal = {
                                 New Cac.TaxSubtotalType With {
                                     .TaxableAmount = DecAmount(Total_var),
                                     .TaxAmount = DecAmount(TotalT_Var),
                                     .TaxCategory = New Cac.TaxCategoryType() With {.ID = New Udt.IdentifierType() With {.schemeID = "UN/ECE 5305", .schemeAgencyID = "6", .Value = InvoiceResultClass_var.TaxCategory_ID_Value},
                                         .Percent = InvoiceResultClass_var.TaxCategory_Percent_var,
                                         .TaxScheme = New Cac.TaxSchemeType() With {.ID = New Udt.IdentifierType() With {.schemeID = "UN/ECE 5153", .schemeAgencyID = "6", .Value = "VAT"}}}
                                 }
                             }
                         }}
            ' Line extension and tax-exclusive amounts both equal the line sum; allowance and
            ' prepaid are fixed at zero, so the payable amount equals the tax-inclusive total.
            .LegalMonetaryTotal = New Cac.MonetaryTotalType() With {
                                                                     .LineExtensionAmount = DecAmount(Total_var),
                                                                     .TaxExclusiveAmount = DecAmount(Total_var),
                                                                     .TaxInclusiveAmount = DecAmount(GrandTotal_var),
                                                                     .AllowanceTotalAmount = DecAmount(0),
                                                                     .PrepaidAmount = DecAmount(0),
                                                                     .PayableAmount = DecAmount(GrandTotal_var)
                                                                    }

            .InvoiceLine = New Cac.InvoiceLineType(Val(InvoiceResultClass_var.InvoiceLinesClass_Var.Count)) {}

            Dim TotalRow As Double = 0
            Dim Total_T As Double = 0

            For Row As Integer = 0 To Val(InvoiceResultClass_var.InvoiceLinesClass_Var.Count) - 1
                ' Same per-line formula as the totals loop, so each line agrees with the document
                ' totals.
                TotalRow = Math.Round(Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).InvoicedQuantity_Value) * (Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_PriceAmount) - Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_AllowanceCharge.Amount)), 2)
                Total_T = Math.Round(Val(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).TaxTotal_TaxAmount), 2)

                ' GrandTotal_var is reused as this line's amount plus tax and sent as
                ' RoundingAmount; the monetary totals above already hold formatted strings and are
                ' unaffected. Line IDs are the 1-based position, and the price and its allowance
                ' use three decimals. Example: 2 × 95 with tax 28.5 gives 190.00, 28.50 and
                ' 218.50.
                GrandTotal_var = Math.Round(TotalRow + Total_T, 2)

                ' New Line
                .InvoiceLine(Row) = New Cac.InvoiceLineType() With {
                    .ID = (Row + 1).ToString,
                    .InvoicedQuantity = New Udt.QuantityType() With {.unitCode = InvoiceResultClass_var.InvoiceLinesClass_Var(Row).InvoicedQuantity_unitCode, .Value = InvoiceResultClass_var.InvoiceLinesClass_Var(Row).InvoicedQuantity_Value},
                    .LineExtensionAmount = DecAmount(TotalRow),
                    .TaxTotal = {New Cac.TaxTotalType With {.TaxAmount = DecAmount(Total_T), .RoundingAmount = DecAmount(GrandTotal_var)}},
                    .Item = New Cac.ItemType() With {
                        .Name = InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Item_Name,
                        .ClassifiedTaxCategory = {New Cac.TaxCategoryType() With {
                            .ID = InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Item_ClassifiedTaxCat_ID,
                            .Percent = InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Item_ClassifiedTaxCat_Percent,
                            .TaxScheme = New Cac.TaxSchemeType() With {.ID = "VAT"}
                        }}
                    },
                    .Price = New Cac.PriceType() With {
                        .PriceAmount = DecAmount_6(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_PriceAmount),
                        .AllowanceCharge = {New Cac.AllowanceChargeType With {
                            .ChargeIndicator = InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_AllowanceCharge.ChargeIndicator,
                            .AllowanceChargeReason = {InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_AllowanceCharge.AllowanceChargeReason},
                            .Amount = DecAmount_6(InvoiceResultClass_var.InvoiceLinesClass_Var(Row).Price_AllowanceCharge.Amount)
                        }}
                    }
                }
            Next

        End With

        Return Invoice
    End Function

    ''' <summary>
    ''' Serializes the invoice to the given path, then edits the text so the root element and its
    ''' namespace declarations take a fixed layout before signing and hashing read the file. On
    ''' Error Resume Next lets any failing step be skipped, so the file and the returned text
    ''' reflect whatever steps completed.
    ''' </summary>
    Public Function SaveXML_File(ByRef invoice As InvoiceType, filename_Var As String) As String
        On Error Resume Next
        Dim filename As String = filename_Var
        Dim WriterSettings As New XmlWriterSettings() With {
       .Indent = True,
       .IndentChars = vbTab,
       .NewLineOnAttributes = False,
       .Encoding = System.Text.Encoding.UTF8
   }

        Using Writer As XmlWriter = XmlWriter.Create(filename, WriterSettings)
            Dim Serializer As New Serialization.XmlSerializer(invoice.[GetType]())
            Dim SerializerNamespaces As New Serialization.XmlSerializerNamespaces()
            ' An empty prefix mapped to an empty namespace stops the serializer from adding its
            ' default xsi and xsd declarations.
            SerializerNamespaces.Add(String.Empty, String.Empty)

            Serializer.Serialize(Writer, invoice, SerializerNamespaces)
        End Using
        'Clean-up the generated file.
        Dim XmlText As String = File.ReadAllText(filename)
        ' When the serializer writes the Invoice root under a q1 prefix, these two replacements
        ' turn it into the default namespace.
        XmlText = XmlText.Replace("q1:Invoice", "Invoice")
        XmlText = XmlText.Replace("xmlns:q1", "xmlns")
        ' Rewrites the root's declarations into the order default, cac, cbc, ext. It only takes
        ' effect when the serializer emits exactly the first string; any other order is left as it
        ' is.
        XmlText = XmlText.Replace("xmlns:cbc=""urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"" xmlns:ext=""urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2"" xmlns:cac=""urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"" xmlns=""urn:oasis:names:specification:ubl:schema:xsd:Invoice-2""", "xmlns=""urn:oasis:names:specification:ubl:schema:xsd:Invoice-2"" xmlns:cac=""urn:oasis:names:specification:ubl:schema:xsd:CommonAggregateComponents-2"" xmlns:cbc=""urn:oasis:names:specification:ubl:schema:xsd:CommonBasicComponents-2"" xmlns:ext=""urn:oasis:names:specification:ubl:schema:xsd:CommonExtensionComponents-2""")
        ' UTF8Encoding(False) writes no byte-order mark.
        File.WriteAllText(filename, XmlText, New System.Text.UTF8Encoding(False))

        'Load the xml file into XmlDocument object.
        Dim xmlDoc As XmlDocument = New XmlDocument()
        ' The edited file is reparsed with whitespace preserved and saved back, then its text is
        ' written once more as UTF-8 without a byte-order mark.
        xmlDoc.PreserveWhitespace = True
        xmlDoc.Load(filename)
        xmlDoc.Save(filename)
        XmlText = File.ReadAllText(filename)
        File.WriteAllText(filename, XmlText, New System.Text.UTF8Encoding(False))
        ' InnerXml is the document as loaded, which has the same content as the final file.
        Return xmlDoc.InnerXml
    End Function

    ''' <summary>
    ''' Re-indents JSON text with System.Text.Json; text that fails to parse is returned as given.
    ''' Callers parse the result again with Newtonsoft, so the indentation doesn't change what they
    ''' read.
    ''' </summary>
    Public Function BeautifyJson(ByVal json As String) As String
        Dim Json_Stream As New MemoryStream()
        Dim buf As String = ""
        Try
            Dim parsedJson As System.Text.Json.JsonDocument = System.Text.Json.JsonDocument.Parse(json)
            Dim writer As New System.Text.Json.Utf8JsonWriter(Json_Stream, New System.Text.Json.JsonWriterOptions() With {
        .Indented = True
      })
            parsedJson.WriteTo(writer)
            writer.Flush()
            buf = System.Text.Encoding.UTF8.GetString(Json_Stream.ToArray())
        Catch ex As Exception
            buf = json
        End Try
        Return buf
    End Function

    ''' <summary>
    ''' Both branches replace the whole file with the new text, since the StreamWriter path
    ''' constructor does not append, so CSID.txt, Crypto.txt, Pih.txt and Uploaded.txt keep only
    ''' their latest value. There is no Try, so IO errors reach the caller.
    ''' </summary>
    Sub SaveDataToTxtFile(ByVal FilePath As String, ByVal DataToSave As String)
        Dim newfile As String = FilePath
        If Not File.Exists(newfile) Then
            Dim sw As StreamWriter = File.CreateText(newfile)
            sw.Write(DataToSave)
            sw.Close()
        Else
            Dim sw As StreamWriter = New StreamWriter(newfile)
            sw.Write(DataToSave)
            sw.Close()
        End If
    End Sub

    ''' <summary>
    ''' Blocks the caller for the given seconds, fractions allowed, while Application.DoEvents keeps
    ''' the window processing messages; the loop keeps the CPU busy for the whole wait.
    ''' </summary>
    Public Sub Wait(ByVal seconds As Single)
        xv = DateAndTime.Timer
        Dim Wait_Watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        Do While Wait_Watch.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' Adds one Stock_H row from 18 values. Index 1, the part name, must be non-empty; a row is
    ''' added when no row has the UUID in index 0, or when that UUID is empty, which is how settings
    ''' rows with a blank H_UUID can be added even though others exist.
    ''' </summary>
    Public Sub Insert_To_Stock_H(ByVal Fields_Value() As String)
        If DatabaseType = 1 Then
            AAdapt = New OleDbDataAdapter("Select * From Stock_H Where H_UUID = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@H_UUID", If(Fields_Value(0), ""))
            AAdapt.SelectCommand.CommandTimeout = 1000
            AAdapt.Fill(DS, "Stock_H")
        Else
            Adapt = New SqlClient.SqlDataAdapter("Select * From Stock_H Where H_UUID = @H_UUID", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@H_UUID", If(Fields_Value(0), ""))
            Adapt.SelectCommand.CommandTimeout = 1000
            Adapt.Fill(DS, "Stock_H")
        End If

        If Fields_Value(1) <> "" And (DS.Tables("Stock_H").Rows.Count = 0 Or Fields_Value(0) = "") Then
            Dim DRow As DataRow
            DRow = DS.Tables("Stock_H").NewRow
            ' Access tables take the values in columns 0 to 17; the SQL Server table has one more
            ' leading column, so values shift to columns 1 to 18 and column 0 is not assigned.
            If DatabaseType = 1 Then
                For X As Integer = 0 To 17
                    DRow(X) = Fields_Value(X)
                Next
            Else
                For X As Integer = 1 To 18
                    DRow(X) = Fields_Value(X - 1)
                Next
            End If

            DS.Tables("Stock_H").Rows.Add(DRow)
            If DatabaseType = 1 Then
                ' The command builder generates the Insert from the adapter's Select; creating it
                ' is enough for Update to write the new row.
                Dim CB = New OleDbCommandBuilder(AAdapt)
                AAdapt.Update(DS, "Stock_H")
            Else
                Dim CB = New SqlClient.SqlCommandBuilder(Adapt)
                Adapt.Update(DS, "Stock_H")
            End If
        End If
        ' Clears the whole shared DataSet, so nothing read here survives for the caller.
        DS.Clear()
    End Sub

    Private Sub Add_History_Parameters(ByVal His_Cmd As IDbCommand)
        Dim Param_Values() As Object = {"", HistoryNumber, Safe_Datafile(DataName), Syc_PartName, Users_UserName, Format(Now.Date, S_Date), Now.Hour & ":" & Now.Minute, Mid(Master_Key1, 1, 20), Mid(Master_Key2, 1, 20), HistoryCode, False, HistoryDesc, HistoryType, Last_UUID_History}
        For P As Integer = 0 To Param_Values.Length - 1
            Dim His_Param As IDbDataParameter = His_Cmd.CreateParameter()
            His_Param.ParameterName = "@P" & P
            His_Param.Value = If(Param_Values(P), "")
            His_Cmd.Parameters.Add(His_Param)
        Next
    End Sub

    Private Sub Read_To_DataSet_With_Params(ByVal SQL_Text As String, ByVal Table_Name As String, ByVal Data_Set As DataSet, ByVal ParamArray Param_Values() As Object)
        If Data_Set.Tables.Contains(Table_Name) Then Data_Set.Tables(Table_Name).Clear()
        If DatabaseType = 1 Then
            Dim Param_Adapt As New OleDbDataAdapter(SQL_Text, AccessConnection)
            For P As Integer = 0 To Param_Values.Length - 1
                Param_Adapt.SelectCommand.Parameters.AddWithValue("@P" & P, If(Param_Values(P), ""))
            Next
            Param_Adapt.SelectCommand.CommandTimeout = 1000
            Param_Adapt.Fill(Data_Set, Table_Name)
        Else
            Dim SQL_Parts() As String = SQL_Text.Split("?"c)
            Dim SQL_Builder As New System.Text.StringBuilder(SQL_Parts(0))
            For P As Integer = 1 To SQL_Parts.Length - 1
                SQL_Builder.Append("@P" & (P - 1)).Append(SQL_Parts(P))
            Next
            Dim Param_Adapt As New SqlClient.SqlDataAdapter(SQL_Builder.ToString(), GSQLConnection)
            For P As Integer = 0 To Param_Values.Length - 1
                Param_Adapt.SelectCommand.Parameters.AddWithValue("@P" & P, If(Param_Values(P), ""))
            Next
            Param_Adapt.SelectCommand.CommandTimeout = 1000
            Param_Adapt.Fill(Data_Set, Table_Name)
        End If
    End Sub

    ''' <summary>
    ''' Builds, signs, submits and records one invoice; returns True only after the authority
    ''' reports or clears it and the Stock_H and history steps finish. An invoice whose UUID already
    ''' has a Stock_H row returns False at once.
    ''' </summary>
    Public Function UpLoad_Invoice(ByVal UUID As String) As Boolean
        Dim Result_var As Boolean = False
        ' The blank-UUID condition keeps settings rows from counting as an earlier upload.
        Read_To_DataSet_With_Params("SELECT * FROM [Stock_H] Where H_UUID = ? And H_UUID <> ''", "Stock_H", DS, UUID)
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            DS.Clear()
            Return False
        Else
            DS.Clear()
            ' Both folders are created on demand; UploadInvoice.xml is overwritten by every
            ' upload.
            If Not Directory.Exists(Application.StartupPath & "\DATA\E-Invoice\Data") Then Directory.CreateDirectory(Application.StartupPath & "\DATA\E-Invoice\Data")
            If Not Directory.Exists(Application.StartupPath & "\DATA\E-Invoice\inv") Then Directory.CreateDirectory(Application.StartupPath & "\DATA\E-Invoice\inv")

            ' FillInv1 must run first: it sets the PIH, counter, type and document numbers used by
            ' the XML and by the history calls below.
            Dim InvRes As InvoiceResultClass = FillInv1(UUID)
            Dim Inv As InvoiceType = PopulateInvoiceWithSampleData_Invoice(InvRes)
            SaveXML_File(Inv, Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")
            InvoiceXML = File.ReadAllText(Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")

            ' Load the xml file into XmlDocument object.
            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.PreserveWhitespace = True
            xmlDoc.Load(Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")

            ' Signing rewrites the same file in place and loads BaseURL, the credentials and the
            ' API token, so every later step reads the signed XML and can call the API.
            Dim Singed_isValid As Boolean = SignInvoiceByFilePath(Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")

            If Singed_isValid Then
                ' Hash and QR are taken from the signed file; each comes back "" if the SDK result
                ' is invalid.
                InvoiceHash = GenerateInvoiceHashing(Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")
                InvoiceQRCode = GenerateInvoiceQRCode(Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")
                InvoiceSinged = File.ReadAllText(Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")

                Dim ComplianceInvoiceAPI_isvalid As Boolean = ComplianceInvoiceAPI_Func(Application.StartupPath & "\DATA\E-Invoice\inv\UploadInvoice.xml")

                If ComplianceInvoiceAPI_isvalid Then
                    Open_Net()
                    Last_UUID_History = UUID
                    ' Picks a history code by document group and the description by language:
                    ' xLang zero uses NoInv, otherwise NoInvE. A CodeInv outside these groups
                    ' makes no History_Check call.
                    If (CodeInv = 1 Or CodeInv = 3) And xLang = 0 Then
                        History_Check(190, NumInv, NoInv, "")
                    ElseIf (CodeInv = 1 Or CodeInv = 3) And xLang <> 0 Then
                        History_Check(190, NumInv, NoInvE, "")
                    ElseIf (CodeInv = 7 Or CodeInv = 8) And xLang = 0 Then
                        History_Check(191, NumInv, NoInv, "")
                    ElseIf (CodeInv = 7 Or CodeInv = 8) And xLang <> 0 Then
                        History_Check(191, NumInv, NoInvE, "")
                    ElseIf (CodeInv = 24 Or CodeInv = 26) And xLang = 0 Then
                        History_Check(192, NumInv, NoInv, "")
                    ElseIf (CodeInv = 24 Or CodeInv = 26) And xLang <> 0 Then
                        History_Check(192, NumInv, NoInvE, "")
                    ElseIf (CodeInv = 35 Or CodeInv = 37) And xLang = 0 Then
                        History_Check(193, NumInv, NoInv, "")
                    ElseIf (CodeInv = 35 Or CodeInv = 37) And xLang <> 0 Then
                        History_Check(193, NumInv, NoInvE, "")
                    End If
                    ' Value order matches the Stock_H columns as ReSend_Stock_H_To_History reads
                    ' them, so the type goes to InvTypeCode as "0200000|388", the pre-signing XML
                    ' to EncodedInvoice, the cleared invoice to SingedXMLFileName and ReportZatika
                    ' to Others1. The next upload for the part finds this row's InvoiceHash and
                    ' Uploaded values as its PIH and counter.
                    Dim Fields_Value() As String = New String() {UUID, Users_PartName, InvoiceTypeCode_Name & "|" & InvoiceTypeCode_Code, InvoiceUUID, InvoiceHash, PihContent, InvoiceQRCode, InvoiceSinged, InvoiceXML, InvoiceClearance, ICV_UUID, Date.Now.ToString("yyyy-MM-dd"), Date.Now.ToString("HH:mm:ss"), ReportZatika, "", "", "", ""}
                    Insert_To_Stock_H(Fields_Value)

                    ' The same hash and counter are mirrored to text files, each holding only the
                    ' latest value.
                    SaveDataToTxtFile(Application.StartupPath & "\DATA\E-Invoice\Data\Pih.txt", InvoiceHash)
                    SaveDataToTxtFile(Application.StartupPath & "\DATA\E-Invoice\Data\Uploaded.txt", ICV_UUID)

                    ' Writes the history records. On an exception, Check_His_Connection's result
                    ' decides whether to try again; when it returns False, or
                    ' Count_Check_Connection has reached 2, the error is shown,
                    ' Close_All_Forms_And_Return runs and the loop ends.
                    If HistoryVer = True And OpenHistory = False Then
                        Dim ExitLoop As Boolean = True
                        Count_Check_Connection = 0
                        Do While ExitLoop = True
                            Try
                                ' The header record is written only while HistoryNumber is 0; on
                                ' SQL Server the new identity comes back through SCOPE_IDENTITY
                                ' into LastHistoryNumber.
                                If HistoryNumber = 0 Then
                                    If DatabaseType = 1 Then
                                        His_AccessCmd = New OleDbCommand("Insert Into [" & HistoryTable & "] ([IsExport], [SerialNo], [TableName], [PartName], [UserName], [LastDate], [LastTime], [MasterKey1], [MasterKey2], [CodeInv], [Send], [SCommand], [CommandType], [UUID]) Values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", His_AccessConnection)
                                        Add_History_Parameters(His_AccessCmd)
                                        His_AccessCmd.CommandTimeout = 1000
                                        His_AccessCmd.ExecuteNonQuery()
                                    Else
                                        His_GSQLCmd = New SqlClient.SqlCommand("Insert Into [" & HistoryTable & "] ([IsExport], [SerialNo], [TableName], [PartName], [UserName], [LastDate], [LastTime], [MasterKey1], [MasterKey2], [CodeInv], [Send], [SCommand], [CommandType], [UUID]) Values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P13); SELECT SCOPE_IDENTITY()", His_GSQLConnection)
                                        Add_History_Parameters(His_GSQLCmd)
                                        His_GSQLCmd.CommandTimeout = 1000
                                        LastHistoryNumber = His_GSQLCmd.ExecuteScalar
                                    End If
                                End If
                                If SycVer = True And Syc_PartName <> "" And Syc_PartCode <> "" Then
                                    If DatabaseType = 1 Then
                                        ' Selecting Number = 0 loads the history table's columns
                                        ' so new rows can be built and the command builder can
                                        ' derive the Insert.
                                        AAdapt = New OleDbDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_AccessConnection)
                                        AAdapt.SelectCommand.CommandTimeout = 1000
                                        AAdapt.Fill(DS, HistoryTable)
                                    Else
                                        Adapt = New SqlClient.SqlDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_GSQLConnection)
                                        Adapt.SelectCommand.CommandTimeout = 1000
                                        Adapt.Fill(DS, HistoryTable)
                                    End If
                                    ' One history row per Stock_H value from index 1 to 17, each
                                    ' with the next HistoryNumber; index 0, the UUID, travels in
                                    ' the UUID column through Last_UUID_History. With
                                    ' HistoryNumber at 5 the rows get serials 6 to 22.
                                    For i = 1 To 17
                                        HistoryNumber += 1
                                        Dim DRow_His As DataRow
                                        DRow_His = DS.Tables(HistoryTable).NewRow
                                        DRow_His(1) = ""
                                        DRow_His(2) = HistoryNumber
                                        DRow_His(3) = "Stock_H"
                                        DRow_His(4) = Syc_PartName
                                        DRow_His(5) = Users_UserName
                                        DRow_His(6) = Now.Date
                                        DRow_His(7) = Now.Hour & ":" & Now.Minute
                                        DRow_His(8) = Mid(Master_Key1, 1, 20)
                                        DRow_His(9) = Mid(Master_Key2, 1, 20)
                                        DRow_His(10) = CodeInv
                                        DRow_His(11) = False
                                        DRow_His(12) = Fields_Value(i)
                                        DRow_His(13) = "Zatca"
                                        DRow_His(14) = Last_UUID_History
                                        DS.Tables(HistoryTable).Rows.Add(DRow_His)
                                    Next
                                    If DatabaseType = 1 Then
                                        Dim CB = New OleDbCommandBuilder(AAdapt)
                                        AAdapt.Update(DS, HistoryTable)
                                        DS.Clear()
                                    Else
                                        Dim CB = New SqlClient.SqlCommandBuilder(Adapt)
                                        Adapt.Update(DS, HistoryTable)
                                        DS.Clear()
                                    End If
                                End If
                                ExitLoop = False
                            Catch ex As Exception
                                ExitLoop = Check_His_Connection()
                                If ExitLoop = False Or Count_Check_Connection = 2 Then
                                    MsgBox(ex.Message, vbOKOnly, STitle)
                                    Close_All_Forms_And_Return()
                                    ExitLoop = False
                                End If
                            End Try
                        Loop
                    End If
                    Close_Net()
                    Result_var = True
                Else
                    ' On a failed submission nothing is stored and the authority's validation text
                    ' is shown; Result_var stays False.
                    MsgBox(ReportZatika, vbOKOnly, STitle)
                End If
            End If
            Return Result_var
        End If
    End Function

    ''' <summary>
    ''' Sends the stored Stock_H row of an already uploaded invoice to history again after the user
    ''' confirms. Document code, number and descriptions come in as arguments because no invoice is
    ''' rebuilt here; with no stored row nothing happens.
    ''' </summary>
    Public Sub ReSend_Stock_H_To_History(ByVal UUID As String, ByVal tCodeInv As Integer, ByVal tNumInv As String, ByVal tNoInv As String, ByVal tNoInvE As String)
        Read_To_DataSet_With_Params("SELECT * FROM [Stock_H] Where H_UUID = ? And H_UUID <> ''", "Stock_H", DS, UUID)
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            If MsgBox("هل أنت متأكد من إعادة الأرشفة ؟", vbYesNo + vbQuestion, STitle) = vbYes Then
                Open_Net()
                Last_UUID_History = UUID
                If (tCodeInv = 1 Or tCodeInv = 3) And xLang = 0 Then
                    History_Check(190, tNumInv, tNoInv, "")
                ElseIf (tCodeInv = 1 Or tCodeInv = 3) And xLang <> 0 Then
                    History_Check(190, tNumInv, tNoInvE, "")
                ElseIf (tCodeInv = 7 Or tCodeInv = 8) And xLang = 0 Then
                    History_Check(191, tNumInv, tNoInv, "")
                ElseIf (tCodeInv = 7 Or tCodeInv = 8) And xLang <> 0 Then
                    History_Check(191, tNumInv, tNoInvE, "")
                ElseIf (tCodeInv = 24 Or tCodeInv = 26) And xLang = 0 Then
                    History_Check(192, tNumInv, tNoInv, "")
                ElseIf (tCodeInv = 24 Or tCodeInv = 26) And xLang <> 0 Then
                    History_Check(192, tNumInv, tNoInvE, "")
                ElseIf (tCodeInv = 35 Or tCodeInv = 37) And xLang = 0 Then
                    History_Check(193, tNumInv, tNoInv, "")
                ElseIf (tCodeInv = 35 Or tCodeInv = 37) And xLang <> 0 Then
                    History_Check(193, tNumInv, tNoInvE, "")
                End If
                ' Built in the same order as the Fields_Value of UpLoad_Invoice, so re-sent
                ' history rows line up column for column with those of the first upload.
                Dim Fields_Value() As String = New String() {DS.Tables("Stock_H").Rows(0).Item("H_UUID").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("InvTypeName").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("InvTypeCode").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("SUUDI").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("InvoiceHash").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("PIH").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("QRCode").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("SingedXML").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("EncodedInvoice").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("SingedXMLFileName").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("Uploaded").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("DateUpload").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("TimeUpload").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("Others1").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("Others2").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("Others3").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("Others4").ToString,
                                                   DS.Tables("Stock_H").Rows(0).Item("Others5").ToString
                                                 }
                Dim ExitLoop As Boolean = True
                Count_Check_Connection = 0
                Do While ExitLoop = True
                    Try
                        If HistoryNumber = 0 Then
                            If DatabaseType = 1 Then
                                His_AccessCmd = New OleDbCommand("Insert Into [" & HistoryTable & "] ([IsExport], [SerialNo], [TableName], [PartName], [UserName], [LastDate], [LastTime], [MasterKey1], [MasterKey2], [CodeInv], [Send], [SCommand], [CommandType], [UUID]) Values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)", His_AccessConnection)
                                Add_History_Parameters(His_AccessCmd)
                                His_AccessCmd.CommandTimeout = 1000
                                His_AccessCmd.ExecuteNonQuery()
                            Else
                                His_GSQLCmd = New SqlClient.SqlCommand("Insert Into [" & HistoryTable & "] ([IsExport], [SerialNo], [TableName], [PartName], [UserName], [LastDate], [LastTime], [MasterKey1], [MasterKey2], [CodeInv], [Send], [SCommand], [CommandType], [UUID]) Values (@P0, @P1, @P2, @P3, @P4, @P5, @P6, @P7, @P8, @P9, @P10, @P11, @P12, @P13); SELECT SCOPE_IDENTITY()", His_GSQLConnection)
                                Add_History_Parameters(His_GSQLCmd)
                                His_GSQLCmd.CommandTimeout = 1000
                                LastHistoryNumber = His_GSQLCmd.ExecuteScalar
                            End If
                        End If
                        If SycVer = True And Syc_PartName <> "" And Syc_PartCode <> "" Then
                            If DatabaseType = 1 Then
                                AAdapt = New OleDbDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_AccessConnection)
                                AAdapt.SelectCommand.CommandTimeout = 1000
                                AAdapt.Fill(DS, HistoryTable)
                            Else
                                Adapt = New SqlClient.SqlDataAdapter("Select * From " & HistoryTable & " Where [Number] = 0", His_GSQLConnection)
                                Adapt.SelectCommand.CommandTimeout = 1000
                                Adapt.Fill(DS, HistoryTable)
                            End If
                            For i = 1 To 17
                                HistoryNumber += 1
                                Dim DRow_His As DataRow
                                DRow_His = DS.Tables(HistoryTable).NewRow
                                DRow_His(1) = ""
                                DRow_His(2) = HistoryNumber
                                DRow_His(3) = "Stock_H"
                                DRow_His(4) = Syc_PartName
                                DRow_His(5) = Users_UserName
                                DRow_His(6) = Now.Date
                                DRow_His(7) = Now.Hour & ":" & Now.Minute
                                DRow_His(8) = Mid(Master_Key1, 1, 20)
                                DRow_His(9) = Mid(Master_Key2, 1, 20)
                                DRow_His(10) = tCodeInv
                                DRow_His(11) = False
                                DRow_His(12) = Fields_Value(i)
                                DRow_His(13) = "Zatca"
                                DRow_His(14) = Last_UUID_History
                                DS.Tables(HistoryTable).Rows.Add(DRow_His)
                            Next
                            If DatabaseType = 1 Then
                                Dim CB = New OleDbCommandBuilder(AAdapt)
                                AAdapt.Update(DS, HistoryTable)
                                DS.Clear()
                            Else
                                Dim CB = New SqlClient.SqlCommandBuilder(Adapt)
                                Adapt.Update(DS, HistoryTable)
                                DS.Clear()
                            End If
                        End If
                        ExitLoop = False
                    Catch ex As Exception
                        ExitLoop = Check_His_Connection()
                        If ExitLoop = False Or Count_Check_Connection = 2 Then
                            MsgBox(ex.Message, vbOKOnly, STitle)
                            Close_All_Forms_And_Return()
                            ExitLoop = False
                        End If
                    End Try
                Loop
                Close_Net()
            End If
        End If
        ' Runs whether or not a row was found or the user confirmed, clearing the shared DataSet.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Submits the signed file and returns True only for a REPORTED or CLEARED status. The SDK's
    ''' RequestGenerator supplies the Base64 invoice, hash and UUID; simplified invoices go to the
    ''' reporting endpoint with Clearance-Status "0", others to clearance with "1", authenticated
    ''' with the token and secret. Any exception shows a message and returns False.
    ''' </summary>
    Private Function ComplianceInvoiceAPI_Func(ByVal FilePath_var As String) As Boolean
        ComplianceInvoiceAPI_Func = False
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.PreserveWhitespace = True
            xmlDoc.Load(FilePath_var)

            ComplianceInvoiceAPI_Func = False
            InvoiceClearance = ""
            Dim ApiReq As apireqlogic = New apireqlogic()
            Dim complianceCsid As apireqlogic.ComplianceCsrResponse = New apireqlogic.ComplianceCsrResponse()
            Dim complianceCSIDD As apireqlogic.CryptographicStampIdentifierResponse = New apireqlogic.CryptographicStampIdentifierResponse()

            ' These come from SignInvoiceByFilePath, which must have run first; the request ID is
            ' carried along but not sent.
            complianceCSIDD.requestID = txtRequestID_2
            complianceCSIDD.binarySecurityToken = txtBinarySecurityToken_2
            complianceCSIDD.secret = txtSecret_2

            Dim invoiceRequestGenerator As Zatca.EInvoice.SDK.RequestGenerator = New Zatca.EInvoice.SDK.RequestGenerator()
            Dim resultGenerate As Zatca.EInvoice.SDK.Contracts.Models.RequestResult = invoiceRequestGenerator.GenerateRequest(xmlDoc)

            Dim invoiceHash2 As String = resultGenerate.InvoiceRequest.InvoiceHash
            ' When the request generator returns no hash, one is computed from the same loaded
            ' document.
            If resultGenerate.InvoiceRequest.InvoiceHash = "" Then
                Dim hashGenerator As Zatca.EInvoice.SDK.EInvoiceHashGenerator =
                                           New Zatca.EInvoice.SDK.EInvoiceHashGenerator()
                Dim hashResult As Zatca.EInvoice.SDK.Contracts.Models.HashResult =
                                          hashGenerator.GenerateEInvoiceHashing(xmlDoc)
                invoiceHash2 = hashResult.Hash
            End If

            Dim InvoiceReportingRequest_var As New InvoiceReportingRequest()
            InvoiceReportingRequest_var.invoiceXml_Base64 = resultGenerate.InvoiceRequest.Invoice
            InvoiceReportingRequest_var.InvoiceHash = invoiceHash2
            InvoiceReportingRequest_var.uuid = resultGenerate.InvoiceRequest.Uuid

            Dim Invoice_Reporting_var As New apireqlogic.InvoiceReportingResponse
            ' Only an exact match with the simplified marker selects reporting; any other name is
            ' sent for clearance.
            If InvoiceTypeCode_Name = InovoiceTypeNameClass.List.Simplified Then

                Invoice_Reporting_var = ApiReq.CallReportingModelEndpoint_InvoiceAPI(complianceCSIDD.binarySecurityToken, complianceCSIDD.secret, InvoiceReportingRequest_var, "0")
                Dim results As String = (Invoice_Reporting_var.ErrorMessage)
                ' An empty body means the call failed inside apireqlogic, so there is nothing to
                ' parse and the result stays False.
                If results = "" Then
                    ComplianceInvoiceAPI_Func = False
                    ReportZatika = ""
                Else
                    ' A body without reportingStatus or validationResults makes the lookup fail,
                    ' which lands in the Catch.
                    Dim json_Result As JToken = JsonConvert.DeserializeObject(Of JToken)(BeautifyJson(results))
                    If json_Result("reportingStatus").ToString = "REPORTED" Then ComplianceInvoiceAPI_Func = True
                    ' Example: a REPORTED response gives the validationResults JSON, a line break,
                    ' then "reportingStatus : 'REPORTED'".
                    ReportZatika = (json_Result("validationResults").ToString & vbCrLf & "reportingStatus : '" & json_Result("reportingStatus").ToString & "'")
                End If
            Else
                Invoice_Reporting_var = ApiReq.CallClearanceModelEndpoint_InvoiceAPI(complianceCSIDD.binarySecurityToken, complianceCSIDD.secret, InvoiceReportingRequest_var, "1")
                Dim results As String = (Invoice_Reporting_var.ErrorMessage)
                If results = "" Then
                    ComplianceInvoiceAPI_Func = False
                    ReportZatika = ""
                Else
                    Dim json_Result As JToken = JsonConvert.DeserializeObject(Of JToken)(BeautifyJson(results))
                    ' Only a CLEARED status keeps the authority's clearedInvoice, which
                    ' UpLoad_Invoice stores in the Stock_H row.
                    If json_Result("clearanceStatus").ToString = "CLEARED" Then
                        ComplianceInvoiceAPI_Func = True
                        InvoiceClearance = (json_Result("clearedInvoice").ToString)
                    End If
                    ReportZatika = (json_Result("validationResults").ToString & vbCrLf & "clearanceStatus : '" & json_Result("clearanceStatus").ToString & "'")
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Signs the XML file in place with the Zatca SDK and returns whether signing succeeded.
    ''' Credentials are loaded once per session: when either is empty they come from the part's
    ''' Stock_H settings row or, without one, from text files, and the crypto JSON gives the token,
    ''' request ID and secret later used by ComplianceInvoiceAPI_Func.
    ''' </summary>
    Private Function SignInvoiceByFilePath(ByVal FilePath_var As String) As Boolean
        SignInvoiceByFilePath = False
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument()
            xmlDoc.PreserveWhitespace = True
            xmlDoc.Load(FilePath_var)

            ' Once both are set this block is skipped, so credentials changed in storage are not
            ' picked up until these fields are emptied.
            If CertificateContent = "" Or PrivateKeyContent = "" Then
                Read_To_DataSet_With_Params("SELECT * FROM [Stock_H] Where InvTypeName = ? And H_UUID = ''", "Stock_H", DS, Users_PartName)
                Dim Crypto As String = ""
                If DS.Tables("Stock_H").Rows.Count > 0 Then
                    ' In the settings row the columns carry other meanings than in invoice rows:
                    ' PIH holds the base URL, Others3 the private key, EncodedInvoice the
                    ' certificate and SingedXMLFileName the crypto JSON.
                    BaseURL = DS.Tables("Stock_H").Rows(0).Item("PIH").ToString
                    PrivateKeyContent = DS.Tables("Stock_H").Rows(0).Item("Others3").ToString
                    CertificateContent = DS.Tables("Stock_H").Rows(0).Item("EncodedInvoice").ToString
                    Crypto = (DS.Tables("Stock_H").Rows(0).Item("SingedXMLFileName").ToString)
                Else
                    ' Without a settings row, each file is read only if it exists; an absent file
                    ' leaves its field as it was.
                    If System.IO.File.Exists(Application.StartupPath & "\DATA\E-Invoice\Data\Base_url.txt") Then
                        BaseURL = File.ReadAllText(Application.StartupPath & "\DATA\E-Invoice\Data\Base_url.txt")
                    End If

                    If System.IO.File.Exists(Application.StartupPath & "\DATA\E-Invoice\Data\PrivateKey.txt") Then
                        PrivateKeyContent = File.ReadAllText(Application.StartupPath & "\DATA\E-Invoice\Data\PrivateKey.txt")
                    End If

                    If System.IO.File.Exists(Application.StartupPath & "\DATA\E-Invoice\Data\Certificate.txt") Then
                        CertificateContent = File.ReadAllText(Application.StartupPath & "\DATA\E-Invoice\Data\Certificate.txt")
                    End If

                    If System.IO.File.Exists(Application.StartupPath & "\DATA\E-Invoice\Data\Crypto.txt") Then
                        Crypto = File.ReadAllText(Application.StartupPath & "\DATA\E-Invoice\Data\Crypto.txt")
                    End If
                End If
                ' With no crypto JSON from either source the string is empty, the parse gives
                ' Nothing, the lookup throws and the function returns False from the Catch.
                Dim json_Result As JToken = JsonConvert.DeserializeObject(Of JToken)(Crypto)
                txtBinarySecurityToken_2 = (json_Result("binarySecurityToken").ToString)
                txtRequestID_2 = (json_Result("requestID").ToString)
                txtSecret_2 = (json_Result("secret").ToString)
                DS.Clear()
            End If

            Dim EncodedInvoice As String = CertificateContent
            Dim signingService As Zatca.EInvoice.SDK.EInvoiceSigner = New Zatca.EInvoice.SDK.EInvoiceSigner()

            ' The SDK receives the certificate text and private key as stored; on success the
            ' signed document overwrites the file it was read from.
            Dim signResult As Zatca.EInvoice.SDK.Contracts.Models.SignResult = signingService.SignDocument(xmlDoc, EncodedInvoice, PrivateKeyContent)
            If signResult.IsValid Then
                signResult.SaveSignedEInvoice(FilePath_var)
                SignInvoiceByFilePath = True
            Else
                Dim StearErrorMsg As String = ""
                SignInvoiceByFilePath = False
                ' One message box per signing step, showing its name, whether it passed and, for a
                ' failed step, only its first error message.
                For step_i As Integer = 0 To signResult.Steps.Count - 1 Step 1
                    StearErrorMsg = ""
                    If Not signResult.Steps.Item(step_i).IsValid Then
                        StearErrorMsg = "Error : " & signResult.Steps.Item(step_i).ErrorMessages(0).ToString & vbCrLf
                    End If
                    StearErrorMsg = "Step Name : " & signResult.Steps.Item(step_i).StepName.ToString & vbCrLf & "Valid : " & signResult.Steps.Item(step_i).IsValid.ToString & vbCrLf & StearErrorMsg
                    MsgBox(StearErrorMsg, vbOKOnly, STitle)
                Next
            End If

        Catch ex As Exception
            SignInvoiceByFilePath = False
        End Try
    End Function

    ''' <summary>
    ''' Hashes the file as written; with no Try, a load failure reaches the caller, while an invalid
    ''' SDK result gives "".
    ''' </summary>
    Private Function GenerateInvoiceHashing(ByVal FilePath_var As String) As String
        'Load the xml file into XmlDocument object.
        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.PreserveWhitespace = True
        xmlDoc.Load(FilePath_var)

        Dim hashGenerator As Zatca.EInvoice.SDK.EInvoiceHashGenerator =
                                       New Zatca.EInvoice.SDK.EInvoiceHashGenerator()

        Dim hashResult As Zatca.EInvoice.SDK.Contracts.Models.HashResult =
                                  hashGenerator.GenerateEInvoiceHashing(xmlDoc)

        If hashResult.IsValid Then
            Return hashResult.Hash
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Builds the QR text from the signed file, following the same rules as GenerateInvoiceHashing.
    ''' </summary>
    Private Function GenerateInvoiceQRCode(ByVal FilePath_var As String) As String
        'Load the xml file into XmlDocument object.
        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.PreserveWhitespace = True
        xmlDoc.Load(FilePath_var)
        Dim invoiceQR As Zatca.EInvoice.SDK.EInvoiceQRGenerator =
                                    New Zatca.EInvoice.SDK.EInvoiceQRGenerator()

        Dim qrResult As Zatca.EInvoice.SDK.Contracts.Models.QRResult =
                               invoiceQR.GenerateEInvoiceQRCode(xmlDoc)

        If qrResult.IsValid Then
            Return qrResult.QR
        Else
            Return ""
        End If
    End Function

End Module
