''' <summary>
''' Lists Stock_F records in the grid DG, filtered by a date range, text boxes, combo boxes and
''' check boxes, and closes with OK once a row is chosen by Enter, double-click or P03. Me_Load
''' copies shared globals into fields and fills the controls while Is_SP is False, so their change
''' events do not query yet. It then sets Is_SP and runs Flex_Ref. Flex_Ref gets its WHERE clause
''' from Reading_Record, appends TSFilter from the filter dialog, and binds the result. P04 and P05
''' open FrmVELLANO13 through shared globals (T_UUID, Is_Save(7), New_Edit(7)). After a save, an
''' edit refreshes only the current row through Write_DG, while a new record requeries the whole
''' list. LastDataBase switches the connection, and FormClosing restores it when the form is not
''' closed with OK.
''' </summary>
Public Class FrmSLE13
    ''' <summary>
    ''' UUID of the row last opened by P04; Write_DG uses it to reload that row.
    ''' </summary>
    Private Ni As String
    ''' <summary>
    ''' Value of Users_Check(10) at load; Me_Load forces that flag False and FormClosing puts this
    ''' value back.
    ''' </summary>
    Private Ek As Boolean
    Private CodeInv As Byte
    Private NoInv As String
    Private DS As New DataSet
    Private Inv_Rec As Inv_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Gate for Flex_Ref; it stays False while Me_Load fills controls, so their change events do
    ''' not run queries.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Inserted right after SELECT. P06 sets it to empty, and every later query on this form is
    ''' then unlimited.
    ''' </summary>
    Private Limit As String = " Top 200"
    ''' <summary>
    ''' Extra SQL text from FrmFilterE, appended after the WHERE clause built by Reading_Record.
    ''' </summary>
    Private TSFilter As String
    Private SWhere As String
    Private STable As String
    ''' <summary>
    ''' Relies on Read_TInvoices(3) having filled TInvoices03, which Auto_Size does first, and on
    ''' Inv_Rec being read already.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = Inv_Rec.Description2 & " ..."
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
    ''' <summary>
    ''' Must run after Read_Inv_Rec, since it reads Inv_Rec. Note that it replaces NoInv, taken from
    ''' tNoInv in Me_Load, with Inv_Rec.Shortcut1.
    ''' </summary>
    Private Sub Auto_Size()
        Call Read_TInvoices(3)
        Call C_Labels()
        NoInv = Inv_Rec.Shortcut1
        Top = 60
        Left = 60
        ' The 60-pixel offsets with 120 subtracted leave a 60-pixel margin on each side of the
        ' main window.
        Width = FrmMain.ToolStrip1.Width - 120
        Height = FrmMain.Height - 120
        CheckBox5.Visible = Users_CheckL(76)
        ' With a single database the selector and its separator are hidden; otherwise the list is
        ' filled with all names.
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' TQty takes a third of SubTotal's width; the Double quotient is rounded when assigned to
        ' the Integer Width.
        TQty.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Reloads the current grid row from Stock_F after an edit, without a full requery, so the
    ''' selection is kept. Columns 1 to 9 must follow Flex_Ref's SELECT order; column 0 (UUID) is
    ''' left as it is.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Ni & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            ' Status text comes from ProductStatus2, the same mapping Flex_Ref builds into its
            ' SQL.
            DG.Item(3, DG.CurrentRow.Index).Value = ProductStatus2(Val(DS.Tables("Stock_F").Rows(0).Item("Ssend").ToString))
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
            ' Balance is SolNet minus SolPay, e.g. 500 - 200 = 300, matching the Balance column in
            ' Flex_Ref.
            DG.Item(8, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
        End If
        ' Emptying the DataSet means the next call reads only freshly loaded rows.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' P03 needs rows. P04 needs rows plus Users_CheckL(72). P05 follows Users_CheckL(73) but is
    ''' turned off whenever another database is chosen.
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
        If LastDataBase.Text <> "" Then
            P05.Enabled = False
        End If
        If Users_CheckL(75) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Writes the full WHERE clause into the ByRef S1; Flex_Ref passes SWhere.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Access takes #-delimited date literals, other engines take quoted strings; both use the
        ' R_Date format.
        If DatabaseType = DatabaseTypeEnum.Access Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' An empty text box gives Like '%%', which matches any non-null value. The NumInv box is
        ' matched against both NumInv and NumOrder.
        S1 = S1 & " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") & "%' And ([NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' Or [NumOrder] Like '%" & NumInv.Text.Replace("'", "''") & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(7)
        ' Index 0 means no status filter; index n filters on status n-1, e.g. index 3 gives
        ' [SSend] = '2'.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & (SSend.SelectedIndex - 1) & "'"
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"
        ' When Users_CheckL(80) is False, TPayE is limited to Users_PartName or empty, or to
        ' Filter_Parts(7) when that is non-empty. When it is True, no TPayE limit is added.
        If Filter_Parts(7) = "" And Users_CheckL(80) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_CheckL(80) = False Then
            S1 = S1 & Filter_Parts(7)
        End If
        ' Each flag or check box pair differs only in the boolean literal: Access uses bare
        ' True/False, other engines use quoted 'True'/'False'.
        If Users_CheckL(77) = False And DatabaseType <> DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(77) = False And DatabaseType = DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(78) = False And DatabaseType <> DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(78) = False And DatabaseType = DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = True"
        If CheckBox1.Checked = True And DatabaseType <> DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType = DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType <> DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType = DatabaseTypeEnum.Access Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked = True And DatabaseType <> DatabaseTypeEnum.Access Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = DatabaseTypeEnum.Access Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked = True And DatabaseType <> DatabaseTypeEnum.Access Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked = True And DatabaseType = DatabaseTypeEnum.Access Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked = True And DatabaseType <> DatabaseTypeEnum.Access Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked = True And DatabaseType = DatabaseTypeEnum.Access Then S1 = S1 & " And [SP] = True"
        ' Keeps only rows whose net total differs from the amount paid.
        If CheckBox6.Checked = True Then S1 = S1 & " And [SolNet] <> [SolPay]"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Non-Access SQL passes through Replace_Sql after the whole clause is built.
        If DatabaseType <> DatabaseTypeEnum.Access Then S1 = Replace_Sql(S1)
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Skipped while Is_SP is False, so control events raised during Me_Load do not query.
        If Is_SP = False Then Exit Sub
        ' The grid is detached from its old source before DT is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        If DatabaseType = DatabaseTypeEnum.Access Then
            ' Status text is computed in SQL so the bound column shows words. Access has no CASE,
            ' so nested IIf is used; any value other than '0' to '3' shows ProductStatus2(4).
            STable = "[NumB], [NumInv], IIf ([Ssend] = '0', '" & ProductStatus2(0) & "', IIf([Ssend] = '1', '" & ProductStatus2(1) & "', IIf([Ssend] = '2', '" & ProductStatus2(2) & "', IIf([Ssend] = '3', '" & ProductStatus2(3) & "', '" & ProductStatus2(4) & "')))) AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        Else
            STable = "[NumB], [NumInv], CASE [Ssend] WHEN '0' THEN '" & ProductStatus2(0) & "' WHEN '1' THEN '" & ProductStatus2(1) & "' WHEN '2' THEN '" & ProductStatus2(2) & "' WHEN '3' THEN '" & ProductStatus2(3) & "' ELSE '" & ProductStatus2(4) & "' END AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        End If
        ' UUID is selected first so it becomes hidden column 0, which P04 reads. Rows are ordered
        ' by Date, then NumB.
        Call Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        ' GSearch(7) keeps the same filter, limit and order but returns only UUIDs, for use
        ' outside this form.
        GSearch(7) = "SELECT" & Limit & " [UUID] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> DatabaseTypeEnum.Access Then GSearch(7) = Replace_Sql(GSearch(7))
        DG.DataSource = DT
        S_Enabled()

        ' Column indices follow the SELECT: 0 UUID, 1 NumB, 2 NumInv, 3 Ssend, 4 Name, 5 Customer,
        ' 6 Note, 7 SolNet, 8 Balance, 9 Date.
        DG.Columns(1).HeaderText = TInvoices03(71)
        DG.Columns(2).HeaderText = TInvoices03(8)
        DG.Columns(3).HeaderText = TInvoices03(3)
        DG.Columns(4).HeaderText = TInvoices03(23)
        DG.Columns(5).HeaderText = TInvoices03(5)
        DG.Columns(6).HeaderText = TInvoices03(6)
        DG.Columns(7).HeaderText = TInvoices03(21)
        DG.Columns(8).HeaderText = TInvoices03(19)
        DG.Columns(9).HeaderText = TInvoices03(25)
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 150
        DG.Columns(5).Width = 150
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 80

        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).DefaultCellStyle.Format = Users_Format
        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The count shows at most 200 while Limit is still " Top 200".
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices03(16) & " : " & DG.Rows.Count
        Else
            TQty.Text = TInvoices03(16) & " : 0"
        End If
        Cursor = Cursors.Default
        Exit Sub
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Color2 is parsed at fixed positions 0, 5 and 10, each three digits, e.g. "200, 220, 240"
        ' gives RGB(200, 220, 240). Odd rows keep that color and alternating rows are white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape cancels and closes; F5 requeries with the current filters.
        If e.KeyCode = Keys.Escape Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        ' Get_Dates with mode 0 sets the initial date range for Stock_F.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        NoInv = tNoInv
        CodeInv = tCodeInv
        Ek = Users_Check(10)
        TSFilter = ""
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        ' Users_Check(10) stays False while the form is open; FormClosing restores it from Ek.
        Users_Check(10) = False
        Read_PartName(TPayE, "Stock_F", "TPayE")
        NumInv.Text = gStr
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)
        SCode.Text = tCode
        SName.Text = tName
        CCode.Text = tGroup
        Customer.Text = tCodeR
        Call Auto_Size()
        ' Is_SP is set only after every control is filled, so the first query runs once with all
        ' filters in place.
        Is_SP = True
        ' A non-empty Tag names a database. Its text is put into LastDataBase instead of querying
        ' here, and that list's selection handler reconnects and refreshes.
        If Me.Tag = "" Then
            Call Flex_Ref()
        Else
            LastDataBase.Text = Me.Tag
        End If
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' If another database was chosen and the form is not closed with OK, the connection goes
        ' back to DataName; on OK it is left on the chosen database.
        If LastDataBase.Text <> "" And DialogResult <> System.Windows.Forms.DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec is set before FrmFilterE opens. PassGo and SFilter are the shared results it
        ' leaves behind.
        T_NumRec = 110
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' OK is only returned when there is at least one row to select.
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Fm As New FrmVELLANO13
        ' When another database is active, the editor gets the Tag "Freeze".
        If LastDataBase.Text <> "" Then Fm.Tag = "Freeze"
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        ' Is_Save(7) is reset first, so Write_DG runs only if the dialog sets it again. T_UUID
        ' passes the hidden UUID of the current row.
        Is_Save(7) = False
        New_Edit(7) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        Fm.ShowDialog(Me)
        If Is_Save(7) = True Then
            Call Write_DG()
        End If
    End Sub
    ''' <summary>
    ''' An empty T_UUID with New_Edit(7) True opens the editor for a new record. The whole list is
    ''' requeried afterwards, since the new row's place in the order is not known.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Fm As New FrmVELLANO13
        Is_Save(7) = False
        New_Edit(7) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        Fm.ShowDialog(Me)
        If Is_Save(7) = True Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Removes the 200-row limit and resets the dates; the date events may already requery
        ' before the explicit Flex_Ref.
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        ' Every filter change runs a full requery once loading has finished.
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, Note.TextChanged, CCode.TextChanged, Customer.TextChanged, NumInv.TextChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles TDate.ValueChanged, FDate.ValueChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        ' An empty selection reconnects to DataName, otherwise to the chosen database. The dates
        ' are then re-read with Get_Dates mode 1 for that database.
        If LastDataBase.Text = "" And Is_SP = True Then
            Call GeneralConnection(DataName, False)
        ElseIf Is_SP = True Then
            Call GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP = True Then
            Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
            Call Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before the form
            ' closes with OK.
            e.SuppressKeyPress = True
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
