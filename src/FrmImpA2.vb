' Moves data between the running database and other database files. It can import from a chosen
' Jet or SQLite file, from files left in C:\InBox, or from an FTP folder, and it can export to a
' file or to every subfolder of an FTP server. Each import and export handler first stops if
' MdlConnection.Check_Sync(True) is true. It then fills the shared MdlConnection.Checks(1..9) from
' its own tab's check boxes and calls Import_From_AlMotawar or Export_To_AlMotawar with a mode
' number. Source connections, readers, date formats and tDatabaseType are MdlConnection globals,
' so whatever picks a source (CmdEdit_Click, Check_Connection or an inbox loop) must run before
' the import that opens it. Server addresses, logins and a pipe-separated string of check box
' states live in the ConnectionImport and ConnectionExport tables of DataBase.Mdb;
' Check_Connection reads that string back into the boxes, Auto_Save writes it, and dano keeps the
' form load from saving.
Imports System.Data.OleDb
Imports System.Net
Imports System.IO
Public Class FrmImpA2
    ''' <summary>
    ''' False while Me_Load sets up the controls, so the CheckedChanged handlers skip Auto_Save and
    ''' Check_Connection until loading is over; Me_Load sets it True as its last step.
    ''' </summary>
    Dim dano As Boolean = False
    Private txtFtp As String
    Private txtUser As String
    Private txtPass As String
    ''' <summary>
    ''' Oky 1 reads the export row and any other value reads the import row; callers pass 2 for
    ''' import. Loads the stored server address into FileName and the stored flags into that tab's
    ''' boxes, then enables the tab's run button only when FileName holds something other than "File
    ''' Name". The first row the reader returns is the one used.
    ''' </summary>
    Private Sub Check_Connection(Oky As Byte)
        MdlConnection.PassGo = Open_DatabaseAccess(MdlConnection.OCn, Application.StartupPath & "\DataBase.Mdb")
        If Oky = 1 Then
            MdlConnection.Cmd.CommandText = "SELECT * FROM ConnectionExport"
        Else
            MdlConnection.Cmd.CommandText = "SELECT * FROM ConnectionImport"
        End If
        MdlConnection.Cmd.Connection = MdlConnection.OCn
        MdlConnection.DR = MdlConnection.Cmd.ExecuteReader
        MdlConnection.DR.Read()
        ' Selecting a server connection resets the shared source type to 3, the SQLite value that
        ' CmdEdit_Click also uses, so a Jet file picked earlier is no longer treated as Jet after
        ' this call.
        MdlConnection.tDatabaseType = 3
        Try
            ' ServerName holds the string written by Auto_Save; for example, import
            ' "1|0|1|1|0|0|1|1" splits into eight elements with tSlin(7) = "1", meaning Check35
            ' was on. An empty field splits into a single element, so the Length > 1 tests below
            ' leave the boxes as they are.
            Dim tSlin As String() = MdlConnection.DR("ServerName").Split("|")
            ' On the import tab the server address is shown only while server import is on.
            If MdlConnection.DR("ServerIPAddress") <> "" And Val(MdlConnection.DR("SType")) <> 0 And MdlConnection.DR("UserName") <> "" And MdlConnection.DR("UserPassword") <> "" And (Oky = 1 OrElse (tSlin.Length > 7 AndAlso tSlin(7) = "1")) Then
                ' All four fields must be non-empty and SType non-zero; Val turns a non-numeric
                ' SType into 0, which fails the test and leaves FileName empty.
                FileName.Text = MdlConnection.DR("ServerIPAddress")
                ' Server sources use yyyy-MM-dd for both date formats, the same pair CmdEdit_Click
                ' sets for SQLite files.
                MdlConnection.tS_Date = "yyyy-MM-dd"
                MdlConnection.tR_Date = "yyyy-MM-dd"
            Else
                FileName.Text = ""
            End If
            ' The check box handlers below save through the same command and connection.
            MdlConnection.DR.Close()
            MdlConnection.OCn.Close()
            ' Oky decides which tab's boxes are loaded. The element order matches what Auto_Save
            ' writes for the same Oky: six flags for export and eight for import.
            If Oky = 1 Then
                CmdExport11.Enabled = True
                If tSlin.Length > 1 Then
                    ' Each element is compared with the number 1, so "1" checks a box and "0"
                    ' clears it. With dano True, every change of state fires that box's handler,
                    ' which saves the flag string again.
                    If tSlin(0) = 1 Then CheckBox41.Checked = True Else CheckBox41.Checked = False
                    If tSlin(1) = 1 Then CheckBox42.Checked = True Else CheckBox42.Checked = False
                    If tSlin(2) = 1 Then CheckBox43.Checked = True Else CheckBox43.Checked = False
                    If tSlin(3) = 1 Then Check41.Checked = True Else Check41.Checked = False
                    If tSlin(4) = 1 Then Check44.Checked = True Else Check44.Checked = False
                    ' Check45 is loaded last. If its state changes, Check45_CheckedChanged saves
                    ' and calls Check_Connection(1) again; the stored flags then match every box
                    ' already loaded, so the nested call changes nothing more.
                    If tSlin(5) = 1 Then Check45.Checked = True Else Check45.Checked = False
                End If
            Else
                CmdImport31.Enabled = True
                If tSlin.Length > 1 Then
                    If tSlin(0) = 1 Then CheckBox31.Checked = True Else CheckBox31.Checked = False
                    If tSlin(1) = 1 Then CheckBox32.Checked = True Else CheckBox32.Checked = False
                    If tSlin(2) = 1 Then CheckBox33.Checked = True Else CheckBox33.Checked = False
                    If tSlin(3) = 1 Then CheckBox34.Checked = True Else CheckBox34.Checked = False
                    If tSlin(4) = 1 Then Check31.Checked = True Else Check31.Checked = False
                    If tSlin(5) = 1 Then Check33.Checked = True Else Check33.Checked = False
                    If tSlin(6) = 1 Then Check34.Checked = True Else Check34.Checked = False
                    ' Check35 is likewise loaded last. Turning it off here runs its handler's off
                    ' branch, which clears Check34, resets FileName and disables CmdImport31
                    ' before the checks below.
                    If tSlin(7) = 1 Then Check35.Checked = True Else Check35.Checked = False
                End If
            End If
        Catch ex As Exception
            FileName.Text = "File Name"
        Finally
            If FileName.Text = "" Then
                FileName.Text = "File Name"
            End If
        End Try
        ' On export the button is only switched off here, so if the Try failed before enabling it,
        ' it keeps its earlier state. On import the result depends on FileName alone.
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
        ' These closes repeat the ones in the Try so that the reader and connection are shut even
        ' when the Try threw before reaching them.
        MdlConnection.DR.Close()
        MdlConnection.OCn.Close()
    End Sub
    ''' <summary>
    ''' Serves the browse buttons of both the file-import and server-import tabs. It asks for a
    ''' source file, proves the file opens by reading [Constants], and records its kind in the
    ''' shared tDatabaseType and date formats. Success enables both CmdImport11 and CmdImport31,
    ''' whichever button was clicked.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit1.Click, CmdEdit3.Click
        ' FilterIndex counts from 1 in this four-entry filter: entries 1 (.MDB) and 2 (the first
        ' .BAK) are opened as Jet, and entries 3 (.DB) and 4 (the second .BAK) as SQLite. The kind
        ' follows the filter chosen, not the file's extension.
        FrmMain.OpenFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB|Database Backup Files (*.BAK) | *.BAK|Database SQLite Files (*.DB) | *.DB|Database SQLite Backup Files (*.BAK) | *.BAK"
        ' FileName is cleared first because the ShowDialog result is not examined; a cancelled
        ' dialog leaves SafeFileName empty and nothing below runs.
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = MdlConnection.LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            Try
                If FrmMain.OpenFileDialog1.FilterIndex < 3 Then
                    ' Jet source: the connection is opened with a database password, and a
                    ' [Constants] query is run and closed at once. A file that is not a Jet
                    ' database, or that has no such table, throws into the Catch.
                    MdlConnection.tAccessConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & FrmMain.OpenFileDialog1.FileName & ";")
                    MdlConnection.tAccessConnection.Open()
                    MdlConnection.tAccessDR = Nothing
                    MdlConnection.tAccessCmd.CommandType = CommandType.Text
                    MdlConnection.tAccessCmd.Connection = MdlConnection.tAccessConnection
                    MdlConnection.tAccessCmd.CommandText = "SELECT * FROM [Constants]"
                    MdlConnection.tAccessDR = MdlConnection.tAccessCmd.ExecuteReader
                    MdlConnection.tAccessDR.Close()
                    MdlConnection.tAccessConnection.Close()
                    ' Type 1 goes with dd/MM/yyyy and MM/dd/yyyy. These shared values steer how
                    ' CmdImport11_Click and CmdImport31_Click reopen the file.
                    MdlConnection.tDatabaseType = 1
                    MdlConnection.tS_Date = "dd/MM/yyyy"
                    MdlConnection.tR_Date = "MM/dd/yyyy"
                Else
                    ' SQLite source: the shared connection's string is replaced and the connection
                    ' reused rather than a new one created, as in the inbox loops.
                    MdlConnection.tSQLiteConnection.ConnectionString = "Data Source=" & FrmMain.OpenFileDialog1.FileName & ";Version=3;"
                    MdlConnection.tSQLiteConnection.Open()
                    MdlConnection.tSQLiteDR = Nothing
                    MdlConnection.tSQLiteCmd.CommandType = CommandType.Text
                    MdlConnection.tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                    MdlConnection.tSQLiteDR = MdlConnection.tSQLiteCmd.ExecuteReader
                    MdlConnection.tSQLiteDR.Close()
                    MdlConnection.tSQLiteConnection.Close()
                    MdlConnection.tDatabaseType = 3
                    MdlConnection.tS_Date = "yyyy-MM-dd"
                    MdlConnection.tR_Date = "yyyy-MM-dd"
                End If
                CmdImport11.Enabled = True
                CmdImport31.Enabled = True
                ' The chosen path is shown in upper case. CmdImport31_Click's file branch opens
                ' FileName.Text itself, while CmdImport11_Click copies OpenFileDialog1.FileName
                ' instead.
                FileName.Text = FrmMain.OpenFileDialog1.FileName.ToUpper
            Catch ex As Exception
                ' An open or query failure shows its message, disables both import buttons and
                ' restores the "File Name" text, so neither button stays enabled for that file.
                MsgBox(ex.Message, , MdlConnection.STitle)
                CmdImport11.Enabled = False
                CmdImport31.Enabled = False
                FileName.Text = "File Name"
            Finally
                ' Closes whichever source connection is still open, which covers a throw that came
                ' after Open.
                If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
                    MdlConnection.tAccessConnection.Close()
                End If
                If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                    MdlConnection.tSQLiteConnection.Close()
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' CmdServer3 belongs to the server-import side and CmdServer4 to the export side. FrmFtp
    ''' receives the matching Oky value through Tag (2 for import, 1 for export), and after OK the
    ''' same value makes Check_Connection reread that row.
    ''' </summary>
    Private Sub CmdServer_Click(sender As Object, e As EventArgs) Handles CmdServer3.Click, CmdServer4.Click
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
    ''' Imports from the file chosen with the browse button. When Check11 is off, the user can first
    ''' choose to empty and compact the target.
    ''' </summary>
    Private Sub CmdImport11_Click(sender As Object, e As EventArgs) Handles CmdImport11.Click
        ' With Resume Next, a failing statement up to the import does not stop the handler. A
        ' failure from the copy on is shown, and the cursor reset, Close_Net and re-enabling
        ' TabControl1 are still reached.
        On Error Resume Next
        ' Check_Sync(True) returning True cancels the import before any prompt; every import and
        ' export handler here starts this way.
        If MdlConnection.Check_Sync(True) Then
            Exit Sub
        End If
        Dim tPath As String
        If MsgBox(MdlConnection.LMessage(16), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
            TabControl1.Enabled = False
            ' This tab takes options 1, 2, 3 and 5 from its boxes, forces 4 off and forces 6 to 9
            ' on, before Import_From_AlMotawar is called.
            MdlConnection.Checks(1) = Check11.Checked
            MdlConnection.Checks(2) = Check12.Checked
            MdlConnection.Checks(3) = Check13.Checked
            MdlConnection.Checks(4) = False
            MdlConnection.Checks(5) = Check15.Checked
            MdlConnection.Checks(6) = True
            MdlConnection.Checks(7) = True
            MdlConnection.Checks(8) = True
            MdlConnection.Checks(9) = True
            Me.Cursor = Cursors.WaitCursor
            ' The date range is copied whatever Check15's state; Check15 itself goes into
            ' Checks(5).
            MdlConnection.F_Date = FDate.Value
            MdlConnection.T_Date = TDate.Value
            ' Every way out of the confirmed branch calls Close_Net to match this Open_Net.
            ' History_Check(181, ...) is called once per import, as in the other import handlers.
            Open_Net()
            History_Check(181, "", "", "")
            ' With Check11 clear, a second prompt offers to empty the target first. Answering No
            ' ends the handler without importing.
            If Not MdlConnection.Checks(1) Then
                If MsgBox(MdlConnection.LMessage(201), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
                    ' DataDelete runs on the 34 tables listed here, with Constants cleared last.
                    ' Under Resume Next, a failing delete is passed over and the next one still
                    ' runs.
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
                    ' After the wipe the target is compacted. When DatabaseType is 1 (Jet) this
                    ' uses the JRO engine; otherwise SQL Server commands are run through
                    ' GSQLConnection.
                    If MdlConnection.DatabaseType = 1 Then
                        ' The Jet file must be closed before CompactDatabase can read it;
                        ' GeneralConnection reopens it afterwards.
                        MdlConnection.AccessConnection.Close()
                        Dim JRO As Object = CreateObject("JRO.JetEngine")
                        ' CompactDatabase refuses a destination that already exists, so a leftover
                        ' Compact_db1.mdb is removed first.
                        If File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then
                            File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                        End If
                        ' Err is cleared so that the test below sees only an error from this
                        ' compact, not one passed over earlier under Resume Next.
                        Err.Clear()
                        JRO.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MdlConnection.DataName, "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb")
                        ' The original is deleted only after a successful compact into
                        ' Compact_db1.mdb, and the compacted file is then compacted back under the
                        ' original name. The temporary file is removed only if that second step
                        ' recreated the original, so one copy of the data stays on disk at each
                        ' step.
                        If Err.Number = 0 AndAlso File.Exists(Application.StartupPath & "\Compact_db1.mdb") Then
                            File.Delete(MdlConnection.DataName)
                            JRO.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Compact_db1.mdb", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & MdlConnection.DataName)
                            If File.Exists(MdlConnection.DataName) Then
                                File.Delete(Application.StartupPath & "\Compact_db1.mdb")
                            End If
                        End If
                        GeneralConnection(MdlConnection.DataName, False)
                    Else
                        ' Recovery is switched to SIMPLE so the log can shrink, then the data file
                        ' and the file named with the _log suffix are each shrunk to a 1 MB
                        ' target, and recovery is set back to FULL. Safe_Datafile(DataName)
                        ' supplies both the database name and the logical file name.
                        MdlConnection.GSQLCmd = New SqlClient.SqlCommand("ALTER DATABASE " & Safe_Datafile(MdlConnection.DataName) & " SET RECOVERY SIMPLE WITH NO_WAIT", MdlConnection.GSQLConnection)
                        MdlConnection.GSQLCmd.ExecuteNonQuery()
                        MdlConnection.GSQLCmd = New SqlClient.SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(MdlConnection.DataName) & ", 1)", MdlConnection.GSQLConnection)
                        MdlConnection.GSQLCmd.ExecuteNonQuery()
                        MdlConnection.GSQLCmd = New SqlClient.SqlCommand("DBCC SHRINKFILE(" & Safe_Datafile(MdlConnection.DataName) & "_log, 1)", MdlConnection.GSQLConnection)
                        MdlConnection.GSQLCmd.ExecuteNonQuery()
                        MdlConnection.GSQLCmd = New SqlClient.SqlCommand("ALTER DATABASE " & Safe_Datafile(MdlConnection.DataName) & " SET RECOVERY FULL WITH NO_WAIT", MdlConnection.GSQLConnection)
                        MdlConnection.GSQLCmd.ExecuteNonQuery()
                    End If
                Else
                    ' No at the second prompt releases what was taken above (network, cursor,
                    ' tabs) and leaves without importing.
                    Close_Net()
                    Me.Cursor = Cursors.Default
                    TabControl1.Enabled = True
                    Exit Sub
                End If
            End If
            On Error GoTo Import_Failed
            ' The import works on a copy at Dest_FileName(), so the chosen file itself is not
            ' opened. An older copy there is deleted first, because File.Copy does not overwrite.
            tPath = Dest_FileName()
            If File.Exists(tPath) Then File.Delete(tPath)
            File.Copy(FrmMain.OpenFileDialog1.FileName, tPath)

            ' tDatabaseType, set by CmdEdit_Click, picks Jet (1) or SQLite (3) for the copy. With
            ' any other value neither branch runs, and the copy is still deleted and the success
            ' message shown.
            If MdlConnection.tDatabaseType = 1 Then
                ' A new OleDbConnection to the copy replaces the shared tAccessConnection, and
                ' Import_From_AlMotawar is called while it is open.
                MdlConnection.tAccessConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & tPath & ";")
                MdlConnection.tAccessConnection.Open()
                If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
                    ' Mode 0 marks an import from a single chosen file; the inbox tabs pass 1 and
                    ' 2, and the server tab passes 3.
                    Import_From_AlMotawar(0)
                End If
                MdlConnection.tAccessConnection.Close()
            ElseIf MdlConnection.tDatabaseType = 3 Then
                MdlConnection.tSQLiteConnection.ConnectionString = "Data Source=" & tPath & ";Version=3;"
                MdlConnection.tSQLiteConnection.Open()
                If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                    Import_From_AlMotawar(0)
                End If
                MdlConnection.tSQLiteConnection.Close()
            End If
            ' The temporary copy is removed only after the import returned, and the form closes
            ' once the success message is acknowledged.
            File.Delete(tPath)
            Me.Cursor = Cursors.Default
            MessageBox.Show(MdlConnection.LMessage(202), MdlConnection.STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
        Exit Sub
Import_Failed:
        ' Import_Failed closes whichever source connection stayed open, restores the cursor,
        ' reports Err.Description and re-enables the tabs. The form stays open and the copy at
        ' tPath remains on disk.
        If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
            MdlConnection.tAccessConnection.Close()
        End If
        If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
            MdlConnection.tSQLiteConnection.Close()
        End If
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, , MdlConnection.STitle)
        Close_Net()
        TabControl1.Enabled = True
    End Sub
    ''' <summary>
    ''' Imports every file directly in C:\InBox and deletes each one after a successful import. A
    ''' file whose import threw stays, and the error is shown. Only .MDB (Jet) and .BAK (SQLite), in
    ''' any case, are opened; any other file is deleted without import.
    ''' </summary>
    Private Sub CmdImport12_Click(sender As Object, e As EventArgs) Handles CmdImport12.Click
        Dim tPath As String
        Dim Any_Failed As Boolean = False
        If MdlConnection.Check_Sync(True) Then
            Exit Sub
        End If
        If MsgBox(MdlConnection.LMessage(16), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
            TabControl1.Enabled = False
            ' Same option pattern as CmdImport11_Click, except that Checks(5) is forced off
            ' instead of following Check15, F_Date and T_Date are not set, and there is no prompt
            ' to empty the target.
            MdlConnection.Checks(1) = Check11.Checked
            MdlConnection.Checks(2) = Check12.Checked
            MdlConnection.Checks(3) = Check13.Checked
            MdlConnection.Checks(4) = False
            MdlConnection.Checks(5) = False
            MdlConnection.Checks(6) = True
            MdlConnection.Checks(7) = True
            MdlConnection.Checks(8) = True
            MdlConnection.Checks(9) = True
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            History_Check(181, "", "", "")
            ' C:\InBox\Temp is created here as well, before Temp_Dest_FileName is called for each
            ' file.
            If Not System.IO.Directory.Exists("C:\InBox") Then
                System.IO.Directory.CreateDirectory("C:\InBox")
            End If
            If Not System.IO.Directory.Exists("C:\InBox\Temp") Then
                System.IO.Directory.CreateDirectory("C:\InBox\Temp")
            End If
            ' EnumerateFiles lists only files directly in C:\InBox, so the Temp subfolder and its
            ' contents are never taken as sources.
            For Each tFileItem As String In System.IO.Directory.EnumerateFiles("C:\InBox")
                ' Each source is copied to a fresh Temp_Dest_FileName() path and the import opens
                ' the copy, so the inbox file is left untouched until it is deleted after success.
                tPath = Temp_Dest_FileName()
                Try
                    If File.Exists(tPath) Then File.Delete(tPath)
                    File.Copy(tFileItem, tPath)
                    ' The extension test ignores case.
                    If Path.GetExtension(tFileItem).ToUpper() = ".MDB" Then
                        MdlConnection.tAccessConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & tPath & ";")
                        ' Date formats and tDatabaseType are set per file, so a folder mixing .MDB
                        ' and .BAK files switches between Jet (type 1) and SQLite (type 3) file by
                        ' file.
                        MdlConnection.tS_Date = "dd/MM/yyyy"
                        MdlConnection.tR_Date = "MM/dd/yyyy"
                        MdlConnection.tAccessConnection.Open()
                        MdlConnection.tDatabaseType = 1
                        If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
                            MdlConnection.tAccessCmd.CommandType = CommandType.Text
                            MdlConnection.tAccessCmd.Connection = MdlConnection.tAccessConnection
                            ' Reading [Constants] rejects files of the wrong layout. The throw
                            ' reaches the Catch, which shows it and keeps the inbox file.
                            MdlConnection.tAccessCmd.CommandText = "SELECT * FROM [Constants]"
                            MdlConnection.tAccessDR = MdlConnection.tAccessCmd.ExecuteReader
                            MdlConnection.tAccessDR.Close()
                            ' Mode 1 identifies this inbox tab to Import_From_AlMotawar.
                            Import_From_AlMotawar(1)
                        End If
                        MdlConnection.tAccessConnection.Close()
                    ElseIf Path.GetExtension(tFileItem).ToUpper() = ".BAK" Then
                        MdlConnection.tSQLiteConnection.ConnectionString = "Data Source=" & tPath & ";Version=3;"
                        MdlConnection.tS_Date = "yyyy-MM-dd"
                        MdlConnection.tR_Date = "yyyy-MM-dd"
                        MdlConnection.tSQLiteConnection.Open()
                        MdlConnection.tDatabaseType = 3
                        If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                            MdlConnection.tSQLiteCmd.CommandType = CommandType.Text
                            MdlConnection.tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                            MdlConnection.tSQLiteDR = MdlConnection.tSQLiteCmd.ExecuteReader
                            MdlConnection.tSQLiteDR.Close()
                            Import_From_AlMotawar(1)
                        End If
                        MdlConnection.tSQLiteConnection.Close()
                    End If
                    ' The source is deleted only when the copy, open, [Constants] check and import
                    ' all returned without throwing.
                    File.Delete(tFileItem)
                Catch ex As Exception
                    ' The error is shown, the source file stays, and any open source connection is
                    ' closed before the next file.
                    Any_Failed = True
                    MsgBox(ex.Message, , MdlConnection.STitle)
                    If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
                        MdlConnection.tAccessConnection.Close()
                    End If
                    If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                        MdlConnection.tSQLiteConnection.Close()
                    End If
                End Try
            Next
            Me.Cursor = Cursors.Default
            ' A single failed file suppresses the final success message; the form still closes.
            If Not Any_Failed Then MessageBox.Show(MdlConnection.LMessage(202), MdlConnection.STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Inbox import for another tab. It runs the same loop as CmdImport12_Click but with mode 2,
    ''' takes its options from Check21, Check23 and CheckBox21 to CheckBox24, and also accepts .TXT
    ''' files.
    ''' </summary>
    Private Sub CmdImport21_Click(sender As Object, e As EventArgs) Handles CmdImport21.Click
        Dim tPath As String
        Dim Any_Failed As Boolean = False
        If MdlConnection.Check_Sync(True) Then
            Exit Sub
        End If
        If MsgBox(MdlConnection.LMessage(16), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
            TabControl1.Enabled = False
            ' Checks(2) is forced off, and Checks(6..9) follow CheckBox21..24 instead of being
            ' forced on as in CmdImport11_Click and CmdImport12_Click.
            MdlConnection.Checks(1) = Check21.Checked
            MdlConnection.Checks(2) = False
            MdlConnection.Checks(3) = Check23.Checked
            MdlConnection.Checks(4) = False
            MdlConnection.Checks(5) = False
            MdlConnection.Checks(6) = CheckBox21.Checked
            MdlConnection.Checks(7) = CheckBox22.Checked
            MdlConnection.Checks(8) = CheckBox23.Checked
            MdlConnection.Checks(9) = CheckBox24.Checked
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            History_Check(181, "", "", "")
            If Not System.IO.Directory.Exists("C:\InBox") Then
                System.IO.Directory.CreateDirectory("C:\InBox")
            End If
            If Not System.IO.Directory.Exists("C:\InBox\Temp") Then
                System.IO.Directory.CreateDirectory("C:\InBox\Temp")
            End If
            For Each tFileItem As String In System.IO.Directory.EnumerateFiles("C:\InBox")
                tPath = Temp_Dest_FileName()
                Try
                    If File.Exists(tPath) Then File.Delete(tPath)
                    File.Copy(tFileItem, tPath)
                    If Path.GetExtension(tFileItem).ToUpper() = ".MDB" Then
                        MdlConnection.tAccessConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & tPath & ";")
                        MdlConnection.tS_Date = "dd/MM/yyyy"
                        MdlConnection.tR_Date = "MM/dd/yyyy"
                        MdlConnection.tAccessConnection.Open()
                        MdlConnection.tDatabaseType = 1
                        If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
                            MdlConnection.tAccessCmd.CommandType = CommandType.Text
                            MdlConnection.tAccessCmd.Connection = MdlConnection.tAccessConnection
                            MdlConnection.tAccessCmd.CommandText = "SELECT * FROM [Constants]"
                            MdlConnection.tAccessDR = MdlConnection.tAccessCmd.ExecuteReader
                            MdlConnection.tAccessDR.Close()
                            Import_From_AlMotawar(2)
                        End If
                        MdlConnection.tAccessConnection.Close()
                    ElseIf Path.GetExtension(tFileItem).ToUpper() = ".BAK" Then
                        MdlConnection.tSQLiteConnection.ConnectionString = "Data Source=" & tPath & ";Version=3;"
                        MdlConnection.tS_Date = "yyyy-MM-dd"
                        MdlConnection.tR_Date = "yyyy-MM-dd"
                        MdlConnection.tSQLiteConnection.Open()
                        MdlConnection.tDatabaseType = 3
                        If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                            MdlConnection.tSQLiteCmd.CommandType = CommandType.Text
                            MdlConnection.tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                            MdlConnection.tSQLiteDR = MdlConnection.tSQLiteCmd.ExecuteReader
                            MdlConnection.tSQLiteDR.Close()
                            Import_From_AlMotawar(2)
                        End If
                        MdlConnection.tSQLiteConnection.Close()
                    ElseIf Path.GetExtension(tFileItem).ToUpper() = ".TXT" Then
                        ' .TXT files go to Import_From_Text_File with the temporary copy's path.
                        ' tDatabaseType and the date formats keep whatever the previous file or an
                        ' earlier action set.
                        Import_From_Text_File(tPath)
                    End If
                    ' Files with any other extension fall straight through to this delete and are
                    ' removed without being read.
                    File.Delete(tFileItem)
                Catch ex As Exception
                    ' As in CmdImport12_Click, a failure keeps that file in C:\InBox for a later
                    ' run and suppresses the closing success message.
                    Any_Failed = True
                    MsgBox(ex.Message, , MdlConnection.STitle)
                    If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
                        MdlConnection.tAccessConnection.Close()
                    End If
                    If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                        MdlConnection.tSQLiteConnection.Close()
                    End If
                End Try
            Next
            Me.Cursor = Cursors.Default
            If Not Any_Failed Then MessageBox.Show(MdlConnection.LMessage(202), MdlConnection.STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Downloads every plain file listed in one FTP folder into localPath, deleting each from the
    ''' server right after its download. Returns "" once the whole listing is handled, or the
    ''' message of the first exception; files handled before that exception stay downloaded locally
    ''' and deleted on the server. url must end with "/", since file URLs are built as url &amp;
    ''' name.
    ''' </summary>
    Private Function DownloadFtpDirectory_And_Delete(ByVal url As String, ByVal credentials As NetworkCredential, ByVal localPath As String) As String
        Dim listRequest As FtpWebRequest, RTmp As String
        Try
            If Not System.IO.Directory.Exists("C:\InBox") Then
                System.IO.Directory.CreateDirectory("C:\InBox")
            End If
            If Not System.IO.Directory.Exists("C:\InBox\Temp") Then
                System.IO.Directory.CreateDirectory("C:\InBox\Temp")
            End If
            listRequest = WebRequest.Create(url)
            listRequest.Method = WebRequestMethods.Ftp.ListDirectoryDetails
            listRequest.Credentials = credentials
            ' The whole listing is read and its response closed before any download request is
            ' sent.
            Dim lines As New List(Of String)
            Using listResponse As FtpWebResponse = listRequest.GetResponse()
                Using listStream As Stream = listResponse.GetResponseStream()
                    Using listReader As New StreamReader(listStream)
                        While Not listReader.EndOfStream
                            lines.Add(listReader.ReadLine())
                        End While
                    End Using
                End Using
            End Using
            For Each line As String In lines
                ' A DOS-style line starts with a date: date, time, then either <DIR> or the size,
                ' with the name last, so it is split into at most four parts. Any other line is
                ' read as a Unix-style listing split into at most nine parts, where a leading "d"
                ' marks a folder and shorter lines such as "total" are skipped. In both cases the
                ' last element is the whole name. Subdirectories are skipped.
                Dim tokens As String() = line.Split(New Char() {" "c}, 4, StringSplitOptions.RemoveEmptyEntries)
                If tokens.Length > 0 AndAlso Not Char.IsDigit(tokens(0)(0)) Then
                    tokens = line.Split(New Char() {" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
                    If tokens.Length < 9 OrElse tokens(0).StartsWith("d") Then Continue For
                ElseIf tokens.Length < 4 Then
                    Continue For
                End If
                Dim name As String = tokens(tokens.Length - 1)
                ' tokens(2) is "<DIR>" only in DOS listings, where the empty Then branch skips the
                ' folder. Unix folders were already dropped by the "d" test above.
                If tokens(2).ToUpper = "<DIR>" Then
                Else
                    ' The local path is resolved and must lie inside localPath. A listed name such
                    ' as "..\x.bak" resolves outside C:\InBox and is skipped, and so is a name
                    ' that is itself an absolute path.
                    Dim localFilePath As String = IO.Path.GetFullPath(IO.Path.Combine(localPath, name))
                    ' The base gets exactly one trailing separator, so a sibling folder such as
                    ' C:\InBoxOld does not pass the prefix test for C:\InBox.
                    Dim tBasePath As String = IO.Path.GetFullPath(localPath).TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
                    If Not localFilePath.StartsWith(tBasePath, StringComparison.OrdinalIgnoreCase) Then
                        Continue For
                    End If
                    Dim fileUrl As String = url & name
                    ' Download file
                    Dim downloadRequest As FtpWebRequest = WebRequest.Create(fileUrl)
                    downloadRequest.Method = WebRequestMethods.Ftp.DownloadFile
                    downloadRequest.Credentials = credentials
                    Using downloadResponse As FtpWebResponse = downloadRequest.GetResponse()
                        Using sourceStream As Stream = downloadResponse.GetResponseStream()
                            Using targetStream As Stream = File.Create(localFilePath)
                                ' buffer(10239) gives a 10240-byte buffer. The loop copies until
                                ' Read returns 0 and writes only the bytes read, and File.Create
                                ' overwrites any local file of the same name.
                                Dim buffer(10239) As Byte
                                Dim bytesRead As Integer
                                Do
                                    bytesRead = sourceStream.Read(buffer, 0, buffer.Length)
                                    If bytesRead > 0 Then
                                        targetStream.Write(buffer, 0, bytesRead)
                                    End If
                                Loop While bytesRead > 0
                            End Using
                        End Using
                    End Using
                    ' The server copy is deleted only after the local file stream has been closed.
                    ' A failure here ends the function with the local file already written.
                    Dim deleteRequest As FtpWebRequest = WebRequest.Create(fileUrl)
                    deleteRequest.Method = WebRequestMethods.Ftp.DeleteFile
                    deleteRequest.Credentials = credentials
                    deleteRequest.GetResponse().Close()
                End If
            Next
            ' An empty string tells CmdImport31_Click that every listed file was downloaded and
            ' deleted.
            RTmp = ""
        Catch ex As Exception
            ' Any exception, including one from creating folders or reading the listing, is
            ' returned as its message rather than thrown.
            RTmp = ex.Message
        End Try
        Return RTmp
    End Function
    ''' <summary>
    ''' With Check35 on, the server folder is downloaded into C:\InBox, and every file there is
    ''' opened as SQLite whatever its extension. This includes files left from earlier runs. As on
    ''' the inbox tabs, a file is deleted only after a successful import, and each failure is shown.
    ''' </summary>
    Private Sub CmdImport31_Click(sender As Object, e As EventArgs) Handles CmdImport31.Click
        Dim tPath As String
        If MdlConnection.Check_Sync(True) Then
            Exit Sub
        End If
        If MsgBox(MdlConnection.LMessage(16), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
            TabControl1.Enabled = False
            ' The server tab takes Checks(1) and Checks(3) from Check31 and Check33 and
            ' Checks(6..9) from CheckBox31..34; Checks(2), 4 and 5 are forced off.
            MdlConnection.Checks(1) = Check31.Checked
            MdlConnection.Checks(2) = False
            MdlConnection.Checks(3) = Check33.Checked
            MdlConnection.Checks(4) = False
            MdlConnection.Checks(5) = False
            MdlConnection.Checks(6) = CheckBox31.Checked
            MdlConnection.Checks(7) = CheckBox32.Checked
            MdlConnection.Checks(8) = CheckBox33.Checked
            MdlConnection.Checks(9) = CheckBox34.Checked
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            History_Check(181, "", "", "")
            ' With Check35 on, the address and login come from the first ConnectionImport row,
            ' read afresh on each click.
            If Check35.Checked Then
                MdlConnection.PassGo = Open_DatabaseAccess(MdlConnection.OCn, Application.StartupPath & "\DataBase.Mdb")
                MdlConnection.Cmd.CommandText = "SELECT * FROM ConnectionImport"
                ' Downloaded files are treated as SQLite (type 3 with yyyy-MM-dd), whatever their
                ' extension.
                MdlConnection.tDatabaseType = 3
                MdlConnection.Cmd.Connection = MdlConnection.OCn
                MdlConnection.DR = MdlConnection.Cmd.ExecuteReader
                MdlConnection.DR.Read()
                txtFtp = MdlConnection.DR("ServerIPAddress")
                txtUser = MdlConnection.DR("UserName")
                txtPass = MdlConnection.DR("UserPassword")
                MdlConnection.tS_Date = "yyyy-MM-dd"
                MdlConnection.tR_Date = "yyyy-MM-dd"
                MdlConnection.DR.Close()
                MdlConnection.OCn.Close()
                ' The server's root folder is used. Its files are downloaded into C:\InBox and
                ' removed from the server before any import starts.
                Dim tFtpDirectoryURL As String = "ftp://" & txtFtp & "/"
                Dim tCredentials As New NetworkCredential(txtUser, txtPass)
                Dim tResult As String = DownloadFtpDirectory_And_Delete(tFtpDirectoryURL, tCredentials, "C:\InBox")
                ' On a download error only its message is shown and nothing in C:\InBox is
                ' imported in this run; the success message below still follows.
                If tResult = "" Then
                    ' Each file is copied to a temporary path and opened as SQLite. A failure
                    ' closes the connection, shows the error and leaves the file in C:\InBox.
                    For Each tFileItem As String In System.IO.Directory.EnumerateFiles("C:\InBox")
                        tPath = Temp_Dest_FileName()
                        Try
                            If File.Exists(tPath) Then File.Delete(tPath)
                            File.Copy(tFileItem, tPath)
                            MdlConnection.tSQLiteConnection.ConnectionString = "Data Source=" & tPath & ";Version=3;"
                            MdlConnection.tSQLiteConnection.Open()
                            If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                                MdlConnection.tSQLiteCmd.CommandType = CommandType.Text
                                MdlConnection.tSQLiteCmd.CommandText = "SELECT * FROM [Constants]"
                                MdlConnection.tSQLiteDR = MdlConnection.tSQLiteCmd.ExecuteReader
                                MdlConnection.tSQLiteDR.Close()
                                ' Mode 3 is used by both the server-download path and the
                                ' direct-file path of this tab.
                                Import_From_AlMotawar(3)
                            End If
                            MdlConnection.tSQLiteConnection.Close()
                            File.Delete(tFileItem)
                        Catch ex As Exception
                            If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                                MdlConnection.tSQLiteConnection.Close()
                            End If
                            MsgBox(ex.Message, , MdlConnection.STitle)
                        End Try
                    Next
                Else
                    MsgBox(tResult, , MdlConnection.STitle)
                End If
            Else
                ' Without Check35, the file picked with CmdEdit3 is opened where it is, through
                ' FileName.Text and without copying, and tDatabaseType picks the provider.
                If MdlConnection.tDatabaseType = 1 Then
                    MdlConnection.tAccessConnection = New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:DataBase Password=DB_PASSWORD_PLACEHOLDER;Data Source=" & FileName.Text & ";")
                    MdlConnection.tAccessConnection.Open()
                    If MdlConnection.tAccessConnection.State = ConnectionState.Open Then
                        Import_From_AlMotawar(3)
                    End If
                    MdlConnection.tAccessConnection.Close()
                ElseIf MdlConnection.tDatabaseType = 3 Then
                    MdlConnection.tSQLiteConnection.ConnectionString = "Data Source=" & FileName.Text & ";Version=3;"
                    MdlConnection.tSQLiteConnection.Open()
                    If MdlConnection.tSQLiteConnection.State = ConnectionState.Open Then
                        Import_From_AlMotawar(3)
                    End If
                    MdlConnection.tSQLiteConnection.Close()
                End If
            End If
            Me.Cursor = Cursors.Default
            ' In this handler the success message does not depend on per-file results; each
            ' failure was already shown on its own.
            MessageBox.Show(MdlConnection.LMessage(202), MdlConnection.STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Close_Net()
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Exports with mode 4. When the export produced a file and MdlConnection.Export_To_App is set,
    ''' a copy of that file is uploaded into every subfolder of the export server's root, and then
    ''' the exported rows are marked.
    ''' </summary>
    Private Sub CmdExport11_Click(sender As Object, e As EventArgs) Handles CmdExport11.Click
        If MdlConnection.Check_Sync(True) Then
            Exit Sub
        End If
        Dim tFilePath As String
        If MsgBox(MdlConnection.LMessage(203), MsgBoxStyle.Question + MsgBoxStyle.YesNo, MdlConnection.STitle) = MsgBoxResult.Yes Then
            tFilePath = ""
            TabControl1.Enabled = False
            ' Checks(1) and Checks(6..8) come from this tab's boxes; the other options are forced
            ' off.
            MdlConnection.Checks(1) = Check41.Checked
            MdlConnection.Checks(2) = False
            MdlConnection.Checks(3) = False
            MdlConnection.Checks(4) = False
            MdlConnection.Checks(5) = False
            MdlConnection.Checks(6) = CheckBox41.Checked
            MdlConnection.Checks(7) = CheckBox42.Checked
            MdlConnection.Checks(8) = CheckBox43.Checked
            MdlConnection.Checks(9) = False
            Me.Cursor = Cursors.WaitCursor
            ' Export_To_AlMotawar returns the name of the file it wrote under the Export folder,
            ' or "" when there is nothing to send.
            tFilePath = Export_To_AlMotawar(4)
            If tFilePath <> "" And MdlConnection.Export_To_App Then
                Try
                    ' The upload reads from an "F"-prefixed copy; for example, name.bak is sent
                    ' from Export\Fname.bak but stored on the server as name.bak. File.Copy does
                    ' not overwrite, so a leftover F-copy makes this line throw into the Catch.
                    System.IO.File.Copy(Application.StartupPath & "\Export\" & tFilePath, Application.StartupPath & "\Export\F" & tFilePath)
                    MdlConnection.PassGo = Open_DatabaseAccess(MdlConnection.OCn, Application.StartupPath & "\DataBase.Mdb")
                    MdlConnection.Cmd.CommandText = "SELECT * FROM ConnectionExport"
                    MdlConnection.Cmd.Connection = MdlConnection.OCn
                    MdlConnection.DR = MdlConnection.Cmd.ExecuteReader()
                    MdlConnection.DR.Read()
                    txtFtp = MdlConnection.DR("ServerIPAddress")
                    txtUser = MdlConnection.DR("UserName")
                    txtPass = MdlConnection.DR("UserPassword")
                    MdlConnection.DR.Close()
                    MdlConnection.OCn.Close()
                    Dim tFtpDirectoryURL As String = "ftp://" & txtFtp & "/"
                    Dim tCredentials As New NetworkCredential(txtUser, txtPass)
                    ' The root listing is read in full first. Each line is then split into at most
                    ' nine tokens, and a line whose third token is "<DIR>" marks an upload target,
                    ' as in a DOS-style line of date, time, <DIR> and folder name.
                    Dim tRequest As FtpWebRequest = FtpWebRequest.Create(tFtpDirectoryURL)
                    tRequest.Method = WebRequestMethods.Ftp.ListDirectoryDetails
                    tRequest.Credentials = tCredentials
                    FrmMain.Bar1.Visible = True
                    Dim lines As New List(Of String)
                    Using response As FtpWebResponse = tRequest.GetResponse()
                        Using stream As Stream = response.GetResponseStream()
                            Using reader As New StreamReader(stream)
                                While Not reader.EndOfStream
                                    lines.Add(reader.ReadLine())
                                End While
                            End Using
                        End Using
                    End Using
                    For Each line As String In lines
                        Dim tokens As String() = line.Split(New Char() {" "c}, 9, StringSplitOptions.RemoveEmptyEntries)
                        Dim name As String = tokens(tokens.Length - 1)
                        If tokens(2).ToUpper = "<DIR>" Then
                            Dim jTmp As FtpWebRequest = FtpWebRequest.Create("ftp://" & txtFtp & "/" & name & "/" & tFilePath)
                            jTmp.Credentials = New NetworkCredential(txtUser, txtPass)
                            jTmp.Method = WebRequestMethods.Ftp.UploadFile

                            Using sourceStream As Stream = File.OpenRead(Application.StartupPath & "\Export\" & "F" & tFilePath)
                                Using targetStream As Stream = jTmp.GetRequestStream()
                                    Dim tFileInfo As FileInfo = My.Computer.FileSystem.GetFileInfo(Application.StartupPath & "\Export\" & "F" & tFilePath)
                                    ' The progress bar spans the file length and follows the
                                    ' stream position, and DoEvents lets the main form repaint
                                    ' after each chunk.
                                    FrmMain.Bar1.Maximum = tFileInfo.Length
                                    Dim buffer(10240) As Byte, bytesRead As Integer
                                    Do
                                        bytesRead = sourceStream.Read(buffer, 0, buffer.Length)
                                        If bytesRead > 0 Then
                                            targetStream.Write(buffer, 0, bytesRead)
                                            FrmMain.Bar1.Value = sourceStream.Position
                                            Application.DoEvents()
                                        End If
                                    Loop While bytesRead > 0
                                End Using
                            End Using
                        End If
                    Next
                    FrmMain.Bar1.Visible = False
                    ' Rows are marked only after every upload has finished without throwing, and
                    ' only for the kinds selected. Checks(6) marks ACC_B and ACC_A, Checks(7)
                    ' marks Stock_A, and Checks(8) marks Stock_F rows with CodeInv from 20 to 22,
                    ' so CodeInv 21 is marked but 23 is not.
                    If MdlConnection.Checks(1) = True And MdlConnection.Checks(6) = True Then
                        UpDateData("ACC_B", "[SNoNameE] = 'X'", "")
                        UpDateData("ACC_A", "[Tools] = " & Change_To_String(True), "")
                    End If
                    If MdlConnection.Checks(1) = True And MdlConnection.Checks(7) = True Then
                        UpDateData("Stock_A", "[GNum] = 1", "")
                    End If
                    If MdlConnection.Checks(1) = True And MdlConnection.Checks(8) = True Then
                        UpDateData("Stock_F", "[SSendE] = 'X'", " Where CodeInv >= 20 And CodeInv <= 22")
                    End If
                    ' The F-copy is deleted after marking and the original file stays in the
                    ' Export folder. On failure the Catch leaves both the F-copy and the rows
                    ' unmarked.
                    File.Delete(Application.StartupPath & "\Export\" & "F" & tFilePath)
                    MessageBox.Show(MdlConnection.LMessage(47), MdlConnection.STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MsgBox(ex.Message, , MdlConnection.STitle)
                    FrmMain.Bar1.Visible = False
                End Try
            End If
            ' After Yes at the prompt the form closes whatever the outcome; after No it stays
            ' open.
            Me.Cursor = Cursors.Default
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Exports with mode 5, without a confirmation prompt, using the same option mapping as
    ''' CmdExport11_Click.
    ''' </summary>
    Private Sub CmdExport12_Click(sender As Object, e As EventArgs) Handles CmdExport12.Click
        If MdlConnection.Check_Sync(True) Then
            Exit Sub
        End If
        TabControl1.Enabled = False
        MdlConnection.Checks(1) = Check41.Checked
        MdlConnection.Checks(2) = False
        MdlConnection.Checks(3) = False
        MdlConnection.Checks(4) = False
        MdlConnection.Checks(5) = False
        MdlConnection.Checks(6) = CheckBox41.Checked
        MdlConnection.Checks(7) = CheckBox42.Checked
        MdlConnection.Checks(8) = CheckBox43.Checked
        MdlConnection.Checks(9) = False
        Dim tFilePath As String
        tFilePath = Export_To_AlMotawar(5)
        ' The form closes only when FrmMain.SaveFileDialog1 holds a file name after the export.
        ' With an empty name it stays open and the tabs are re-enabled.
        If FrmMain.SaveFileDialog1.FileName = "" Then
            TabControl1.Enabled = True
        Else
            TabControl1.Enabled = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Fills every caption from the language tables loaded by Read_TAdditional(5) and
    ''' Read_TAdditional(11) and from LCommand, then resets the dates, the source text and the
    ''' selected tab.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any CheckedChanged raised while loading neither saves nor reconnects until the last line
        ' sets dano True.
        dano = False
        Read_TAdditional(5)
        Read_TAdditional(11)
        Me.Text = MdlConnection.TAdditional05(39)
        TabPage1.Text = MdlConnection.TAdditional05(42)
        TabPage2.Text = MdlConnection.TAdditional05(43)
        TabPage3.Text = MdlConnection.TAdditional05(44)
        TabPage4.Text = MdlConnection.TAdditional05(45)
        Label2.Text = MdlConnection.TAdditional05(40) & " : "
        Label4.Text = MdlConnection.TAdditional05(41) & " : "
        Check11.Text = MdlConnection.TAdditional05(50)
        Check21.Text = MdlConnection.TAdditional05(50)
        Check31.Text = MdlConnection.TAdditional05(50)
        Check41.Text = MdlConnection.TAdditional05(50)
        Check12.Text = MdlConnection.TAdditional05(51)
        Check13.Text = MdlConnection.TAdditional05(53)
        Check15.Text = MdlConnection.TAdditional05(56)
        Check23.Text = MdlConnection.TAdditional05(53)
        Check33.Text = MdlConnection.TAdditional05(53)
        Check34.Text = MdlConnection.TAdditional05(52)
        Check35.Text = MdlConnection.TAdditional05(54)
        Check44.Text = MdlConnection.TAdditional05(55)
        Check45.Text = MdlConnection.TAdditional05(57)
        CheckBox21.Text = MdlConnection.TAdditional05(46)
        CheckBox31.Text = MdlConnection.TAdditional05(46)
        CheckBox41.Text = MdlConnection.TAdditional05(46)
        CheckBox22.Text = MdlConnection.TAdditional05(47)
        CheckBox32.Text = MdlConnection.TAdditional05(47)
        CheckBox42.Text = MdlConnection.TAdditional05(47)
        CheckBox23.Text = MdlConnection.TAdditional05(48)
        CheckBox33.Text = MdlConnection.TAdditional05(48)
        CheckBox24.Text = MdlConnection.TAdditional05(49)
        CheckBox34.Text = MdlConnection.TAdditional05(49)
        CheckBox43.Text = MdlConnection.TAdditional05(131)
        CmdImport11.Text = MdlConnection.LCommand(52)
        CmdImport21.Text = MdlConnection.LCommand(52)
        CmdImport31.Text = MdlConnection.LCommand(52)
        CmdImport12.Text = MdlConnection.LCommand(121)
        CmdEdit1.Text = MdlConnection.LCommand(50)
        CmdEdit3.Text = MdlConnection.LCommand(50)
        CmdServer3.Text = MdlConnection.TAdditional11(38)
        CmdServer4.Text = MdlConnection.TAdditional11(38)
        CmdExport11.Text = MdlConnection.LCommand(25)
        CmdExport12.Text = MdlConnection.LCommand(3)
        ' Both pickers start at today's date, so the default range covers a single day.
        FDate.Value = Now.Date
        TDate.Value = Now.Date
        ' "File Name" is the text that Check_Connection and the button logic treat as meaning no
        ' source is set.
        FileName.Text = "File Name"
        CmdImport11.Enabled = False
        TabControl1.SelectedIndex = 0
        dano = True
    End Sub
    ''' <summary>
    ''' Both flag strings are written on close, so each tab's last box states are stored even if a
    ''' handler skipped saving.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Auto_Save(1)
        Auto_Save(2)
    End Sub
    ''' <summary>
    ''' The range pickers can be used only while Check15 is on; Check15 also feeds Checks(5) in
    ''' CmdImport11_Click.
    ''' </summary>
    Private Sub Check15_CheckedChanged(sender As Object, e As EventArgs) Handles Check15.CheckedChanged
        If Check15.Checked = True Then
            FDate.Enabled = True
            TDate.Enabled = True
        Else
            FDate.Enabled = False
            TDate.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Any server-import box except Check35 saves the import flag string at once. Check35 has its
    ''' own handler because it also switches controls.
    ''' </summary>
    Private Sub CheckBox31_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox31.CheckedChanged, CheckBox32.CheckedChanged, CheckBox33.CheckedChanged, CheckBox34.CheckedChanged, Check31.CheckedChanged, Check33.CheckedChanged, Check34.CheckedChanged
        If dano Then
            Auto_Save(2)
        End If
    End Sub
    ''' <summary>
    ''' Check35 switches the tab between server import (Check34 and CmdServer3 enabled, CmdEdit3
    ''' disabled) and file import.
    ''' </summary>
    Private Sub Check35_CheckedChanged(sender As Object, e As EventArgs) Handles Check35.CheckedChanged
        If dano Then
            Check34.Enabled = Check35.Checked
            CmdServer3.Enabled = Check35.Checked
            CmdEdit3.Enabled = Not Check35.Checked
            ' Turning it off clears Check34, whose own handler saves too, drops the shown address
            ' and disables the run button before the new state is saved.
            If Not Check35.Checked Then
                Check34.Checked = False
                FileName.Text = "File Name"
                CmdImport31.Enabled = False
                Auto_Save(2)
            Else
                ' The flags are saved before Check_Connection(2) because that call reads the
                ' eighth flag to decide whether to show the address, and it reloads every box from
                ' the stored string. An old string would switch Check35 back off.
                Auto_Save(2)
                Check_Connection(2)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Export boxes other than Check45 save the export flag string on each change.
    ''' </summary>
    Private Sub CheckBox41_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox41.CheckedChanged, CheckBox42.CheckedChanged, CheckBox43.CheckedChanged, Check41.CheckedChanged, Check44.CheckedChanged
        If dano Then
            Auto_Save(1)
        End If
    End Sub
    ''' <summary>
    ''' Check45 does for export what Check35 does for import: it enables Check44 and CmdServer4, and
    ''' turning it off clears Check44, the shown address and the export button.
    ''' </summary>
    Private Sub Check45_CheckedChanged(sender As Object, e As EventArgs) Handles Check45.CheckedChanged
        If dano Then
            Check44.Enabled = Check45.Checked
            CmdServer4.Enabled = Check45.Checked
            If Not Check45.Checked Then
                Check44.Checked = False
                FileName.Text = "File Name"
                CmdExport11.Enabled = False
                Auto_Save(1)
            Else
                ' Saving before Check_Connection(1) keeps the reload from restoring the previous
                ' Check45 state.
                Auto_Save(1)
                Check_Connection(1)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Switching tabs drops the shown source and disables all three run buttons. Index 2 reloads
    ''' the import server row and index 3 the export row; other indexes load nothing.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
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
    ''' Builds a "1"/"0" string in the order Check_Connection reads it back and writes it to
    ''' ServerName; Oky 1 writes ConnectionExport and any other value ConnectionImport. For example,
    ''' on export CheckBox41 on, CheckBox42 off, CheckBox43 on, Check41 on, Check44 off and Check45
    ''' on give "1|0|1|1|0|1".
    ''' </summary>
    Private Sub Auto_Save(Oky As Byte)
        Dim tCmd As String, tString As String
        MdlConnection.PassGo = Open_DatabaseAccess(MdlConnection.OCn, Application.StartupPath & "\DataBase.Mdb")
        MdlConnection.Cmd.Connection = MdlConnection.OCn
        If Oky = 1 Then
            If CheckBox41.Checked Then
                tString = "1"
            Else
                tString = "0"
            End If
            If CheckBox42.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If CheckBox43.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If Check41.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If Check44.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If Check45.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            ' The UPDATE has no WHERE clause, so every row of the table receives the string, and
            ' Check_Connection reads it back from the first row it gets.
            tCmd = "UPDATE ConnectionExport SET ServerName = '" & tString & "'"
        Else
            If CheckBox31.Checked Then
                tString = "1"
            Else
                tString = "0"
            End If
            If CheckBox32.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If CheckBox33.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If CheckBox34.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If Check31.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If Check33.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If Check34.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            If Check35.Checked Then
                tString &= "|1"
            Else
                tString &= "|0"
            End If
            tCmd = "UPDATE ConnectionImport SET ServerName = '" & tString & "'"
        End If
        ' The connection opened at the top is closed after the write. Cmd keeps this UPDATE text
        ' until the next caller sets its own.
        MdlConnection.Cmd.CommandText = tCmd
        MdlConnection.Cmd.ExecuteNonQuery()
        MdlConnection.OCn.Close()
    End Sub
End Class
