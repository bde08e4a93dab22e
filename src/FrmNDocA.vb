' Creates a new data file and registers it, after collecting its name, file, folder, part code,
' part name and year. On load, the form sets captions from the TAccounts09 and LCommand arrays and
' prefills fields from session globals. The folder and file buttons fill Folder and SFile through
' dialogs owned by FrmMain. OK first checks that no file or reachable database has that name, asks
' for confirmation, builds the database in the way DatabaseType selects, and adds a row to the
' Files table in DataBase.Mdb. It then reconnects to DataName. OK stays disabled while any
' required field is blank.
Imports System.Data.OleDb

Public Class FrmNDocA

    ''' <summary>
    ''' Every label caption gets a " : " suffix, while check boxes and buttons take their text
    ''' unchanged. The captions come from TAccounts09 entries 46 to 62 and from LCommand.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAccounts09(46) & " ..."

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

        ' Read_TAccounts(9) is called before C_Labels, which reads TAccounts09.
        Call Read_TAccounts(9)
        Call C_Labels()

        PartCode.Text = Users_PartCode
        PartName.Text = Users_PartName
        ' The default year is one more than the session's Users_Year.
        SYear.Text = Users_Year + 1
        SName.Text = NameData
        ' The default folder ends with a backslash because OK joins Folder.Text and SFile.Text
        ' with no separator.
        Folder.Text = Application.StartupPath & "\Data\"
        SFile.Text = Safe_Datafile(DataName)

        SDate.Value = Now.Date()

        ' Field_KeyPress is attached to every TextBox that GetAllControls returns, not only to the
        ' fields named in this form.
        For Each o As Control In GetAllControls(Me.Controls)
            If TypeOf o Is TextBox Then AddHandler DirectCast(o, TextBox).KeyPress, AddressOf Field_KeyPress
        Next

    End Sub

    Private Sub CmdFolder_Click(sender As Object, e As EventArgs) Handles CmdFolder.Click

        ' Errors from the dialog are ignored, and Folder keeps its current text.
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        ' The ShowDialog result is not checked, so a non-empty SelectedPath is applied even if the
        ' dialog was dismissed.
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' A trailing backslash is added only when one is missing. For example, "D:\Books"
            ' becomes "D:\Books\", but a drive root such as "D:\" is kept as it is.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If

    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click

        On Error Resume Next
        ' DatabaseType 0 and 2 both browse for .MDF files and type 1 browses for .DAT files. Any
        ' other value keeps whatever filter the shared dialog already had.
        If DatabaseType = 0 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
        ElseIf DatabaseType = 1 Then
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
        ElseIf DatabaseType = 2 Then
            FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
        End If
        ' Clearing FileName makes SafeFileName empty when the dialog is dismissed, so the fields
        ' below stay unchanged.
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            ' The last four characters are dropped as the extension, so "Sales.mdf" gives "SALES".
            ' Folder is the full path minus that file name, so "C:\Data\Sales.mdf" gives
            ' "C:\DATA\", which keeps the trailing backslash.
            SFile.Text = UCase(Mid(FrmMain.OpenFileDialog1.SafeFileName, 1, Len(FrmMain.OpenFileDialog1.SafeFileName) - 4))
            Folder.Text = UCase(Mid(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        End If

    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        ' Cancel reports DialogResult.No, not DialogResult.Cancel.
        Me.DialogResult = System.Windows.Forms.DialogResult.No
        Me.Close()

    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        On Error GoTo ErrHandler
        Me.Cursor = Cursors.WaitCursor

        ' Type 1 looks for an existing .DAT file and every other type looks for an .MDF file. Dir
        ' returns an empty string when nothing matches.
        If DatabaseType = 1 Then
            If Dir(Folder.Text & SFile.Text & ".DAT") <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

        Else
            If Dir(Folder.Text & SFile.Text & ".MDF") <> "" Then
                MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        ' A successful connection to SFile.Text sets PassGo, and that is treated as "name already
        ' in use". In that case the connection is switched back to DataName before leaving.
        GeneralConnection(SFile.Text, False)

        If PassGo = True Then
            MsgBox(LMessage(26), MsgBoxStyle.Exclamation, STitle)
            GeneralConnection(DataName, False)
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Answering No skips all creation and goes straight to the cursor reset at the end.
        If MsgBox(LMessage(27), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then

            ' OCn points at DataBase.Mdb, whose Files table receives the registration row in each
            ' branch through Cmd.
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = OCn
            Cmd.CommandType = CommandType.Text

            If DatabaseType = 0 Then
                If CreateDatabase(SFile.Text, Folder.Text) = True Then

                    PassGo = False
                    ' Retries until the new database accepts a connection or the user cancels;
                    ' tables are only created after that.
                    Do While PassGo = False : GeneralConnection(SFile.Text, False)
                        If PassGo = False AndAlso MsgBox(Folder.Text & SFile.Text, MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
                    Loop
                    ' Tables are created on the new database's connection, which the loop above
                    ' has just made current.
                    Create_Tables_Data(False, False)

                    ' SType records the database type (0 here). For type 0, FileName stores only
                    ' the bare name, while types 1 and 2 store the full path with its extension.
                    Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 0)"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                    Cmd.Parameters.AddWithValue("@FileName", SFile.Text)
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()

                    ' Both the register connection and the new database's connection are closed
                    ' before switching back to DataName.
                    OCn.Close()
                    GSQLConnection.Close()
                    Me.Cursor = Cursors.Default
                    GeneralConnection(DataName, False)
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()

                End If
            ElseIf DatabaseType = 1 Then
                Dim TDatabase As Object
                ' The new .DAT file is a compacted copy of Data.dat from the startup folder, made
                ' with the late-bound JRO engine. This branch does not call Create_Tables_Data.
                TDatabase = CreateObject("JRO.JetEngine")

                TDatabase.CompactDatabase("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Data.dat", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Folder.Text & SFile.Text & ".DAT")

                PassGo = False
                ' This branch has no cancel prompt, so it keeps calling GeneralConnection until
                ' PassGo becomes True.
                Do While PassGo = False : GeneralConnection(Folder.Text & SFile.Text & ".DAT", False) : Loop

                Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 1)"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                Cmd.Parameters.AddWithValue("@FileName", Folder.Text & SFile.Text & ".DAT")
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()

                OCn.Close()
                AccessConnection.Close()
                Me.Cursor = Cursors.Default
                GeneralConnection(DataName, False)
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()

            ElseIf DatabaseType = 2 Then

                If CreateDatabase(SFile.Text, Folder.Text) = True Then

                    PassGo = False
                    Do While PassGo = False : GeneralConnection(SFile.Text, False)
                        If PassGo = False AndAlso MsgBox(Folder.Text & SFile.Text, MsgBoxStyle.RetryCancel + MsgBoxStyle.Exclamation, STitle) = MsgBoxResult.Cancel Then OCn.Close() : GeneralConnection(DataName, False) : Me.Cursor = Cursors.Default : Exit Sub
                    Loop
                    Create_Tables_Data(False, False)

                    Cmd.CommandText = "INSERT INTO [Files] ([DataName], [FileName], [Type], [SType]) Values (?, ?, False, 2)"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@DataName", SName.Text)
                    Cmd.Parameters.AddWithValue("@FileName", Folder.Text & SFile.Text & ".MDF")
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()

                    OCn.Close()
                    GSQLConnection.Close()
                    Me.Cursor = Cursors.Default
                    GeneralConnection(DataName, False)
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Me.Close()

                End If
            End If
            ' This line is also reached after the successful branches, because Me.Close does not
            ' leave the sub. It is reached as well when CreateDatabase returns False.
            OCn.Close()

        End If

        Me.Cursor = Cursors.Default
        Exit Sub

' On any error, the cursor is restored, the message is shown, the register connection is closed
' and the session returns to DataName.
ErrHandler:
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_DataBaseAccess(OCn)
        GeneralConnection(DataName, False)

    End Sub

    ''' <summary>
    ''' One handler serves all five required fields, and OK is enabled only when none of them is
    ''' blank after trimming.
    ''' </summary>
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SFile.TextChanged, PartCode.TextChanged, PartName.TextChanged, SYear.TextChanged

        If Trim(SName.Text) = "" Or Trim(SFile.Text) = "" Or Trim(PartCode.Text) = "" Or
            Trim(PartName.Text) = "" Or Trim(SYear.Text) = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If

    End Sub

End Class
