' Lists invoice records from the Stock_F table in a grid, filtered by date range, text boxes,
' check boxes and user permissions, and returns DialogResult.OK when the user picks a row. Load
' reads the shared globals (tNoInv, tCodeInv and the search texts) and then turns on Is_SP, so
' that every later filter change calls Flex_Ref. Flex_Ref gets its WHERE clause from
' Reading_Record, fills DG and saves a matching UUID-only query in GSearch(18). Edits and new
' records go through FrmSNA61 using the shared globals T_UUID, Is_Save(13) and New_Edit(13).
' Another database can be chosen, and a cancelled close reconnects to DataName.
Imports ACCOUNT.MdlConnection

Public Class FrmSLA61
    ''' <summary>
    ''' UUID of the row last opened for editing; Write_DG reads it back after a save.
    ''' </summary>
    Private Ni As String
    ''' <summary>
    ''' Holds the value Users_Check(10) had on load; FormClosing puts it back.
    ''' </summary>
    Private Ek As Boolean
    Private CodeInv As Byte
    Private NoInv As String
    Private DS As New DataSet
    Private Sum_Rec As Sum_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Stays False during Me_Load so that filling the filter controls does not start a query for
    ''' each change.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Caps each query at 200 rows until P06 clears it for the rest of the form's life.
    ''' </summary>
    Private Limit As String = " Top 200"
    Private TSFilter, SWhere, STable As String

    ''' <summary>
    ''' CodeInv 24/26 and 23/25 take different captions for Label4 and Label1; any other code leaves
    ''' both unchanged.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = Sum_Rec.Description1 & " ..."

        Label8.Text = TInvoices08(1) & " : "
        Label7.Text = TInvoices08(2) & " : "
        If CodeInv = 24 Or CodeInv = 26 Then
            Label4.Text = TInvoices08(3) & " : "
            Label1.Text = TInvoices08(8) & " : "
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            Label4.Text = TInvoices08(23) & " : "
            Label1.Text = TInvoices08(63) & " : "
        End If
        Label5.Text = TInvoices08(4) & " : "
        Label3.Text = TInvoices08(5) & " : "
        Label9.Text = TInvoices08(6) & " : "
        Label2.Text = TInvoices08(7) & " : "
        CheckBox1.Text = TInvoices08(9)
        CheckBox2.Text = TInvoices08(10)
        CheckBox3.Text = TInvoices08(11)
        CheckBox4.Text = TInvoices08(12)
        CheckBox6.Text = TInvoices08(13)
        CheckBox5.Text = TInvoices08(14)
        TQty.ToolTipText = TInvoices08(15)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30)
        P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)
    End Sub

    Private Sub Auto_Size()
        ' Runs before C_Labels, which builds every caption from TInvoices08.
        Read_TInvoices(8)
        C_Labels()
        ' Replaces the tNoInv value set in Me_Load, so queries filter [NoInv] by
        ' Sum_Rec.Shortcut1.
        NoInv = Sum_Rec.Shortcut1
        Me.Top = 60
        Me.Left = 60
        ' Leaves a 60-pixel margin on each side: left 60 plus width minus 120.
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120
        CheckBox5.Visible = Users_CheckL(126)
        ' With only one database there is nothing to switch to, so the selector and its separator
        ' are hidden.
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Refreshes only the current grid row after an edit, without running the whole query again.
    ''' The cells follow Flex_Ref's column order: UUID in 0, then NumB to Date, with 7 holding the
    ''' balance.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Ni & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
            ' Same balance as Flex_Ref's computed column. Example: SolNet 150 and SolPay 100 give
            ' 50. Val turns an empty value into 0.
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
        End If
        ' Empties DS so the next lookup does not find old rows in the Stock_F table.
        DS.Clear()
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(123)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(122)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        ' New records are blocked whenever a database other than the default is selected.
        If LastDataBase.Text <> "" Then P05.Enabled = False
        If Users_CheckL(125) Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    ''' <summary>
    ''' Builds the full WHERE clause into S1, which is SWhere when Flex_Ref calls it. Single quotes
    ''' in user text are doubled before they go into the Like patterns.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 uses #date# literals and bare True/False values; the other types use
        ' quoted strings.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' The NumInv box matches either [NumInv] or [NumOrder]. Every text box is a
        ' contains-match, so an empty box matches everything.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") &
        "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(12)
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"

        ' A user without permission 130 sees only their own part name or blank TPayE, unless
        ' Filter_Parts(7) supplies its own condition. With permission 130 there is no restriction.
        If Filter_Parts(7) = "" And Not Users_CheckL(130) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(130) Then S1 = S1 & Filter_Parts(7)
        End If
        ' Lacking permission 127 limits the list to unsent records, and lacking 128 limits it to
        ' sent ones. Lacking both adds both conditions, so no row matches.
        If Not Users_CheckL(127) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(128) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' CheckBox1 and CheckBox2 are not exclusive. Ticking both adds opposite [Send] conditions,
        ' which gives an empty list; CheckBox3 and CheckBox4 work the same way on [Audit].
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"

        ' Keeps only records with an unpaid balance.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' Unbinds the grid before DT is refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        STable = "[NumB], [NumInv], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        ' Rows come in ascending [Date] then [NumB] order, so under Top 200 only the earliest 200
        ' matches appear. TSFilter holds the extra condition from the FrmFilterA dialog.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' The same query with only the UUID column, kept in the shared GSearch(18).
        GSearch(18) = "SELECT" & Limit & " [UUID] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(18) = Replace_Sql(GSearch(18))
        DG.DataSource = DT
        S_Enabled()
        DG.Columns(1).HeaderText = TInvoices08(62)
        DG.Columns(2).HeaderText = TInvoices08(7)
        If CodeInv = 24 Or CodeInv = 26 Then
            DG.Columns(3).HeaderText = TInvoices08(3)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            DG.Columns(3).HeaderText = TInvoices08(23)
        End If
        DG.Columns(4).HeaderText = TInvoices08(4)
        DG.Columns(5).HeaderText = TInvoices08(5)
        DG.Columns(6).HeaderText = TInvoices08(20)
        DG.Columns(7).HeaderText = TInvoices08(54)
        DG.Columns(8).HeaderText = TInvoices08(24)
        ' Column 0 holds the UUID: it is hidden, but P04 reads it to open a record.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 150
        DG.Columns(4).Width = 150
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(6).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = TInvoices08(15) & " : " & DG.Rows.Count
        Else
            TQty.Text = TInvoices08(15) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Reads Color2 as three 3-digit fields at offsets 0, 5 and 10. For example, "255, 200,
        ' 100" gives RGB 255, 200, 100.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(Sum_Rec.Color2.Substring(0, 3), Sum_Rec.Color2.Substring(5, 3), Sum_Rec.Color2.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel : Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        ' Fills the date range before Is_SP is on, so the date changes do not start a query.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        NoInv = tNoInv
        CodeInv = tCodeInv
        Ek = Users_Check(10)
        TSFilter = ""
        Read_Sum_Rec(0, NoInv, CodeInv, Sum_Rec)
        ' Users_Check(10) is cleared while the form is open; Ek restores it on closing.
        Users_Check(10) = False
        Read_PartName(TPayE, "Stock_F", "TPayE")
        NumInv.Text = gStr
        Read_FSalesMan(SalesMan, CodeInv)
        SCode.Text = tCode
        SName.Text = tName
        CCode.Text = tGroup
        Customer.Text = tCodeR
        Auto_Size()
        ' Controls are filled by now, so later changes refresh the grid.
        Is_SP = True
        ' A non-empty Tag is a database name. The grid is not filled here, and loading is left to
        ' LastDataBase's change handler.
        If Me.Tag = "" Then
            Flex_Ref()
        Else
            LastDataBase.Text = Me.Tag
        End If
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' After a cancel, the connection goes back to DataName. After OK, the other database stays
        ' connected.
        If LastDataBase.Text <> "" And DialogResult <> DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.DialogResult = DialogResult.Cancel : Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv = 24 Or CodeInv = 26 Then
            T_NumRec = 29
            FrmFilterA.ShowDialog(Me)
        ElseIf CodeInv = 23 Or CodeInv = 25 Then
            T_NumRec = 30
            FrmFilterA.ShowDialog(Me)
        End If

        ' In a single-line If, the colon keeps Flex_Ref inside the condition, so the refresh runs
        ' only when PassGo is set.
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            DG.Focus() : Me.Close()
        End If
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmEdit = New FrmSNA61
        ' "Freeze" is passed on to the editor when the record comes from another database.
        If LastDataBase.Text <> "" Then FrmEdit.Tag = "Freeze"
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(13) = False
        ' The editor gets this button's enabled state, which S_Enabled set from permission 122.
        New_Edit(13) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        FrmEdit.ShowDialog(Me)
        ' Only a saved edit updates the row, in place through Write_DG.
        If Is_Save(13) Then
            Write_DG()
        End If
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmEdit = New FrmSNA61
        Is_Save(13) = False
        ' An empty T_UUID together with New_Edit(13) tells FrmSNA61 to create a record.
        New_Edit(13) = True : T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv

        FrmEdit.ShowDialog(Me)
        ' A new record's place in the sort order is unknown, so the whole list is reloaded.
        If Is_Save(13) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Removes the row cap and resets the date range before reloading.
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, CCode.TextChanged,
        Customer.TextChanged, NumInv.TextChanged, Note.TextChanged
        ' Runs a new query on every keystroke in any of these boxes once loading is finished.
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged,
        CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged,
        CheckBox6.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        ' An empty selection reconnects to the default DataName; any other entry connects to that
        ' database.
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP Then
            ' Reloads the date range and the grid for the newly connected database.
            Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Key code 13 is Enter: with rows present, it confirms the current row as the choice and
        ' marks the key as handled.
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK : Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK : Me.Close()
        End If
    End Sub

End Class
