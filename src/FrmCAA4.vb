''' <summary>
''' Lists the rows of ACC_Y, ordered by Number, in a grid and lets the user add, edit, delete or
''' reload them. On load it reads constants group 4, sets the captions, then fills DT through
''' Flex_Ref, which rebinds the grid and rechecks button availability with S_Enabled. Add and edit
''' open FrmCNA4 modally after setting the shared T_UUID, New_Edit(6) and Is_Save(6), and reload the
''' grid only when Is_Save(6) is true afterwards.
''' </summary>
Public Class FrmCAA4
    ''' <summary>
    ''' Backing table for the grid, refilled by each Flex_Ref and cleared when the form closes.
    ''' </summary>
    Private DT As New DataTable
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TConstants04(0) & " ..."
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(4) : P02.ToolTipText = LCommand(4)
        P03.Text = LCommand(15) : P03.ToolTipText = LCommand(15)
        P04.Text = LCommand(2) : P04.ToolTipText = LCommand(2)
        P05.Text = LCommand(23) : P05.ToolTipText = LCommand(23)
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' Adding depends only on permission 141, while delete and edit also need at least one row
        ' in the grid.
        P04.Enabled = Users_CheckL(141)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(142)
            P03.Enabled = Users_CheckL(140)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        ' The grid is unbound here before Read_To_DataTable refills DT, and rebound to DT after
        ' the query.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Read_To_DataTable("SELECT [UUID], [Money], [RMoney], [SolM], [SolN], [PMoney], [SolO] FROM ACC_Y " & "" & "Order By [Number]", DT)
        DG.DataSource = DT : S_Enabled()
        ' Column indices follow the SELECT order, so column 0 is UUID; it is hidden but the delete
        ' and edit handlers still read it.
        DG.Columns(0).Visible = False : DG.Columns(1).HeaderText = TConstants04(2) : DG.Columns(2).HeaderText = TConstants04(3) : DG.Columns(3).HeaderText = TConstants04(5)
        DG.Columns(4).HeaderText = TConstants04(6) : DG.Columns(5).HeaderText = TConstants04(4) : DG.Columns(6).HeaderText = TConstants04(8) : DG.Columns(1).Width = 50
        DG.Columns(2).Width = 50 : DG.Columns(3).Width = 50 : DG.Columns(4).Width = 55 : DG.Columns(5).Width = 50 : DG.Columns(6).Width = 50 : DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Both row colours are set again on every cell formatting event, not once at load.
        DG.DefaultCellStyle.BackColor = Color.Cyan : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TConstants(4) : C_Labels() : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        ' A true result from Check_Sync(True) stops the delete before any prompt.
        If Check_Sync(True) Then Exit Sub
        ' The confirmation prompt appears only when Users_Check(1) is true; otherwise the delete
        ' goes ahead as if Yes was chosen.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        If T_NumRec = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor : Open_Net()
            For Each ROW As DataGridViewRow In DG.SelectedRows
                ' The row whose UUID matches DT's first row, the lowest Number as loaded, is never
                ' deleted. For example, selecting that row and two others deletes the two and
                ' shows LMessage(83) once for it.
                If DG.Item(0, ROW.Index).Value <> DT.Rows(0)("UUID") Then
                    Last_UUID_History = DG.Item(0, ROW.Index).Value
                    ' History is recorded before the database delete and closed after the grid row
                    ' is removed.
                    Call History_Check(23, DG.Item(1, ROW.Index).Value, "", DG.Item(1, ROW.Index).Value)
                    DataDelete("ACC_Y", " Where [UUID] = '" & Replace(DG.Item(0, ROW.Index).Value & "", "'", "''") & "'", DG.Item(1, ROW.Index).Value, "", 0, False)
                    DG.Rows.RemoveAt(ROW.Index)
                    Call Close_History() : Application.DoEvents()
                Else
                    MsgBox(LMessage(83), MsgBoxStyle.Exclamation, STitle)
                End If
            Next
            ' S_Enabled runs after the loop so delete and edit turn off once the last row is gone.
            Cursor = Cursors.Default : Call S_Enabled() : Call Close_Net()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim T As New FrmCNA4
        ' New_Edit(6) copies P03.Enabled, so the dialog inherits the user's edit right, and T_UUID
        ' comes from the hidden column of the current row.
        DG.Focus() : New_Edit(6) = P03.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : Is_Save(6) = False : T.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref()
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim T As New FrmCNA4
        ' An empty T_UUID with New_Edit(6) set true opens the dialog for a new record.
        New_Edit(6) = True : Is_Save(6) = False : T_UUID = "" : T.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so the dialog edits
            ' the row that had focus.
            e.SuppressKeyPress = True
            Dim T As New FrmCNA4 : New_Edit(6) = P03.Enabled : Is_Save(6) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : T.ShowDialog(Me)
            If Is_Save(6) Then Flex_Ref()
        End If
    End Sub
End Class
