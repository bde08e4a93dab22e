''' <summary>
''' Lists Stock_F records for one invoice type, narrowed by a date range, text boxes, combo boxes
''' and check boxes, and lets the user pick, open or add a record. Me_Load seeds the filters from
''' shared globals and keeps Is_SP False while it fills the controls, so their change events don't
''' query yet. It then sets Is_SP True and loads, unless Tag names a database. Every filter change
''' calls Flex_Ref, which builds the WHERE clause through Reading_Record, loads DT and stores a
''' matching UUID query in GSearch(6). Closing with OK reports a selection to the caller, and
''' FormClosing restores Users_Check(10).
''' </summary>
Public Class FrmSLA12
    Private Ni As String
    Private Ek As Boolean
    Private CodeInv As Byte
    Private NoInv As String
    Dim DS As New DataSet
    Private Inv_Rec As MdlConnection.Inv_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Gate for every reload: while False, the change handlers and Flex_Ref do nothing, which stops
    ''' Me_Load's control setup from firing queries.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Inserted right after SELECT. P06 sets it to empty, so every load after that is unlimited for
    ''' the rest of the form's life.
    ''' </summary>
    Private Limit As String = " Top 200"

    ''' <summary>
    ''' Extra clause text from the filter dialog, appended after SWhere. Me_Load resets it to empty
    ''' and P02 replaces it only when PassGo is set.
    ''' </summary>
    Private TSFilter As String
    Private SWhere As String
    Private STable As String
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. O'Neil becomes
    ''' O''Neil. Appending "" turns Nothing into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S & "", "'", "''")
    End Function
    ''' <summary>
    ''' Reads captions from the TInvoices02 and LCommand tables and uses Inv_Rec.Description1, so
    ''' Read_TInvoices(2) and Read_Inv_Rec must already have run.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = Inv_Rec.Description1 & " ..."
        Label8.Text = TInvoices02(1) & " : "
        Label7.Text = TInvoices02(2) & " : "
        Label6.Text = TInvoices02(3) & " : "
        Label4.Text = TInvoices02(24) & " : "
        Label5.Text = TInvoices02(5) & " : "
        Label3.Text = TInvoices02(6) & " : "
        Label9.Text = TInvoices02(7) & " : "
        Label2.Text = TInvoices02(8) & " : "
        Label1.Text = TInvoices02(9) & " : "
        CheckBox1.Text = TInvoices02(10)
        CheckBox2.Text = TInvoices02(11)
        CheckBox3.Text = TInvoices02(12)
        CheckBox4.Text = TInvoices02(13)
        CheckBox6.Text = TInvoices02(14)
        CheckBox5.Text = TInvoices02(15)
        TQty.ToolTipText = TInvoices02(16)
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
    ''' Runs from Me_Load after Inv_Rec is read. It replaces NoInv with Inv_Rec.Shortcut1, so later
    ''' queries and child forms use that value, not tNoInv. The form is placed 60 px from the
    ''' top-left, 120 px narrower than the main toolbar and 120 px shorter than the main form.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(2)
        C_Labels()
        NoInv = Inv_Rec.Shortcut1

        Top = 60
        Left = 60
        Width = FrmMain.ToolStrip1.Width - 120
        Height = FrmMain.Height - 120
        CheckBox5.Visible = Users_CheckL(56)

        ' With a single database the selector and its separator are hidden; otherwise every name
        ' is offered.
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' TQty gets one third of SubTotal's width; the division result is converted to an integer
        ' width.
        TQty.Width = SubTotal.Width / 3
    End Sub
#Region "My Record ..."
    ''' <summary>
    ''' Refreshes only the current row after the edit form saves, instead of reloading everything.
    ''' It looks up the record by Ni and fills columns 1-9 in the same order as Flex_Ref's SELECT.
    ''' Ssend goes through ProductStatus1, and the balance is SolNet minus SolPay (500 and 200 give
    ''' 300). DS is cleared so the next lookup's Rows(0) is its own record.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Sql_Text(Ni) & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            DG(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            DG(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            DG(3, DG.CurrentRow.Index).Value = ProductStatus1(Val(DS.Tables("Stock_F").Rows(0)("Ssend").ToString))
            DG(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Name").ToString
            DG(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            DG(6, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Note").ToString
            DG(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString)
            DG(8, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SolPay").ToString)
            DG(9, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
        End If
        DS.Clear()
    End Sub
#End Region
    ''' <summary>
    ''' P03 needs rows. P04 needs rows plus permission 52. P05 needs permission 53 and is turned off
    ''' whenever another database is selected. Permission 55 allows copying cells with their
    ''' headers.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(53)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(52)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        If LastDataBase.Text <> "" Then P05.Enabled = False
        If Users_CheckL(55) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Writes the WHERE clause into S1, which is the caller's SWhere. DatabaseType 1 gets #date#
    ''' literals and bare True/False; other types get quoted values, and the finished text goes
    ''' through Replace_Sql. Each text box becomes LIKE '%text%', so an empty box matches any
    ''' non-null value. The invoice box is matched against both NumInv and NumOrder.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) &
                    "%' And [Name] Like '%" & Sql_Text(SName.Text) &
                    "%' And [Note] Like '%" & Sql_Text(Note.Text) &
                    "%' And [CCode] Like '%" & Sql_Text(CCode.Text) &
                    "%' And [Customer] Like '%" & Sql_Text(Customer.Text) &
                    "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) &
                    "%' And ([NumInv] Like '%" & Sql_Text(NumInv.Text) &
                    "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) &
                    "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(5)

        ' Index 0 means no status filter; index n filters on status n-1, e.g. index 3 gives '2'.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"

        ' Without permission 60, rows are limited by Filter_Parts(7). When that is empty, they are
        ' limited to the user's part name or a blank TPayE.
        If Filter_Parts(7) = "" And Not Users_CheckL(60) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_CheckL(60) Then S1 = S1 & Filter_Parts(7)
        End If
        ' Lacking permission 57 forces Send False and lacking 58 forces Send True. Lacking both,
        ' or ticking CheckBox1 and CheckBox2 together, adds contradictory conditions and returns
        ' no rows.
        If Not Users_CheckL(57) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(57) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(58) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(58) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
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

        ' Keeps only rows whose net amount isn't fully paid.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Detaches DT from DG before Read_To_DataTable refills it. It then rebinds, applies headers,
    ''' widths and formats by column position, and updates the counter.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        If DatabaseType = 1 Then
            ' The status code is turned into display text inside the query, with nested IIf for
            ' type 1 and CASE otherwise. Any value outside '0'-'3' shows ProductStatus1(4).
            STable = "[NumB], [NumInv], IIf ([Ssend] = '0', '" & ProductStatus1(0) & "', IIf([Ssend] = '1', '" & ProductStatus1(1) & "', IIf([Ssend] = '2', '" & ProductStatus1(2) & "', IIf([Ssend] = '3', '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "')))) AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        Else
            STable = "[NumB], [NumInv], CASE [Ssend] WHEN '0' THEN '" & ProductStatus1(0) & "' WHEN '1' THEN '" & ProductStatus1(1) & "' WHEN '2' THEN '" & ProductStatus1(2) & "' WHEN '3' THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        End If

        ' UUID comes first and the nine display columns follow. Column indices 0-9 below, in
        ' Write_DG and in P04 depend on this order. TSFilter goes through Replace_Sql only for
        ' non-type-1 databases.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & IIf(DatabaseType <> 1, Replace_Sql(TSFilter), TSFilter) & " Order By [Date], [NumB]", DT)

        ' Like the grid query above, this UUID query also appends TSFilter from the filter
        ' dialog.
        GSearch(6) = "SELECT" & Limit & " [UUID] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"

        ' The whole statement is converted here, since the line above built it from the raw
        ' TSFilter.
        If DatabaseType <> 1 Then GSearch(6) = Replace_Sql(GSearch(6))

        DG.DataSource = DT
        S_Enabled()

        ' Headers and widths are set by position; column 0, the UUID, is kept but hidden.
        DG.Columns(1).HeaderText = TInvoices02(45)
        DG.Columns(2).HeaderText = TInvoices02(8)
        DG.Columns(3).HeaderText = TInvoices02(3)
        DG.Columns(4).HeaderText = TInvoices02(24)
        DG.Columns(5).HeaderText = TInvoices02(5)
        DG.Columns(6).HeaderText = TInvoices02(6)
        DG.Columns(7).HeaderText = TInvoices02(21)
        DG.Columns(8).HeaderText = TInvoices02(19)
        DG.Columns(9).HeaderText = TInvoices02(25)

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
        ' The Note column takes whatever width the fixed columns leave.
        DG.Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = TInvoices02(16) & " : " & DG.Rows.Count
        Else
            TQty.Text = TInvoices02(16) & " : 0"
        End If

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell. Color2 is read as fixed-width text with three digits at
    ''' positions 0, 5 and 10; e.g. "255, 200, 100" gives RGB 255,200,100.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Esc cancels and closes; F5 reloads with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: dates, the invoice record, the combo contents and the seeded filter texts are
    ''' all set while Is_SP is False. Users_Check(10) is saved in Ek and cleared for the form's
    ''' lifetime. When Tag is set, the name goes into LastDataBase instead of loading here.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False

        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        NoInv = tNoInv
        CodeInv = tCodeInv
        Ek = Users_Check(10)
        TSFilter = ""
        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)
        Users_Check(10) = False

        Read_PartName(TPayE, "Stock_F", "TPayE")
        NumInv.Text = gStr
        Read_FSalesMan(SalesMan, CodeInv)
        Read_ProductStatus(SSend, True)

        SCode.Text = tCode
        SName.Text = tName
        CCode.Text = tGroup
        Customer.Text = tCodeR
        Auto_Size()

        Is_SP = True

        If Tag = "" Then
            Flex_Ref()
        Else
            LastDataBase.Text = Tag
        End If
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' If another database was in use and the form isn't closing with OK, it reconnects to
        ' DataName. On OK the selected connection is left for the caller.
        If LastDataBase.Text <> "" And Not DialogResult = DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub
#Region "Programing Buttons"
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
    ''' <summary>
    ''' Sets T_NumRec before showing the filter dialog. Afterwards it reads PassGo and SFilter, and
    ''' on PassGo, SFilter replaces TSFilter and the list reloads.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 9
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' OK is returned only when there are rows to pick from.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            DG.Focus()
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Passes the current row's hidden UUID to the edit form through T_UUID, with Tag "Freeze" when
    ''' another database is selected. Is_Save(8) is cleared first so an earlier save can't trigger a
    ''' refresh. New_Edit(8) follows P04's enabled state. After a save, only that row is rewritten
    ''' through Ni.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim myChild As New FrmSNA12

        If LastDataBase.Text <> "" Then myChild.Tag = "Freeze"

        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(8) = False
        New_Edit(8) = P04.Enabled

        T_UUID = DG(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        myChild.ShowDialog(Me)
        If Is_Save(8) Then Write_DG()
    End Sub
    ''' <summary>
    ''' Opens the edit form with an empty T_UUID for a new record. A save triggers a full reload,
    ''' since there is no existing row to update.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim myChild As New FrmSNA12
        Is_Save(8) = False
        New_Edit(8) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        myChild.ShowDialog(Me)
        If Is_Save(8) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Drops the row cap, re-reads the date range in mode 0 and reloads.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
#End Region
    ''' <summary>
    ''' Every combo, text box, date and check box change reloads at once, but only once Is_SP is
    ''' True.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles Note.TextChanged, NumInv.TextChanged, Customer.TextChanged, CCode.TextChanged, SName.TextChanged, SCode.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles TDate.ValueChanged, FDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' An empty selection reconnects to DataName, otherwise to the chosen database. The date range
    ''' is then re-read in mode 1 before reloading.
    ''' </summary>
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        If Not Is_SP Then Exit Sub

        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)

        Flex_Ref()

    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress keeps DG from moving to the next row, so the current row stays the one
        ' chosen when the form closes with OK.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        ' A double-click confirms the same way P03 does.
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
End Class
