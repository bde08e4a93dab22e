' Lets the user pick the partner (code and name) to synchronise with and a sync time, and edit or
' delete partner rows in the PartList table of DataBase.Mdb, then runs the shared synchronisation
' routine. Flex_Ref loads the grid and the two combo boxes, and S_Enabled decides which buttons
' are active. Every change to the selection, time or server option goes through Auto_Save, which
' writes the choice to ConnectionHistory and the folder to the registry. The Is_SP flag keeps
' programmatic updates from triggering Auto_Save. Sync runs from the OK button, or once from
' Timer1 when the caller sets AccessibleName to "U".
Imports System.Data.OleDb
Public Class FrmSycAA
    Private Sub Auto_Save()
        ' Folder is looked up from the PartList row whose PartCode matches the combo text; if no
        ' row matches, Folder keeps its previous value and that is what reaches the registry
        ' below.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
        Cmd.CommandText = "SELECT * FROM PartList Where PartCode = ?"
        Cmd.Parameters.Clear()
        Cmd.Parameters.AddWithValue("@PartCode", PartCode.Text)
        Cmd.Connection = OCn
        DR = Cmd.ExecuteReader
        DR.Read()
        If DR.HasRows = True Then
            Folder = DR("Folder")
        End If
        DR.Close()
        ServerSycVer = Server_SycVer.Checked
        Syc_PartCode = PartCode.Text
        Syc_PartName = PartName.Text
        ' The UPDATE has no WHERE clause, so every row of ConnectionHistory gets the same four
        ' values.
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

        ' Stores the folder under the application's key so Flex_Ref can read it back after the
        ' next reload.
        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Folder", Folder)
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' OK needs a non-empty part code, a non-empty part name and a known folder; missing any
        ' one of them disables it.
        If PartCode.Text <> "" And PartName.Text <> "" Then
            CmdOk.Enabled = True
        Else
            CmdOk.Enabled = False
        End If
        If Folder = "" Then
            CmdOk.Enabled = False
        End If
        CmdDel.Enabled = ELVIZA22
        CmdNew.Enabled = ELVIZA22
        GroupBox1.Enabled = ELVIZA22
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        ' Is_SP stays False during the reload so that setting the combo texts below does not fire
        ' Auto_Save; it is set back to True only at the end.
        Is_SP = False
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
        AAdapt = New OleDbDataAdapter("SELECT [Id], [PartCode], [PartName], [Export], [Import], [Folder], [Email] FROM [PartList] Order By [Id]", OCn)
        DT1.Clear()
        AAdapt.Fill(DT1)
        DG.DataSource = DT1
        ' The column indexes follow the SELECT order: 0 is Id and 6 is Email, and both are hidden;
        ' column 2 (PartName) fills the remaining width.
        DG.Columns.Item(1).HeaderText = TAdditional05(64)
        DG.Columns.Item(2).HeaderText = TAdditional05(65)
        DG.Columns.Item(3).HeaderText = TAdditional05(68)
        DG.Columns.Item(4).HeaderText = TAdditional05(67)
        DG.Columns.Item(5).HeaderText = TAdditional05(69)
        DG.Columns.Item(6).HeaderText = TAdditional05(70)
        DG.Columns.Item(0).Visible = False
        DG.Columns.Item(6).Visible = False

        DG.Columns.Item(1).Width = 80
        DG.Columns.Item(3).Width = 55
        DG.Columns.Item(4).Width = 55
        DG.Columns.Item(5).Width = 400

        DG.Columns.Item(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        PartCode.Items.Clear()
        PartName.Items.Clear()
        ' Both combos are filled from the same rows in the same order, so item i of PartCode and
        ' item i of PartName belong to one record; the SelectedIndex syncing in the change
        ' handlers relies on this.
        For I As Integer = 0 To DT1.Rows.Count - 1
            PartCode.Items.Add(DT1.Rows(I)("PartCode"))
            PartName.Items.Add(DT1.Rows(I)("PartName"))
        Next
        ' When the registry value is absent, the empty-string default disables OK through
        ' S_Enabled.
        Folder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Folder", "")
        PartCode.Text = Syc_PartCode
        PartName.Text = Syc_PartName
        S_Enabled()
        Is_SP = True
        OCn.Close()
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' This runs on every cell formatting event and sets grid-wide styles each time: yellow
        ' rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Dim FrmChild As New FrmSycAN()
        ' Record number 0 goes to FrmSycAN through the shared T_NumRec, while the edit handlers
        ' pass the row Id instead. Is_Save(0) is cleared first so the grid reloads only if the
        ' dialog sets it.
        T_NumRec = 0
        Is_Save(0) = False
        FrmChild.ShowDialog(Me)
        If Is_Save(0) = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        On Error Resume Next
        ' Confirmation is asked only when Users_Check(1) is true; otherwise the delete goes ahead
        ' as if Yes had been answered. T_NumRec briefly holds the message box result.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            PassGo = Open_DatabaseAccess(OCn, Application.StartupPath + "\DataBase.Mdb")
            For Each row As DataGridViewRow In DG.SelectedRows
                ' Rows whose Id is 1 or less are never deleted, and a message is shown for them
                ' instead.
                If DG.Item(0, row.Index).Value > 1 Then
                    ' Err is reset for each row, so the check below reflects only this row's two
                    ' deletes, which remove the PartList and Reference rows sharing the Id.
                    Err.Clear()
                    Cmd.CommandText = "Delete From PartList Where Id = " & DG.Item(0, row.Index).Value
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                    Cmd.CommandText = "Delete From Reference Where Id = " & DG.Item(0, row.Index).Value
                    Cmd.Connection = OCn
                    Cmd.ExecuteNonQuery()
                    If Err.Number = 0 Then
                        DG.Rows.RemoveAt(row.Index)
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
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        On Error Resume Next
        ' Sync is refused when Check_Sync(False) or Check_Net(False) returns True, each with its
        ' own message.
        If Check_Sync(False) Then
            MessageBox.Show(LMessage(213), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If Check_Net(False) Then
            MessageBox.Show(LMessage(214), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        If MsgBox(LMessage(210), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' The form is disabled and the main progress bar shown for the whole run. After the
            ' attempt, the same steps are undone whatever the result, and the form then closes.
            Open_Sync()
            Me.Enabled = False
            FrmMain.Bar1.Visible = True
            Synchroniztion_Now = True
            If Synchroniztion(True) = True Then
                Cursor = Cursors.Default
                MessageBox.Show(LMessage(211), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            FrmMain.Bar1.Visible = False
            FrmMain.SP7.Text = NameData

            Cursor = Cursors.Default
            Close_Sync()
            Synchroniztion_Now = False
            Me.Enabled = True
            Me.Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Close()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        On Error Resume Next
        ' Disabling the timer first makes the tick run once per form opening.
        Timer1.Enabled = False
        If Not Check_Sync(False) And Not Check_Net(False) Then
            Cursor = Cursors.WaitCursor
            Open_Sync()
            Me.Enabled = False
            FrmMain.Bar1.Visible = True
            Synchroniztion_Now = True
            If Synchroniztion(False) = True Then
                ' Random.Next excludes its upper bound, so the toast gets a value from 2000 to
                ' 9999 and a height from 50 to 199. The message text depends on whether
                ' Synchroniztion(False) succeeded.
                Dim toast_Form = New ToastForm(rng.Next(2000, 10000), "تم إجراء المزامنة بنجاح")
                toast_Form.Height = rng.Next(50, 200)
                toast_Form.Show()
            Else
                Dim toast_Form = New ToastForm(rng.Next(2000, 10000), "حصل خطأ أثناء المزامنة")
                toast_Form.Height = rng.Next(50, 200)
                toast_Form.Show()
            End If
            FrmMain.Bar1.Visible = False
            FrmMain.SP7.Text = NameData

            Cursor = Cursors.Default
            Close_Sync()
            Synchroniztion_Now = False
            Me.Enabled = True
            Me.Close()
        End If
    End Sub
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then CmdExit.PerformClick()
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Timer1.Enabled = False
        Read_TAdditional(5)
        Me.Text = TAdditional05(50) & " ..."
        Label5.Text = TAdditional05(64) & " : "
        Label6.Text = TAdditional05(65) & " : "
        Server_SycVer.Text = TAdditional05(66)
        CmdExit.Text = LCommand(1)
        CmdNew.Text = LCommand(2)
        CmdDel.Text = LCommand(4)
        CmdOk.Text = LCommand(126)

        ' Is_SP is False while the saved time and server option are restored, so CheckedChanged
        ' does not write them straight back through Auto_Save.
        Is_SP = False
        STime.Text = Syc_Time
        Server_SycVer.Checked = ServerSycVer
        Is_SP = True
        Flex_Ref()
        ' A caller that sets AccessibleName to "U" asks for an unattended run: OK is disabled and
        ' Timer1 starts the sync. The marker is cleared so a later load behaves normally.
        If Me.AccessibleName = "U" Then
            CmdOk.Enabled = False
            Timer1.Enabled = True
        Else
            Timer1.Enabled = False
        End If
        Me.AccessibleName = ""
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT1.Clear()
    End Sub
    Private Sub Server_SycVer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Server_SycVer.CheckedChanged
        If Is_SP = False Then Exit Sub

        S_Enabled()
        Auto_Save()
    End Sub
    Private Sub PartCode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PartCode.SelectedIndexChanged
        If Is_SP = False Then Exit Sub

        ' Mirrors the selection into the other combo by index, which works because Flex_Ref fills
        ' both lists in the same row order.
        PartName.SelectedIndex = PartCode.SelectedIndex
        S_Enabled()
        Auto_Save()

    End Sub
    Private Sub PartName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PartName.SelectedIndexChanged
        If Is_SP = False Then Exit Sub

        PartCode.SelectedIndex = PartName.SelectedIndex
        S_Enabled()
        Auto_Save()
    End Sub
    Private Sub STime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles STime.SelectedIndexChanged
        If Is_SP = False Then Exit Sub

        Syc_Time = STime.Text
        Auto_Save()
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.CurrentRow Is Nothing Then Exit Sub
        Dim FrmChild As New FrmSycAN()
        ' Val turns the hidden Id cell into the record number FrmSycAN receives. A blank or
        ' non-numeric cell gives 0, the same value CmdNew uses.
        T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
        Is_Save(0) = False
        FrmChild.ShowDialog(Me)
        If Is_Save(0) = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Enter (key code 13) opens the same editor as a double-click, and the key press is
        ' suppressed.
        If e.KeyCode = 13 Then
            e.SuppressKeyPress = True
            If DG.CurrentRow Is Nothing Then Exit Sub
            Dim FrmChild As New FrmSycAN()
            T_NumRec = Val(DG.Item(0, DG.CurrentRow.Index).Value)
            Is_Save(0) = False
            FrmChild.ShowDialog(Me)
            If Is_Save(0) = True Then
                Flex_Ref()
            End If
        End If
    End Sub
    Private rng As New Random()
    Private DS As New DataSet
    Private DT1 As New DataTable
    Private Folder As String = ""
    ''' <summary>
    ''' Guard flag read by every change handler; Auto_Save runs only while it is True, and Flex_Ref
    ''' and Me_Load lower it around programmatic updates.
    ''' </summary>
    Private Is_SP As Boolean = False
    Private AAdapt As New OleDbDataAdapter
End Class
