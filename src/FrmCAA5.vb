''' <summary>
''' Shows the UUID, UserName and Note columns of table ACC_X in grid DG, sorted by Note, with
''' buttons to close, delete, edit, add and refresh. Load reads constants, sets captions, then calls
''' Flex_Ref, which refills the shared DataTable DT and recomputes which buttons are enabled. Add
''' and edit open FrmCNA5 modally and pass the mode and key through the shared New_Edit(6), T_UUID
''' and Is_Save(6). The grid is reloaded only if the dialog leaves Is_Save(6) True. Delete removes
''' the selected rows from the database and from the grid.
''' </summary>
Public Class FrmCAA5
    ''' <summary>
    ''' DG is bound to this table; Flex_Ref refills it and FormClosing empties it.
    ''' </summary>
    Dim DT As New DataTable

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TConstants05(0) & " ..."
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(4) : P02.ToolTipText = LCommand(4)
        P03.Text = LCommand(15) : P03.ToolTipText = LCommand(15)
        P04.Text = LCommand(2) : P04.ToolTipText = LCommand(2)
        P05.Text = LCommand(23) : P05.ToolTipText = LCommand(23)
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        ' Add depends only on permission, while delete and edit also need at least one row, so an
        ' empty grid disables them whatever the permissions.
        P04.Enabled = Users_CheckL(149)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(150)
            P03.Enabled = Users_CheckL(148)
        Else
            P02.Enabled = False : P03.Enabled = False
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        ' The grid is fully unbound before DT is refilled and bound again below.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Read_To_DataTable("SELECT [UUID], [UserName], [Note] FROM ACC_X Order By [Note]", DT)
        DG.DataSource = DT
        ' This runs after rebinding so that RowCount reflects the freshly loaded rows.
        S_Enabled()
        ' Column 0 holds the UUID, which is hidden but read as the row key by the delete and edit
        ' handlers.
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = TConstants05(2)
        DG.Columns(2).HeaderText = TConstants05(3) : DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DG.Columns(1).Width = 100
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Drawing.Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TConstants(5)
        C_Labels()
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        ' When Check_Sync(True) returns True, nothing is deleted.
        If Check_Sync(True) Then Exit Sub
        ' Confirmation is asked only when Users_Check(1) is True; otherwise deletion goes ahead as
        ' if Yes had been answered.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each DGR As DataGridViewRow In DG.SelectedRows
                ' Single quotes in the key are doubled before it is embedded in the SQL literal,
                ' so a'b becomes a''b.
                DeleteData("ACC_X", " Where [UUID] = '" & Replace(DG.Item(0, DGR.Index).Value & "", "'", "''") & "'")
                DG.Rows.RemoveAt(DGR.Index)
            Next DGR
            Cursor = Cursors.Default : S_Enabled()
            Close_Net()
        End If
    End Sub

    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        Dim FrmX As New FrmCNA5
        DG.Focus()
        ' The dialog's mode flag follows whether editing is permitted here.
        New_Edit(6) = P03.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Reset before showing, so only a save made in this dialog triggers a reload.
        Is_Save(6) = False
        FrmX.ShowDialog(Me)
        If Is_Save(6) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim FrmX As New FrmCNA5
        New_Edit(6) = True
        Is_Save(6) = False
        ' An empty key is passed together with New_Edit(6) set to True.
        T_UUID = ""
        FrmX.ShowDialog(Me)
        If Is_Save(6) = True Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Key code 13 is Enter; suppressing the key press stops the grid from also moving to the
        ' next row.
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmX As New FrmCNA5
            New_Edit(6) = P03.Enabled
            Is_Save(6) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            FrmX.ShowDialog(Me)
            If Is_Save(6) = True Then
                Flex_Ref()
            End If
        End If
    End Sub
End Class
