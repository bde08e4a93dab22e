' Lists the databases registered in the local DataBase.Mdb catalog table [Files] for the selected
' storage type, and lets the user open, rename, relink, add or delete entries. Ref_Flex reloads
' the grid from that catalog and sets which buttons are enabled. Each catalog edit opens OCn, runs
' one SQL statement through the shared Cmd, then closes the connection. Opening a row goes through
' Open_Database, which fills the shared NameData and DataName, connects with GeneralConnection and
' shows the password form. The shared PassGo flag carries success from one of these steps to the
' next, and most handlers reset DataName to empty afterwards.
Imports System.Data.OleDb

Public Class FrmOpenE
    ''' <summary>
    ''' The grid binds to the "Files" table in this DataSet. Ref_Flex clears and refills it in place
    ''' rather than creating a new DataSet.
    ''' </summary>
    Dim DataSet1 As New DataSet()
    Dim DataRc As New OleDb.OleDbDataAdapter
    Private Sub C_Labels()
        ' Me_Load calls Read_TAdditional(11) before this, so the captions are read only after that
        ' call.
        Me.Text = TAdditional11(0) '"Database List ..."
        Label1.Text = TAdditional11(1)
        CmdServer.Text = TAdditional11(2)
        Option1.Text = TAdditional11(3)
        Option2.Text = TAdditional11(4)
        Option3.Text = TAdditional11(5)
        CmdHistory.Text = TAdditional11(36)
        CmdOk.Text = LCommand(69)
        CmdEdit.Text = LCommand(50)
        CmdNew.Text = LCommand(70)
        CmdDel.Text = LCommand(4)
        CmdCancel.Text = LCommand(9)
    End Sub
    ''' <summary>
    ''' Because of On Error Resume Next, a failed open or query leaves the grid empty instead of
    ''' raising. The button block still runs, so in that case only New stays enabled.
    ''' </summary>
    Private Sub Ref_Flex()
        On Error Resume Next
        ' The grid is unbound before DataSet1 is cleared and refilled, then rebound below.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataSet1.Clear()
        ' The catalog is open only for the Fill, so the grid works on a disconnected copy.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
        ' DatabaseType is the number 0, 1 or 2 set by the option buttons, so the text becomes, for
        ' example, "Where [SType] = 1".
        DataRc = New OleDb.OleDbDataAdapter("Select * From [Files] Where [SType] = " & DatabaseType, OCn)
        DataRc.Fill(DataSet1, "Files")
        Close_DataBaseAccess(OCn)
        DG.DataSource = DataSet1
        DG.DataMember = "Files"
        ' The code relies on these column positions: 0 is the Id used in every WHERE clause, 1 is
        ' DataName (the display name), 2 is FileName (the file or server database name) and 3 is
        ' the Type flag.
        DG.Columns(0).Visible = False
        DG.Columns(4).Visible = False
        DG.Columns(1).HeaderText = TAdditional11(6)
        DG.Columns(2).HeaderText = TAdditional11(7)
        DG.Columns(3).HeaderText = TAdditional11(8)
        DG.Columns(1).Width = 260
        DG.Columns(3).Width = 70
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Names can change only through DG_DoubleClick and CmdEdit, which also write the change to
        ' the catalog.
        DG.Columns(1).ReadOnly = True
        DG.Columns(2).ReadOnly = True
        DG.Columns(3).ReadOnly = False
        DG.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The user right 169 applies only when rows exist. An empty list always allows New.
        If DG.RowCount > 0 Then
            CmdOk.Enabled = True
            CmdEdit.Enabled = True
            CmdNew.Enabled = Users_CheckL(169)
            CmdDel.Enabled = Users_CheckL(169)
        Else
            CmdOk.Enabled = False
            CmdEdit.Enabled = False
            CmdNew.Enabled = True
            CmdDel.Enabled = False
        End If
        DG.Focus()
        ' The server settings button appears only for type 0.
        If DatabaseType = 0 Then
            CmdServer.Visible = True
        Else
            CmdServer.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Works on the current grid row. GeneralConnection sets PassGo; in demo mode a row count check
    ''' can override it; then FrmPassE runs, and PassGo after that dialog decides the outcome. On
    ''' failure all four connections are closed and the names are cleared. On success, Backup_Dealy
    ''' runs and the form closes.
    ''' </summary>
    Private Sub Open_Database()
        If DG.RowCount > 0 Then
            DG.Focus()
            NameData = DG(1, DG.CurrentRow.Index).Value
            DataName = DG(2, DG.CurrentRow.Index).Value
            GeneralConnection(DataName, True)
            If PassGo = True Then
                If IsDemo = True Then
                    Dim dtD11 As New DataTable
                    Read_To_DataTable("SELECT * FROM ACC_D", dtD11)
                    ' For example, 101 rows in ACC_D sets PassGo False, so LMessage(1) is shown
                    ' and the connections are closed.
                    If dtD11.Rows.Count > 100 Then
                        PassGo = False
                    Else
                        PassGo = True
                    End If
                    dtD11.Clear()
                End If
                If PassGo = True Then
                    FrmPassE.ShowDialog(Me)
                    If PassGo = False Then
                        DataName = ""
                        His_DataName = ""
                        GSQLConnection.Close()
                        His_GSQLConnection.Close()
                        AccessConnection.Close()
                        His_AccessConnection.Close()
                    Else
                        Backup_Dealy()
                        Me.Close()
                    End If
                Else
                    MsgBox(LMessage(1), MsgBoxStyle.Exclamation, STitle)
                    DataName = ""
                    His_DataName = ""
                    GSQLConnection.Close()
                    His_GSQLConnection.Close()
                    AccessConnection.Close()
                    His_AccessConnection.Close()
                End If
            Else
                ' The connection failed at GeneralConnection, so only the names are cleared here.
                DataName = ""
                His_DataName = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' Setting Option1 or Option2 may raise Option1_CheckedChanged, which also saves the type and
    ''' calls Ref_Flex.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAdditional(11)
        C_Labels()
        If DatabaseType = 0 Then
            Option1.Checked = True
        ElseIf DatabaseType = 1 Then
            Option2.Checked = True
        ElseIf DatabaseType = 2 Then
            Option3.Checked = True
        End If
        Ref_Flex()
    End Sub
    Private Sub DG_DoubleClick(sender As Object, e As EventArgs) Handles DG.DoubleClick
        Dim Name As String
        ' A double-click on column 1 renames the entry, and a double-click on column 3 toggles its
        ' Type flag. Other columns do nothing.
        If DG.RowCount > 0 AndAlso DG.CurrentCell.ColumnIndex = 1 Then
            Name = DG(1, DG.CurrentRow.Index).Value
            Name = InputBox(LMessage(4), STitle, Name)
            ' InputBox returns "" on Cancel, so cancelling leaves the name unchanged.
            If Name <> "" Then
                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
                Cmd.Connection = OCn
                ' Apostrophes are doubled, so a name such as O'Neil is stored through the literal
                ' 'O''Neil'.
                Cmd.CommandText = "UPDATE [Files] SET DataName = '" & Replace(Name, "'", "''") & "' Where [Id] = " & DG(0, DG.CurrentRow.Index).Value
                Cmd.ExecuteNonQuery()
                Close_DataBaseAccess(OCn)
                DG(1, DG.CurrentRow.Index).Value = Name
            End If
        ElseIf DG.RowCount > 0 AndAlso DG.CurrentCell.ColumnIndex = 3 Then
            ' The cell is flipped first, and its new Boolean value is then concatenated into the
            ' UPDATE as True or False.
            If CBool(DG(3, DG.CurrentRow.Index).Value) Then
                DG(3, DG.CurrentRow.Index).Value = False
            Else
                DG(3, DG.CurrentRow.Index).Value = True
            End If
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
            Cmd.Connection = OCn
            Cmd.CommandText = "UPDATE [Files] SET [Type] = " & DG(3, DG.CurrentRow.Index).Value & " Where [Id] = " & DG(0, DG.CurrentRow.Index).Value
            Cmd.ExecuteNonQuery()
            Close_DataBaseAccess(OCn)
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid from moving down a row, so the row that opens is
            ' the one selected.
            e.SuppressKeyPress = True
            Open_Database()
        End If
    End Sub
    Private Sub CmdHistory_Click(sender As Object, e As EventArgs) Handles CmdHistory.Click
        FrmNewH.ShowDialog(Me)
    End Sub
    Private Sub CmdServer_Click(sender As Object, e As EventArgs) Handles CmdServer.Click
        FrmServer.ShowDialog(Me)
        DataName = ""
    End Sub
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        DG.Focus()
        Open_Database()
    End Sub
    ''' <summary>
    ''' Relinks the current row to another database. For type 0, the database is chosen from the
    ''' FrmLServer list. For other types, it is a .DAT file (type 1) or an .MDF file (type 2).
    ''' DataName is used only as a temporary here and is cleared at the end.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If DatabaseType = 0 Then
            If FrmLServer.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                DataName = UCase(FrmLServer.List1.Text)
                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
                Cmd.Connection = OCn
                Cmd.CommandText = "UPDATE [Files] SET FileName = '" & Replace(DataName, "'", "''") & "' Where [Id] = " & DG(0, DG.CurrentRow.Index).Value
                Err.Clear()
                Cmd.ExecuteNonQuery()
                ' With On Error Resume Next active, the grid cell changes only when the catalog
                ' UPDATE raised no error.
                If Err.Number = 0 Then DG(2, DG.CurrentRow.Index).Value = DataName
                Close_DataBaseAccess(OCn)
            End If
        Else
            If DatabaseType = 1 Then
                FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            Else
                FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
            End If
            ' Clearing FileName first means SafeFileName is empty after a cancelled dialog, so
            ' nothing is saved.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath + "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                DataName = UCase(FrmMain.OpenFileDialog1.FileName)
                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
                Cmd.Connection = OCn
                Cmd.CommandText = "UPDATE [Files] SET FileName = '" & Replace(DataName, "'", "''") & "' Where [Id] = " & DG(0, DG.CurrentRow.Index).Value
                Err.Clear()
                Cmd.ExecuteNonQuery()
                If Err.Number = 0 Then DG(2, DG.CurrentRow.Index).Value = DataName
                Close_DataBaseAccess(OCn)
            End If
        End If
        DataName = ""
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        FrmNewE.ShowDialog(Me)
        DataName = ""
        Ref_Flex()
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        On Error Resume Next
        ' The first answer, asked once, decides whether DropDatabase also removes each selected
        ' database. The second prompt confirms the catalog deletion.
        Dim ResultM As MsgBoxResult = MsgBox(LMessage(182), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            GetConnection()
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
            Cmd.Connection = OCn
            For Each Row As DataGridViewRow In DG.SelectedRows
                If ResultM = MsgBoxResult.Yes Then
                    ' If a drop fails, the loop stops, and that row and any rows after it stay in
                    ' the catalog.
                    If DropDatabase(DG(2, Row.Index).Value) = False Then
                        MsgBox(LMessage(183), MsgBoxStyle.Exclamation, STitle)
                        Exit For
                    End If
                End If
                Cmd.CommandText = "Delete From [Files] Where [Id] = " & DG(0, Row.Index).Value
                Err.Clear()
                Cmd.ExecuteNonQuery()
                ' A grid row is removed only when its catalog DELETE succeeded.
                If Err.Number = 0 Then DG.Rows.RemoveAt(Row.Index)
            Next
            Close_DataBaseAccess(OCn)
            DataName = ""
        End If
    End Sub
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        DataName = ""
        Me.Close()
    End Sub
    ''' <summary>
    ''' Maps the checked option to DatabaseType 0, 1 or 2. Because the UPDATE has no WHERE clause,
    ''' it writes the type to every row of ConnectionToServer. Ref_Flex then lists the databases of
    ''' the new type.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged
        If Option1.Checked = True Then
            DatabaseType = 0
        ElseIf Option2.Checked = True Then
            DatabaseType = 1
        ElseIf Option3.Checked = True Then
            DatabaseType = 2
        End If
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
        Cmd.Connection = OCn
        Cmd.CommandText = "UPDATE ConnectionToServer SET [SType] = " & DatabaseType
        Cmd.ExecuteNonQuery()
        OCn.Close()
        Ref_Flex()
    End Sub
End Class
