' Lets the user pick a row from the PartList table in an Access database, a sync time and a server
' option, and runs a synchronization either on demand or once from a timer. On load, the labels
' and saved settings are applied, then Flex_Ref refills the grid and the two combo boxes from
' PartList. Every later change to a combo or the checkbox calls S_Enabled and Auto_Save. Auto_Save
' writes the choices to ConnectionHistory, to shared variables and to the registry. The Is_SP flag
' stays False while controls are filled by code, so those fills do not trigger saves.
Imports System.Data.OleDb

Public Class FrmSycEA
    ''' <summary>
    ''' Used only by the timer path, to pick a random display time and height for the result toast.
    ''' </summary>
    Private rng As New Random()
    Private DS As New DataSet
    Private DT1 As New DataTable
    ''' <summary>
    ''' Read from the registry in Flex_Ref and replaced in Auto_Save by the selected PartList row's
    ''' Folder. While it is empty, CmdOk stays disabled.
    ''' </summary>
    Dim Folder As String = ""
    ''' <summary>
    ''' Change-event guard: True only after the form has finished loading its values, so that
    ''' programmatic Text and index changes do not call Auto_Save.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim AAdapt As New OleDbDataAdapter
    ''' <summary>
    ''' Looks up Folder for the chosen PartCode, copies the selections into the shared Syc_* and
    ''' ServerSycVer variables, writes them to ConnectionHistory and stores Folder in the registry.
    ''' </summary>
    Private Sub Auto_Save()
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
        Cmd.CommandText = "SELECT * FROM PartList Where PartCode = ?"
        Cmd.Parameters.Clear()
        Cmd.Parameters.AddWithValue("@PartCode", PartCode.Text)
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        Cmd.Parameters.Clear()
        DR.Read()
        ' When no PartList row matches the code, Folder keeps its previous value rather than being
        ' cleared.
        If DR.HasRows Then
            Folder = DR("Folder")
        End If
        DR.Close()
        ServerSycVer = Server_SycVer.Checked
        Syc_PartCode = PartCode.Text
        Syc_PartName = PartName.Text

        ' There is no WHERE clause, so every ConnectionHistory row gets these values. OleDb
        ' parameters are positional, so the AddWithValue order must match the order of the
        ' question marks.
        Cmd.CommandText = "UPDATE ConnectionHistory SET [SycVer] = ?, [PartName] = ?, [PartCode] = ?, [SycTime] = ?"
        Cmd.Parameters.Clear()
        Cmd.Parameters.AddWithValue("@SycVer", ServerSycVer)
        Cmd.Parameters.AddWithValue("@PartName", PartName.Text)
        Cmd.Parameters.AddWithValue("@PartCode", PartCode.Text)
        Cmd.Parameters.AddWithValue("@SycTime", STime.Text)
        Cmd.ExecuteNonQuery()
        Cmd.Parameters.Clear()
        OCn.Close()

        Syc_Time = STime.Text

        ' Flex_Ref reads this value back under the same key path built from STitle.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Folder", Folder)
    End Sub
    ''' <summary>
    ''' CmdOk is enabled only when the code text, the name text and Folder are all non-empty. The
    ''' new, delete and option controls simply follow SAMER22.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If PartCode.Text <> "" And PartName.Text <> "" Then
            CmdOk.Enabled = True
        Else
            CmdOk.Enabled = False
        End If

        If Folder = "" Then
            CmdOk.Enabled = False
        End If

        CmdDel.Enabled = SAMER22
        CmdNew.Enabled = SAMER22
        GroupBox1.Enabled = SAMER22
    End Sub
    ''' <summary>
    ''' Rebinds the grid to a fresh PartList query ordered by Id and fills both combo boxes from the
    ''' same rows. Is_SP is False for the whole refill, so no handler saves partial state.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Is_SP = False

        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        AAdapt = New OleDbDataAdapter("SELECT [Id], [PartCode], [PartName], [Export], [Import], [Folder], [Email] FROM [PartList] Order By [Id]", OCn)

        ' Cleared first so that Fill does not append rows to the previous contents.
        DT1.Clear()
        AAdapt.Fill(DT1)
        DG.DataSource = DT1

        ' Column indexes follow the SELECT list: 0 is Id and 6 is Email, and both are hidden.
        DG.Columns(1).HeaderText = TAdditional05(64)
        DG.Columns(2).HeaderText = TAdditional05(65)
        DG.Columns(3).HeaderText = TAdditional05(68)
        DG.Columns(4).HeaderText = TAdditional05(67)
        DG.Columns(5).HeaderText = TAdditional05(69)
        DG.Columns(6).HeaderText = TAdditional05(70)

        DG.Columns(0).Visible = False
        DG.Columns(6).Visible = False

        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 55
        DG.Columns(4).Width = 55
        DG.Columns(5).Width = 400
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        PartCode.Items.Clear()
        PartName.Items.Clear()

        ' Both combos are filled in the same row order, so index N in PartCode and index N in
        ' PartName belong to one row. The SelectedIndexChanged handlers depend on this.
        For I As Integer = 0 To DT1.Rows.Count - 1
            PartCode.Items.Add(DT1.Rows(I).Item("PartCode"))
            PartName.Items.Add(DT1.Rows(I).Item("PartName"))
        Next

        Folder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Folder", "")

        ' Restores the last saved selection while Is_SP is still False, so this does not trigger
        ' Auto_Save.
        PartCode.Text = Syc_PartCode
        PartName.Text = Syc_PartName

        S_Enabled()

        Is_SP = True
        OCn.Close()
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives the grid yellow rows alternating with white rows.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' A T_NumRec of 0 is passed to FrmSycEN here, while the double-click and Enter handlers
        ' pass the selected Id. The grid is reloaded only if Is_Save(0) comes back True.
        Dim js As New FrmSycEN
        T_NumRec = 0
        Is_Save(0) = False
        js.ShowDialog(Me)
        If Is_Save(0) = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        On Error Resume Next
        ' Asks for confirmation only when Users_Check(1) is True; otherwise deletion goes ahead
        ' straight away.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")
            For Each SelRow As DataGridViewRow In DG.SelectedRows
                ' Rows with Id 1 or lower are refused with a message. Other Ids are deleted from
                ' both PartList and Reference.
                If DG.Item(0, SelRow.Index).Value > 1 Then
                    ' Under On Error Resume Next, clearing here lets Err.Number reflect only this
                    ' row's two deletes.
                    Err.Clear()
                    Cmd.CommandText = "Delete From PartList Where Id = ?"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@Id", DG.Item(0, SelRow.Index).Value)
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()

                    Cmd.CommandText = "Delete From Reference Where Id = ?"
                    Cmd.Parameters.Clear()
                    Cmd.Parameters.AddWithValue("@Id", DG.Item(0, SelRow.Index).Value)
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                    Cmd.Parameters.Clear()
                    If Err.Number = 0 Then
                        DG.Rows.RemoveAt(SelRow.Index)
                    Else
                        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                    End If
                Else
                    MsgBox(LMessage(209), MsgBoxStyle.Exclamation, STitle)
                End If
            Next
            OCn.Close()

            S_Enabled()
        End If
    End Sub
    Private Sub CmdOk_Click(sender As Object, e As EventArgs) Handles CmdOk.Click
        On Error Resume Next
        ' Synchronization is blocked with a message when Check_Sync or Check_Net returns True.
        If Check_Sync(False) = True Then
            MessageBox.Show(LMessage(213), STitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If

        If Check_Net(False) = True Then
            MessageBox.Show(LMessage(214), STitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        If MsgBox(LMessage(210), MsgBoxStyle.Question + vbYesNo, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Call Open_Sync()
            Me.Enabled = False
            FrmMain.Bar1.Visible = True
            Synchroniztion_Now = True
            ' The success message appears only when Synchroniztion returns True. The cleanup below
            ' runs either way and then closes the form.
            If Synchroniztion(True) = True Then
                Me.Cursor = Cursors.Default
                MessageBox.Show(LMessage(211), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            FrmMain.Bar1.Visible = False
            FrmMain.SP7.Text = NameData
            Me.Cursor = Cursors.Default
            Call Close_Sync()
            Synchroniztion_Now = False
            Me.Enabled = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Disabled first, so the tick does its work once. If either check returns True, nothing
        ' runs and the form stays open with the timer off.
        Timer1.Enabled = False
        If Check_Sync(False) = False And Check_Net(False) = False Then
            Cursor = Cursors.WaitCursor
            Call Open_Sync()
            Me.Enabled = False
            FrmMain.Bar1.Visible = True
            Synchroniztion_Now = True
            If Synchroniztion(False) = True Then
                ' Random.Next excludes its upper bound, so the toast gets a value from 2000 to
                ' 9999 and a height from 50 to 199.
                Dim Toast = New ToastForm(Me.rng.Next(2000, 10000), "Synchronization Successful")
                Toast.Height = Me.rng.Next(50, 200)
                Toast.Show()

            Else
                Dim Toast = New ToastForm(Me.rng.Next(2000, 10000), "An Error Occurred During Synchronization")
                Toast.Height = Me.rng.Next(50, 200)
                Toast.Show()
            End If
            FrmMain.Bar1.Visible = False
            FrmMain.SP7.Text = NameData
            Me.Cursor = Cursors.Default
            Call Close_Sync()
            Synchroniztion_Now = False
            Me.Enabled = True
            Me.Close()
        End If
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
            Exit Sub
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Timer1.Enabled = False
        Call Read_TAdditional(5)
        Text = TAdditional05(50) & " ..."
        Label5.Text = TAdditional05(64) & " : "
        Label6.Text = TAdditional05(65) & " : "
        Server_SycVer.Text = TAdditional05(66)
        CmdExit.Text = LCommand(1)
        CmdNew.Text = LCommand(2)
        CmdDel.Text = LCommand(4)

        CmdOk.Text = LCommand(126)

        ' Setting these controls would fire their change handlers, so Is_SP is turned off around
        ' them.
        Is_SP = False
        STime.Text = Syc_Time
        Server_SycVer.Checked = ServerSycVer
        Is_SP = True

        Flex_Ref()
        ' An AccessibleName of "U" starts automatic mode. This check must come after Flex_Ref,
        ' because Flex_Ref's call to S_Enabled could otherwise re-enable CmdOk. The name is
        ' cleared afterwards, so the flag applies only to this load.
        If Me.AccessibleName = "U" Then
            CmdOk.Enabled = False
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If

        Me.AccessibleName = ""
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Empties the table when the form closes.
        DT1.Clear()
    End Sub
    Private Sub Server_SycVer_CheckedChanged(sender As Object, e As EventArgs) Handles Server_SycVer.CheckedChanged
        If Is_SP = True Then
            Call S_Enabled()
            Call Auto_Save()
        End If
    End Sub
    Private Sub PartCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PartCode.SelectedIndexChanged
        If Is_SP = True Then
            ' Mirrors the index into PartName. That raises PartName's handler, whose reverse
            ' assignment is a no-op, so Auto_Save runs twice for one user change.
            PartName.SelectedIndex = PartCode.SelectedIndex
            Call S_Enabled()
            Call Auto_Save()
        End If
    End Sub
    Private Sub PartName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PartName.SelectedIndexChanged
        If Is_SP = True Then
            PartCode.SelectedIndex = PartName.SelectedIndex
            Call S_Enabled()
            Call Auto_Save()
        End If
    End Sub
    Private Sub STime_SelectedIndexChanged(sender As Object, e As EventArgs) Handles STime.SelectedIndexChanged
        If Is_SP = True Then
            ' Also sets Syc_Time directly, although Auto_Save sets it again.
            Syc_Time = STime.Text
            Call Auto_Save()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.CurrentRow Is Nothing Then Exit Sub
        Dim js As New FrmSycEN
        ' The hidden Id column supplies the record number that FrmSycEN receives.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Is_Save(0) = False
        js.ShowDialog(Me)
        If Is_Save(0) = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's default Enter handling from moving the current
            ' row before it is read.
            e.SuppressKeyPress = True
            If DG.CurrentRow Is Nothing Then Exit Sub

            Dim js As New FrmSycEN
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            Is_Save(0) = False
            js.ShowDialog(Me)
            If Is_Save(0) = True Then
                Flex_Ref()
            End If
        End If
    End Sub

End Class
