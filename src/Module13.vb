' Sends chat text, images and PDF documents to one or more phone numbers. Each call is a
' form-encoded POST to a server built from My.Settings.WhatsAppServer, Users_InstanceID and
' Users_Token. File sends work in one of two ways: upload the file first with WhatsApp_Uploading
' and refer to its media URL, or embed the file as Base64 in the request. Every sender returns
' True after a response is received; on any exception it shows the message and returns False.
Imports System.IO
Imports System.Net
Imports System.Web

Module Module13

    ''' <summary>
    ''' The body is URL-encoded and the recipients are joined by ToNumbers. A response with an HTTP
    ''' error status throws from GetResponse, so it ends in the catch and returns False.
    ''' </summary>
    Public Function WhatsApp_Message(Numbers As String(), Body As String) As Boolean
        Try
            Dim hwrequest As HttpWebRequest = WebRequest.Create(My.Settings.WhatsAppServer & Users_InstanceID & "/messages/chat")
            Dim data = "token=" & Users_Token & "&to=" & ToNumbers(Numbers) & "&body=" & HttpUtility.UrlEncode(Body)
            Dim encoding = New System.Text.UTF8Encoding()
            Dim byteArray As Byte() = encoding.GetBytes(data)
            hwrequest.Method = "POST"
            hwrequest.ContentType = "application/x-www-form-urlencoded"
            ' The request stream must be written before GetResponse sends the request.
            hwrequest.GetRequestStream().Write(byteArray, 0, byteArray.Length)
            Dim hwresponse As HttpWebResponse = hwrequest.GetResponse()
            hwresponse.Close()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Public Function WhatsApp_Pdf_Document(Numbers As String(), FileName As String) As Boolean
        Try
            If WhatsApp_Uploading(FileName) = False Then Return False
            Dim hwrequest As HttpWebRequest = WebRequest.Create(My.Settings.WhatsAppServer & Users_InstanceID & "/messages/document")
            ' The file name serves as the filename, as part of the document URL, and as the
            ' caption.
            Dim data = "token=" & Users_Token & "&to=" & ToNumbers(Numbers) & "&filename=" & GetFileName(FileName) & "&document=" & My.Settings.WhatsAppServer & Users_InstanceID & "/media/upload/" & GetFileName(FileName) & "&caption=" & GetFileName(FileName)
            Dim encoding = New System.Text.UTF8Encoding()
            Dim byteArray As Byte() = encoding.GetBytes(data)
            hwrequest.Method = "POST"
            hwrequest.ContentType = "application/x-www-form-urlencoded"
            hwrequest.GetRequestStream().Write(byteArray, 0, byteArray.Length)
            Dim hwresponse As HttpWebResponse = hwrequest.GetResponse()
            hwresponse.Close()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    Public Function WhatsApp_Image(Numbers As String(), FileName As String) As Boolean
        Try
            If WhatsApp_Uploading(FileName) = False Then Return False
            Dim hwrequest As HttpWebRequest = WebRequest.Create(My.Settings.WhatsAppServer & Users_InstanceID & "/messages/image")
            Dim data = "token=" & Users_Token & "&to=" & ToNumbers(Numbers) & "&filename=" & GetFileName(FileName) & "&image=" & My.Settings.WhatsAppServer & Users_InstanceID & "/media/upload/" & GetFileName(FileName) & "&caption=" & GetFileName(FileName)
            Dim encoding = New System.Text.UTF8Encoding()
            Dim byteArray As Byte() = encoding.GetBytes(data)
            hwrequest.Method = "POST"
            hwrequest.ContentType = "application/x-www-form-urlencoded"
            hwrequest.GetRequestStream().Write(byteArray, 0, byteArray.Length)
            Dim hwresponse As HttpWebResponse = hwrequest.GetResponse()
            hwresponse.Close()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The whole file is read into memory and sent as a URL-encoded Base64 string, so no separate
    ''' upload call is needed.
    ''' </summary>
    Public Function WhatsApp_Pdf_Document_Base64(Numbers As String(), FileName As String) As Boolean
        Try
            Dim filePath As String = FileName
            Dim bytes As Byte() = File.ReadAllBytes(filePath)
            Dim base64 As String = Convert.ToBase64String(bytes)
            Dim hwrequest As HttpWebRequest = WebRequest.Create(My.Settings.WhatsAppServer & Users_InstanceID & "/messages/document")
            Dim data = "token=" & Users_Token & "&to=" & ToNumbers(Numbers) & "&document=" & HttpUtility.UrlEncode(base64) & "&filename=" & GetFileName(FileName)
            Dim encoding = New System.Text.UTF8Encoding()
            Dim byteArray As Byte() = encoding.GetBytes(data)
            hwrequest.Method = "POST"
            hwrequest.ContentType = "application/x-www-form-urlencoded"
            hwrequest.GetRequestStream().Write(byteArray, 0, byteArray.Length)
            Dim hwresponse As HttpWebResponse = hwrequest.GetResponse()
            hwresponse.Close()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Same as the Base64 document send, but it posts to the image endpoint and uses the file name
    ''' as the caption.
    ''' </summary>
    Public Function WhatsApp_Image_Base64(Numbers As String(), FileName As String) As Boolean
        Try
            Dim filePath As String = FileName
            Dim bytes As Byte() = File.ReadAllBytes(filePath)
            Dim base64 As String = Convert.ToBase64String(bytes)
            Dim hwrequest As HttpWebRequest = WebRequest.Create(My.Settings.WhatsAppServer & Users_InstanceID & "/messages/image")
            Dim data = "token=" & Users_Token & "&to=" & ToNumbers(Numbers) & "&image=" & HttpUtility.UrlEncode(base64) & "&caption=" & GetFileName(FileName)
            Dim encoding = New System.Text.UTF8Encoding()
            Dim byteArray As Byte() = encoding.GetBytes(data)
            hwrequest.Method = "POST"
            hwrequest.ContentType = "application/x-www-form-urlencoded"
            hwrequest.GetRequestStream().Write(byteArray, 0, byteArray.Length)
            Dim hwresponse As HttpWebResponse = hwrequest.GetResponse()
            hwresponse.Close()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Posts the file as a multipart upload with the token in the query string. The result is True
    ''' whenever no exception occurs.
    ''' </summary>
    Public Function WhatsApp_Uploading(FileName As String) As Boolean
        Try
            Dim uploadUrl As String = My.Settings.WhatsAppServer & Users_InstanceID & "/media/upload/?token=" & Users_Token
            Dim client As New WebClient()
            Dim response As Byte() = client.UploadFile(uploadUrl, "POST", FileName)
            Dim respString As String = System.Text.Encoding.UTF8.GetString(response)
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, STitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Joins the numbers with commas. For example, {"111","222"} becomes "111,222". An empty array
    ''' or Nothing gives "".
    ''' </summary>
    Public Function ToNumbers(Numbers As String()) As String
        ToNumbers = ""
        If IsNothing(Numbers) Then Exit Function
        For I = 0 To Numbers.Length - 1
            If I = 0 Then
                ToNumbers = Numbers(I)
            Else
                ToNumbers &= "," & Numbers(I)
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash. For example, "C:\a\b.pdf" gives LastIndexOf 4,
    ''' and Mid from position 6 gives "b.pdf". A path with no backslash gives -1, so the whole path
    ''' is returned. Nothing is returned when the path is Nothing.
    ''' </summary>
    Private Function GetFileName(FilePath As String) As String
        On Error Resume Next
        If FilePath IsNot vbNullString Then
            Dim StrWay As Integer
            StrWay = FilePath.LastIndexOf("\")
            Return Mid(FilePath, StrWay + 2, Len(FilePath))
        End If
    End Function
End Module
