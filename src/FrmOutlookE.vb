Imports System.Net
Imports System.Net.Mail

''' <summary>
''' Sends a file the program has just written (a report's PDF, a copy of the data) by e-mail through
''' System.Net.Mail. The caller fills sTo, sCC, sSubject, sBody, sFilename and the note in Label1.
''' The mail server is a setting of this computer, kept in the registry beside the program's other
''' connection settings (HKEY_CURRENT_USER\Software\STitle): Mail_Server ("host" or "host:port",
''' shown and kept from the form), Mail_From (kept from the form), and Mail_User, Mail_Pass and
''' Mail_SSL for a server that asks for them.
''' </summary>
Public Class FrmOutlookE

    Public sTo As String = ""
    Public sCC As String = ""
    Public sSubject As String = ""
    Public sBody As String = ""
    Public sFilename As String = ""

    Private ReadOnly Property Key As String
        Get
            Return "HKEY_CURRENT_USER\Software\" & STitle
        End Get
    End Property

    Private Function Setting(ByVal Name As String) As String
        On Error Resume Next
        Setting = ""
        Setting = CStr(My.Computer.Registry.GetValue(Key, Name, ""))
        If Setting Is Nothing Then Setting = ""
    End Function

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Cancel_Button.Text = LCommand(9)
        MailFrom.Text = Setting("Mail_From")
        MailTo.Text = sTo
        MailCC.Text = sCC
        Subject.Text = sSubject
        Body.Text = sBody
        FileName.Text = sFilename
        Server.Text = Setting("Mail_Server")
    End Sub

    Private Sub Send_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Send_Button.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' "host:port" picks the port; a plain host name uses the SMTP port 25.
            Dim Host As String = Server.Text.Trim
            Dim Port As Integer = 25
            If Host.Contains(":") Then
                Port = Val(Mid(Host, InStrRev(Host, ":") + 1))
                Host = Microsoft.VisualBasic.Left(Host, InStrRev(Host, ":") - 1)
            End If
            Using Msg As New MailMessage()
                Msg.From = New MailAddress(MailFrom.Text.Trim)
                ' Several addresses are separated by ";" or ",".
                Msg.To.Add(Replace(MailTo.Text.Trim, ";", ","))
                If MailCC.Text.Trim <> "" Then Msg.CC.Add(Replace(MailCC.Text.Trim, ";", ","))
                Msg.Subject = Subject.Text
                Msg.Body = Body.Text
                If sFilename <> "" Then Msg.Attachments.Add(New Attachment(sFilename))
                Using Client As New SmtpClient(Host, Port)
                    Client.EnableSsl = (Setting("Mail_SSL") = "1" Or LCase(Setting("Mail_SSL")) = "true")
                    If Setting("Mail_User") <> "" Then Client.Credentials = New NetworkCredential(Setting("Mail_User"), Setting("Mail_Pass"))
                    Client.Send(Msg)
                End Using
            End Using
            My.Computer.Registry.SetValue(Key, "Mail_Server", Server.Text.Trim)
            My.Computer.Registry.SetValue(Key, "Mail_From", MailFrom.Text.Trim)
            Me.Cursor = Cursors.Default
            MsgBox(LMessage(12), MsgBoxStyle.Information, STitle)
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
        End Try
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

End Class
