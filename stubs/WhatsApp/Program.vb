' Stand-in for the WhatsApp messaging service that the program sends through (Module13: an instance API
' reached at My.Settings.WhatsAppServer, with the instance and token kept in the settings screen), which
' can't be reached from here: a small HTTP server on this machine that answers the calls Module13 makes
' (messages/chat, messages/document, messages/image, media/upload) for the instance in the path, refuses
' a wrong token, and keeps what it receives in a folder so that a run can see what was sent.
'   mono WhatsApp.exe [--prefix http://127.0.0.1:8766/] [--instance ID --token TOKEN]... [--store FOLDER]
' Each message is kept as FOLDER\<instance>\<n>.json (its kind, numbers, text, file name, caption) and the
' file it carries as FOLDER\<instance>\<n>-<file name>; uploads go to FOLDER\<instance>\media\<file name>.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Web
Imports System.Web.Script.Serialization

Namespace WhatsApp

    Public Module Program

        Public Sub Main(ByVal args As String())
            Dim prefix As String = "http://127.0.0.1:8766/"
            Dim store As String = "WhatsApp"
            Dim tokens As New Dictionary(Of String, String)
            Dim instance As String = "instance1"
            For i As Integer = 0 To args.Length - 2
                If args(i) = "--prefix" Then prefix = args(i + 1)
                If args(i) = "--store" Then store = args(i + 1)
                If args(i) = "--instance" Then instance = args(i + 1)
                If args(i) = "--token" Then tokens(instance) = args(i + 1)
            Next
            If tokens.Count = 0 Then tokens(instance) = "token1"
            If Not prefix.EndsWith("/") Then prefix &= "/"
            Dim service As New Service(prefix, tokens, Path.GetFullPath(store))
            Dim listener As New HttpListener()
            listener.Prefixes.Add(prefix)
            listener.Start()
            Console.WriteLine("WhatsApp service stand-in listening on " & prefix & ", keeping what it receives in " & Path.GetFullPath(store))
            Console.Out.Flush()
            Do
                Dim context As HttpListenerContext = listener.GetContext()
                Try
                    service.Handle(context)
                Catch ex As Exception
                    Console.WriteLine("error: " & ex.Message)
                    Try
                        Service.Reply(context, 500, New Dictionary(Of String, Object) From {{"error", ex.Message}})
                    Catch
                    End Try
                End Try
            Loop
        End Sub

    End Module

    ''' <summary>The answers, one method a route.</summary>
    Public Class Service

        Private ReadOnly Prefix As String
        Private ReadOnly Tokens As Dictionary(Of String, String)
        Private ReadOnly Store As String

        Public Sub New(ByVal prefix As String, ByVal tokens As Dictionary(Of String, String), ByVal store As String)
            Me.Prefix = prefix
            Me.Tokens = tokens
            Me.Store = store
        End Sub

        Public Sub Handle(ByVal context As HttpListenerContext)
            Dim request As HttpListenerRequest = context.Request
            Console.WriteLine(Date.Now.ToString("HH:mm:ss") & " " & request.HttpMethod & " " & request.Url.AbsolutePath)
            ' The path after the prefix: <instance>/<route>
            Dim basePath As String = New Uri(Prefix.Replace("*", "localhost").Replace("+", "localhost")).AbsolutePath
            Dim rest As String = request.Url.AbsolutePath
            If rest.StartsWith(basePath) Then rest = rest.Substring(basePath.Length)
            Dim parts As String() = rest.Trim("/"c).Split("/"c)
            If request.HttpMethod <> "POST" Then
                Reply(context, 405, New Dictionary(Of String, Object) From {{"error", "Only POST is answered."}})
                Exit Sub
            End If
            If parts.Length < 2 Then
                Reply(context, 404, New Dictionary(Of String, Object) From {{"error", "No such route: " & request.Url.AbsolutePath}})
                Exit Sub
            End If
            Dim instance As String = parts(0)
            Dim route As String = String.Join("/", parts, 1, parts.Length - 1).ToLowerInvariant()
            Dim form As New Specialized.NameValueCollection
            Dim upload As Byte() = Nothing, uploadName As String = Nothing
            Using buffer As New MemoryStream()
                request.InputStream.CopyTo(buffer)
                Dim contentType As String = If(request.ContentType, "")
                If contentType.StartsWith("multipart/form-data", StringComparison.OrdinalIgnoreCase) Then
                    ReadMultipart(buffer.ToArray(), contentType, upload, uploadName)
                Else
                    form = HttpUtility.ParseQueryString(Encoding.UTF8.GetString(buffer.ToArray()), Encoding.UTF8)
                End If
            End Using
            If Not Tokens.ContainsKey(instance) Then
                Reply(context, 404, New Dictionary(Of String, Object) From {{"error", "Instance '" & instance & "' not found."}})
                Exit Sub
            End If
            Dim token As String = If(form("token"), request.QueryString("token"))
            If token <> Tokens(instance) Then
                Reply(context, 401, New Dictionary(Of String, Object) From {{"error", "Wrong token for instance '" & instance & "'."}})
                Exit Sub
            End If
            Dim folder As String = Path.Combine(Store, instance)
            Directory.CreateDirectory(folder)
            Select Case route
                Case "messages/chat"
                    Message(context, folder, instance, form, "chat")
                Case "messages/document"
                    Message(context, folder, instance, form, "document")
                Case "messages/image"
                    Message(context, folder, instance, form, "image")
                Case "media/upload"
                    If upload Is Nothing OrElse uploadName = "" Then
                        Reply(context, 400, New Dictionary(Of String, Object) From {{"error", "file: no file was uploaded."}})
                        Exit Sub
                    End If
                    Directory.CreateDirectory(Path.Combine(folder, "media"))
                    File.WriteAllBytes(Path.Combine(folder, "media", uploadName), upload)
                    Reply(context, 200, New Dictionary(Of String, Object) From {{"success", Prefix & instance & "/media/upload/" & uploadName}})
                Case Else
                    Reply(context, 404, New Dictionary(Of String, Object) From {{"error", "No such route: " & request.Url.AbsolutePath}})
            End Select
        End Sub

        ''' <summary>A chat text, or a document or image (Base64, or the address of a file uploaded here) with its file name and caption.</summary>
        Private Sub Message(ByVal context As HttpListenerContext, ByVal folder As String, ByVal instance As String, ByVal form As Specialized.NameValueCollection, ByVal kind As String)
            Dim numbers As String() = If(form("to"), "").Split(","c).Select(Function(n) n.Trim()).Where(Function(n) n <> "").ToArray()
            If numbers.Length = 0 Then
                Reply(context, 400, New Dictionary(Of String, Object) From {{"error", "to: no number to send to."}})
                Exit Sub
            End If
            For Each n As String In numbers
                If Not n.TrimStart("+"c).All(AddressOf Char.IsDigit) Then
                    Reply(context, 400, New Dictionary(Of String, Object) From {{"error", "to: '" & n & "' is not a phone number."}})
                    Exit Sub
                End If
            Next
            Dim kept As New Dictionary(Of String, Object) From {{"type", kind}, {"to", numbers}, {"body", If(form("body"), "")},
                {"filename", If(form("filename"), "")}, {"caption", If(form("caption"), "")}, {"file", ""}}
            Dim content As Byte() = Nothing
            If kind = "chat" Then
                If kept("body") = "" Then
                    Reply(context, 400, New Dictionary(Of String, Object) From {{"error", "body: the text is empty."}})
                    Exit Sub
                End If
            Else
                Dim value As String = If(form(kind), "")
                Dim uploaded As String = Prefix & instance & "/media/upload/"
                If value.StartsWith(uploaded, StringComparison.OrdinalIgnoreCase) Then
                    Dim name As String = Path.GetFileName(value.Substring(uploaded.Length))
                    Dim media As String = Path.Combine(folder, "media", name)
                    If name = "" OrElse Not File.Exists(media) Then
                        Reply(context, 400, New Dictionary(Of String, Object) From {{"error", kind & ": '" & name & "' was not uploaded."}})
                        Exit Sub
                    End If
                    content = File.ReadAllBytes(media)
                    If kept("filename") = "" Then kept("filename") = name
                Else
                    Try
                        content = Convert.FromBase64String(value)
                    Catch ex As FormatException
                        content = Nothing
                    End Try
                    If content Is Nothing OrElse content.Length = 0 Then
                        Reply(context, 400, New Dictionary(Of String, Object) From {{"error", kind & ": neither Base64 nor the address of an uploaded file."}})
                        Exit Sub
                    End If
                End If
                If kept("filename") = "" Then kept("filename") = If(kind = "image", "image", "document")
            End If
            Dim id As Integer = Directory.GetFiles(folder, "*.json").Length + 1
            If content IsNot Nothing Then
                kept("file") = id & "-" & Path.GetFileName(kept("filename").ToString().Replace("\"c, "/"c))
                File.WriteAllBytes(Path.Combine(folder, kept("file").ToString()), content)
            End If
            kept("id") = id
            File.WriteAllText(Path.Combine(folder, id & ".json"), New JavaScriptSerializer().Serialize(kept), New UTF8Encoding(False))
            Reply(context, 200, New Dictionary(Of String, Object) From {{"sent", "true"}, {"message", "ok"}, {"id", id}})
        End Sub

        ''' <summary>The first file part of a multipart/form-data body (as WebClient.UploadFile sends it).</summary>
        Private Shared Sub ReadMultipart(ByVal body As Byte(), ByVal contentType As String, ByRef content As Byte(), ByRef name As String)
            Dim at As Integer = contentType.IndexOf("boundary=", StringComparison.OrdinalIgnoreCase)
            If at < 0 Then Exit Sub
            Dim boundary As Byte() = Encoding.ASCII.GetBytes("--" & contentType.Substring(at + 9).Trim(""""c))
            Dim start As Integer = Find(body, boundary, 0)
            If start < 0 Then Exit Sub
            Dim headerEnd As Integer = Find(body, Encoding.ASCII.GetBytes(vbCrLf & vbCrLf), start)
            If headerEnd < 0 Then Exit Sub
            Dim headers As String = Encoding.UTF8.GetString(body, start, headerEnd - start)
            Dim fileAt As Integer = headers.IndexOf("filename=""", StringComparison.OrdinalIgnoreCase)
            If fileAt < 0 Then Exit Sub
            name = headers.Substring(fileAt + 10)
            name = name.Substring(0, name.IndexOf(""""c))
            ' A Windows client may send the whole path: the name is what follows the last separator.
            name = name.Substring(Math.Max(name.LastIndexOf("\"c), name.LastIndexOf("/"c)) + 1)
            Dim dataStart As Integer = headerEnd + 4
            Dim dataEnd As Integer = Find(body, Encoding.ASCII.GetBytes(vbCrLf).Concat(boundary).ToArray(), dataStart)
            If dataEnd < 0 Then Exit Sub
            content = New Byte(dataEnd - dataStart - 1) {}
            Array.Copy(body, dataStart, content, 0, content.Length)
        End Sub

        Private Shared Function Find(ByVal data As Byte(), ByVal pattern As Byte(), ByVal from As Integer) As Integer
            For i As Integer = from To data.Length - pattern.Length
                Dim j As Integer = 0
                Do While j < pattern.Length AndAlso data(i + j) = pattern(j)
                    j += 1
                Loop
                If j = pattern.Length Then Return i
            Next
            Return -1
        End Function

        Public Shared Sub Reply(ByVal context As HttpListenerContext, ByVal status As Integer, ByVal answer As Object)
            Dim bytes As Byte() = Encoding.UTF8.GetBytes(New JavaScriptSerializer().Serialize(answer))
            context.Response.StatusCode = status
            context.Response.ContentType = "application/json; charset=utf-8"
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.OutputStream.Close()
            Console.WriteLine("  -> " & status)
        End Sub

    End Class

End Namespace
