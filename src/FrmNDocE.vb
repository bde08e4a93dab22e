' Collects a name, file name and folder for a new data file, creates that file for the active
' engine, and records it in the Files table of DataBase.Mdb. On load the fields are filled from
' the current session and the year is set one ahead. The folder and edit buttons let the user pick
' a location or take the name of an existing file. OK_Button_Click rejects a target that already
' exists on disk or already accepts a connection. It then builds the file, retries the connection
' until it works or the user cancels, and inserts the registration row. The success, cancel and
' error paths point the shared connection back at DataName before leaving.
Imports System.IO.Directory
Imports System.Security.Cryptography
Imports System.Data.SqlClient
Imports System.IO.Compression
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.mdlDeclare
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ACCOUNT.MdlLoadAds

Public Class FrmNDocE

    ''' <summary>
    ''' Sets captions from the TAccounts09 table, so it depends on Read_TAccounts(9) having filled
    ''' that table first.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAccounts09(46) & " ..."

        Label1.Text = TAccounts09(47) & " : "
        Label2.Text = TAccounts09(48) & " : "

        Label3.Text = TAccounts09(49) & " : "
        Label12.Text = TAccounts09(50) & " : "

        Label41.Text = TAccounts09(51) & " : "
        Label6.Text = TAccounts09(62) & " : "

        Check01.Text = TAccounts09(52)
        Check02.Text = TAccounts09(53)
        Check03.Text = TAccounts09(54)

        Check04.Text = TAccounts09(55)
        Check05.Text = TAccounts09(56)
        Check06.Text = TAccounts09(60)
        Check07.Text = TAccounts09(61)

        OK_Button.Text = LCommand(37)
        CmdEdit.Text = LCommand(50)
        CmdFolder.Text = LCommand(116)
        Cancel_Button.Text = LCommand(9)
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Must run before C_Labels, which reads the captions this call loads.
        Read_TAccounts(9)
        C_Labels()
        PartCode.Text = Users_PartCode
        PartName.Text = Users_PartName
        ' Offers the year after the session's Users_Year: a session year N shows N + 1.
        SYear.Text = Users_Year + 1
        SName.Text = NameData
        Folder.Text = Application.StartupPath & "\Data\"
        ' The proposed file name is derived from the currently open DataName through
        ' Safe_Datafile.
        SFile.Text = Safe_Datafile(DataName)
        SDate.Value = Now.Date
        ' Every TextBox returned by GetAllControls gets the same Field_KeyPress handler, so key
        ' filtering is set up in code rather than per control.
        For Each RCntrl As Control In GetAllControls(Me.Controls)
            If TypeOf RCntrl Is TextBox Then
                Dim MText As TextBox = RCntrl
                AddHandler MText.KeyPress, AddressOf Field_KeyPress
            End If
        Next

    End Sub

    Private Sub CmdFolder_Click(sender As Object, e As EventArgs) Handles CmdFolder.Click
        ' Errors from the shared dialog are swallowed, leaving Folder unchanged.
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' Folder must end in a backslash because later code appends SFile.Text directly to it;
            ' a bare path such as "D:\Books" becomes "D:\Books\".
            If Mid$(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        ' The filter follows the engine: 0 and 2 look for .MDF files, 1 looks for .DAT files.
        If DatabaseType = 0 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
        ElseIf DatabaseType = 1 Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
        ElseIf DatabaseType = 2 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
        End If
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            ' Drops the last four characters, the extension, and uppercases the rest, so
            ' "acc01.mdf" gives "ACC01".
            SFile.Text = UCase(Mid$(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
            ' Takes the full path minus the file name, keeping the trailing backslash:
            ' "C:\Data\acc01.mdf" minus 9 characters gives "C:\DATA\".
            Folder.Text = UCase(Mid$(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        End If
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' Returning No lets the caller tell cancellation apart from the OK result set after a
        ' successful creation.
        DialogResult = DialogResult.No
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        On Error GoTo ErrHandler
        Me.Cursor = Cursors.WaitCursor
        If DatabaseType = 1 Then
            ' Dir$ returns a non-empty name when the file exists, so an existing target is refused
            ' before anything is created.
            If Dir$(Folder.Text & SFile.Text & ".DAT", FileAttribute.Normal) <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        Else
            If Dir$(Folder.Text & SFile.Text & ".MDF", FileAttribute.Normal) <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        ' A successful connection to the new name means such a database is already reachable, so
        ' it is refused as well; the connection is then restored to DataName.
        GeneralConnection(SFile.Text, False)
        If PassGo = True Then
            MsgBox(LMessage(26), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, STitle)
            GeneralConnection(DataName, False)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If
        If MsgBox(LMessage(27), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) <> MsgBoxResult.Yes Then Me.Cursor = Cursors.Default : Exit Sub
        ' OCn is opened on DataBase.Mdb and bound to Cmd, so each INSERT into Files below writes
        ' to that registry rather than to the new database.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb") : Cmd.Connection = OCn : Cmd.CommandType = CommandType.Text
        If DatabaseType = 0 Then
            If CreateDatabase(SFile.Text, Folder.Text) Then
                ' GeneralConnection sets PassGo. The loop repeats until the newly created file
                ' accepts a connection or the user cancels, so Create_Tables_Data has a live target.
                PassGo = False : While Not PassGo
                    GeneralConnection(SFile.Text, False)
                    If Not PassGo AndAlso MsgBox(Folder.Text & SFile.Text, MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
                End While
                Create_Tables_Data(False, False)
                ' For engine 0 only the bare file name is stored, with SType 0; engines 1 and 2
                ' store the full path plus extension. Single quotes are doubled so names
                ' containing an apostrophe still form valid SQL text.
                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & Replace(SName.Text, "'", "''") & "', '" & Replace(SFile.Text, "'", "''") & "', False, 0)" : Cmd.ExecuteNonQuery()
                OCn.Close()
                GSQLConnection.Close()
                Me.Cursor = Cursors.Default
                GeneralConnection(DataName, False)
                DialogResult = DialogResult.OK
                Me.Close()
            End If
        ElseIf DatabaseType = 1 Then
            ' JRO's CompactDatabase writes a compacted copy of the template Data.dat from the
            ' startup folder as the new .DAT file, so no tables need to be created for this
            ' engine.
            Dim PDatabase As Object = CreateObject("JRO.JetEngine")
            PDatabase.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" &
                                          Application.StartupPath & "\Data.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")
            PassGo = False : While Not PassGo
                ' Unlike engines 0 and 2, the Access connection is given the full path with
                ' extension.
                GeneralConnection(Folder.Text & SFile.Text & ".DAT", False)
                If Not PassGo AndAlso MsgBox(Folder.Text & SFile.Text & ".DAT", MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
            End While
            Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & Replace(SName.Text, "'", "''") & "', '" & Replace(Folder.Text & SFile.Text, "'", "''") & ".DAT', False, 1)" : Cmd.ExecuteNonQuery()
            OCn.Close()
            AccessConnection.Close()
            Me.Cursor = Cursors.Default
            GeneralConnection(DataName, False)
            DialogResult = DialogResult.OK
            Me.Close()
        ElseIf DatabaseType = 2 Then
            If CreateDatabase(SFile.Text, Folder.Text) Then
                PassGo = False : While PassGo = False
                    GeneralConnection(SFile.Text, False)
                    If Not PassGo AndAlso MsgBox(Folder.Text & SFile.Text, MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
                End While
                Create_Tables_Data(False, False)
                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values ('" & Replace(SName.Text, "'", "''") & "', '" & Replace(Folder.Text & SFile.Text, "'", "''") & ".MDF', False, 2)" : Cmd.ExecuteNonQuery()
                OCn.Close()
                GSQLConnection.Close()
                Me.Cursor = Cursors.Default
                GeneralConnection(DataName, False)
                DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
        ' Reached when CreateDatabase returns False or DatabaseType is none of 0, 1 or 2; only the
        ' registry connection is closed here.
        OCn.Close()
        Me.Cursor = Cursors.Default
        Exit Sub
' Any runtime error in the OK handler lands here; it closes the registry connection and reconnects
' to DataName so the program is not left on a half-made file.
ErrHandler:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_DataBaseAccess(OCn)
        GeneralConnection(DataName, False)
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SFile.TextChanged, PartCode.TextChanged, PartName.TextChanged, SYear.TextChanged, SName.TextChanged
        ' OK stays disabled while any of the five fields is blank or only spaces; every edit to
        ' those fields re-runs this check.
        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Or Trim(PartCode.Text) = "" Or Trim(PartName.Text) = "" Or Trim(SYear.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub


End Class
