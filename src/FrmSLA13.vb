''' <summary>
''' Lets the user search stored invoice records from the Stock_F table by date range, text fields,
''' status, permissions and check boxes, then pick one, open it for editing or create a new one
''' through FrmSNA13. Me_Load seeds the filter controls from shared globals while Is_SP is False, so
''' their change events do not query. It then sets Is_SP to True, and every later control change
''' calls Flex_Ref. Flex_Ref builds the WHERE text with Reading_Record, binds the result to DG and
''' enables buttons through S_Enabled. Picking a row closes the form with DialogResult.OK.
''' LastDataBase can switch the connection to another database, and FormClosing switches back unless
''' the form closed with OK.
''' </summary>
Public Class FrmSLA13
    ''' <summary>
    ''' UUID of the row last opened in P04, kept so Write_DG can reload just that record after a
    ''' save.
    ''' </summary>
    Private Ni As String
    ''' <summary>
    ''' Holds Users_Check(10) as it was at load; Me_Load clears the flag and FormClosing puts this
    ''' value back.
    ''' </summary>
    Private Ek As Boolean
    Private CodeInv As Byte, NoInv As String
    ''' <summary>
    ''' DS is reused by every Write_DG lookup; DT is the grid's data source, refilled by each
    ''' Flex_Ref.
    ''' </summary>
    Dim DS As New DataSet, Inv_Rec As Inv_Recs, DT As New DataTable
    ''' <summary>
    ''' Is_SP gates all automatic refreshes. Limit caps results at 200 rows until P06 clears it.
    ''' TSFilter is extra criteria from FrmFilterA, appended after SWhere.
    ''' </summary>
    Dim Is_SP As Boolean = False, Limit As String = " Top 200", TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' Captions come from the TInvoices03 and LCommand text tables, so Read_TInvoices(3) must run
    ''' first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = Inv_Rec.Description1 & " ..."
        Label8.Text = TInvoices03(1) & " : "
        Label7.Text = TInvoices03(2) & " : "
        Label6.Text = TInvoices03(3) & " : "
        Label4.Text = TInvoices03(23) & " : "
        Label5.Text = TInvoices03(5) & " : "
        Label3.Text = TInvoices03(6) & " : "
        Label9.Text = TInvoices03(7) & " : "
        Label2.Text = TInvoices03(8) & " : "
        Label1.Text = TInvoices03(9) & " : "
        CheckBox1.Text = TInvoices03(10)
        CheckBox2.Text = TInvoices03(11)
        CheckBox3.Text = TInvoices03(12)
        CheckBox4.Text = TInvoices03(13)
        CheckBox6.Text = TInvoices03(14)
        CheckBox5.Text = TInvoices03(15)
        TQty.ToolTipText = TInvoices03(16)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub
    Private Sub Auto_Size()
        Read_TInvoices(3) : C_Labels()
        ' Replaces the NoInv taken from tNoInv in Me_Load, so all later queries filter on
        ' Inv_Rec.Shortcut1.
        NoInv = Inv_Rec.Shortcut1
        Top = 60
        Left = 60
        ' Places the form 60 pixels inside the main window on each side, e.g. a main height of 900
        ' gives 780.
        Width = FrmMain.ToolStrip1.Width - 120
        Height = FrmMain.Height - 120
        CheckBox5.Visible = Users_CheckL(76)
        ' In a one-line If, both statements before Else belong to Then: with a single database the
        ' selector and its separator are hidden; otherwise the list is filled.
        If DataBasesList.Length = 1 Then LastDataBase.Visible = False : ToolStripSeparator0.Visible = False Else LastDataBase.Items.AddRange(DataBasesList)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' Keeps the record-count label at a third of SubTotal's width whenever the form resizes.
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Refreshes only the current grid row after an edit instead of requerying, so the row keeps
    ''' its place. Cell indexes 1 to 9 follow the column order Flex_Ref selects, and column 8 is the
    ''' balance, e.g. SolNet 500 minus SolPay 200 gives 300. If no row comes back, the grid is left
    ''' unchanged.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Ni & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            ' The stored status goes through ProductStatus1, the same labels the SQL in Flex_Ref
            ' puts in this column.
            DG.Item(3, DG.CurrentRow.Index).Value = ProductStatus1(Val(DS.Tables("Stock_F").Rows(0).Item("Ssend").ToString))
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
            DG.Item(8, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
        End If
        ' Empties DS so the next lookup does not find rows left over from this one.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' P05 (new) depends on permission 73 and P04 (edit) on permission 72. P03 and P04 also need at
    ''' least one row, and P05 is always off while another database is selected.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(73)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(72)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If LastDataBase.Text <> "" Then P05.Enabled = False
        ' Permission 75 decides whether grid contents can be copied with headers or not at all.
        If Users_CheckL(75) = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    ''' <summary>
    ''' Writes the full WHERE clause into S1. ChrW(91) and ChrW(93) are square brackets around
    ''' column names, and ChrW(35) is the # date delimiter used when DatabaseType is 1; other types
    ''' quote dates as text.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where " & ChrW(91) & "Date" & ChrW(93) & " >= " & ChrW(35) & Format(FDate.Value, R_Date) & ChrW(35) & " And " & ChrW(91) & "Date" & ChrW(93) & " <= " & ChrW(35) & Format(TDate.Value, R_Date) & ChrW(35)
        Else
            S1 = " Where " & ChrW(91) & "Date" & ChrW(93) & " >= '" & Format(FDate.Value, R_Date) & "' And " & ChrW(91) & "Date" & ChrW(93) & " <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box becomes LIKE '%text%' with single quotes doubled. An empty box gives '%%',
        ' which adds no limit beyond excluding nulls. The invoice-number box matches either NumInv
        ' or NumOrder, and NoInv with CodeInv pin the results to the current invoice kind.
        S1 &= " And " & ChrW(91) & "Code" & ChrW(93) & " Like '%" & Replace(SCode.Text, "'", "''") & "%' And " & ChrW(91) & "Name" & ChrW(93) & " Like '%" & Replace(SName.Text, "'", "''") & "%' And " & ChrW(91) & "Note" & ChrW(93) & " Like '%" & Replace(Note.Text, "'", "''") & "%' And " & ChrW(91) & "CCode" & ChrW(93) & " Like '%" & Replace(CCode.Text, "'", "''") & "%' And " & ChrW(91) & "Customer" & ChrW(93) & " Like '%" & Replace(Customer.Text, "'", "''") & "%' And " & ChrW(91) & "SalesMan" & ChrW(93) & " Like '%" & Replace(SalesMan.Text, "'", "''") & "%' And (" & ChrW(91) & "NumInv" & ChrW(93) & " Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or " & ChrW(91) & "NumOrder" & ChrW(93) & " Like '%" & Replace(NumInv.Text, "'", "''") & "%') And " & ChrW(91) & "NoInv" & ChrW(93) & " = '" & NoInv & "' And " & ChrW(91) & "CodeInv" & ChrW(93) & " = " & CodeInv & SSP(7)
        ' Index 0 of SSend means any status; index n filters on stored status n-1, e.g. index 3
        ' matches '2'.
        If SSend.SelectedIndex > 0 Then S1 &= " And " & ChrW(91) & "SSend" & ChrW(93) & " = '" & SSend.SelectedIndex - 1 & "'"
        If TPayE.Text <> "" Then S1 &= " And " & ChrW(91) & "TPayE" & ChrW(93) & " = '" & Replace(TPayE.Text, "'", "''") & "'"
        ' Without permission 80, rows are limited either to Filter_Parts(7) or, when that is
        ' empty, to the user's own part name or a blank one; with permission 80 no part filter is
        ' added.
        If Filter_Parts(7) = "" And Users_CheckL(80) = False Then S1 &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')" Else If Users_CheckL(80) = False Then S1 &= Filter_Parts(7)
        ' Permissions 77 and 78 each hide one Send state from users who lack them, written as
        ' quoted text or as a bare boolean depending on DatabaseType.
        If Users_CheckL(77) = False And DatabaseType <> 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = 'False'"
        If Users_CheckL(77) = False And DatabaseType = 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = False"
        If Users_CheckL(78) = False And DatabaseType <> 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = 'True'"
        If Users_CheckL(78) = False And DatabaseType = 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = True"
        ' Each check box adds one more condition written in both boolean forms, so ticking
        ' opposite pairs such as 1 and 2 together matches nothing.
        If CheckBox1.Checked = True And DatabaseType <> 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = 'True'"
        If CheckBox1.Checked = True And DatabaseType = 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = True"
        If CheckBox2.Checked = True And DatabaseType <> 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = 'False'"
        If CheckBox2.Checked = True And DatabaseType = 1 Then S1 &= " And " & ChrW(91) & "Send" & ChrW(93) & " = False"
        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 &= " And " & ChrW(91) & "Audit" & ChrW(93) & " = 'True'"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 &= " And " & ChrW(91) & "Audit" & ChrW(93) & " = True"
        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 &= " And " & ChrW(91) & "Audit" & ChrW(93) & " = 'False'"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 &= " And " & ChrW(91) & "Audit" & ChrW(93) & " = False"
        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 &= " And " & ChrW(91) & "SP" & ChrW(93) & " = 'True'"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 &= " And " & ChrW(91) & "SP" & ChrW(93) & " = True"
        ' Keeps only records whose net amount differs from the amount paid, i.e. those with an
        ' open balance.
        If CheckBox6.Checked = True Then S1 &= " And " & ChrW(91) & "SolNet" & ChrW(93) & " <> " & ChrW(91) & "SolPay" & ChrW(93)
        If Not Is_SP Then S1 &= " And " & ChrW(91) & "Number" & ChrW(93) & " = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database and does nothing until Me_Load has set Is_SP. The grid
    ''' is unbound first so its old columns and selection do not outlive the new DataTable.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        If DatabaseType = 1 Then
            ' The status label is computed in SQL: nested IIf for DatabaseType 1, CASE for the
            ' others. Values '0' to '3' get their own labels and anything else gets
            ' ProductStatus1(4). Balance is SolNet minus SolPay.
            STable = ChrW(91) & "NumB" & ChrW(93) & ", " & ChrW(91) & "NumInv" & ChrW(93) & ", IIf (" & ChrW(91) & "Ssend" & ChrW(93) & " = '0', '" & ProductStatus1(0) & "', IIf(" & ChrW(91) & "Ssend" & ChrW(93) & " = '1', '" & ProductStatus1(1) & "', IIf(" & ChrW(91) & "Ssend" & ChrW(93) & " = '2', '" & ProductStatus1(2) & "', IIf(" & ChrW(91) & "Ssend" & ChrW(93) & " = '3', '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "')))) AS Ssend, " & ChrW(91) & "Name" & ChrW(93) & ", " & ChrW(91) & "Customer" & ChrW(93) & ", " & ChrW(91) & "Note" & ChrW(93) & ", " & ChrW(91) & "SolNet" & ChrW(93) & ", " & ChrW(91) & "SolNet" & ChrW(93) & " - " & ChrW(91) & "SolPay" & ChrW(93) & " AS Balance, " & ChrW(91) & "Date" & ChrW(93)
        Else : STable = ChrW(91) & "NumB" & ChrW(93) & ", " & ChrW(91) & "NumInv" & ChrW(93) & ", CASE " & ChrW(91) & "Ssend" & ChrW(93) & " WHEN '0' THEN '" & ProductStatus1(0) & "' WHEN '1' THEN '" & ProductStatus1(1) & "' WHEN '2' THEN '" & ProductStatus1(2) & "' WHEN '3' THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END AS Ssend, " & ChrW(91) & "Name" & ChrW(93) & ", " & ChrW(91) & "Customer" & ChrW(93) & ", " & ChrW(91) & "Note" & ChrW(93) & ", " & ChrW(91) & "SolNet" & ChrW(93) & ", " & ChrW(91) & "SolNet" & ChrW(93) & " - " & ChrW(91) & "SolPay" & ChrW(93) & " AS Balance, " & ChrW(91) & "Date" & ChrW(93)
        End If
        ' Limit goes straight after SELECT, e.g. "SELECT Top 200 [UUID], ...". UUID comes first so
        ' it becomes the hidden column 0 that P04 reads.
        Read_To_DataTable("SELECT" & Limit & " " & ChrW(91) & "UUID" & ChrW(93) & ", " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By " & ChrW(91) & "Date" & ChrW(93) & ", " & ChrW(91) & "NumB" & ChrW(93), DT)
        ' Keeps the same filtered and ordered query, returning only UUIDs, in GSearch(7).
        GSearch(7) = "SELECT" & Limit & " " & ChrW(91) & "UUID" & ChrW(93) & " FROM Stock_F" & SWhere & TSFilter & " Order By " & ChrW(91) & "Date" & ChrW(93) & ", " & ChrW(91) & "NumB" & ChrW(93)
        If DatabaseType <> 1 Then GSearch(7) = Replace_Sql(GSearch(7))
        DG.DataSource = DT
        S_Enabled()
        DG.Columns(1).HeaderText = TInvoices03(71)
        DG.Columns(2).HeaderText = TInvoices03(8)
        DG.Columns(3).HeaderText = TInvoices03(3)
        DG.Columns(4).HeaderText = TInvoices03(23)
        DG.Columns(5).HeaderText = TInvoices03(5)
        DG.Columns(6).HeaderText = TInvoices03(6)
        DG.Columns(7).HeaderText = TInvoices03(21)
        DG.Columns(8).HeaderText = TInvoices03(19)
        DG.Columns(9).HeaderText = TInvoices03(25)

        ' Column indexes here assume the layout of STable: UUID at 0, then the nine visible
        ' fields.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 50
        DG.Columns(4).Width = 150
        DG.Columns(5).Width = 150
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 80
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).DefaultCellStyle.Format = Users_Format
        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The count shows the rows loaded, so it stops at 200 while Limit is in force.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices03(16) & " : " & DG.Rows.Count
        Else : TQty.Text = TInvoices03(16) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the background from three 3-character slices of Color2 at offsets 0, 5 and 10, e.g.
    ''' "255, 240, 200" gives 255, 240 and 200. This runs on every cell format event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape cancels the form and F5 requeries with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel : Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The steps run in order. Is_SP is cleared first so that filling SCode, SName, CCode, Customer
    ''' and NumInv from the shared globals does not trigger queries. Users_Check(10) is saved into
    ''' Ek before being cleared.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : NoInv = tNoInv : CodeInv = tCodeInv : Ek = Users_Check(10) : TSFilter = "" : Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec) : Users_Check(10) = False : Read_PartName(TPayE, "Stock_F", "TPayE") : NumInv.Text = gStr : Read_FSalesMan(SalesMan, CodeInv) : Read_ProductStatus(SSend, True) : SCode.Text = tCode : SName.Text = tName : CCode.Text = tGroup : Customer.Text = tCodeR
        Auto_Size() : Is_SP = True
        ' An empty Tag queries at once. Otherwise the Tag is shown as the selected database, and
        ' the query is left to LastDataBase_SelectedIndexChanged, which reconnects and refreshes.
        If Tag = "" Then Flex_Ref() Else LastDataBase.Text = Tag
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Returns to the main database unless the user confirmed a record, in which case the
        ' chosen connection stays open for the caller.
        If LastDataBase.Text <> "" And DialogResult <> DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = DialogResult.Cancel : Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec tells FrmFilterA which record type it serves. Its result is applied only when
        ' PassGo is set.
        T_NumRec = 10 : FrmFilterA.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then DialogResult = DialogResult.OK : DG.Focus() : Close()
    End Sub

    ''' <summary>
    ''' Passes the selected record to FrmSNA13 through globals: T_UUID comes from hidden column 0,
    ''' and Is_Save(7) is reset so it reflects only this dialog. "Freeze" is sent when another
    ''' database is being viewed.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Frm_SG As New FrmSNA13
        If LastDataBase.Text <> "" Then Frm_SG.Tag = "Freeze"
        DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(7) = False : New_Edit(7) = P04.Enabled : T_UUID = DG(0, DG.CurrentRow.Index).Value : Ni = T_UUID
        Frm_SG.ShowDialog(Me)
        ' After a save only the current row is reloaded through Ni.
        If Is_Save(7) Then Write_DG()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        ' An empty T_UUID with New_Edit(7) True asks FrmSNA13 for a new record. A saved one
        ' triggers a full refresh, since its place in the sort order is not known.
        Dim Frm_SG As New FrmSNA13 : Is_Save(7) = False : New_Edit(7) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv : Frm_SG.ShowDialog(Me)
        If Is_Save(7) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Drops the 200-row cap for the rest of the form's life and resets the dates before
        ' requerying.
        Limit = "" : Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Every filter control re-queries at once, but only after loading has finished.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, CCode.TextChanged, Note.TextChanged, Customer.TextChanged, NumInv.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' An empty choice reconnects to the main database DataName; any other choice connects to that
    ''' database. After loading, the date range is reloaded in mode 1 and the grid is refreshed.
    ''' </summary>
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP Then Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1) : Flex_Ref()
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops the grid from handling Enter itself before the form closes with the
    ''' current row selected.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : DialogResult = DialogResult.OK : Close()
        End If
    End Sub

    ''' <summary>
    ''' Double-clicking anywhere on a non-empty grid confirms the current row, like P03 and Enter.
    ''' </summary>
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then DialogResult = DialogResult.OK : Close()
    End Sub

End Class
