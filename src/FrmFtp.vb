Imports System.Net

''' <summary>
''' FTP server of the branch exchange (FrmImpA2/FrmImpE2, CmdServer3/CmdServer4). Tag 1 edits the
''' export row (ConnectionExport) and Tag 2 the import row (ConnectionImport) of DataBase.Mdb:
''' ServerIPAddress is the FTP address (host, host:port or host/folder), UserName and
''' UserPassword its login. ServerName keeps the option flags that FrmImpA2/E2 write, so it is
''' left as it is. The caller rereads the row with Check_Connection(Tag) after OK.
''' </summary>
Public Class FrmFtp
    Dim ConnectionName As String = ""

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If xLang = 0 Then
            RightToLeft = Windows.Forms.RightToLeft.Yes
            RightToLeftLayout = True
            Text = "إعدادات خادم نقل الملفات ..."
            GroupBox1.Text = " خادم FTP "
            Label1.Text = "عنوان الخادم : "
            Label2.Text = "اسم المستخدم : "
            Label3.Text = "كلمة المرور : "
            CmdTest.Text = "اختبار الاتصال"
            OK_Button.Text = "موافق"
            Cancel_Button.Text = "إلغاء الأمر"
        Else
            RightToLeft = Windows.Forms.RightToLeft.No
            RightToLeftLayout = False
            Text = "FTP Server Settings ..."
            GroupBox1.Text = " FTP Server "
            Label1.Text = "Server Address : "
            Label2.Text = "User Name : "
            Label3.Text = "Password : "
            CmdTest.Text = "Test Connection"
            OK_Button.Text = "OK"
            Cancel_Button.Text = "Cancel"
        End If
    End Sub

    ''' <summary>
    ''' The callers use the default instance and set Tag before each ShowDialog, so the row is
    ''' read every time the dialog becomes visible, not only on the first Load.
    ''' </summary>
    Private Sub Me_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        If Val(Tag) = 1 Then
            ConnectionName = "ConnectionExport"
        Else
            ConnectionName = "ConnectionImport"
        End If
        TxtServer.Text = ""
        TxtUser.Text = ""
        TxtPassword.Text = ""
        Try
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.CommandText = "SELECT * FROM " & ConnectionName
            Cmd.Connection = OCn
            DR = Cmd.ExecuteReader
            If DR.Read() Then
                TxtServer.Text = DR("ServerIPAddress").ToString
                TxtUser.Text = DR("UserName").ToString
                TxtPassword.Text = DR("UserPassword").ToString
            End If
            DR.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
        Finally
            OCn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Lists the server's folder with the login typed, the same request FrmImpA2/E2 make before
    ''' a transfer.
    ''' </summary>
    Private Sub CmdTest_Click(sender As Object, e As EventArgs) Handles CmdTest.Click
        Cursor = Cursors.WaitCursor
        Try
            Dim Request As FtpWebRequest = WebRequest.Create("ftp://" & TxtServer.Text.Trim & "/")
            Request.Method = WebRequestMethods.Ftp.ListDirectory
            Request.Credentials = New NetworkCredential(TxtUser.Text, TxtPassword.Text)
            Request.Timeout = 15000
            Using Response As FtpWebResponse = Request.GetResponse()
            End Using
            Cursor = Cursors.Default
            If xLang = 0 Then
                MsgBox("تم الاتصال بالخادم بنجاح", MsgBoxStyle.Information, STitle)
            Else
                MsgBox("Connected to the server successfully", MsgBoxStyle.Information, STitle)
            End If
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
        End Try
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If TxtServer.Text.Trim = "" Or TxtUser.Text.Trim = "" Or TxtPassword.Text = "" Then
            If xLang = 0 Then
                MsgBox("أدخل عنوان الخادم واسم المستخدم وكلمة المرور", MsgBoxStyle.Exclamation, STitle)
            Else
                MsgBox("Enter the server address, the user name and the password", MsgBoxStyle.Exclamation, STitle)
            End If
            Exit Sub
        End If
        Try
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = OCn
            ' SType 1 marks the row as set: Check_Connection takes the server only when SType is
            ' not 0 and address, user and password are all given.
            Cmd.CommandText = "UPDATE " & ConnectionName & " SET ServerIPAddress = ?, UserName = ?, UserPassword = ?, SType = 1"
            Cmd.Parameters.Clear()
            Cmd.Parameters.AddWithValue("?", TxtServer.Text.Trim)
            Cmd.Parameters.AddWithValue("?", TxtUser.Text.Trim)
            Cmd.Parameters.AddWithValue("?", TxtPassword.Text)
            Cmd.ExecuteNonQuery()
            Cmd.Parameters.Clear()
            OCn.Close()
        Catch ex As Exception
            Cmd.Parameters.Clear()
            OCn.Close()
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End Try
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
