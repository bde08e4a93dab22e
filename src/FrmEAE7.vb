''' <summary>
''' Lists shift records from the Emp_S table in a grid and lets the user add, edit, delete and
''' reload them. On load, captions are set and Flex_Ref binds the whole table to DG. Edit is reached
''' by P03, a grid double-click or Enter, and add by P04. Both open FrmENE7 modally and exchange
''' data with it through the shared T_UUID, New_Edit(25) and Is_Save(25) values. After an edit,
''' Write_DG re-reads only the current row; after an add, the grid is reloaded. Delete removes each
''' selected row from the database and from the grid, and S_Enabled keeps the buttons in step with
''' permissions and the row count.
''' </summary>
Public Class FrmEAE7
    ''' <summary>
    ''' DS receives the single record that Write_DG re-reads and is emptied after each use. Ni keeps
    ''' the UUID of the row last sent for editing, so Write_DG knows which record to fetch. DT is
    ''' the grid's data source; Flex_Ref refills it and it is cleared when the form closes.
    ''' </summary>
    Dim DS As New DataSet, Ni As String = "", DT As New DataTable
    '=========================================================================================
    Private Sub C_Labels()
        ' Each button takes the same LCommand entry for its caption and tooltip. P01 closes the
        ' form, P02 deletes, P03 edits, P04 adds and P05 reloads, as their Click handlers show.
        SetDoubleBuffered(DG)
        ''=========================================================================================
        Text = TEmployees07(9) & " ..."
        '=========================================================================================
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        '=========================================================================================
        P02.Text = LCommand(4)
        P02.ToolTipText = LCommand(4)
        '=========================================================================================
        P03.Text = LCommand(15)
        P03.ToolTipText = LCommand(15)
        '=========================================================================================
        P04.Text = LCommand(2)
        P04.ToolTipText = LCommand(2)
        '=========================================================================================
        P05.Text = LCommand(23)
        P05.ToolTipText = LCommand(23)
        '=========================================================================================
    End Sub
    ''' <summary>
    ''' Updates the current grid row in place after FrmENE7 saves, instead of reloading the whole
    ''' table. Cells 1 to 7 follow the column order of Flex_Ref's SELECT, where UUID sits at index
    ''' 0.
    ''' </summary>
    Private Sub Write_DG()
        ' If no record matches Ni, Rows(0) fails on every line, and each assignment is skipped, so
        ' the row keeps its old values.
        On Error Resume Next
        ' Doubling apostrophes keeps a UUID that contains a quote inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [Emp_S] Where [UUID] = '" & Replace(Ni, "'", "''") & "'", "Emp_S", DS)
        '=========================================================================================
        DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Shift").ToString
        DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Hour1").ToString
        DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Hour2").ToString
        DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Times").ToString
        DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Hours").ToString
        DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Rate1").ToString
        DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("Emp_S").Rows(0).Item("Rate2").ToString
        ' Empties the fetched data so DS holds nothing between edits.
        DS.Clear()
        '=========================================================================================
    End Sub
    ''' <summary>
    ''' Called after every reload and delete, so button states follow the current row count.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        '=========================================================================================
        P04.Enabled = Users_EmpChk(48)
        ' Delete (49) and edit (47) also need at least one row; with an empty grid both stay
        ' disabled whatever the permissions allow.
        If DG.RowCount > 0 Then
            P02.Enabled = Users_EmpChk(49)
            P03.Enabled = Users_EmpChk(47)
        Else
            P02.Enabled = False
            P03.Enabled = False
        End If
        '=========================================================================================
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from scratch: unbind, query, rebind, then set headers and widths. The F5
    ''' key, the P05 button, Form Load and a successful add all call it.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        '=========================================================================================
        Cursor = Cursors.WaitCursor
        '=========================================================================================
        DG.DataBindings.Clear()
        ' Old bindings and the data source are dropped before the table is refilled, so the grid
        ' does not show the old columns while DT is read again.
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        '=========================================================================================
        Read_To_DataTable("SELECT [UUID], [Shift], [Hour1], [Hour2], [Times], [Hours], [Rate1], [Rate2] FROM Emp_S Order By [Number]", DT)
        '=========================================================================================
        If DatabaseType <> 1 Then GSearch(22) = Replace_Sql(GSearch(22))
        '=========================================================================================
        DG.DataSource = DT
        ' Runs after binding so that RowCount reflects the newly loaded rows.
        S_Enabled()
        '=========================================================================================
        DG.Columns(0).Visible = False
        DG.Columns(1).HeaderText = TEmployees07(1)
        DG.Columns(2).HeaderText = TEmployees07(2)
        DG.Columns(3).HeaderText = TEmployees07(3)
        ' Header indices do not follow column order: Times takes entry 5 and Rate1 (column 6)
        ' takes entry 4.
        DG.Columns(4).HeaderText = TEmployees07(5)
        DG.Columns(5).HeaderText = TEmployees07(6)
        DG.Columns(6).HeaderText = TEmployees07(4)
        DG.Columns(7).HeaderText = TEmployees07(7)
        '=========================================================================================
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 60
        DG.Columns(6).Width = 60
        DG.Columns(7).Width = 60
        '=========================================================================================
        DG.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '=========================================================================================
        Cursor = Cursors.Default
        '=========================================================================================
    End Sub
    ''' <summary>
    ''' Sets grid-wide styles whenever any cell is formatted, which gives cyan rows alternating with
    ''' white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        '=========================================================================================
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '=========================================================================================
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' Read_TEmployees(7) must run first, because C_Labels and Flex_Ref both read their texts from
    ''' TEmployees07.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '=========================================================================================
        Read_TEmployees(7)
        '=========================================================================================
        C_Labels()
        Flex_Ref()
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' Releases the loaded rows when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '=========================================================================================
        DT.Clear()
        '=========================================================================================
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        '=========================================================================================
        Close()
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' Deletes every selected row after an optional confirmation, using one network session for the
    ''' whole batch.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        On Error Resume Next
        '=========================================================================================
        If Check_Sync(True) = True Then Exit Sub
        '=========================================================================================
        If Users_Check(1) = True Then
            ' 6 is the Yes result of MsgBox. When Users_Check(1) is False, no prompt appears and
            ' the delete goes ahead as if Yes was chosen.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        '=========================================================================================
        If T_NumRec = 6 Then
            '=========================================================================================
            Cursor = Cursors.WaitCursor
            '=========================================================================================
            Call Open_Net()
            '=========================================================================================
            For Each Row As DataGridViewRow In DG.SelectedRows
                ' The Shift value from column 1 labels the history entry and the delete call; the
                ' UUID from column 0 selects the record.
                tTPay = CStr(DG.Item(1, Row.Index).Value)
                T_UUID = CStr(DG.Item(0, Row.Index).Value)
                '=========================================================================================
                Call History_Check(151, tTPay, "", tTPay)
                '=========================================================================================
                Last_UUID_History = CStr(DG.Item(0, Row.Index).Value)
                '=========================================================================================
                DataDelete("Emp_S", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", tTPay, "", 0, False)
                '=========================================================================================
                DG.Rows.RemoveAt(Row.Index)
                '=========================================================================================
                Call Close_History()
            Next
            '=========================================================================================
            Cursor = Cursors.Default
            '=========================================================================================
            S_Enabled()
            '=========================================================================================
            Call Close_Net()
            '=========================================================================================
        End If
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' Also handles a double-click on the grid, so both actions open the same editor.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click, DG.MouseDoubleClick
        On Error Resume Next
        '=========================================================================================
        If DG.RowCount = 0 Then Exit Sub
        '=========================================================================================
        Dim F_Obj As New FrmENE7
        '=========================================================================================
        DG.Focus()
        '=========================================================================================
        New_Edit(25) = Me.P03.Enabled
        ' Resetting the flag before the dialog opens stops a True left over from an earlier dialog
        ' from triggering a refresh.
        Is_Save(25) = False
        '=========================================================================================
        T_UUID = CStr(DG.Item(0, DG.CurrentRow.Index).Value)
        ' T_UUID is the shared value FrmENE7 reads. Ni is this form's own copy, which Write_DG
        ' uses after the dialog returns.
        Ni = T_UUID
        '=========================================================================================
        F_Obj.ShowDialog(Me)
        '=========================================================================================
        If Is_Save(25) = True Then Write_DG()
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' An empty T_UUID combined with New_Edit(25) = True is what FrmENE7 receives for a new record.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        '=========================================================================================
        Dim F_Obj As New FrmENE7
        '=========================================================================================
        Is_Save(25) = False
        New_Edit(25) = True
        T_UUID = ""
        '=========================================================================================
        F_Obj.ShowDialog(Me)
        '=========================================================================================
        If Is_Save(25) = True Then Flex_Ref()
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' Reloads the grid on demand, the same as pressing F5.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        '=========================================================================================
        Flex_Ref()
        '=========================================================================================
    End Sub

    ''' <summary>
    ''' Enter repeats the P03 edit path on the current row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        '=========================================================================================
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            '=========================================================================================
            e.SuppressKeyPress = True
            '=========================================================================================
            Dim F_Obj As New FrmENE7
            '=========================================================================================
            New_Edit(25) = Me.P03.Enabled
            Is_Save(25) = False
            '=========================================================================================
            T_UUID = CStr(DG.Item(0, DG.CurrentRow.Index).Value)
            Ni = T_UUID
            '=========================================================================================
            F_Obj.ShowDialog(Me)
            '=========================================================================================
            If Is_Save(25) = True Then Write_DG()
            '=========================================================================================
        End If
        '=========================================================================================
    End Sub
End Class
