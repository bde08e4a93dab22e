''' <summary>
''' Lets the user pick a data source, test-open it and save the choice. The source is either a SQL
''' Server database, reached on this machine, by IP address or through a named SQLExpress instance,
''' or a password-protected Access .DAT file. The form's Tag sets the mode: 1 and 2 read and write
''' the single settings row of ConnectionExport or ConnectionImport in DataBase.Mdb beside the
''' executable, while 3 reads and writes server values under the application's HKEY_CURRENT_USER
''' key. Load fills the controls from the stored settings, the radio handlers keep the matching text
''' boxes enabled, and OK builds and opens the connection before saving anything. The shared PassGo
''' flag carries success from each step to the next.
''' </summary>
Public Class FrmCServer
    Dim Sql As String
    ''' <summary>
    ''' Table name chosen by Me_Load from Tag and spliced into the SELECT and UPDATE; it stays empty
    ''' in Tag 3, which uses the registry instead.
    ''' </summary>
    Dim ConnectionName As String = ""
    ''' <summary>
    ''' These four hold the registry values for Tag 3 between reading or writing them and the text
    ''' boxes.
    ''' </summary>
    Dim Server_IP As String
    Dim Server_Data As String
    Dim Server_User As String
    Dim Server_Pass As String

    Private Sub CmdEdit_Click(sender As Object, e As System.EventArgs) Handles CmdEdit.Click
        ' A failure anywhere below, including inside the child dialog, falls through to the next
        ' statement instead of raising.
        On Error Resume Next
        ' The SQL branch gives FrmCLServer a server-level string with no Initial Catalog; the
        ' List1 entry picked there becomes the database name.
        If Option1.Checked = True Then
            If RdoLocalComputer.Checked = True Then
                ' Integrated Security signs in with the Windows account, so the user name and
                ' password boxes are ignored here.
                FrmCLServer.tSrvrConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
            ElseIf RdoServerIPAddress.Checked = True Then
                ' DBMSSOCN selects the TCP/IP network library, and the credentials are sent as SQL
                ' Server logins.
                FrmCLServer.tSrvrConnectionString = "Data Source=" & TxtServerIPAddess.Text & ";Network Library=DBMSSOCN;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
            ElseIf RdoServerName.Checked = True Then
                ' The SQLExpress instance name is always appended to whatever host name was typed.
                FrmCLServer.tSrvrConnectionString = "Data Source=" & TxtServerName.Text & "\SQLExpress;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
            End If

            If FrmCLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                FileName.Text = UCase(FrmCLServer.List1.Text)
            End If
        Else

            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            ' FileName is reset first, so a cancelled dialog leaves SafeFileName empty and
            ' FileName.Text keeps its old value.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)

            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False

            Call FrmMain.OpenFileDialog1.ShowDialog()

            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                FileName.Text = UCase(FrmMain.OpenFileDialog1.FileName)
            End If
        End If

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As System.EventArgs) Handles OK_Button.Click
        ' SType records the source kind, 0 for SQL Server and 1 for Access; Me_Load maps it back
        ' to Option1 and Option2.
        Dim SType As Byte = 0
        Dim ConnectionString As String = ""
        Cursor = Cursors.WaitCursor
        Try
            ' These strings match the ones in CmdEdit_Click, so a change to either needs the same
            ' change in both.
            If Option1.Checked = True Then
                If RdoLocalComputer.Checked = True Then
                    ConnectionString = "Data Source=" & My.Computer.Name & ";Integrated Security=SSPI;"
                ElseIf RdoServerIPAddress.Checked = True Then
                    ConnectionString = "Data Source=" & TxtServerIPAddess.Text & ";Network Library=DBMSSOCN;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
                ElseIf RdoServerName.Checked = True Then
                    ConnectionString = "Data Source=" & TxtServerName.Text & "\SQLExpress;User Id=" & txtServerUserName.Text & ";Password=" & txtServerUserPassword.Text & ";"
                End If

                tGSQLConnection.ConnectionString = ConnectionString & "Initial Catalog=" & FileName.Text & ";"
                SType = 0
                ' Opening is the test: a bad server, login or catalog throws into the Catch, which
                ' reports it and keeps the dialog open.
                tGSQLConnection.Open()

                PassGo = True
            ElseIf Option2.Checked = True Then

                ' The Jet 4.0 provider opens the .DAT file as an Access database that has a
                ' database password.
                tAccessConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & FileName.Text & ";")
                SType = 1
                tAccessConnection.Open()

                PassGo = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
            PassGo = False
        End Try
        Cursor = Cursors.Default

        ' If neither option is checked, PassGo keeps whatever value it held before this click.
        If PassGo = False Then
            Exit Sub
        End If

        ' Both connections were only a test and are closed before the settings are saved.
        tGSQLConnection.Close()
        tAccessConnection.Close()

        Try
            If Me.Tag = 1 Or Me.Tag = 2 Then
                PassGo = Open_DatabaseAccess(OCn, (Application.StartupPath & "\DataBase.Mdb"))
                Cmd.Connection = OCn
                ' The two flags encode the chosen radio: local gives True/False, IP gives
                ' False/True and server name gives False/False. Me_Load decodes them in the same
                ' order.
                If RdoLocalComputer.Checked = True Then
                    sql = "UPDATE " & ConnectionName & " SET OnLocalComputer = True, OnComputerServer = False, ServerIPAddress = ?, ServerName = ?, UserName = ?, UserPassword = ?, SType = " & SType
                ElseIf RdoServerIPAddress.Checked = True Then
                    sql = "UPDATE " & ConnectionName & " SET OnLocalComputer = False, OnComputerServer = True, ServerIPAddress = ?, ServerName = ?, UserName = ?, UserPassword = ?, SType = " & SType
                ElseIf RdoServerName.Checked = True Then
                    sql = "UPDATE " & ConnectionName & " SET OnLocalComputer = False, OnComputerServer = False, ServerIPAddress = ?, ServerName = ?, UserName = ?, UserPassword = ?, SType = " & SType
                End If
                Cmd.CommandText = sql
                Cmd.Parameters.Clear()
                ' OleDb binds "?" by position, so the order of these adds must match the SET list.
                ' ServerIPAddress holds either the IP or the server name, and ServerName holds the
                ' database or file name.
                Cmd.Parameters.AddWithValue("?", IIf(RdoServerName.Checked, TxtServerName.Text, TxtServerIPAddess.Text))
                Cmd.Parameters.AddWithValue("?", FileName.Text)
                Cmd.Parameters.AddWithValue("?", txtServerUserName.Text)
                Cmd.Parameters.AddWithValue("?", txtServerUserPassword.Text)
                Cmd.ExecuteNonQuery()
            ElseIf Me.Tag = 3 Then
                ' Tag 3 saves no SType or radio choice, because Me_Load always forces SQL Server
                ' by IP address in that mode.
                Server_IP = TxtServerIPAddess.Text
                Server_User = txtServerUserName.Text
                Server_Pass = txtServerUserPassword.Text
                Server_Data = FileName.Text

                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_IP", Server_IP)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_User", Server_User)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_Pass", Server_Pass)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_Data", Server_Data)

            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            PassGo = False
        Finally
            ' The Finally closes the settings database even after an error, and the form returns
            ' OK only while PassGo is still True.
            If Me.Tag = 1 Or Me.Tag = 2 Then
                Cmd.Parameters.Clear()
                OCn.Close()
            End If
            If PassGo Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        End Try
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' Read_TAdditional(11) fills TAdditional11 with captions, and each fixed index below maps
        ' to one control.
        Call Read_TAdditional(11)
        Me.Text = TAdditional11(12)
        GroupBox1.Text = " " & TAdditional11(14) & " "
        RdoLocalComputer.Text = TAdditional11(15)
        RdoServerComputer.Text = TAdditional11(16)
        RdoServerIPAddress.Text = TAdditional11(17)
        RdoServerName.Text = TAdditional11(18)
        Option1.Text = TAdditional11(3)
        Option2.Text = TAdditional11(4)
        Label2.Text = TAdditional11(19)
        Label1.Text = TAdditional11(20)
        CmdEdit.Text = TAdditional11(37)
        OK_Button.Text = TAdditional11(13)
        Cancel_Button.Text = TAdditional11(11)

        ' Tag 3 disables some of these further down, so every load starts with them enabled.
        RdoLocalComputer.Enabled = True
        RdoServerName.Enabled = True
        RdoServerIPAddress.Enabled = True
        Option1.Enabled = True
        Option2.Enabled = True


        If Me.Tag = 1 Then
            ConnectionName = "ConnectionExport"
        ElseIf Me.Tag = 2 Then
            ConnectionName = "ConnectionImport"
        ElseIf Me.Tag = 3 Then
            ConnectionName = ""
        End If
        txtServerUserName.Text = ""
        txtServerUserPassword.Text = ""
        FileName.Text = ""
        ' Checking this fires its handler, which disables and clears both server boxes before the
        ' stored values are applied.
        RdoLocalComputer.Checked = True
        TxtServerIPAddess.Text = ""
        TxtServerName.Text = ""

        If Me.Tag = 1 Or Me.Tag = 2 Then
            PassGo = Open_DatabaseAccess(OCn, (Application.StartupPath & "\DataBase.Mdb"))
            Cmd.CommandText = "SELECT * FROM " & ConnectionName
            Cmd.Connection = OCn
            ' Only the first row is read, so each settings table is treated as holding a single
            ' row.
            DR = Cmd.ExecuteReader
            DR.Read()

            If DR("SType") = 0 Then
                Option1.Checked = True
            ElseIf DR("SType") = 1 Then
                Option2.Checked = True
            End If

            RdoLocalComputer.Checked = DR("OnLocalComputer")
            ' Checking RdoServerComputer fires its handler, which falls back to RdoServerName
            ' unless the IP radio is already checked; the stored flag then sets the final choice.
            If RdoLocalComputer.Checked = False Then
                RdoServerComputer.Checked = True
                If DR("OnComputerServer") Then
                    RdoServerIPAddress.Checked = True
                    TxtServerIPAddess.Text = DR("ServerIPAddress")
                Else
                    RdoServerName.Checked = True
                    ' The ServerIPAddress column also holds the server name, matching what OK
                    ' saves.
                    TxtServerName.Text = DR("ServerIPAddress")
                End If
            End If
            txtServerUserName.Text = DR("UserName")
            txtServerUserPassword.Text = DR("UserPassword")
            FileName.Text = DR("ServerName")
            DR.Close()
            OCn.Close()
        ElseIf Me.Tag = 3 Then

            Server_IP = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_IP", "")
            Server_User = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_User", "")
            Server_Pass = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_Pass", "")
            Server_Data = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Server_Data", "")

            ' Tag 3 is fixed to SQL Server by IP address, and the alternatives are disabled below
            ' so the user cannot change it.
            RdoServerComputer.Checked = True
            RdoServerIPAddress.Checked = True
            Option1.Checked = True

            TxtServerIPAddess.Text = Server_IP
            txtServerUserName.Text = Server_User
            txtServerUserPassword.Text = Server_Pass
            FileName.Text = Server_Data

            RdoLocalComputer.Enabled = False
            RdoServerName.Enabled = False
            Option2.Enabled = False

        End If
    End Sub

    Private Sub RdoLocalComputer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RdoLocalComputer.CheckedChanged
        ' Choosing the local computer clears both server boxes, so stale text is never saved.
        If RdoLocalComputer.Checked = True Then
            RdoServerIPAddress.Enabled = False
            TxtServerIPAddess.Enabled = False
            TxtServerIPAddess.Text = ""
            RdoServerName.Enabled = False
            TxtServerName.Enabled = False
            TxtServerName.Text = ""
        End If
    End Sub

    Private Sub RdoServerComputer_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RdoServerComputer.CheckedChanged
        If RdoServerComputer.Checked = True Then
            RdoServerName.Enabled = True
            RdoServerIPAddress.Enabled = True
            If RdoServerIPAddress.Checked Then
                TxtServerIPAddess.Enabled = True
                TxtServerName.Enabled = False
            Else
                ' When switching to a server computer with no IP choice made yet, the server-name
                ' option becomes the default.
                RdoServerName.Checked = True
                TxtServerName.Enabled = True
                TxtServerIPAddess.Enabled = False
            End If
        End If
    End Sub

    Private Sub RdoServerName_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RdoServerName.CheckedChanged
        If RdoServerName.Checked = True Then
            TxtServerName.Enabled = True
            TxtServerIPAddess.Enabled = False
            TxtServerIPAddess.Text = ""
        End If
    End Sub

    Private Sub RdoServerIPAddress_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RdoServerIPAddress.CheckedChanged
        If RdoServerIPAddress.Checked = True Then
            TxtServerIPAddess.Enabled = True
            TxtServerName.Enabled = False
            TxtServerName.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both boxes and drops any apostrophe typed into them.
    ''' </summary>
    Private Sub TxtServerIPAddess_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TxtServerIPAddess.KeyPress, TxtServerName.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    Private Sub Option1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
        ' In Access mode only the file path matters, so the whole server group is disabled.
        If Option2.Checked = True Then
            GroupBox1.Enabled = False
        Else
            GroupBox1.Enabled = True
        End If
    End Sub

    Private Sub Label2_DoubleClick(sender As Object, e As System.EventArgs) Handles Label2.DoubleClick
        On Error Resume Next
        ' In Tag 3 only, a double-click on this label asks for a value saved as FTP_User; Cancel
        ' or empty input saves nothing.
        If Me.Tag = 3 Then
            Dim UserName As String
            UserName = InputBox(LMessage(218), STitle, "")
            If UserName <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "FTP_User", UserName)
            End If
        End If
    End Sub

    Private Sub Label1_DoubleClick(sender As Object, e As System.EventArgs) Handles Label1.DoubleClick
        On Error Resume Next
        ' In Tag 3 only, this is the FTP_Pass counterpart of the Label2 prompt; Cancel or empty
        ' input leaves the stored value unchanged.
        If Me.Tag = 3 Then
            Dim Password As String
            Password = InputBox(LMessage(219), STitle, "")
            If Password <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "FTP_Pass", Password)
            End If
        End If
    End Sub

End Class
