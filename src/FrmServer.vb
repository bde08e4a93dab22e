''' <summary>
''' Lets the user choose a local SQL Server or a remote one, found by name or by IP address, along
''' with a user name and password. On load the form fills its controls from the shared settings. On
''' OK it writes the controls back to those settings, builds the server connection string and tests
''' it by opening the Master catalog. Only after a successful test are the choices saved to the
''' ConnectionToServer table in DataBase.Mdb beside the executable. Every close runs GetConnection
''' through FormClosing.
''' </summary>
Public Class FrmServer
    ''' <summary>
    ''' Holds the UPDATE text that the OK handler picks from the local/server radio buttons.
    ''' </summary>
    Dim Sql As String
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.Cursor = Cursors.WaitCursor
        ' The shared settings are overwritten before Read_SrvrConnectionString is called, and they
        ' stay changed even if the connection test below fails.
        LocalComputer = RdoLocalComputer.Checked : ServerByName = RdoServerName.Checked : ServerByIPAddress = RdoServerIPAddress.Checked : ServerIPAddress = TxtServerIPAddess.Text : ServerName = TxtServerName.Text
        ServerUserName = txtServerUserName.Text : ServerUserPassword = txtServerUserPassword.Text
        Read_SrvrConnectionString()
        Try
            ' Closed first so that its connection string can be replaced.
            GSQLConnection.Close()
            ' The catalog clause is appended directly, so SrvrConnectionString is expected to end
            ' with a semicolon.
            GSQLConnection.ConnectionString = SrvrConnectionString & "Initial Catalog=Master;"
            GSQLConnection.Open()
            PassGo = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            PassGo = False
        End Try
        ' If the test failed, the form stays open and nothing is saved.
        Me.Cursor = Cursors.Default : If PassGo = False Then Exit Sub
        GSQLConnection.Close()
        Try
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = OCn
            Cmd.Parameters.Clear()
            ' The Booleans are concatenated as text, for example
            ' "OnLocalComputer=True,OnComputerServer=False". The UPDATE has no WHERE clause, so
            ' every row of ConnectionToServer gets these values.
            If RdoLocalComputer.Checked = True Then Sql = "UPDATE ConnectionToServer SET OnLocalComputer=" & True & ",OnComputerServer=" & False & ",ServerIPAddress=?,ServerName=?,UserName=?,UserPassword=?"
            If RdoServerComputer.Checked = True Then Sql = "UPDATE ConnectionToServer SET OnLocalComputer=" & False & ",OnComputerServer=" & True & ",ServerIPAddress=?,ServerName=?,UserName=?,UserPassword=?"
            ' OLE DB placeholders are positional, so these four parameters must be added in the
            ' same order as the ? marks. Their names do not bind.
            Cmd.Parameters.AddWithValue("@ServerIPAddress", TxtServerIPAddess.Text)
            Cmd.Parameters.AddWithValue("@ServerName", TxtServerName.Text)
            Cmd.Parameters.AddWithValue("@UserName", txtServerUserName.Text)
            Cmd.Parameters.AddWithValue("@UserPassword", txtServerUserPassword.Text)
            Cmd.CommandText = Sql : Cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Cmd.Parameters.Clear()
            ' Runs even when saving fails, so the form still closes and FormClosing still calls
            ' GetConnection.
            OCn.Close() : Me.Close()
        End Try
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub
    Private Sub FrmServer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Fires for OK, Cancel and the window's close box alike.
        GetConnection()
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = TAdditional11(12) : GroupBox1.Text = " " & TAdditional11(14) & " " : RdoLocalComputer.Text = TAdditional11(15)
        RdoServerComputer.Text = TAdditional11(16) : RdoServerIPAddress.Text = TAdditional11(17) : RdoServerName.Text = TAdditional11(18)
        Label2.Text = TAdditional11(19) : Label1.Text = TAdditional11(20) : OK_Button.Text = TAdditional11(13) : Cancel_Button.Text = TAdditional11(11)
        ' The radio buttons are set before the text boxes. Their CheckedChanged handlers clear the
        ' boxes, so this order keeps the loaded values.
        RdoLocalComputer.Checked = LocalComputer : RdoServerComputer.Checked = Not LocalComputer : TxtServerName.Text = ServerName : TxtServerIPAddess.Text = ServerIPAddress
        RdoServerName.Checked = ServerByName : RdoServerIPAddress.Checked = ServerByIPAddress : txtServerUserName.Text = ServerUserName : txtServerUserPassword.Text = ServerUserPassword
    End Sub
    Private Sub RdoLocalComputer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdoLocalComputer.CheckedChanged
        If RdoLocalComputer.Checked = True Then
            ' Clearing the boxes means OK saves empty server name and address values in local
            ' mode.
            RdoServerIPAddress.Enabled = False : TxtServerIPAddess.Enabled = False : TxtServerIPAddess.Text = ""
            RdoServerName.Enabled = False : TxtServerName.Enabled = False : TxtServerName.Text = ""
        End If
    End Sub
    Private Sub RdoServerComputer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdoServerComputer.CheckedChanged
        If RdoServerComputer.Checked = True Then
            RdoServerName.Enabled = True : RdoServerIPAddress.Enabled = True
            If RdoServerIPAddress.Checked = True Then
                TxtServerIPAddess.Enabled = True : TxtServerName.Enabled = False
            Else
                ' When the IP address option is not selected, choosing the server option falls
                ' back to connecting by name.
                RdoServerName.Checked = True : TxtServerName.Enabled = True : TxtServerIPAddess.Enabled = False
            End If
        End If
    End Sub
    Private Sub RdoServerName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdoServerName.CheckedChanged
        If RdoServerName.Checked = True Then
            ' The box is enabled only in server mode, because this handler also fires during load
            ' while the local option may be checked.
            TxtServerName.Enabled = RdoServerComputer.Checked : TxtServerIPAddess.Enabled = False : TxtServerIPAddess.Text = ""
        End If
    End Sub
    Private Sub RdoServerIPAddress_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RdoServerIPAddress.CheckedChanged
        If RdoServerIPAddress.Checked = True Then
            TxtServerIPAddess.Enabled = RdoServerComputer.Checked : TxtServerName.Enabled = False : TxtServerName.Text = ""
        End If
    End Sub
    Private Sub TxtServerIPAddess_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtServerIPAddess.KeyPress, TxtServerName.KeyPress
        ' Typed apostrophes are discarded in both the server name and IP address boxes.
        If e.KeyChar = "'" Then e.Handled = True
    End Sub
End Class
