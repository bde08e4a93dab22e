' Imports data into the application's database from other database files, from files placed in
' C:\InBox or from an FTP server, and exports data to an FTP server or to a saved file. Each
' Import or Export button copies its tab's check boxes into the shared Checks array, opens the
' network state with Open_Net and passes a source code (0 to 5) to Import_From_LanraTra or
' Export_To_LanraTra. Those routines also read what this form sets up: the t-prefixed connections,
' tDatabaseType and the tS_Date and tR_Date patterns. Settings for the import-from-app and export
' tabs live as a pipe-separated string of 0 and 1 flags in the ServerName column of
' ConnectionImport or ConnectionExport in DataBase.Mdb. Auto_Save writes that string and
' Check_Connection reads it back into the check boxes. The placeholder text "File Name" in
' FileName marks that no source is chosen and keeps the import or export button disabled.
Imports System.IO
Imports System.Net
Imports System.Data.SqlClient
Imports System.Data.OleDb

Public Class FrmImpE2
    ''' <summary>
    ''' Stays False until Me_Load has finished, and the check box handlers exit at once while it is
    ''' False. Without it, setting controls during loading would start Auto_Save and
    ''' Check_Connection against DataBase.Mdb.
    ''' </summary>
    Dim dano As Boolean = False

    ' Ftp Server
    Dim txtFtp As String, txtUser As String, txtPass As String
    ''' <summary>
    ''' Oky 1 selects the export tab and ConnectionExport; any other value selects the import tab
    ''' and ConnectionImport. Only the first row of the table is read. The method decides whether
    ''' FileName shows the server address, puts the tab's check boxes back from the flags in
    ''' ServerName, and then enables the tab's server button only if FileName is not the
    ''' placeholder. It is called after the FTP dialog returns OK, when server mode is switched on
    ''' and when the tab changes.
    ''' </summary>
    Private Sub Check_Connection(ByVal Oky As Byte)
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        If Oky = 1 Then
            Cmd.CommandText = "SELECT * FROM ConnectionExport"
        Else
            Cmd.CommandText = "SELECT * FROM ConnectionImport"
        End If
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader

        ' The result of Read is not checked. If the table has no row, the first DR.Item call
        ' inside the Try throws, and the Catch shows the placeholder.
        DR.Read()
        ' Server transfers open the downloaded files through tSQLiteConnection. The local branch
        ' of CmdImport31_Click picks its connection from this value, so 3 sends it to the SQLite
        ' path until a browse sets it again.
        tDatabaseType = 3

        Try
            ' ServerName holds flags in the order Auto_Save writes them. For example, the import
            ' string "1|1|0|0|1|0|0|1" has ArrInfo(7) = "1", which means Check35 (import from
            ' server directly) is on. The export string has six flags, the import string eight.
            Dim ArrInfo() As String = DR.Item("ServerName").Split("|")
            ' The server address is shown only when address, SType, user name and password are all
            ' set and, on the import tab, server import is on. Otherwise FileName falls back to
            ' "File Name".
            If DR.Item("ServerIPAddress") <> "" And Val(DR.Item("SType")) <> 0 And DR.Item("UserName") <> "" And DR.Item("UserPassword") <> "" And (Oky = 1 OrElse (ArrInfo.Length > 7 AndAlso ArrInfo(7) = "1")) Then
                FileName.Text = DR.Item("ServerIPAddress")
                ' Server sources use the same ISO pattern for both date fields, as the SQLite
                ' branch of CmdEdit_Click does.
                tS_Date = "yyyy-MM-dd"
                tR_Date = "yyyy-MM-dd"
            Else
                FileName.Text = ""
            End If
            ' The check box handlers below save through the same command and connection.
            DR.Close()
            OCn.Close()

            ' Each flag is compared with the number 1, so "1" checks a box and "0" clears it. A
            ' non-numeric part cannot be converted and throws into the Catch. A string of two to
            ' five parts throws once it reaches a missing index, after the earlier boxes are
            ' already set.
            If Oky = 1 Then
                ' Enabled here so the test after the Try can judge it by FileName. If the Try
                ' fails before this line, the button keeps its earlier state, which is disabled
                ' after a tab change.
                CmdExport11.Enabled = True
                If ArrInfo.Length > 1 Then
                    If ArrInfo(0) = 1 Then
                        CheckBox41.Checked = True
                    Else
                        CheckBox41.Checked = False
                    End If
                    If ArrInfo(1) = 1 Then
                        CheckBox42.Checked = True
                    Else
                        CheckBox42.Checked = False
                    End If
                    If ArrInfo(2) = 1 Then
                        CheckBox43.Checked = True
                    Else
                        CheckBox43.Checked = False
                    End If
                    If ArrInfo(3) = 1 Then
                        Check41.Checked = True
                    Else
                        Check41.Checked = False
                    End If
                    If ArrInfo(4) = 1 Then
                        Check44.Checked = True
                    Else
                        Check44.Checked = False
                    End If
                    If ArrInfo(5) = 1 Then
                        Check45.Checked = True
                    Else
                        Check45.Checked = False
                    End If
                End If
            Else
                ' The import button is enabled here too, but the test after the Try overrides it
                ' from FileName whatever happened in the Try.
                CmdImport31.Enabled = True
                If ArrInfo.Length > 1 Then
                    If ArrInfo(0) = 1 Then
                        CheckBox31.Checked = True
                    Else
                        CheckBox31.Checked = False
                    End If
                    If ArrInfo(1) = 1 Then
                        CheckBox32.Checked = True
                    Else
                        CheckBox32.Checked = False
                    End If
                    If ArrInfo(2) = 1 Then
                        CheckBox33.Checked = True
                    Else
                        CheckBox33.Checked = False
                    End If
                    If ArrInfo(3) = 1 Then
                        CheckBox34.Checked = True
                    Else
                        CheckBox34.Checked = False
                    End If
                    If ArrInfo(4) = 1 Then
                        Check31.Checked = True
                    Else
                        Check31.Checked = False
                    End If
                    If ArrInfo(5) = 1 Then
                        Check33.Checked = True
                    Else
                        Check33.Checked = False
                    End If
                    If ArrInfo(6) = 1 Then
                        Check34.Checked = True
                    Else
                        Check34.Checked = False
                    End If
                    If ArrInfo(7) = 1 Then
                        Check35.Checked = True
                    Else
                        Check35.Checked = False
                    End If
                End If
            End If
        Catch ex As Exception
            ' Covers a missing column, an empty table and bad or short flag strings. Each of these
            ' leaves the placeholder in FileName, and that disables the button below.
            FileName.Text = "File Name"
        Finally
            ' Turns the empty text from the Else branch into the placeholder, so the later tests
            ' only compare against "File Name".
            If FileName.Text = "" Then
                FileName.Text = "File Name"
            End If
        End Try

        ' On the export tab the button is changed only while it is enabled. The placeholder turns
        ' it off and a server address keeps it on.
        If Oky = 1 Then
            If CmdExport11.Enabled = True Then
                If FileName.Text = "File Name" Then
                    CmdExport11.Enabled = False
                Else
                    CmdExport11.Enabled = True
                End If
            End If
        Else
            If FileName.Text = "File Name" Then
                CmdImport31.Enabled = False
            Else
                CmdImport31.Enabled = True
            End If
        End If
        ' Runs after the Try, so the reader and connection are closed even when an exception
        ' skipped the closes inside it.
        DR.Close()
        OCn.Close()
    End Sub
    ''' <summary>
    ''' Both Browse buttons pick a local source file for CmdImport11 or CmdImport31. The chosen file
    ''' is first checked with a read of its Constants table. If that succeeds, the method records
    ''' the database kind and date patterns used by the import, enables the import buttons and shows
    ''' the path in upper case. If it fails, the error is shown and the placeholder comes back.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit1.Click, CmdEdit3.Click
        FrmMain.OpenFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB|Database Backup Files (*.BAK) | *.BAK|Database SQLite Files (*.DB) | *.DB|Database SQLite Backup Files (*.BAK) | *.BAK"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        ' FileName was cleared before the dialog opened, so an empty SafeFileName means nothing
        ' was chosen and the current state is kept.
        If FrmMain.OpenFileDialog1.SafeFileName = "" Then
            Exit Sub
        End If

        Try
            ' FilterIndex counts from 1 and follows the order of the filter string. Indexes 1 and
            ' 2 (.MDB and the first .BAK) open the file through Jet OLE DB. Indexes 3 and 4 (.DB
            ' and the second .BAK) open it as SQLite. So the same .BAK file is read as Access or
            ' SQLite depending on which filter was active.
            If FrmMain.OpenFileDialog1.FilterIndex < 3 Then
                tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & FrmMain.OpenFileDialog1.FileName & ";")
                tAccessConnection.Open()
                tAccessDR = Nothing
                tAccessCmd.CommandType = CommandType.Text
                tAccessCmd.Connection = tAccessConnection
                ' The reader is opened and closed at once. Its only job is to throw when the file
                ' cannot be opened or has no Constants table, which sends control to the Catch.
                tAccessCmd.CommandText = "SELECT * FROM [Constants]"
                tAccessDR = tAccessCmd.ExecuteReader
                tAccessDR.Close()
                tAccessConnection.Close()
                ' The import handlers read tDatabaseType: 1 sends them to tAccessConnection, and 3
                ' sends them to tSQLiteConnection.
                tDatabaseType = 1

                ' These patterns are stored for Import_From_LanraTra. An Access source gets a
                ' different pattern for each field, while SQLite sources use the ISO pattern for
                ' both.
                tS_Date = "dd/MM/yyyy"
                tR_Date = "MM/dd/yyyy"
            Else
                ' Only the connection string changes here. The probe needs tSQLiteCmd to be bound
                ' to tSQLiteConnection already, because this branch never sets its Connection.
                tSQLiteConnection.ConnectionString = "Data Source=" & FrmMain.OpenFileDialog1.FileName & ";Version=3;"
                tSQLiteConnection.Open()
                tSQLiteDR = Nothing
                tSQLiteCmd.CommandType = CommandType.Text
                tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                tSQLiteDR = tSQLiteCmd.ExecuteReader
                tSQLiteDR.Close()
                tSQLiteConnection.Close()
                tDatabaseType = 3

                tS_Date = "yyyy-MM-dd"
                tR_Date = "yyyy-MM-dd"
            End If

            ' Both import buttons are enabled because this handler serves two tabs. Switching tabs
            ' disables them again.
            CmdImport11.Enabled = True
            CmdImport31.Enabled = True
            FileName.Text = FrmMain.OpenFileDialog1.FileName.ToUpper()
        Catch ex As Exception
            MsgBox(ex.Message, 0, STitle)
            CmdImport11.Enabled = False
            CmdImport31.Enabled = False
            FileName.Text = "File Name"
        Finally
            ' Closes whichever connection a failure left open, so the next browse or import can
            ' open it again.
            If tAccessConnection.State = ConnectionState.Open Then
                tAccessConnection.Close()
            End If
            If tSQLiteConnection.State = ConnectionState.Open Then
                tSQLiteConnection.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Tag tells FrmFtp which settings row to edit: 2 for the import tab's button and 1 for the
    ''' export tab's. After OK, the same value goes to Check_Connection, so the row that was edited
    ''' is the one read back.
    ''' </summary>
    Private Sub CmdServer_Click(sender As System.Object, e As System.EventArgs) Handles CmdServer3.Click, CmdServer4.Click
        If sender.Name = "CmdServer3" Then
            FrmFtp.Tag = 2
        Else
            FrmFtp.Tag = 1
        End If
        If FrmFtp.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Check_Connection(FrmFtp.Tag)
        End If
    End Sub
    ''' <summary>
    ''' Imports from the file chosen with CmdEdit1 and passes source code 0. It works on a copy, so
    ''' the chosen file is never opened by the import itself.
    ''' </summary>
    Private Sub CmdImport11_Click(sender As System.Object, e As System.EventArgs) Handles CmdImport11.Click
        Dim Tmp_TextFile As String
        ' With On Error Resume Next, any failing statement is skipped and the next one runs. The
        ' steps up to the import therefore continue even after an earlier one fails.
        On Error Resume Next

        ' A True result from Check_Sync(True) ends the handler before anything is changed. Every
        ' other import and export button does the same.
        If Check_Sync(True) = True Then
            Exit Sub
        End If

        ' A result of 6 is Yes. Any other answer falls through to Exit Sub without opening the
        ' network state.
        If MsgBox(LMessage(16), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = 6 Then
            TabControl1.Enabled = False
            ' Checks is shared with Import_From_LanraTra. Slots 6 to 9 are set to True here; on
            ' the other tabs they hold the customer, product, invoice and receipt choices. Slot 4
            ' is False on every button of this form.
            Checks(1) = Check11.Checked    ' Synchronize
            Checks(2) = Check12.Checked    ' Tables Attached
            Checks(3) = Check13.Checked    ' Substitution Similar
            Checks(4) = False
            Checks(5) = Check15.Checked    ' Adoption Of Time Period
            Checks(6) = True
            Checks(7) = True
            Checks(8) = True
            Checks(9) = True
            Me.Cursor = Cursors.WaitCursor

            ' Both dates are copied even when Check15 is off. Checks(5) carries whether the period
            ' applies.
            F_Date = FDate.Value
            T_Date = TDate.Value

            ' After this call, each way out of the handler calls Close_Net: the No answer to the
            ' delete question, the success path and Import_Failed.
            Open_Net()
            History_Check(181, "", "", "")
            ' If Synchronize is off, the user may first empty every listed table. Empty conditions
            ' are passed to DataDelete for each one. Answering No undoes the interface changes and
            ' stops the import.
            If Not Checks(1) Then
                If MsgBox(LMessage(201), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = 6 Then
                    DataDelete("ACC_A", "", "", "", 0, False)
                    DataDelete("ACC_B", "", "", "", 0, False)
                    DataDelete("ACC_C", "", "", "", 0, False)
                    DataDelete("ACC_D", "", "", "", 0, False)
                    DataDelete("ACC_E", "", "", "", 0, False)
                    DataDelete("ACC_K", "", "", "", 0, False)
                    DataDelete("ACC_S", "", "", "", 0, False)
                    DataDelete("ACC_T", "", "", "", 0, False)
                    DataDelete("ACC_X", "", "", "", 0, False)
                    DataDelete("ACC_Y", "", "", "", 0, False)
                    DataDelete("ACC_Z", "", "", "", 0, False)

                    DataDelete("Emp_A", "", "", "", 0, False)
                    DataDelete("Emp_B", "", "", "", 0, False)
                    DataDelete("Emp_C", "", "", "", 0, False)
                    DataDelete("Emp_S", "", "", "", 0, False)

                    DataDelete("Users", "", "", "", 0, False)
                    DataDelete("Phones", "", "", "", 0, False)
                    DataDelete("Others", "", "", "", 0, False)

                    DataDelete("Stock_A", "", "", "", 0, False)
                    DataDelete("Stock_B", "", "", "", 0, False)
                    DataDelete("Stock_C", "", "", "", 0, False)
                    DataDelete("Stock_D", "", "", "", 0, False)
                    DataDelete("Stock_F", "", "", "", 0, False)
                    DataDelete("Stock_G", "", "", "", 0, False)
                    DataDelete("Stock_H", "", "", "", 0, False)
                    DataDelete("Stock_I", "", "", "", 0, False)
                    DataDelete("Stock_J", "", "", "", 0, False)
                    DataDelete("Stock_L", "", "", "", 0, False)
                    DataDelete("Stock_M", "", "", "", 0, False)
                    DataDelete("Stock_V", "", "", "", 0, False)
                    DataDelete("Stock_W", "", "", "", 0, False)
                    DataDelete("Employee", "", "", "", 0, False)
                    DataDelete("Emp_Users", "", "", "", 0, False)
                    DataDelete("Constants", "", "", "", 0, False)

                    ' DatabaseType without the t prefix is the application's own database: 1 means
                    ' Access, anything else SQL Server. The Access file is compacted into
                    ' Compact_db1.mdb and then back under its own name. Each delete runs only
                    ' after the file it depends on exists, so one copy always remains.
                    ' GeneralConnection then reopens the database.
                    If DatabaseType = 1 Then
                        AccessConnection.Close()
                        Dim Obj = CreateObject("JRO.JetEngine")
                        If File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then
                            File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                        End If
                        Obj.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb")
                        If File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then File.Delete(DataName)
                        Obj.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & DataName)
                        If File.Exists(DataName) Then File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                        GeneralConnection(DataName, False)
                    Else
                        ' Switching recovery to SIMPLE lets the log shrink. Both files are shrunk
                        ' with a 1 MB target, and FULL recovery is then restored. The logical file
                        ' names are taken to be Safe_Datafile(DataName) and the same name with
                        ' "_log".
                        GSQLCmd = New SqlCommand("ALTER DATABASE " & Safe_Datafile(DataName) & " SET RECOVERY SIMPLE WITH NO_WAIT", GSQLConnection)
                        GSQLCmd.ExecuteNonQuery()

                        GSQLCmd = New SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(DataName) & ", 1)", GSQLConnection)
                        GSQLCmd.ExecuteNonQuery()
                        GSQLCmd = New SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(DataName) & "_log, 1)", GSQLConnection)
                        GSQLCmd.ExecuteNonQuery()

                        GSQLCmd = New SqlCommand("ALTER DATABASE " & Safe_Datafile(DataName) & " SET RECOVERY FULL WITH NO_WAIT", GSQLConnection)
                        GSQLCmd.ExecuteNonQuery()
                    End If
                Else
                    Close_Net()
                    Me.Cursor = Cursors.Default
                    TabControl1.Enabled = True
                    Exit Sub
                End If
            End If

            ' From here on, errors jump to Import_Failed instead of being skipped. A failed copy
            ' or import therefore closes the connections and brings back the interface.
            On Error GoTo Import_Failed
            ' Any copy left from an earlier run is removed first, because File.Copy throws when
            ' the target already exists.
            Tmp_TextFile = Dest_FileName()
            If File.Exists(Tmp_TextFile) Then
                File.Delete(Tmp_TextFile)
            End If
            ' The source is the file picked in CmdEdit_Click, and tDatabaseType from that probe
            ' chooses the connection below.
            File.Copy(FrmMain.OpenFileDialog1.FileName, Tmp_TextFile)

            If tDatabaseType = 1 Then
                tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & Tmp_TextFile & ";")
                tAccessConnection.Open()
                If tAccessConnection.State = ConnectionState.Open Then
                    Import_From_LanraTra(0)
                End If
                tAccessConnection.Close()
            ElseIf tDatabaseType = 3 Then
                tSQLiteConnection.ConnectionString = "Data Source=" & Tmp_TextFile & ";Version=3;"
                tSQLiteConnection.Open()
                If tSQLiteConnection.State = ConnectionState.Open Then
                    Import_From_LanraTra(0)
                End If
                tSQLiteConnection.Close()
            End If

            ' The copy is removed only on success. After a failure it stays until the next run
            ' deletes it at the start.
            File.Delete(Tmp_TextFile)

            Me.Cursor = Cursors.Default
            MessageBox.Show(LMessage(202), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
        ' Keeps both the success path and the No answer out of the error handler below.
        Exit Sub
' Err.Description holds the message of the error that jumped here. The form stays open so the user
' can try again.
Import_Failed:
        If tAccessConnection.State = ConnectionState.Open Then
            tAccessConnection.Close()
        End If
        If tSQLiteConnection.State = ConnectionState.Open Then
            tSQLiteConnection.Close()
        End If
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, 0, STitle)
        Close_Net()
        TabControl1.Enabled = True
    End Sub
    ''' <summary>
    ''' Imports every file directly inside C:\InBox with source code 1 and no time period. Each file
    ''' is copied to a temporary path and opened by its extension. A failing file shows its message
    ''' and the loop goes on to the next file, while Any_Failed keeps the final success message from
    ''' showing.
    ''' </summary>
    Private Sub CmdImport12_Click(sender As System.Object, e As System.EventArgs) Handles CmdImport12.Click
        Dim tString As String
        Dim Any_Failed As Boolean = False
        Dim File_List As IEnumerator(Of String)

        If Check_Sync(True) = True Then
            Exit Sub
        End If

        If MsgBox(LMessage(16), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = 6 Then
            TabControl1.Enabled = False

            Checks(1) = Check11.Checked    ' Synchronize
            Checks(2) = Check12.Checked    ' Tables Attached
            Checks(3) = Check13.Checked    ' Substitution Similar
            Checks(4) = False
            Checks(5) = False
            Checks(6) = True
            Checks(7) = True
            Checks(8) = True
            Checks(9) = True
            Me.Cursor = Cursors.WaitCursor

            Open_Net()
            History_Check(181, "", "", "")

            ' Both folders are created when missing. EnumerateFiles lists only the top level by
            ' default, so the temporary copies in Temp are not picked up as inbox files.
            If Directory.Exists("C:\InBox") = False Then
                Directory.CreateDirectory("C:\InBox")
            End If
            If Directory.Exists("C:\InBox\Temp") = False Then
                Directory.CreateDirectory("C:\InBox\Temp")
            End If

            Try
                File_List = Directory.EnumerateFiles("C:\InBox").GetEnumerator
                While File_List.MoveNext()
                    Dim Str_Data As String = File_List.Current

                    ' Each file gets its own temporary path. A leftover file there is deleted
                    ' first because File.Copy will not overwrite.
                    tString = Temp_Dest_FileName()

                    Try
                        If File.Exists(tString) Then
                            File.Delete(tString)
                        End If
                        File.Copy(Str_Data, tString)

                        ' The extension test ignores case. Only .MDB and .BAK files are
                        ' imported here.
                        If Path.GetExtension(Str_Data).ToUpper() = ".MDB" Then
                            tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & tString & ";")
                            tS_Date = "dd/MM/yyyy"
                            tR_Date = "MM/dd/yyyy"
                            tAccessConnection.Open()

                            ' The database kind and date patterns are set again for each file. An
                            ' .MDB followed by a .BAK therefore switches from 1 with the Access
                            ' patterns to 3 with ISO patterns before each import.
                            tDatabaseType = 1

                            If tAccessConnection.State = ConnectionState.Open Then
                                tAccessCmd.CommandType = CommandType.Text
                                tAccessCmd.Connection = tAccessConnection
                                ' The same Constants probe as in CmdEdit_Click. A file without the
                                ' table throws here and is counted as failed before any import
                                ' starts.
                                tAccessCmd.CommandText = "SELECT * FROM [Constants]"
                                tAccessDR = tAccessCmd.ExecuteReader
                                tAccessDR.Close()

                                Import_From_LanraTra(1)
                            End If

                            tAccessConnection.Close()
                        ElseIf Path.GetExtension(Str_Data).ToUpper() = ".BAK" Then
                            tSQLiteConnection.ConnectionString = "Data Source=" & tString & ";Version=3;"
                            tS_Date = "yyyy-MM-dd"
                            tR_Date = "yyyy-MM-dd"
                            tSQLiteConnection.Open()

                            tDatabaseType = 3

                            If tSQLiteConnection.State = ConnectionState.Open Then
                                tSQLiteCmd.CommandType = CommandType.Text
                                tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                                tSQLiteDR = tSQLiteCmd.ExecuteReader
                                tSQLiteDR.Close()

                                Import_From_LanraTra(1)
                            End If

                            tSQLiteConnection.Close()
                        End If

                        ' A file found in the inbox is deleted after its turn, whether it was
                        ' imported or skipped for its extension. A file that failed stays.
                        File.Delete(Str_Data)
                    Catch ex As Exception
                        ' Only failures inside the loop are recorded. The loop then moves on to
                        ' the next file, and the failed file stays in the inbox.
                        Any_Failed = True
                        MsgBox(ex.Message, 0, STitle)
                        If tAccessConnection.State = ConnectionState.Open Then
                            tAccessConnection.Close()
                        End If
                        If tSQLiteConnection.State = ConnectionState.Open Then
                            tSQLiteConnection.Close()
                        End If
                    End Try
                End While
            Finally
                ' File_List is still Nothing if EnumerateFiles throws before the assignment. The
                ' check keeps Finally from failing on that path.
                If File_List IsNot Nothing Then
                    File_List.Dispose()
                End If
            End Try

            Me.Cursor = Cursors.Default
            ' The form closes whether or not a file failed. Only the success message depends on
            ' Any_Failed.
            If Not Any_Failed Then MessageBox.Show(LMessage(202), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The same inbox loop as CmdImport12_Click, with source code 2. The tab's Synchronize and
    ''' Substitution boxes and its four category boxes go into Checks. .TXT files are handled here
    ''' as well, through Import_From_Text_File.
    ''' </summary>
    Private Sub CmdImport21_Click(sender As System.Object, e As System.EventArgs) Handles CmdImport21.Click
        Dim tString As String
        Dim Any_Failed As Boolean = False
        Dim File_List As IEnumerator(Of String)

        If Check_Sync(True) = True Then
            Exit Sub
        End If

        If MsgBox(LMessage(16), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = 6 Then
            TabControl1.Enabled = False

            Checks(1) = Check21.Checked    ' Synchronize
            Checks(2) = False              ' Tables Attached
            Checks(3) = Check23.Checked    ' Substitution Similar
            Checks(4) = False
            Checks(5) = False
            Checks(6) = CheckBox21.Checked
            Checks(7) = CheckBox22.Checked
            Checks(8) = CheckBox23.Checked
            Checks(9) = CheckBox24.Checked
            Me.Cursor = Cursors.WaitCursor

            Open_Net()
            History_Check(181, "", "", "")

            If Directory.Exists("C:\InBox") = False Then
                Directory.CreateDirectory("C:\InBox")
            End If
            If Directory.Exists("C:\InBox\Temp") = False Then
                Directory.CreateDirectory("C:\InBox\Temp")
            End If

            Try
                File_List = Directory.EnumerateFiles("C:\InBox").GetEnumerator
                While File_List.MoveNext()
                    Dim Str_Data As String = File_List.Current

                    tString = Temp_Dest_FileName()

                    Try
                        If File.Exists(tString) Then
                            File.Delete(tString)
                        End If
                        File.Copy(Str_Data, tString)

                        If Path.GetExtension(Str_Data).ToUpper() = ".MDB" Then
                            tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & tString & ";")
                            tS_Date = "dd/MM/yyyy"
                            tR_Date = "MM/dd/yyyy"
                            tAccessConnection.Open()

                            tDatabaseType = 1

                            If tAccessConnection.State = ConnectionState.Open Then
                                tAccessCmd.CommandType = CommandType.Text
                                tAccessCmd.Connection = tAccessConnection
                                tAccessCmd.CommandText = "SELECT * FROM [Constants]"
                                tAccessDR = tAccessCmd.ExecuteReader
                                tAccessDR.Close()

                                Import_From_LanraTra(2)
                            End If

                            tAccessConnection.Close()
                        ElseIf Path.GetExtension(Str_Data).ToUpper() = ".BAK" Then
                            tSQLiteConnection.ConnectionString = "Data Source=" & tString & ";Version=3;"
                            tS_Date = "yyyy-MM-dd"
                            tR_Date = "yyyy-MM-dd"
                            tSQLiteConnection.Open()

                            tDatabaseType = 3

                            If tSQLiteConnection.State = ConnectionState.Open Then
                                tSQLiteCmd.CommandType = CommandType.Text
                                tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                                tSQLiteDR = tSQLiteCmd.ExecuteReader
                                tSQLiteDR.Close()

                                Import_From_LanraTra(2)
                            End If

                            tSQLiteConnection.Close()
                        ElseIf Path.GetExtension(Str_Data).ToUpper() = ".TXT" Then
                            Import_From_Text_File(tString)
                        End If

                        ' Reached for every extension, including ones not handled above, so those
                        ' files are also removed from the inbox once they are copied.
                        File.Delete(Str_Data)
                    Catch ex As Exception
                        Any_Failed = True
                        MsgBox(ex.Message, 0, STitle)
                        If tAccessConnection.State = ConnectionState.Open Then
                            tAccessConnection.Close()
                        End If
                        If tSQLiteConnection.State = ConnectionState.Open Then
                            tSQLiteConnection.Close()
                        End If
                    End Try
                End While
            Finally
                If File_List IsNot Nothing Then
                    File_List.Dispose()
                End If
            End Try

            Me.Cursor = Cursors.Default
            If Not Any_Failed Then MessageBox.Show(LMessage(202), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Lists the FTP folder at url, downloads each file it can read into localPath and deletes it
    ''' on the server right after its download. Returns "" on success or the exception message. The
    ''' first error ends the loop: files already handled stay downloaded locally and deleted on the
    ''' server, and the rest stay on the server.
    ''' </summary>
    Private Function DownloadFtpDirectory_And_Delete(ByVal url As String, ByVal credentials As NetworkCredential, ByVal localPath As String) As String
        Try
            If Directory.Exists("C:\InBox") = False Then
                Directory.CreateDirectory("C:\InBox")
            End If
            If Directory.Exists("C:\InBox\Temp") = False Then
                Directory.CreateDirectory("C:\InBox\Temp")
            End If

            ' The url must use the ftp scheme for the created request to be an FtpWebRequest.
            Dim listRequest As FtpWebRequest = WebRequest.Create(url)
            listRequest.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            listRequest.Credentials = credentials

            ' The whole listing is read before any transfer, so the listing response is closed
            ' before downloads and deletions start on the same folder.
            Dim lines As List(Of String) = New List(Of String)

            Using listResponse As FtpWebResponse = CType(listRequest.GetResponse, FtpWebResponse)
                Using listStream As Stream = listResponse.GetResponseStream
                    Using listReader As StreamReader = New StreamReader(listStream)
                        While Not listReader.EndOfStream

                            lines.Add(listReader.ReadLine)
                        End While
                    End Using
                End Using
            End Using

            ' An empty localPath means the current directory. A separator is added so the prefix
            ' test below matches only paths inside the folder, for example "C:\InBox\" and not
            ' "C:\InBoxOld".
            Dim baseFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(localPath), ".", localPath))
            If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                baseFull &= Path.DirectorySeparatorChar
            End If

            For Each line As String In lines
                ' A line that starts with a date shows date, time, then "<DIR>" or a size, then the
                ' name, so it is split into at most four parts and the third field tells folders
                ' apart. Any other line is read as a Unix-style listing split into at most nine
                ' parts, where a leading "d" marks a folder and shorter lines such as "total" are
                ' skipped. In both cases the last element is the whole entry name, and folders are
                ' skipped.
                Dim Line1 As String() = line.Split(New [Char]() {" "c}, 4, StringSplitOptions.RemoveEmptyEntries)
                ' Char.IsDigit looks at the first character of the first field. RemoveEmptyEntries
                ' keeps that field from being empty. With a limit of four parts in the date-first
                ' form, a name containing spaces such as "my file.bak" stays whole in the last
                ' part.
                If Line1.Length > 0 AndAlso Not Char.IsDigit(Line1(0)(0)) Then
                    Line1 = line.Split(New [Char]() {" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
                    If Line1.Length < 9 OrElse Line1(0).StartsWith("d") Then Continue For
                ElseIf Line1.Length < 4 Then
                    Continue For
                End If
                Dim Name As String = Line1(Line1.Length - 1)

                ' This test skips folders in the date-first form. The Unix form has already
                ' dropped folders by their leading "d".
                If Line1(2).ToUpper = "<DIR>" Then
                    Continue For
                End If

                ' The combined path is resolved and must still lie inside baseFull. A name such as
                ' "..\x.bak" resolves outside the folder and is skipped without being downloaded
                ' or deleted.
                Dim downloadFile As String = Path.GetFullPath(Path.Combine(baseFull, Name))
                If Not downloadFile.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then
                    Continue For
                End If
                Dim downloadUrl As String = (url & Name)
                Dim downloadRequest As FtpWebRequest = CType(FtpWebRequest.Create(downloadUrl), FtpWebRequest)
                downloadRequest.Method = WebRequestMethods.Ftp.DownloadFile
                downloadRequest.Credentials = credentials

                Using downloadResponse As FtpWebResponse = CType(downloadRequest.GetResponse, FtpWebResponse)
                    Using sourceStream As Stream = downloadResponse.GetResponseStream

                        ' File.Create replaces a local file with the same name.
                        Using targetStream As Stream = File.Create(downloadFile)
                            ' A VB array bound is its last index, so this buffer holds 10240
                            ' bytes.
                            Dim buffer(10239) As Byte
                            Dim readCount As Integer
                            Do
                                readCount = sourceStream.Read(buffer, 0, buffer.Length)
                                If readCount > 0 Then
                                    targetStream.Write(buffer, 0, readCount)
                                End If
                            Loop While readCount > 0
                        End Using
                    End Using
                End Using

                ' The delete is sent only after the Using blocks have closed, so the local file is
                ' complete before the server copy goes. The response is closed at once because
                ' only the request's effect matters.
                Dim deleteRequest As FtpWebRequest = WebRequest.Create(downloadUrl)
                deleteRequest.Method = WebRequestMethods.Ftp.DeleteFile
                deleteRequest.Credentials = credentials

                deleteRequest.GetResponse().Close()
            Next

            Return ""
        Catch ex As Exception
            Return (ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Check35 chooses the mode. In server mode, the files are downloaded from the FTP folder into
    ''' C:\InBox and removed from the server. Each inbox file is then imported as SQLite with source
    ''' code 3, whatever its extension. Otherwise the file chosen with CmdEdit3 is imported
    ''' directly, using the database kind recorded when it was browsed.
    ''' </summary>
    Private Sub CmdImport31_Click(sender As System.Object, e As System.EventArgs) Handles CmdImport31.Click
        Dim textFile As String, ftpUser As NetworkCredential, ftpError As String

        If Check_Sync(True) = True Then
            Exit Sub
        End If

        If MsgBox(LMessage(16), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = 6 Then
            TabControl1.Enabled = False

            Checks(1) = Check31.Checked
            Checks(2) = False
            Checks(3) = Check33.Checked
            Checks(4) = False
            Checks(5) = False
            Checks(6) = CheckBox31.Checked
            Checks(7) = CheckBox32.Checked
            Checks(8) = CheckBox33.Checked
            Checks(9) = CheckBox34.Checked
            Me.Cursor = Cursors.WaitCursor

            Open_Net()
            History_Check(181, "", "", "")

            If Check35.Checked = True Then
                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
                Cmd.CommandText = "SELECT * FROM ConnectionImport"
                ' Every downloaded file is opened through tSQLiteConnection, matching the value
                ' Check_Connection also sets.
                tDatabaseType = 3
                Cmd.Connection = OCn
                DR = Cmd.ExecuteReader

                DR.Read()
                txtFtp = DR.Item("ServerIPAddress")
                txtUser = DR.Item("UserName")
                txtPass = DR.Item("UserPassword")
                tS_Date = "yyyy-MM-dd"
                tR_Date = "yyyy-MM-dd"

                DR.Close()
                OCn.Close()

                ' The trailing "/" is required, because DownloadFtpDirectory_And_Delete appends
                ' each file name straight to this URL.
                textFile = "ftp://" & txtFtp & "/"
                ftpUser = New NetworkCredential(txtUser, txtPass)
                ' Files already waiting in C:\InBox are imported along with the new downloads,
                ' because the loop below lists the whole folder.
                ftpError = DownloadFtpDirectory_And_Delete(textFile, ftpUser, "C:\InBox")
                If ftpError = "" Then
                    Dim File_List As IEnumerator(Of String)
                    Try
                        File_List = Directory.EnumerateFiles("C:\InBox").GetEnumerator
                        While File_List.MoveNext()
                            Dim Str_Data As String = File_List.Current
                            Dim tString As String = Temp_Dest_FileName
                            Try
                                If File.Exists(tString) Then File.Delete(tString)

                                File.Copy(Str_Data, tString)
                                tSQLiteConnection.ConnectionString = "Data Source=" & tString & ";Version=3;"
                                tSQLiteConnection.Open()
                                If tSQLiteConnection.State = ConnectionState.Open Then
                                    tSQLiteCmd.CommandType = CommandType.Text
                                    tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                                    tSQLiteDR = tSQLiteCmd.ExecuteReader
                                    tSQLiteDR.Close()

                                    Import_From_LanraTra(3)
                                End If
                                tSQLiteConnection.Close()
                                ' An inbox file is deleted only after its import succeeds. A
                                ' failed file shows its message, stays for the next run, and the
                                ' loop continues.
                                File.Delete(Str_Data)
                            Catch ex As Exception
                                If tSQLiteConnection.State = ConnectionState.Open Then
                                    tSQLiteConnection.Close()
                                End If
                                MsgBox(ex.Message, 0, STitle)
                            End Try
                        End While
                    Finally
                        If File_List IsNot Nothing Then
                            File_List.Dispose()
                        End If
                    End Try
                Else
                    ' Nothing is imported when the download fails. Files downloaded before the
                    ' error stay in the inbox for a later run.
                    MsgBox(ftpError, 0, STitle)
                End If
            Else
                ' FileName.Text holds the path set by CmdEdit_Click in upper case. Windows file
                ' names ignore case, so the file still opens.
                If tDatabaseType = 1 Then
                    tAccessConnection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=YOUR_DB_PASSWORD;Data Source=" & FileName.Text & ";")
                    tAccessConnection.Open()
                    If tAccessConnection.State = ConnectionState.Open Then
                        Import_From_LanraTra(3)
                    End If
                    tAccessConnection.Close()
                ElseIf tDatabaseType = 3 Then
                    tSQLiteConnection.ConnectionString = "Data Source=" & FileName.Text & ";Version=3;"
                    tSQLiteConnection.Open()
                    If tSQLiteConnection.State = ConnectionState.Open Then
                        Import_From_LanraTra(3)
                    End If
                    tSQLiteConnection.Close()
                End If
            End If

            Me.Cursor = Cursors.Default
            MessageBox.Show(LMessage(202), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Export_To_LanraTra(4) writes the export into the Export folder and returns its file name. If
    ''' a name comes back and Export_To_App is True, a copy is uploaded into each folder listed at
    ''' the server root. When Synchronize is on, the sent rows are then marked for each chosen
    ''' category. Any failure goes to the Catch, which skips the marking and leaves the copy in
    ''' place.
    ''' </summary>
    Private Sub CmdExport11_Click(sender As System.Object, e As System.EventArgs) Handles CmdExport11.Click
        Dim TextFileName As String, request As FtpWebRequest, credentials As NetworkCredential
        Dim lines As List(Of String)
        Dim line As String

        If Check_Sync(True) = True Then
            Exit Sub
        End If

        If MsgBox(LMessage(203), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = 6 Then
            TextFileName = ""

            TabControl1.Enabled = False

            Checks(1) = Check41.Checked
            Checks(2) = False
            Checks(3) = False
            Checks(4) = False
            Checks(5) = False
            Checks(6) = CheckBox41.Checked
            Checks(7) = CheckBox42.Checked
            Checks(8) = CheckBox43.Checked
            Checks(9) = False
            Me.Cursor = Cursors.WaitCursor

            TextFileName = Export_To_LanraTra(4)

            If TextFileName <> "" And Export_To_App = True Then

                Try
                    ' A copy prefixed with "F" is uploaded and then deleted. The file written by
                    ' Export_To_LanraTra stays in the Export folder.
                    File.Copy(Application.StartupPath & "\Export\" & TextFileName, Application.StartupPath & "\Export\F" & TextFileName)
                    PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
                    Cmd.CommandText = "SELECT * FROM ConnectionExport"
                    Cmd.Connection = OCn
                    DR = Cmd.ExecuteReader

                    DR.Read()
                    txtFtp = DR.Item("ServerIPAddress")
                    txtUser = DR.Item("UserName")
                    txtPass = DR.Item("UserPassword")

                    DR.Close()
                    OCn.Close()

                    request = WebRequest.Create("ftp://" & txtFtp & "/")
                    credentials = New NetworkCredential(txtUser, txtPass)
                    request.Method = WebRequestMethods.Ftp.ListDirectoryDetails
                    request.Credentials = credentials

                    FrmMain.Bar1.Visible = True
                    lines = New List(Of String)

                    Using response As FtpWebResponse = request.GetResponse()
                        Using stream As Stream = response.GetResponseStream()
                            Using reader As StreamReader = New StreamReader(stream)
                                While Not reader.EndOfStream
                                    lines.Add(reader.ReadLine)
                                End While
                            End Using
                        End Using
                    End Using

                    For Each line In lines
                        Dim Line1 = line.Split(New [Char]() {" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
                        Dim Name As String = Line1(Line1.Length - 1)

                        If Line1(2).ToUpper = "<DIR>" Then
                            Dim UploadRequest As FtpWebRequest = CType(FtpWebRequest.Create("ftp://" & txtFtp & "/" & Name & "/" & TextFileName), FtpWebRequest)
                            UploadRequest.Credentials = New NetworkCredential(txtUser, txtPass)
                            UploadRequest.Method = WebRequestMethods.Ftp.UploadFile

                            Using sourceStream As Stream = System.IO.File.OpenRead(Application.StartupPath & "\Export\F" & TextFileName)
                                Using targetStream As Stream = UploadRequest.GetRequestStream()
                                    'Copy the file contents to the FTP Upload Stream
                                    Dim FInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(Application.StartupPath & "\Export\F" & TextFileName)
                                    ' The bar's maximum is the file size in bytes. Its value
                                    ' follows the read position after each write, and DoEvents
                                    ' repaints the bar while the upload runs on the interface
                                    ' thread.
                                    FrmMain.Bar1.Maximum = FInfo.Length
                                    ' A bound of 10240 gives 10241 bytes. The buffer size only
                                    ' changes how many reads the copy takes.
                                    Dim buffer(10240) As Byte
                                    Dim readCount As Integer
                                    Do
                                        readCount = sourceStream.Read(buffer, 0, buffer.Length)
                                        If readCount > 0 Then
                                            targetStream.Write(buffer, 0, readCount)
                                            FrmMain.Bar1.Value = sourceStream.Position
                                            Application.DoEvents()
                                        End If
                                    Loop While readCount > 0
                                End Using
                            End Using
                        End If
                    Next
                    FrmMain.Bar1.Visible = False
                    ' Reached only after every upload has finished, so rows are marked as sent
                    ' only after a complete export. Each category is marked only when both
                    ' Synchronize and its own box are on.
                    If Checks(1) = True And Checks(6) = True Then
                        UpDateData("ACC_B", "[SNoNameE] = 'X'", "")
                        UpDateData("ACC_A", "[Tools] = " & Change_To_String(True), "")
                    End If
                    If Checks(1) = True And Checks(7) = True Then
                        UpDateData("Stock_A", "[GNum] = 1", "")
                    End If
                    If Checks(1) = True And Checks(8) = True Then
                        ' Limits the marking to Stock_F rows whose CodeInv lies from 20 to 22,
                        ' ends included.
                        UpDateData("Stock_F", "[SSendE] = 'X'", " Where CodeInv >= 20 And CodeInv <= 22")
                    End If
                    File.Delete(Application.StartupPath & "\Export\F" & TextFileName)

                    MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MsgBox(ex.Message, 0, STitle)
                    FrmMain.Bar1.Visible = False
                End Try

            End If

            ' The form closes after both success and failure. A failure has already shown its
            ' message in the Catch.
            Me.Cursor = Cursors.Default
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Saves the export to a file with source code 5 and asks for no confirmation. Success is
    ''' judged by FrmMain.SaveFileDialog1.FileName and not by a return value. An empty name keeps
    ''' the form open, and any other name closes it.
    ''' </summary>
    Private Sub CmdExport12_Click(sender As System.Object, e As System.EventArgs) Handles CmdExport12.Click
        If Check_Sync(True) = True Then
            Exit Sub
        End If

        TabControl1.Enabled = False

        Checks(1) = Check41.Checked
        Checks(2) = False
        Checks(3) = False
        Checks(4) = False
        Checks(5) = False
        Checks(6) = CheckBox41.Checked
        Checks(7) = CheckBox42.Checked
        Checks(8) = CheckBox43.Checked
        Checks(9) = False

        Export_To_LanraTra(5)
        If FrmMain.SaveFileDialog1.FileName = "" Then
            TabControl1.Enabled = True
            Exit Sub
        Else
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The caption tables 5 and 11 must be loaded before any caption is read from TAdditional05 or
    ''' TAdditional11. Setting SelectedIndex to 0 raises SelectedIndexChanged only when the index
    ''' changes, and index 0 reads no server settings. dano turns True only at the end, so nothing
    ''' above saves settings.
    ''' </summary>
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        dano = False
        Read_TAdditional(5)
        Read_TAdditional(11)

        Me.Text = TAdditional05(39) '' Export - Import
        TabPage1.Text = TAdditional05(42) '' Import From AC 2024
        TabPage2.Text = TAdditional05(43) '' Import From Sales
        TabPage3.Text = TAdditional05(44) '' Import From Salesman App
        TabPage4.Text = TAdditional05(45) '' Export To Salesman App

        Label2.Text = TAdditional05(40) & " : "   ' From
        Label4.Text = TAdditional05(41) & " : "   ' To

        Check11.Text = TAdditional05(50) '' Synchronize
        Check21.Text = TAdditional05(50) '' Synchronize
        Check31.Text = TAdditional05(50) '' Synchronize
        Check41.Text = TAdditional05(50) '' Synchronize
        Check12.Text = TAdditional05(51) '' Tables Attached

        Check13.Text = TAdditional05(53) '' Substitution Similar
        Check15.Text = TAdditional05(56) '' Adoption Of Time Period
        Check23.Text = TAdditional05(53) '' Substitution Similar
        Check33.Text = TAdditional05(53) '' Substitution Similar
        Check34.Text = TAdditional05(52) '' Link Import With Auto Sync
        Check35.Text = TAdditional05(54) '' Import From Server Directly
        Check44.Text = TAdditional05(55) '' Link Export With Auto Sync
        Check45.Text = TAdditional05(57) '' Export To Server Directly

        CheckBox21.Text = TAdditional05(46) '' Customers
        CheckBox31.Text = TAdditional05(46) '' Customers
        CheckBox41.Text = TAdditional05(46) '' Customers

        CheckBox22.Text = TAdditional05(47) '' Products
        CheckBox32.Text = TAdditional05(47) '' Products
        CheckBox42.Text = TAdditional05(47) '' Products

        CheckBox23.Text = TAdditional05(48) '' Invoices
        CheckBox33.Text = TAdditional05(48) '' Invoices

        CheckBox24.Text = TAdditional05(49) '' Receipts
        CheckBox34.Text = TAdditional05(49) '' Receipts

        CheckBox43.Text = TAdditional05(131) '' Transfers

        CmdImport11.Text = LCommand(52) '' Import
        CmdImport21.Text = LCommand(52) '' Import
        CmdImport31.Text = LCommand(52) '' Import
        CmdImport12.Text = LCommand(121) '' Import Sales Invoices

        CmdEdit1.Text = LCommand(50) '' Browse
        CmdEdit3.Text = LCommand(50) '' Browse

        CmdServer3.Text = TAdditional11(38) '' FTP Options
        CmdServer4.Text = TAdditional11(38) '' FTP Options

        CmdExport11.Text = LCommand(25) '' Export
        CmdExport12.Text = LCommand(3) '' Save

        ' Both dates start at today.
        FDate.Value = Now.Date
        TDate.Value = Now.Date

        FileName.Text = "File Name"
        ' Only CmdImport11 is disabled here. The other buttons get their state from browsing, the
        ' server settings or a tab change.
        CmdImport11.Enabled = False
        TabControl1.SelectedIndex = 0
        dano = True
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Both settings rows are written on every close, so the stored flags always match the
        ' boxes as they were left.
        Auto_Save(1)
        Auto_Save(2)
    End Sub
    ''' <summary>
    ''' The pickers can be edited only while the time period applies. CmdImport11_Click copies this
    ''' box into Checks(5).
    ''' </summary>
    Private Sub Check15_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check15.CheckedChanged
        If Check15.Checked Then
            FDate.Enabled = True
            TDate.Enabled = True
        Else
            FDate.Enabled = False
            TDate.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Shared by every import-tab box that Auto_Save(2) stores, and saves on each change after
    ''' loading. When Check_Connection sets these boxes one by one, each change saves again, and the
    ''' last save holds the fully restored flags.
    ''' </summary>
    Private Sub CheckBox31_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox31.CheckedChanged, CheckBox32.CheckedChanged, CheckBox33.CheckedChanged, CheckBox34.CheckedChanged, Check31.CheckedChanged, Check33.CheckedChanged, Check34.CheckedChanged
        If dano = False Then Exit Sub
        Auto_Save(2)
    End Sub
    ''' <summary>
    ''' Switches the import tab between server mode and browsing: the server button and Check34
    ''' follow the box, and Browse is its opposite. Clearing Check34 runs the shared handler, which
    ''' saves once more. When the box is turned on, the flag is saved before Check_Connection(2)
    ''' runs, because Check_Connection shows the server address only when ArrInfo(7) is "1".
    ''' </summary>
    Private Sub Check35_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check35.CheckedChanged
        If dano = False Then Exit Sub
        Check34.Enabled = Check35.Checked
        CmdServer3.Enabled = Check35.Checked

        CmdEdit3.Enabled = Not Check35.Checked
        If Not Check35.Checked Then
            Check34.Checked = False
            FileName.Text = "File Name"
            CmdImport31.Enabled = False
            Auto_Save(2)
        Else
            Auto_Save(2)
            Check_Connection(2)
        End If
    End Sub
    ''' <summary>
    ''' The export counterpart of the import handler: every export-tab flag that Auto_Save(1) writes
    ''' is saved on change after loading.
    ''' </summary>
    Private Sub CheckBox41_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox41.CheckedChanged, CheckBox42.CheckedChanged, CheckBox43.CheckedChanged, Check41.CheckedChanged, Check44.CheckedChanged
        If dano = False Then Exit Sub
        Auto_Save(1)
    End Sub
    ''' <summary>
    ''' Enables the export server button and Check44 with the box. Unlike the import side, no Browse
    ''' button is switched. Check_Connection(1) does not look at this flag, but saving first still
    ''' keeps the stored row current.
    ''' </summary>
    Private Sub Check45_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Check45.CheckedChanged
        If dano = False Then Exit Sub
        Check44.Enabled = Check45.Checked
        CmdServer4.Enabled = Check45.Checked

        If Not Check45.Checked Then
            Check44.Checked = False
            FileName.Text = "File Name"
            CmdExport11.Enabled = False
            Auto_Save(1)
        Else
            Auto_Save(1)
            Check_Connection(1)
        End If
    End Sub
    ''' <summary>
    ''' Any tab change resets the file name and all three buttons, so a file picked on one tab
    ''' cannot be used from another. Index 2 (the third tab) reloads the import settings and index 3
    ''' the export settings.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        FileName.Text = "File Name"
        CmdImport11.Enabled = False
        CmdImport31.Enabled = False
        CmdExport11.Enabled = False
        If TabControl1.SelectedIndex = 2 Then
            Check_Connection(2)
        ElseIf TabControl1.SelectedIndex = 3 Then
            Check_Connection(1)
        End If
    End Sub
    ''' <summary>
    ''' Writes the tab's boxes as "1" or "0", joined with "|", in the fixed order that
    ''' Check_Connection reads by index. For example, only Customers and Synchronize checked on the
    ''' export tab gives "1|0|0|1|0|0". The UPDATE has no WHERE clause, so every row gets the
    ''' string, while Check_Connection reads only the first row. Changing the order or count here
    ''' means changing Check_Connection too.
    ''' </summary>
    Private Sub Auto_Save(ByVal Oky As Byte)
        Dim SQL As String, MTemp As String
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        Cmd.Connection = OCn
        If Oky = 1 Then
            ' The first flag starts MTemp without a separator, and each later flag adds "|" before
            ' its digit.
            If CheckBox41.Checked Then MTemp = "1" Else MTemp = "0"
            If CheckBox42.Checked Then MTemp += "|1" Else MTemp += "|0"
            If CheckBox43.Checked Then MTemp += "|1" Else MTemp += "|0"
            If Check41.Checked Then MTemp += "|1" Else MTemp += "|0"
            If Check44.Checked Then MTemp += "|1" Else MTemp += "|0"
            If Check45.Checked Then MTemp += "|1" Else MTemp += "|0"
            SQL = "UPDATE ConnectionExport" & " SET " & "ServerName = '" & MTemp & "'"
        Else
            If CheckBox31.Checked Then MTemp = "1" Else MTemp = "0"
            If CheckBox32.Checked Then MTemp += "|1" Else MTemp += "|0"
            If CheckBox33.Checked Then MTemp += "|1" Else MTemp += "|0"
            If CheckBox34.Checked Then MTemp += "|1" Else MTemp += "|0"
            If Check31.Checked Then MTemp += "|1" Else MTemp += "|0"
            If Check33.Checked Then MTemp += "|1" Else MTemp += "|0"
            If Check34.Checked Then MTemp += "|1" Else MTemp += "|0"
            If Check35.Checked Then MTemp += "|1" Else MTemp += "|0"
            SQL = "UPDATE ConnectionImport" & " SET " & "ServerName = '" & MTemp & "'"
        End If
        Cmd.CommandText = SQL
        Cmd.ExecuteNonQuery()
        OCn.Close()
    End Sub
End Class
