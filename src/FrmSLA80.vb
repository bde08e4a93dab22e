Public Class FrmSLA80
    ''' <summary>
    ''' Ni holds the UUID of the row opened for editing in P04_Click, and Write_DG reads it back to
    ''' refresh that row. NoInv is first copied from tNoInv, then replaced in Auto_Size by
    ''' Con_Rec.Shortcut1, and every query matches [NoInv] against it.
    ''' </summary>
    Private Ni, NoInv As String
    ''' <summary>
    ''' Ek keeps the value Users_Check(10) had at load so FormClosing can restore it. Is_SP stays
    ''' False until Me_Load has filled the filter controls, so their change handlers do not run
    ''' Flex_Ref while loading.
    ''' </summary>
    Private Ek, Is_SP As Boolean
    ''' <summary>
    ''' CodeInv is compared with [NCustomer] and chooses between label texts 3 and 22 and between
    ''' filter screens 39 and 41; a value other than 0 or 1 leaves Label4 and the filter dialog
    ''' untouched.
    ''' </summary>
    Private CodeInv As Byte
    ''' <summary>
    ''' DS serves only Write_DG's single-record lookup and is cleared after each use.
    ''' </summary>
    Private DS As New DataSet
    Private Con_Rec As Con_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Limit caps each grid query at 200 rows. P06 empties it, so every later refresh returns all
    ''' matching rows for as long as the form stays open.
    ''' </summary>
    Private Limit As String = " Top 200"
    ''' <summary>
    ''' TSFilter keeps the condition returned by the filter dialog across refreshes, while SWhere is
    ''' rebuilt by Reading_Record on every refresh.
    ''' </summary>
    Private TSFilter, SWhere, STable As String
    '--------------------------------------------------
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = Con_Rec.Description1 & " ..."
        Label8.Text = TInvoices11(1) & " : "
        Label7.Text = TInvoices11(2) & " : "
        If CodeInv = 1 Then
            Label4.Text = TInvoices11(3) & " : "
        ElseIf CodeInv = 0 Then
            Label4.Text = TInvoices11(22) & " : "
        End If
        Label5.Text = TInvoices11(4) & " : "
        Label3.Text = TInvoices11(5) & " : "
        Label9.Text = TInvoices11(6) & " : "
        Label2.Text = TInvoices11(7) & " : "
        CheckBox1.Text = TInvoices11(8)
        CheckBox2.Text = TInvoices11(9)
        CheckBox3.Text = TInvoices11(10)
        CheckBox4.Text = TInvoices11(11)
        CheckBox6.Text = TInvoices11(12)
        CheckBox5.Text = TInvoices11(13)
        TQty.ToolTipText = TInvoices11(14)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub
    '--------------------------------------------------
    Private Sub Auto_Size()
        ' Loads the text table before C_Labels indexes into TInvoices11.
        Read_TInvoices(11)
        C_Labels()
        '--------------------------------------------------
        NoInv = Con_Rec.Shortcut1
        ' Fits the form inside the main window with a 60-pixel margin. For example, a main
        ' ToolStrip 1200 wide gives a form 1080 wide at Left 60.
        Me.Top = 60 : Me.Left = 60
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120
        '-----------------------------------------------------------------
        CheckBox5.Visible = Users_EmpChk(86)
        '-----------------------------------------------------------------
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub
    '--------------------------------------------------------------
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the count label at one third of SubTotal's width, so a SubTotal 300 wide gives
        ' 100.
        TQty.Width = SubTotal.Width / 3
    End Sub
    '--------------------------------------------------
    Private Sub Write_DG()
        ' Refreshes only the current grid row after an edit instead of re-querying the whole grid.
        ' Cells 1 to 8 follow the column order built in Flex_Ref. Cell 7 gets SolNet minus SolD to
        ' match the Balance column, so 500 and 120 give 380.
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Ni & "'", "Stock_L", DS)
        If DS.Tables("Stock_L").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Name").ToString
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Customer").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Note").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_L").Rows(0)("SolNet").ToString)
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_L").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_L").Rows(0)("SolD").ToString)
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("Stock_L").Rows(0)("Date").ToString
        End If
        ' Empties the table so the next lookup cannot read the previous record at Rows(0).
        DS.Clear()
    End Sub
    '-----------------------------------------------------
    Private Sub S_Enabled()
        ' P05 depends on right 83 but is switched off whenever another database is selected. P03
        ' and P04 need at least one row, and P04 also needs right 82.
        On Error Resume Next
        P05.Enabled = Users_EmpChk(83)
        If DG.RowCount > 0 Then
            P03.Enabled = True : P04.Enabled = Users_EmpChk(82)
        Else
            P03.Enabled = False : P04.Enabled = False
        End If
        If LastDataBase.Text <> "" Then P05.Enabled = False
        '---------------------------------
        If Users_CheckL(85) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    '------------------------------------------------------------------
    Private Sub Reading_Record(ByRef S1 As String)
        ' Builds the WHERE clause into the caller's variable. Dates use # delimiters when
        ' DatabaseType is 1 and quoted strings otherwise. Each text box is matched with Like
        ' '%...%' after its single quotes are doubled, so an empty box matches every value.
        ' [NoInv] and [NCustomer] always need exact matches.
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") _
         & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' And [NoInv] = '" & NoInv & "' And [NCustomer] = " & CodeInv & SSP(17)

        ' An empty salesman selection adds no condition.
        If SalesMan.Text <> "" Then S1 = S1 & " And [SalesMan] = '" & SalesMan.Text.Replace("'", "''") & "'"
        '---------------------------------------------------------
        If Filter_Parts(8) = "" And Not Users_EmpChk(90) Then
            S1 = S1 & " And (SalesMan = '" & Replace(Users_PartName, "'", "''") & "' Or SalesMan = '')"
        Else
            If Not Users_EmpChk(90) Then S1 = S1 & Filter_Parts(8)
        End If
        '---------------------------------------------------------
        If Not Users_EmpChk(87) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_EmpChk(87) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        '---------------------------------------------------------
        If Not Users_EmpChk(88) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_EmpChk(88) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        '----------------------------------------------------------
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        '-----------------------------------------------------------
        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        '-----------------------------------------------------------
        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        '-----------------------------------------------------------
        If CheckBox3.Checked Then S1 = S1 & " And [SolNet] <> [SolD]"
        '----------------------------------------------------------
        If CheckBox4.Checked Then S1 = S1 & " And [SSend] = '1'"
        If CheckBox6.Checked Then S1 = S1 & " And [SSend] = '0'"
        '-----------------------------------------------------------
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        '-----------------------------------------------------------
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    '------------------------------------------------------------------------
    Private Sub Flex_Ref()
        ' Runs nothing until Me_Load sets Is_SP. It unbinds the grid, rebuilds SWhere, loads the
        ' hidden UUID plus eight display columns into DT sorted by date and then NumB, and keeps a
        ' matching UUID-only query in GSearch(21). Everything after binding addresses columns by
        ' position: 0 is the UUID and 1 to 8 follow STable's order.
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Balance is computed in SQL, so the grid shows the same value that Write_DG later writes
        ' into cell 7.
        STable = "[NumB], [NumInv], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolD] AS Balance, [Date]"
        ' TSFilter is inserted as raw text after the last SWhere condition and before Order By.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' This UUID-only query appends TSFilter as well, like the grid query above.
        GSearch(21) = "SELECT" & Limit & " [UUID] FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(21) = Replace_Sql(GSearch(21))
        DG.DataSource = DT

        ' Runs after binding, so the button states reflect the new row count.
        S_Enabled()
        DG.Columns(1).HeaderText = TInvoices11(102)
        DG.Columns(2).HeaderText = TInvoices11(7)
        If CodeInv = 1 Then
            DG.Columns(3).HeaderText = TInvoices11(3)
        Else
            DG.Columns(3).HeaderText = TInvoices11(22)
        End If
        DG.Columns(4).HeaderText = TInvoices11(4)
        DG.Columns(5).HeaderText = TInvoices11(5)
        DG.Columns(6).HeaderText = TInvoices11(19)
        DG.Columns(7).HeaderText = TInvoices11(69)
        DG.Columns(8).HeaderText = TInvoices11(23)
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70 : DG.Columns(2).Width = 90 : DG.Columns(3).Width = 150 : DG.Columns(4).Width = 150
        DG.Columns(6).Width = 80 : DG.Columns(7).Width = 80 : DG.Columns(8).Width = 80
        ' Only the two amount columns take the user's number format.
        DG.Columns(6).DefaultCellStyle.Format = Users_Format : DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The count is the number of rows loaded, at most 200 while Limit is set.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices11(14) & " : " & DG.Rows.Count
        Else
            TQty.Text = TInvoices11(14) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    '--------------------------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Color2 is read at offsets 0, 5 and 10, three digits each, as red, green and blue. For
        ' example, "200, 220, 240" gives RGB 200, 220, 240. These grid-wide styles are reassigned
        ' on every cell-formatting event.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Con_Rec.Color2.Substring(0, 3)), CInt(Con_Rec.Color2.Substring(5, 3)), CInt(Con_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '-----------------------------------------------------
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel : Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    '------------------------------------------------------------
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Is_SP is False while the dates, text boxes and salesman list are filled from the shared
        ' t-variables, and it becomes True only after Auto_Size. Con_Rec must be read before
        ' Auto_Size, because C_Labels and NoInv depend on it.
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_L", 0)
        NoInv = tNoInv : CodeInv = tCodeInv
        Ek = Users_Check(10)
        TSFilter = ""
        Read_Con_Rec(0, NoInv, CodeInv, Con_Rec)
        '------------------------------------------
        Users_Check(10) = False
        Read_PartName(SalesMan, "Stock_L", "SalesMan")
        NumInv.Text = gStr : SCode.Text = tCode
        SName.Text = tName : CCode.Text = tGroup
        Customer.Text = tCodeR
        '--------------------------------
        Auto_Size()
        Is_SP = True
        '--------------------------------------------
        If Tag = "" Then
            Flex_Ref()
        Else
            LastDataBase.Text = Tag
        End If
    End Sub
    '---------------------------------------------------------------
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Unless the form closes with OK, the connection returns to DataName whenever another
        ' database was in use. After OK, the chosen connection stays open for the caller.
        If LastDataBase.Text <> "" And Not DialogResult = DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub
    '---------------------------------------------------------------
    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = DialogResult.Cancel : Close()
    End Sub
    '--------------------------------------------------
    Private Sub P02_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P02.Click
        If CodeInv = 1 Then
            ' T_NumRec tells the shared filter dialog which screen to show. PassGo and SFilter are
            ' read after the dialog closes.
            T_NumRec = 39 : FrmFilterA.ShowDialog(Me)
        ElseIf CodeInv = 0 Then
            T_NumRec = 41 : FrmFilterA.ShowDialog(Me)
        End If
        If PassGo Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    '---------------------------------------------------------------------
    Private Sub P03_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            ' Closes with OK and leaves the current row selected for the caller to read.
            DialogResult = DialogResult.OK : DG.Focus() : Close()
        End If
    End Sub
    '------------------------------------------------------------------
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Fr As New FrmSNA80
        ' The "Freeze" tag is passed to the editor while another database is selected.
        If LastDataBase.Text <> "" Then Fr.Tag = "Freeze"

        DG.Focus()
        ' Shared variables hand the context to FrmSNA80. Is_Save(33) is reset so that only a save
        ' in that dialog triggers the row refresh, and New_Edit(33) follows the edit right.
        tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(33) = False : New_Edit(33) = P04.Enabled
        ' The UUID comes from hidden column 0 and is also kept in Ni for Write_DG.
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : Ni = T_UUID
        Fr.ShowDialog(Me)
        If Is_Save(33) Then Write_DG()
    End Sub
    '-------------------------------------------------------------------
    Private Sub P05_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Fr As New FrmSNA80
        ' An empty T_UUID with New_Edit True opens a blank record. The new row can fall anywhere
        ' in the date order, so the whole grid is reloaded rather than one row.
        Is_Save(33) = False : New_Edit(33) = True : T_UUID = ""
        tNoInv = NoInv : tCodeInv = CodeInv

        Fr.ShowDialog(Me)
        If Is_Save(33) Then Flex_Ref()
    End Sub
    '-----------------------------------------------------
    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Removes the 200-row cap for the rest of the session and fetches the date range again
        ' before reloading.
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_L", 0)
        Flex_Ref()
    End Sub
    '--------------------------------------------------------------------
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    '-------------------------------------------------------------------------
    Private Sub SName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SCode.TextChanged, CCode.TextChanged, Customer.TextChanged, NumInv.TextChanged, Note.TextChanged
        ' All six text boxes share this handler, so each keystroke runs a full requery once
        ' loading is done.
        If Is_SP Then Flex_Ref()
    End Sub
    '--------------------------------------------------------------------
    Private Sub FDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    '---------------------------------------------------------------------------------
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    '-----------------------------------------------------
    Private Sub LastDataBase_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LastDataBase.SelectedIndexChanged
        ' An empty selection reconnects to DataName, and any other name connects to that database.
        ' The dates are then fetched again with mode 1 before the refresh.
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP Then
            Get_Dates(FDate.Value, TDate.Value, "Stock_L", 1)
            Flex_Ref()
        End If
    End Sub
    '-----------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' The key press is suppressed so the grid does not move to the next row before closing,
        ' which keeps the current row as the selection returned to the caller.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
    '-----------------------------------------------------
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
End Class
