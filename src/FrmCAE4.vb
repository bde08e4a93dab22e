''' <summary>
''' Shows the ACC_Y rows, ordered by [Number], in the grid DG through the DataTable DT, and opens
''' FrmCNE4 to add or edit a row. Data passes to and from that dialog only through the shared values
''' New_Edit(6), T_UUID and Is_Save(6), and the grid is reloaded only when Is_Save(6) comes back
''' True. Me_Load must call Read_TConstants(4) before C_Labels and Flex_Ref, because both read
''' TConstants04. Deleting works on the grid's selected rows, inside one Open_Net/Close_Net pair.
''' Each row deleted gets its own History_Check/Close_History record.
''' </summary>
Public Class FrmCAE4
    ''' <summary>
    ''' Shared by Flex_Ref, which fills it and binds it to DG, and by P02_Click, which compares
    ''' against its first row. FormClosing empties it.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' Sets the caption from TConstants04 and each button's text and tooltip from LCommand. The
    ''' tooltip repeats the caption.
    ''' </summary>
    Private Sub C_Labels()
        '================================================
        Call SetDoubleBuffered(DG)
        '================================================
        Me.Text = TConstants04(0) & " ..."
        '================================================
        P01.Text = LCommand(01)
        P01.ToolTipText = LCommand(01)
        '---------------------------------------
        P02.Text = LCommand(04)
        P02.ToolTipText = LCommand(04)
        '---------------------------------------
        P03.Text = LCommand(15)
        P03.ToolTipText = LCommand(15)
        '---------------------------------------
        P04.Text = LCommand(02)
        P04.ToolTipText = LCommand(02)
        '---------------------------------------
        P05.Text = LCommand(23)
        P05.ToolTipText = LCommand(23)
        '----------------------------------------
    End Sub
    ''' <summary>
    ''' P04 depends only on its Users_CheckL result. P02 and P03 also need at least one grid row, so
    ''' delete and edit stay disabled on an empty grid. Under Resume Next, a failing check skips its
    ''' assignment and leaves that button's previous state.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        '----------------------------------------------
        P04.Enabled = Users_CheckL(141)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(142)
            P03.Enabled = Users_CheckL(140)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Unbinds DG before refilling DT, then rebinds. S_Enabled runs after binding, so it sees the
    ''' new row count.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        '---------------------------------------
        Me.Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        '---------------------------------------
        DG.ClearSelection()
        DG.DataSource = Nothing
        '---------------------------------------
        Read_To_DataTable("SELECT [UUID], [Money], [RMoney], [SolM], [SolN], [PMoney], [SolO] FROM ACC_Y Order By [Number]", DT)
        DG.DataSource = DT
        '---------------------------------------
        S_Enabled()
        '---------------------------------------
        DG.Columns(0).Visible = False
        '---------------------------------------
        DG.Columns(1).HeaderText = TConstants04(2)
        DG.Columns(2).HeaderText = TConstants04(3)
        DG.Columns(3).HeaderText = TConstants04(5)
        DG.Columns(4).HeaderText = TConstants04(6)
        DG.Columns(5).HeaderText = TConstants04(4)
        DG.Columns(6).HeaderText = TConstants04(8)
        '---------------------------------------
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 60
        DG.Columns(6).Width = 70
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '---------------------------------------------------------------------
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid-wide row colours, cyan with white on alternate rows, on each cell formatting
    ''' event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '================================================================================================================

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        '---------------------------------------------------------------------
        If e.KeyCode = Keys.Escape Then Me.Close()
        ' F5 reloads the same way as P05.
        If e.KeyCode = Keys.F5 Then Call Flex_Ref()
        '-------------------------------------------
    End Sub

    ''' <summary>
    ''' Constants load first, then the labels, then the data and button states.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '=================================================================
        Call Read_TConstants(4)
        Call C_Labels()
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Check_Sync(True) returning True stops the delete. The Yes/No prompt appears only when
    ''' Users_Check(1) is True. Otherwise T_NumRec is set to 6, the value of vbYes, so the delete
    ''' goes ahead unasked.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        On Error Resume Next
        '==========================================================================
        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(06), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = vbNo Then Exit Sub
        '----------------------------------------------------------------------
        Me.Cursor = Cursors.WaitCursor
        '----------------------------------------------------------------------
        Call Open_Net()
        '----------------------------------------------------------------------
        For Each R As DataGridViewRow In DG.SelectedRows
            '----------------------------------------------
            If DG.Item(0, R.Index).Value <> DT.Rows(0)("UUID") Then
                '----------------------------------------------
                Last_UUID_History = DG.Item(0, R.Index).Value
                ' Only rows whose UUID differs from the first loaded row's reach here. DT is loaded by
                ' [Number], so the first (base) currency is never deleted. Last_UUID_History is
                ' set before History_Check so the history entry refers to this row.
                Call History_Check(23, DG.Item(1, R.Index).Value, "", DG.Item(1, R.Index).Value)
                ' Doubles any single quote in the UUID, so a value like a'b becomes a''b and stays
                ' inside the SQL string literal.
                Call DataDelete("ACC_Y", " Where [UUID] = '" & Replace(Convert.ToString(DG.Item(0, R.Index).Value), "'", "''") & "'", DG.Item(1, R.Index).Value, "", 0, False)
                ' Removes the row from the grid directly, so the view matches without a reload.
                DG.Rows.RemoveAt(R.Index)
                ' Closes the history record opened by History_Check for this row before the next
                ' row is handled.
                Call Close_History()
                Application.DoEvents()
                '----------------------------------------------
            Else
                '----------------------------------------------
                MsgBox(LMessage(83), MsgBoxStyle.Exclamation, STitle)
                '----------------------------------------------
            End If
        Next R
        '---------------------------------------------------------------------
        Me.Cursor = Cursors.Default
        '---------------------------------------------------------------------
        Call S_Enabled()
        '---------------------------------------------------------------------
        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Also runs on a grid double-click. New_Edit(6) passes P03's enabled state to the dialog, and
    ''' T_UUID passes the current row's hidden UUID.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        '----------------------------------------
        If DG.RowCount = 0 Then Exit Sub
        '----------------------------------------
        Dim FRM As New FrmCNE4
        '----------------------------------------
        DG.Focus()
        New_Edit(6) = P03.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Reset before the dialog opens, so only a save made inside this dialog visit triggers the
        ' reload.
        Is_Save(6) = False
        '----------------------------------------
        FRM.ShowDialog(Me)
        '----------------------------------------
        If Is_Save(6) = True Then Call Flex_Ref()
        '--------------------------------------------
    End Sub

    ''' <summary>
    ''' Differs from editing in two ways: New_Edit(6) is always True and T_UUID is empty. It does
    ''' not need a row.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        '-----------------------------------------------
        Dim FRM As New FrmCNE4
        '-------------------------------------------------
        New_Edit(6) = True
        Is_Save(6) = False
        T_UUID = ""
        '----------------------------------------------
        FRM.ShowDialog(Me)
        '-------------------------------------
        If Is_Save(6) = True Then Call Flex_Ref()
    End Sub
    '----------------------------------------------------------------------------------------------------------------

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Pressing Enter repeats P03_Click for the current row. It works even when P03 is disabled,
    ''' but then passes New_Edit(6) = False. SuppressKeyPress keeps the grid from handling Enter
    ''' itself.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        '--------------------------------------------------------------------------------
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            '--------------------------------------------
            e.SuppressKeyPress = True
            '----------------------------------------------
            Dim FRM As New FrmCNE4
            '-------------------------------------------------
            New_Edit(6) = P03.Enabled
            Is_Save(6) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            '-----------------------------------------------
            FRM.ShowDialog(Me)
            '----------------------------------------------------
            If Is_Save(6) = True Then Call Flex_Ref()
            '--------------------------------------------
        End If
    End Sub
End Class
