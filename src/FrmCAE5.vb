''' <summary>
''' Lists the rows of table ACC_X (UUID, UserName, Note) in grid DG and lets the user add, edit,
''' delete and reload them. On load, Read_TConstants(5) runs before C_Labels captions the buttons,
''' then Flex_Ref fills the form-level DataTable DT and binds it. S_Enabled then sets which buttons
''' are usable from permission checks and the row count. Add and edit open FrmCNE5 modally after
''' setting T_UUID, New_Edit(6) and Is_Save(6), and reload the grid only if Is_Save(6) is True
''' afterwards. Delete removes the selected rows from the database and from the grid directly.
''' </summary>
Public Class FrmCAE5
    Dim DT As New DataTable

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TConstants05(0) & " ..."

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

    ''' <summary>
    ''' P02 (delete) and P03 (edit) stay disabled on an empty grid whatever the permission checks
    ''' return, so neither can run without a current row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P04.Enabled = Users_CheckL(149) 'n
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(150) 'd
            P03.Enabled = Users_CheckL(148)  'e
        Else
            P02.Enabled = False 'd
            P03.Enabled = False 'E
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The grid is fully unbound before DT is refilled, so it does not track a table whose rows
        ' are being replaced.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Read_To_DataTable("SELECT [UUID], [UserName], [Note] FROM ACC_X Order By [Note]", DT)
        DG.DataSource = DT
        ' Runs after binding because it reads DG.RowCount, which is only correct once DT is
        ' attached.
        S_Enabled()   '(بعد تعبئة المصفوفة)

        ' Column 0 holds UUID, which is hidden but still read by the edit and delete handlers to
        ' identify the record.
        DG.Columns.Item(0).Visible = False
        DG.Columns.Item(1).HeaderText = TConstants05(2)
        DG.Columns.Item(2).HeaderText = TConstants05(3)
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(1).Width = 120
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Rows alternate cyan and white; these styles are reapplied on every cell-formatting
        ' event.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TConstants(5)
        C_Labels()
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) = True Then
            ' MsgBox returns 6 for Yes; when Users_Check(1) is False, no confirmation is shown and
            ' deletion proceeds.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6 'Yes
        End If
        If T_NumRec = 6 Then 'Yes
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each dr As DataGridViewRow In DG.SelectedRows
                ' Single quotes in the UUID are doubled so the value stays inside the SQL string
                ' literal.
                DeleteData("ACC_X", " Where [UUID] = '" & Replace(DG.Item(0, dr.Index).Value & "", "'", "''") & "'")
                DG.Rows.RemoveAt(dr.Index)
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()   '(بعد تعبئة المصفوفة)
            Close_Net()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Focusing the grid makes CurrentRow refer to the grid's active row before its UUID is
        ' read.
        Dim ff As New FrmCNE5 : DG.Focus()

        New_Edit(6) = P03.Enabled 'n=True , e=False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Reset before the dialog so the refresh below happens only if Is_Save(6) becomes True
        ' while the dialog is open.
        Is_Save(6) = False
        ff.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref() 'NOT " DG.DataSource = Nothing "
    End Sub

    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim ff As New FrmCNE5
        New_Edit(6) = True
        Is_Save(6) = False
        ' An empty T_UUID together with New_Edit(6) = True is the state set for adding a new
        ' record.
        T_UUID = ""
        ff.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref() 'NOT " DG.DataSource = Nothing "
    End Sub

    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so CurrentRow is
            ' still the row the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim ff As New FrmCNE5
            New_Edit(6) = P03.Enabled  'n=True , e=False
            Is_Save(6) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            ff.ShowDialog(Me)
            If Is_Save(6) Then Flex_Ref()
        End If
    End Sub

End Class
