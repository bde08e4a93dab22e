Imports System.Data.OleDb
Public Class FrmOpenA
    ''' <summary>
    ''' Copies caption strings from TAdditional11 and LCommand onto the form and its buttons.
    ''' Me_Load calls Read_TAdditional(11) just before this.
    ''' </summary>
    Private Sub C_Labels()
        Me.Text = TAdditional11(0)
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
    ''' DataSet1 and DataRc last as long as the form does. Ref_Flex clears DataSet1 and replaces
    ''' DataRc on each reload.
    ''' </summary>
    Dim DataSet1 As DataSet = New DataSet()
    Dim DataRc As OleDbDataAdapter = New OleDbDataAdapter()
    ''' <summary>
    ''' Reloads the [Files] rows whose SType equals DatabaseType into DG, then sets which buttons
    ''' are enabled. Under On Error Resume Next, a failing line is skipped and the rest still runs.
    ''' </summary>
    Private Sub Ref_Flex()
        On Error Resume Next
        ' DG is detached from its previous binding before DataSet1 is cleared, so the refill and
        ' rebinding start unbound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        DataSet1.Clear()
        ' The connection stays open only for Fill and is closed before binding. DataSet1 keeps the
        ' rows without it.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        DataRc = New OleDbDataAdapter("Select * From [Files] Where [SType] = " & DatabaseType, OCn)
        DataRc.Fill(DataSet1, "Files")
        Close_DataBaseAccess(OCn)
        DG.DataSource = DataSet1
        DG.DataMember = "Files"
        ' Columns are addressed by position. Column 0 holds the Id used by the UPDATE and DELETE
        ' statements below. Column 1 is the display name, column 2 the file name passed to
        ' GeneralConnection, and column 3 the Type flag.
        DG.Columns(0).Visible = False
        DG.Columns(4).Visible = False
        DG.Columns(1).HeaderText = TAdditional11(6)
        DG.Columns(2).HeaderText = TAdditional11(7)
        DG.Columns(3).HeaderText = TAdditional11(8)
        DG.Columns(1).Width = 260
        DG.Columns(3).Width = 70
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(1).ReadOnly = True
        DG.Columns(2).ReadOnly = True
        ' Only column 3 is editable. DG_DoubleClick toggles it and writes it back.
        DG.Columns(3).ReadOnly = False
        DG.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' When rows exist, New and Delete depend on Users_CheckL(169). When there are none, New is
        ' always enabled so a first entry can be created.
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
        ' CmdServer shows only for DatabaseType 0, the same type for which CmdEdit uses
        ' FrmLServer.
        If DatabaseType = 0 Then
            CmdServer.Visible = True
        Else
            CmdServer.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the database of the current row. It stores column 1 in NameData and column 2 in
    ''' DataName, connects through GeneralConnection, then applies the demo limit and the FrmPassA
    ''' dialog. Every failure clears DataName and His_DataName.
    ''' </summary>
    Private Sub Open_Database()
        If DG.RowCount > 0 Then
            DG.Focus()
            NameData = DG(1, DG.CurrentRow.Index).Value
            DataName = DG(2, DG.CurrentRow.Index).Value
            GeneralConnection(DataName, True)
            ' PassGo is shared state. GeneralConnection, the demo check and FrmPassA each leave
            ' their result in it, and the branches below read it in that order.
            If PassGo = True Then
                If IsDemo = True Then
                    Dim ADOR5 As DataTable = New DataTable
                    Read_To_DataTable("SELECT * FROM ACC_D", ADOR5)
                    ' In demo mode, more than 100 rows in ACC_D blocks opening. For example, 101
                    ' rows sets PassGo False and shows LMessage(1), while exactly 100 rows passes.
                    If ADOR5.Rows.Count > 100 Then
                        PassGo = False
                    Else
                        PassGo = True
                    End If
                    ADOR5.Clear()
                End If
                If PassGo = True Then
                    FrmPassA.ShowDialog(Me)
                    ' PassGo is read again after FrmPassA closes. False clears the names and
                    ' closes the four connection objects.
                    If PassGo = False Then
                        DataName = ""
                        His_DataName = ""
                        GSQLConnection.Close()
                        His_GSQLConnection.Close()
                        AccessConnection.Close()
                        His_AccessConnection.Close()
                    Else
                        ' On success, Backup_Dealy runs and the form closes with DataName still
                        ' set.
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
                DataName = ""
                His_DataName = ""
            End If
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAdditional(11)

        C_Labels()
        ' Setting an option here can raise Option1_CheckedChanged, which saves DatabaseType and
        ' calls Ref_Flex before the Ref_Flex call below.
        If DatabaseType = 0 Then
            Option1.Checked = True
        ElseIf DatabaseType = 1 Then
            Option2.Checked = True
        ElseIf DatabaseType = 2 Then
            Option3.Checked = True
        End If
        Ref_Flex()
    End Sub

    ''' <summary>
    ''' What a double-click does depends on the column. Column 1 renames the entry through an
    ''' InputBox, column 3 flips the Type flag, and other columns do nothing.
    ''' </summary>
    Private Sub DG_DoubleClick(sender As Object, e As EventArgs) Handles DG.DoubleClick
        Dim DataNames As String
        If DG.RowCount > 0 AndAlso DG.CurrentCell.ColumnIndex = 1 Then
            DataNames = DG(1, DG.CurrentRow.Index).Value
            DataNames = InputBox(LMessage(4), STitle, DataNames)
            ' An empty InputBox result, including Cancel, leaves the record unchanged.
            If DataNames <> "" Then
                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
                Cmd.Connection = OCn
                Cmd.CommandText = "UPDATE [Files] SET DataName = ? Where [Id] = ?"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@DataName", DataNames)
                Cmd.Parameters.AddWithValue("@Id", DG(0, DG.CurrentRow.Index).Value)
                Cmd.ExecuteNonQuery()
                Cmd.Parameters.Clear()
                Close_DataBaseAccess(OCn)
                ' The cell is updated in place after the UPDATE, so no Ref_Flex reload is needed.
                DG(1, DG.CurrentRow.Index).Value = DataNames
            End If
        ElseIf DG.RowCount > 0 AndAlso DG.CurrentCell.ColumnIndex = 3 Then
            ' The cell value is treated as a Boolean, and the new value is concatenated into the
            ' SQL text.
            If DG(3, DG.CurrentRow.Index).Value Then
                DG(3, DG.CurrentRow.Index).Value = False
            Else
                DG(3, DG.CurrentRow.Index).Value = True
            End If
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = OCn
            Cmd.CommandText = "UPDATE [Files] SET [Type] = " & DG(3, DG.CurrentRow.Index).Value & " Where [Id] = " & DG(0, DG.CurrentRow.Index).Value
            Cmd.ExecuteNonQuery()
            Close_DataBaseAccess(OCn)
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress keeps the Enter key from being processed further by DG before
            ' Open_Database reads the current row.
            e.SuppressKeyPress = True
            Open_Database()
        End If
    End Sub

    Private Sub CmdHistory_Click(sender As Object, e As EventArgs) Handles CmdHistory.Click
        FrmNewH.ShowDialog(Me)
    End Sub

    Private Sub CmdServer_Click(sender As Object, e As EventArgs) Handles CmdServer.Click
        FrmServer.ShowDialog(Me)
        ' Clearing DataName after the dialog discards any value left in it.
        DataName = ""
    End Sub

    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        DG.Focus()
        Open_Database()
    End Sub

    ''' <summary>
    ''' Changes the file reference in column 2 of the current row. Type 0 takes the name from
    ''' FrmLServer.List1, while types 1 and 2 pick a .DAT or .MDF file. The upper-cased name is
    ''' saved, and DataName is used only as a temporary and cleared at the end.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If DatabaseType = 0 Then
            If FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                DataName = UCase(FrmLServer.List1.Text)
                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
                Cmd.Connection = OCn
                Cmd.CommandText = "UPDATE [Files] SET FileName = ? Where [Id] = ?"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@FileName", DataName)
                Cmd.Parameters.AddWithValue("@Id", DG(0, DG.CurrentRow.Index).Value)
                ' Err is cleared just before ExecuteNonQuery so that, under On Error Resume Next,
                ' Err.Number reflects only this statement. The cell changes only if the UPDATE
                ' raised no error.
                Err.Clear()
                Cmd.ExecuteNonQuery()
                If Err.Number = 0 Then DG(2, DG.CurrentRow.Index).Value = DataName
                Cmd.Parameters.Clear()
                Close_DataBaseAccess(OCn)
            End If
        Else
            If DatabaseType = 1 Then
                FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            Else
                FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
            End If
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            ' A cancelled dialog leaves SafeFileName empty, so nothing is written.
            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
                DataName = UCase(FrmMain.OpenFileDialog1.FileName)
                PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
                Cmd.Connection = OCn
                Cmd.CommandText = "UPDATE [Files] SET FileName = ? Where [Id] = ?"
                Cmd.Parameters.Clear()
                Cmd.Parameters.AddWithValue("@FileName", DataName)
                Cmd.Parameters.AddWithValue("@Id", DG(0, DG.CurrentRow.Index).Value)
                Err.Clear()
                Cmd.ExecuteNonQuery()
                If Err.Number = 0 Then DG(2, DG.CurrentRow.Index).Value = DataName
                Cmd.Parameters.Clear()
                Close_DataBaseAccess(OCn)
            End If
        End If
        DataName = ""
    End Sub

    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        FrmNewA.ShowDialog(Me)
        DataName = ""
        Ref_Flex()
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        On Error Resume Next
        ' Res is asked first and only decides whether DropDatabase also runs for each selected
        ' row's file. The second question confirms removing the records, and No there cancels
        ' both.
        Dim Res As MsgBoxResult = MsgBox(LMessage(182), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            GetConnection()
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            Cmd.Connection = OCn
            For Each s As DataGridViewRow In DG.SelectedRows
                If Res = MsgBoxResult.Yes Then
                    ' If dropping a database fails, the loop stops, so that row and any later rows
                    ' keep their records.
                    If DropDatabase(DG(2, s.Index).Value) = False Then
                        MsgBox(LMessage(183), MsgBoxStyle.Exclamation, STitle)
                        Exit For
                    End If
                End If
                Cmd.CommandText = "Delete From [Files] Where [Id] = " & DG(0, s.Index).Value
                Err.Clear()
                Cmd.ExecuteNonQuery()
                ' A row leaves DG only when its DELETE raised no error.
                If Err.Number = 0 Then DG.Rows.RemoveAt(s.Index)
            Next
            Close_DataBaseAccess(OCn)
            DataName = ""
        End If
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        DataName = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles all three options. Unchecking one option also raises CheckedChanged, so the save and
    ''' reload can run more than once per switch.
    ''' </summary>
    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged
        If Option1.Checked = True Then
            DatabaseType = 0
        ElseIf Option2.Checked = True Then
            DatabaseType = 1
        ElseIf Option3.Checked = True Then
            DatabaseType = 2
        End If
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.Connection = OCn
        ' There is no WHERE clause, so every row of ConnectionToServer receives the new SType
        ' before DG is reloaded for that type.
        Cmd.CommandText = "UPDATE ConnectionToServer SET [SType] = " & DatabaseType
        Cmd.ExecuteNonQuery()
        OCn.Close()
        Ref_Flex()
    End Sub
End Class
