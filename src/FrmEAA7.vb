' Shows the Emp_S records in the grid DG and lets the user delete, edit or add them, with edits
' and adds done in FrmENA7. Loading reads the labels, then Flex_Ref rebinds the grid to a fresh
' query; F5 and P05 run the same reload. Edits share state with FrmENA7 through T_UUID,
' New_Edit(25) and Is_Save(25). After a saved edit only the current row is refilled by Write_DG,
' using the UUID kept in Ni, while a saved add reloads the whole grid.
Option Strict On
Option Explicit On

Public Class FrmEAA7
    ''' <summary>
    ''' DS holds the one-record lookup for Write_DG, DT is the grid's data source, and Ni keeps the
    ''' UUID of the row last opened for editing.
    ''' </summary>
    Dim DS As New DataSet : Dim Ni As String = "" : Dim DT As New DataTable
#Region "TASKS FORM"

    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Me.Text = TEmployees07(9) & " ..."
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(4) : P02.ToolTipText = LCommand(4)
        P03.Text = LCommand(15) : P03.ToolTipText = LCommand(15)
        P04.Text = LCommand(2) : P04.ToolTipText = LCommand(2)
        P05.Text = LCommand(23) : P05.ToolTipText = LCommand(23)
    End Sub
    Private Sub Write_DG()
        On Error Resume Next

        ' Cells 1 to 7 are filled in the same column order as the Flex_Ref query, so both must
        ' change together. If no record comes back, On Error Resume Next skips each assignment and
        ' the row keeps its old values.
        Read_To_DataSet("SELECT * FROM [Emp_S] Where [UUID] = '" & Ni.Replace("'", "''") & "'", "Emp_S", DS)
        DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Shift").ToString
        DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Hour1").ToString
        DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Hour2").ToString
        DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
        DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Hours").ToString
        DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
        DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
        DS.Clear()
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        P04.Enabled = Users_EmpChk(48)
        ' Delete and edit need a row to act on, so an empty grid turns them off whatever the
        ' user's rights.
        If DG.RowCount > 0 Then
            P02.Enabled = Users_EmpChk(49) : P03.Enabled = Users_EmpChk(47)
        Else
            P02.Enabled = False : P03.Enabled = False
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next

        Me.Cursor = Cursors.WaitCursor
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        ' UUID must stay the first column, because it is hidden below and then read from cell 0 as
        ' the record key by delete and edit.
        Read_To_DataTable("SELECT [UUID], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2] FROM Emp_S Order By [Number]", DT)
        If DatabaseType <> 1 Then GSearch(22) = Replace_Sql(GSearch(22))
        DG.DataSource = DT
        S_Enabled()
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = TEmployees07(1)
        DG.Columns(2).HeaderText = TEmployees07(2)
        DG.Columns(3).HeaderText = TEmployees07(3)
        ' Header indexes do not follow column order: Times takes TEmployees07(5), Hours takes (6)
        ' and Rate1 takes (4).
        DG.Columns(4).HeaderText = TEmployees07(5)
        DG.Columns(5).HeaderText = TEmployees07(6)
        DG.Columns(6).HeaderText = TEmployees07(4)
        DG.Columns(7).HeaderText = TEmployees07(7)
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 60
        DG.Columns(6).Width = 60
        DG.Columns(7).Width = 60
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        Me.Cursor = Cursors.Default
    End Sub
#End Region
#Region "DG EVENTS"

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Every formatting call resets these grid-wide styles, so rows alternate between cyan and
        ' white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

#Region "FORM EVENTS"
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TEmployees(7) : C_Labels() : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' This empties the rows behind the grid when the form closes.
        DT.Clear()
    End Sub
#End Region
#Region "ToolStrip"
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub


    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        On Error Resume Next

        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            ' MsgBox returns 6 for Yes, and that is the value the next line tests. Users for whom
            ' Users_Check(1) is false delete without being asked.
            T_NumRec = CInt(MsgBox(LMessage(6), vbYesNo Or vbCritical, STitle))
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor : Open_Net()
            ' For each selected row, the history is recorded first, then the Emp_S record is
            ' deleted by its UUID, and finally the row is removed from the grid.
            For Each oRW As DataGridViewRow In DG.SelectedRows
                tTPay = CStr(DG.Item(1, oRW.Index).Value) : T_UUID = CStr(DG.Item(0, oRW.Index).Value)
                History_Check(151, tTPay, "", tTPay)
                Last_UUID_History = CStr(DG.Item(0, oRW.Index).Value)
                DataDelete("Emp_S", " Where [UUID] = '" & T_UUID.Replace("'", "''") & "'", tTPay, "", 0, False)
                DG.Rows.RemoveAt(oRW.Index) : Close_History()
            Next oRW
            Me.Cursor = Cursors.Default
            S_Enabled() : Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' A double-click on the grid takes this path too. New_Edit(25) passes whether editing is
    ''' enabled, and Is_Save(25) is reset so that only a save made in this dialog triggers Write_DG.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick, P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim T As New FrmENA7 : DG.Focus()
        New_Edit(25) = P03.Enabled : Is_Save(25) = False
        T_UUID = CStr(DG.Item(0, DG.CurrentRow.Index).Value) : Ni = T_UUID
        T.ShowDialog(Me) : If Is_Save(25) = True Then Write_DG()
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim T As New FrmENA7
        ' T_UUID is cleared before the dialog opens. A saved add reloads the whole grid because
        ' the new record is not yet in DT.
        Is_Save(25) = False : New_Edit(25) = True : T_UUID = "" : T.ShowDialog(Me)
        If Is_Save(25) = True Then Flex_Ref()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        Flex_Ref()
    End Sub
#End Region

#Region "DG"
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Enter follows the same path as P03. SuppressKeyPress stops the grid from also acting on
        ' the key.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim T As New FrmENA7
            New_Edit(25) = P03.Enabled : Is_Save(25) = False
            T_UUID = CStr(DG.Item(0, DG.CurrentRow.Index).Value) : Ni = T_UUID
            T.ShowDialog(Me) : If Is_Save(25) = True Then Write_DG()
        End If
    End Sub
#End Region

End Class
