''' <summary>
''' Shows the Stock_W records (UUID, Code, Name, Note) in grid DG and lets the user add, edit,
''' delete, print or export them. Flex_Ref reloads the whole table into DT, then S_Enabled sets the
''' buttons from permission checks and the row count. Add and edit both open FrmCNE3 modally after
''' setting the shared values New_Edit(6), Is_Save(6) and T_UUID. On return, Is_Save(6) decides
''' whether to reload everything (add) or refresh just the current row through Write_DG (edit).
''' Deletion skips any row whose Name is still used as SGroup in Stock_A or Stock_G.
''' </summary>
Public Class FrmCAE3
    ''' <summary>
    ''' Scratch DataSet for one-off queries, cleared after each use so the next query starts empty.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' UUID of the record last opened for editing; Write_DG reads it after the dialog closes.
    ''' </summary>
    Private Ni As String = ""
    ''' <summary>
    ''' Backing table of the grid, refilled by Flex_Ref and cleared when the form closes.
    ''' </summary>
    Private DT As New DataTable
    Private Sub C_Labels()
        ' Me_Load calls Read_TConstants(3) just before this, so TConstants03 is read after that
        ' call.
        SetDoubleBuffered(DG)
        Text = TConstants03(0) & " ..."
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
    End Sub
    Private Sub Write_DG()
        On Error Resume Next
        ' Re-reads only the edited record by UUID, doubling quotes for the SQL literal, and copies
        ' it into columns 1–3 of the current row. If no row comes back, Rows(0) fails and On Error
        ' Resume Next skips each assignment, so the grid row stays unchanged.
        Read_To_DataSet("SELECT * FROM [Stock_W] Where UUID = '" & Replace(Ni, "'", "''") & "'", "Stock_W", DS)
        DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_W").Rows(0).Item("Code").ToString
        DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_W").Rows(0).Item("Name").ToString
        DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_W").Rows(0).Item("Note").ToString
        DS.Clear()
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' Add needs only permission 137. Delete (138) and edit (136) need both that permission and
        ' at least one row, while print and export need only rows.
        P05.Enabled = Users_CheckL(137)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(138)
            P04.Enabled = Users_CheckL(136)
            P06.Enabled = True
            P09.Enabled = True
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        Me.Cursor = Cursors.WaitCursor
        ' The grid is detached from its old source before DT is refilled and rebound.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Read_To_DataTable("SELECT [UUID], [Code], [Name], [Note] FROM Stock_W Order By [Code]", DT)
        DG.DataSource = DT
        S_Enabled()
        DG.Columns(1).HeaderText = TConstants03(2)
        DG.Columns(2).HeaderText = TConstants03(3)
        DG.Columns(3).HeaderText = TConstants03(8)
        ' Column 0 holds the UUID; it is hidden but still read as the key by edit and delete.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 200
        DG.Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TConstants(3)
        C_Labels()
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' A confirmation is asked only when Users_Check(1) is true. Otherwise T_NumRec is set to
        ' 6, the value MsgBox returns for Yes, so deletion goes ahead without asking.
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec <> 6 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        ' Each selected row is judged on its own, so one blocked row shows message 79 and the loop
        ' moves on to the rest.
        For Each RowSelect As DataGridViewRow In DG.SelectedRows
            PassGo = True
            'Stock_A
            If PassGo Then
                ' Usage is matched on column 2 (Name), not on Code or UUID.
                Read_To_DataSet("SELECT [Number] FROM Stock_A Where [SGroup] = '" & Replace(Convert.ToString(DG.Item(2, RowSelect.Index).Value), "'", "''") & "'", "Stock_A", DS)
                If DS.Tables("Stock_A").Rows.Count > 0 Then
                    PassGo = False
                End If
                DS.Clear()
            End If
            'Stock_G
            If PassGo Then
                Read_To_DataSet("SELECT [G_UUID] FROM Stock_G Where [SGroup] = '" & Replace(Convert.ToString(DG.Item(2, RowSelect.Index).Value), "'", "''") & "'", "Stock_G", DS)
                If DS.Tables("Stock_G").Rows.Count > 0 Then
                    PassGo = False
                End If
                DS.Clear()
            End If
            If PassGo Then
                ' Last_UUID_History is set before History_Check and Close_History runs only after
                ' the delete, keeping that order around each removal.
                Last_UUID_History = DG.Item(0, RowSelect.Index).Value
                History_Check(20, DG.Item(1, RowSelect.Index).Value, "", DG.Item(2, RowSelect.Index).Value)
                DataDelete("Stock_W", " Where [UUID] = '" & Replace(Convert.ToString(DG.Item(0, RowSelect.Index).Value), "'", "''") & "'", DG.Item(1, RowSelect.Index).Value, DG.Item(2, RowSelect.Index).Value, 0, False)
                DG.Rows.RemoveAt(RowSelect.Index)
                Close_History()
            Else
                MsgBox(LMessage(79), MsgBoxStyle.Exclamation, STitle)
            End If
            Application.DoEvents()
        Next
        Me.Cursor = Cursors.Default
        S_Enabled()
        Close_Net()
    End Sub
    ''' <summary>
    ''' Double-clicking the grid runs the same edit path as the button.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm As New FrmCNE3
        DG.Focus()
        ' The flag handed to FrmCNE3 follows whether the edit button is enabled.
        New_Edit(6) = P04.Enabled
        Is_Save(6) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        Frm.ShowDialog(Me)
        If Is_Save(6) Then Write_DG()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Frm As New FrmCNE3
        Is_Save(6) = False
        New_Edit(6) = True
        ' An empty T_UUID is what this add path sets, unlike edit. After a save the full reload
        ' places the new record in Code order.
        T_UUID = ""
        Frm.ShowDialog(Me)
        If Is_Save(6) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing.
        Header = "* " & TConstants03(0) & " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops Enter from moving the grid to the next row, so CurrentRow
            ' is still the row being opened.
            e.SuppressKeyPress = True
            Dim Frm As New FrmCNE3
            New_Edit(6) = P04.Enabled
            Is_Save(6) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            Ni = T_UUID
            Frm.ShowDialog(Me)
            If Is_Save(6) Then Write_DG()
        End If
    End Sub
End Class
