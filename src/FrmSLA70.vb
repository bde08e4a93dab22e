''' <summary>
''' A search-and-pick form over Stock_F records of one invoice kind, set by NoInv and CodeInv,
''' filtered by date range, text boxes, check boxes and user rights, and shown in the DG grid.
''' Me_Load reads the caller's global values, fills the filters while Is_SP is False, then sets
''' Is_SP True so that every later filter change calls Flex_Ref. Flex_Ref builds the WHERE text with
''' Reading_Record and rebinds DG. Closing with OK hands back the chosen row, while P04 and P05 open
''' FrmSNA70 through shared globals to edit or add a record. LastDataBase can switch the connection
''' to another database, and the form switches it back to DataName when it closes without OK.
''' </summary>
Public Class FrmSLA70
    Dim Ni As String
    Dim Ek As Boolean
    Dim CodeInv As Byte
    Dim NoInv As String
    Dim DS As New DataSet
    Dim Hor_Rec As Hor_Recs
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    Dim Limit As String = " Top 200"
    ''------------------------------------------------------------
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''------------------------------------------------------------
    Private Sub C_Labels()
        ' Captions come from TInvoices10 and LCommand by index. Invoice codes 35 and 37 use
        ' different texts for Label4 and Label1 than all other codes, and Flex_Ref and P02_Click
        ' branch on the same two codes.
        Call SetDoubleBuffered(DG)
        ''-------------------------------------------------------------
        Text = Hor_Rec.Description1 & " ..."
        ''--------------------------------------------------------------
        Label8.Text = TInvoices10(1) & " : "
        Label7.Text = TInvoices10(2) & " : "
        If CodeInv = 35 Or CodeInv = 37 Then
            Label4.Text = TInvoices10(3) & " : "
            Label1.Text = TInvoices10(8) & " : "
        Else
            Label4.Text = TInvoices10(23) & " : "
            Label1.Text = TInvoices10(63) & " : "
        End If
        Label5.Text = TInvoices10(4) & " : "
        Label3.Text = TInvoices10(5) & " : "
        Label9.Text = TInvoices10(6) & " : "
        Label2.Text = TInvoices10(7) & " : "
        ''-----------------------------------------------------------------
        CheckBox1.Text = TInvoices10(9)
        CheckBox2.Text = TInvoices10(10)
        CheckBox3.Text = TInvoices10(11)
        CheckBox4.Text = TInvoices10(12)
        CheckBox6.Text = TInvoices10(13)
        CheckBox5.Text = TInvoices10(14)
        TQty.ToolTipText = TInvoices10(15)
        ''-----------------------------------------------------------------
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub
    Private Sub Auto_Size()
        ' Runs before C_Labels, so the TInvoices10 lookups in C_Labels come after this call.
        Call Read_TInvoices(10)
        Call C_Labels()
        ''-------------------------------------------------------------
        NoInv = Hor_Rec.Shortcut1
        ''------------------------------------------------------------------------
        Me.Top = 60
        Me.Left = 60
        ''------------------------------
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120
        ''------------------------------
        If Users_CheckL(126) = False Then
            CheckBox5.Visible = False
        Else
            CheckBox5.Visible = True
        End If
        ''---------------------------------------------------------------------------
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
    Private Sub Write_DG()
        ''------------------------------------
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Ni & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' Refreshes only the current grid row after an edit, in the same column order Flex_Ref
            ' uses: 0 UUID, 1 NumB to 5 Note, 6 SolNet, 7 balance, 8 Date. Val turns text that is
            ' not a number into 0, so SolNet 500 and SolPay 200 give a balance of 300.
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
        End If
        ' Empties the DataSet so the next lookup by UUID does not see rows from this one.
        DS.Clear()
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' Right 123 allows new records, but any other selected database turns P05 off again below,
        ' whatever the right says.
        P05.Enabled = Users_CheckL(123)
        ''----------------------------------------
        If DG.RowCount > 0 Then
            ' Picking a row needs only rows, while editing also needs right 122.
            P03.Enabled = True
            P04.Enabled = Users_CheckL(122)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If LastDataBase.Text <> "" Then
            P05.Enabled = False
        End If
        ''------------------------------------------------------------------
        If Users_CheckL(125) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            ' DatabaseType 1 gets #-delimited dates and bare True/False literals. The other types
            ' get quoted values, and the finished text goes through Replace_Sql.
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box adds a LIKE '%text%' test with single quotes doubled. An empty box gives
        ' '%%', which matches any value that is not NULL. The NumInv box searches both NumInv and
        ' NumOrder.
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' " _
                & "And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' " _
                & "And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' " _
                & "And [SalesMan] Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%') " _
                & "And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(12)
        ''-------------------------------------------------------------------------------
        If TPayE.Text <> "" Then
            ' The TPayE filter is an exact match and applies only when a value is chosen.
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If
        ''-------------------------------------------------------------------------------
        If Filter_Parts(7) = "" And (Users_CheckL(130) = False) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Users_CheckL(130) = False Then
                S1 = S1 & Filter_Parts(7)
            End If
        End If
        ''----------------------------------------Users_CheckL
        If Users_CheckL(127) = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If Users_CheckL(127) = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If
        If Users_CheckL(128) = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If Users_CheckL(128) = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If
        ' Check boxes 1 and 2 add opposite Send conditions, and 3 and 4 opposite Audit conditions,
        ' so checking both boxes of a pair returns nothing.
        If CheckBox1.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If
        If CheckBox2.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If
        If CheckBox3.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'True'"
        End If
        If CheckBox3.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = True"
        End If
        If CheckBox4.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'False'"
        End If
        If CheckBox4.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = False"
        End If
        If CheckBox5.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox5.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If
        ' Keeps only rows where SolNet differs from SolPay, which means a balance is still open.
        If CheckBox6.Checked = True Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Is_SP is False during Me_Load, so filter events raised while controls are filled do not
        ' reload the grid.
        If Is_SP = False Then
            Exit Sub
        End If
        ' Unbinds the grid fully before rebinding to DT below.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        ''-----------------------------
        Me.Cursor = Cursors.WaitCursor
        ''---------------------------------------------------------------------
        Call Reading_Record(SWhere) : STable = "[NumB], [NumInv], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        ''-----------------------------------------------------------------------------------------------------------------------------
        Call Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable _
                               & " FROM Stock_F" & SWhere & If(DatabaseType <> 1, Replace_Sql(TSFilter), TSFilter) _
                               & " Order By [Date], [NumB]", DT)
        ' Keeps a UUID-only copy of the same query and order in GSearch(20).
        GSearch(20) = "SELECT" & Limit & " [UUID] FROM Stock_F" & SWhere & TSFilter _
                      & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then
            GSearch(20) = Replace_Sql(GSearch(20))
        End If
        DG.DataSource = DT
        ''-----------------------------------------------------
        Call S_Enabled()
        DG.Columns(1).HeaderText = TInvoices10(62)
        DG.Columns(2).HeaderText = TInvoices10(7)
        If CodeInv = 35 Or CodeInv = 37 Then
            DG.Columns(3).HeaderText = TInvoices10(3)
        Else
            DG.Columns(3).HeaderText = TInvoices10(23)
        End If
        DG.Columns(4).HeaderText = TInvoices10(4)
        DG.Columns(5).HeaderText = TInvoices10(5)
        DG.Columns(6).HeaderText = TInvoices10(20)
        DG.Columns(7).HeaderText = TInvoices10(54)
        DG.Columns(8).HeaderText = TInvoices10(24)
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70 : DG.Columns(2).Width = 90 : DG.Columns(3).Width = 150 : DG.Columns(4).Width = 150 : DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80 : DG.Columns(8).Width = 80
        DG.Columns(6).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(5).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The count reflects the Top 200 limit until P06 removes it.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices10(15) & " : " & CStr(DG.Rows.Count)
        Else
            TQty.Text = TInvoices10(15) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Color2 is read as three 3-character pieces at offsets 0, 5 and 10, used as red, green
        ' and blue. It is reapplied on every cell-formatting event.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(Hor_Rec.Color2.Substring(0, 3), Hor_Rec.Color2.Substring(5, 3), Hor_Rec.Color2.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Cleared first because setting the filter boxes below raises their change events.
        Is_SP = False
        ''------------------------------------------------
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        ''-------------------------------------------------
        NoInv = tNoInv : CodeInv = tCodeInv : Ek = Users_Check(10) : TSFilter = ""
        Call Read_Hor_Rec(0, NoInv, CodeInv, Hor_Rec)
        Users_Check(10) = False
        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        NumInv.Text = gStr
        Call Read_FSalesMan(SalesMan, CodeInv)
        SCode.Text = tCode : SName.Text = tName
        CCode.Text = tGroup : Customer.Text = tCodeR
        ''----------------------------------------------
        Call Auto_Size()
        Is_SP = True
        ''------------------------------------------------------------
        If Me.Tag = "" Then
            Call Flex_Ref()
        Else
            LastDataBase.Text = Me.Tag
        End If
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ''----------------------------------
        If LastDataBase.Text <> "" And DialogResult <> Windows.Forms.DialogResult.OK Then Call GeneralConnection(DataName, False)
        ''---------------------------------------------------------------------------------------------------------------
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        If CodeInv = 35 Or CodeInv = 37 Then
            ' T_NumRec picks the filter layout, 35 for invoice codes 35 and 37 and 36 for all
            ' others.
            T_NumRec = 35 : FrmFilterA.ShowDialog(Me)
        Else
            T_NumRec = 36 : FrmFilterA.ShowDialog(Me)
        End If
        ' In a single-line If, both the assignment and the refresh run only when PassGo is True.
        If PassGo = True Then TSFilter = SFilter : Call Flex_Ref()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Close()
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim NewFrm As New FrmSNA70
        ''--------------------------------------------------
        If LastDataBase.Text <> "" Then
            ' Records from another database are opened with the "Freeze" tag.
            NewFrm.Tag = "Freeze"
        End If
        ''--------------------------------------------
        DG.Focus()
        ' FrmSNA70 gets its input through globals: invoice kind, the UUID of the current row, and
        ' whether editing is allowed (New_Edit(31) follows P04's enabled state).
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(31) = False
        New_Edit(31) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        ''--------------------------------------------
        NewFrm.ShowDialog(Me)
        NewFrm.Dispose()
        ' After a save only the edited row is reloaded, not the whole grid.
        If Is_Save(31) = True Then
            Call Write_DG()
        End If
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim NewFrm As New FrmSNA70
        Is_Save(31) = False
        New_Edit(31) = True
        ' An empty T_UUID asks for a new record. After a save the whole grid reloads, because the
        ' new row's position is not known.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        NewFrm.ShowDialog(Me)
        NewFrm.Dispose()
        If Is_Save(31) = True Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Removes the Top 200 cap for the rest of this form's life and resets the date range
        ' before reloading.
        Limit = ""
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, NumInv.TextChanged _
                                                                          , Note.TextChanged, CCode.TextChanged, Customer.TextChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) _
    Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged _
            , CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        ''-----------------------------------
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        ' An empty selection goes back to the main database, DataName. Mode 1 of Get_Dates then
        ' reads the date range from the newly connected database before the reload.
        If LastDataBase.Text = "" And Is_SP = True Then
            Call GeneralConnection(DataName, False)
        ElseIf Is_SP = True Then
            Call GeneralConnection(LastDataBase.Text, False)
        End If
        ''--------------------------------------
        If Is_SP = True Then
            Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
            Call Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Enter picks the current row like P03. SuppressKeyPress stops the grid from also moving
        ' to the next row.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End If
    End Sub
End Class
