''' <summary>
''' Lists the UUID, Ras and UserName columns of table ACC_Z in DG through the DataTable DT, sorted
''' by Ras, and lets the user add, open, delete and reload records. Flex_Ref reloads DT and rebinds
''' DG, then calls S_Enabled, which sets P02 to P04 from the Users_CheckL results and the row count.
''' Add, open and edit hand off to the dialog FrmCNE7 through the shared values T_UUID, New_Edit(6)
''' and Is_Save(6), and DG is reloaded only when Is_Save(6) comes back True.
''' </summary>
Public Class FrmCAE7
    Dim DT As New DataTable
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TConstants07(0) & " ..."
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(4)
        P02.ToolTipText = LCommand(4)
        P03.Text = LCommand(15)
        P03.ToolTipText = LCommand(15)
        P04.Text = LCommand(2)
        P04.ToolTipText = LCommand(2)
        P05.Text = LCommand(23)
        P05.ToolTipText = LCommand(23)
    End Sub
    Private Sub S_Enabled()
        '------------------------------------------------------------------------------
        On Error Resume Next
        ' P04 depends only on the permission check, but P02 and P03 also need at least one row, so
        ' S_Enabled must run after DG holds its new rows.
        P04.Enabled = Users_CheckL(145)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(146)
            P03.Enabled = Users_CheckL(144)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If
        '------------------------------------------------------------------------------
    End Sub
    Private Sub Flex_Ref()
        '------------------------------------------------------------------------------------------------
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The old binding is detached before DT is refilled, and DT is bound again only
        ' afterwards.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Read_To_DataTable("SELECT [UUID], [Ras], [UserName] FROM ACC_Z Order By [Ras]", DT)
        DG.DataSource = DT
        S_Enabled()
        ' Column indexes follow the SELECT order: 0 is UUID (hidden, but read by the handlers), 1
        ' is Ras and 2 is UserName.
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = TConstants07(2)
        DG.Columns(2).HeaderText = TConstants07(3)
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(1).Width = 200
        Me.Cursor = Cursors.Default
        '------------------------------------------------------------------------------------------------
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        '-------------------------------------------------------------------------------------------------------------------------
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        '-------------------------------------------------------------------------------------------------------------------------
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '--------------------------
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
        '--------------------------
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '----------
        Read_TConstants(7)
        C_Labels()
        Flex_Ref()
        '----------
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        '--------------------------------------------------------------------------------------------
        On Error Resume Next
        ' A True result from Check_Sync stops the delete before anything is asked or removed.
        If Check_Sync(True) = True Then Exit Sub
        ' If Users_Check(1) is True, the user confirms first; otherwise the delete goes ahead as
        ' if Yes had been answered.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) Else T_NumRec = vbYes
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each s As DataGridViewRow In DG.SelectedRows
                ' Last_UUID_History is set before History_Check and DataDelete run for the same
                ' row.
                Last_UUID_History = DG(0, s.Index).Value
                History_Check(29, DG(1, s.Index).Value, "", DG(1, s.Index).Value)
                ' Single quotes in the UUID are doubled so it stays one SQL string literal; for
                ' example, a'b becomes 'a''b'.
                DataDelete("ACC_Z", " Where [UUID] = '" & Replace(CStr(DG(0, s.Index).Value), "'", "''") & "'", DG(1, s.Index).Value, "", 0, False)
                DG.Rows.RemoveAt(s.Index)
                Close_History()
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
        End If
        '--------------------------------------------------------------------------------------------
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click, DG.MouseDoubleClick
        '--------------------------------------------------------------------------------------------
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmCNE7
        DG.Focus()
        ' The dialog gets P03's enabled state, so a user without edit rights still opens the
        ' record, but with editing off.
        New_Edit(6) = P03.Enabled
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Is_Save(6) is reset before the dialog opens, so only a save during this dialog triggers
        ' the reload.
        Is_Save(6) = False
        Frm.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref()
        '--------------------------------------------------------------------------------------------
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        '--------------------------------------------------------------------------------------------
        On Error Resume Next
        Dim Frm As New FrmCNE7
        New_Edit(6) = True
        Is_Save(6) = False
        ' An empty T_UUID together with New_Edit(6) = True opens FrmCNE7 for a new record instead
        ' of an existing one.
        T_UUID = ""
        Frm.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref()
        '--------------------------------------------------------------------------------------------
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        '--------------------------------------------------------------------------------------------
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops Enter from also moving the current row before CurrentRow is read below.
            e.SuppressKeyPress = True
            Dim Frm As New FrmCNE7
            New_Edit(6) = P03.Enabled
            Is_Save(6) = False
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            Frm.ShowDialog(Me)
            If Is_Save(6) Then Flex_Ref()
        End If
        '--------------------------------------------------------------------------------------------
    End Sub
End Class
