''' <summary>
''' A Windows Forms lookup window that lists rows from the Stock_F table for one invoice type (NoInv
''' and CodeInv) and lets the user pick one, open it for editing, or create a new one. Filter
''' controls, check boxes and the optional database selector all feed Reading_Record, which builds a
''' WHERE clause; Flex_Ref then rebinds the grid from that clause plus any extra filter text from
''' FrmFilterA. Is_SP holds back these refreshes until Me_Load has filled every control. Closing
''' with DialogResult.OK, through P03, Enter or a double-click, tells the caller a row was chosen,
''' and Users_Check(10) is cleared while the form is open and restored on close.
''' </summary>
Public Class FrmSLA11
    ''' <summary>
    ''' UUID of the row last opened for editing; Write_DG re-reads only this record after a save.
    ''' </summary>
    Dim Ni As String
    ''' <summary>
    ''' Value of Users_Check(10) when the form loaded, written back in Me_FormClosing.
    ''' </summary>
    Dim Ek As Boolean
    Dim CodeInv As Byte
    Dim NoInv As String
    Dim DS As New DataSet
    Dim Inv_Rec As Inv_Recs
    Dim DT As New DataTable
    ''' <summary>
    ''' False while Me_Load sets up controls, so their change events do not run a query yet.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Row cap spliced after SELECT; P06 sets it to an empty string, so every later refresh in this
    ''' form returns all matches.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra condition text set from SFilter when FrmFilterA reports PassGo, appended after SWhere.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String

    Private Sub C_Labels()

        SetDoubleBuffered(DG)

        ' Fills captions from the TInvoices01 and LCommand text arrays, so Read_TInvoices must run
        ' first, as Auto_Size does.
        Me.Text = Inv_Rec.Description1 + " ..."

        Label8.Text = TInvoices01(1) + " : "
        Label7.Text = TInvoices01(2) + " : "
        Label6.Text = TInvoices01(3) + " : "
        Label4.Text = TInvoices01(4) + " : "
        Label5.Text = TInvoices01(5) + " : "
        Label3.Text = TInvoices01(6) + " : "
        Label9.Text = TInvoices01(7) + " : "
        Label2.Text = TInvoices01(8) + " : "
        Label1.Text = TInvoices01(9) + " : "
        CheckBox1.Text = TInvoices01(10)
        CheckBox2.Text = TInvoices01(11)
        CheckBox3.Text = TInvoices01(12)
        CheckBox4.Text = TInvoices01(13)
        CheckBox6.Text = TInvoices01(14)
        CheckBox5.Text = TInvoices01(15)

        TQty.ToolTipText = TInvoices01(16)

        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)

    End Sub
    Private Sub Auto_Size()

        ' Called before C_Labels because C_Labels reads TInvoices01.
        Read_TInvoices(1)

        C_Labels()

        ' Overwrites the NoInv copied in Me_Load with the value from the invoice record read
        ' there.
        NoInv = Inv_Rec.Shortcut1

        Me.Top = 60
        Me.Left = 60
        ' Sizes the form to the main window, leaving a 60-pixel margin on each side.
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120

        CheckBox5.Visible = Users_CheckL(66)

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
    Private Sub Write_DG()

        On Error Resume Next

        ' Reads the single Stock_F record for Ni and writes it into the current grid row, so the
        ' grid must still have the edited row selected. Columns 1 to 9 match the order of STable
        ' in Flex_Ref.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" + Sql_Text(Ni) + "'", "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            ' Ssend is converted to a number and mapped through ProductStatus1, giving the same
            ' text that the IIf or CASE expression in Flex_Ref produces.
            DG.Item(3, DG.CurrentRow.Index).Value = ProductStatus1(Val(DS.Tables("Stock_F").Rows(0).Item("Ssend").ToString))
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString)
            ' Balance is net minus paid, for example SolNet 100 and SolPay 40 give 60.
            DG.Item(8, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString)
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
        End If
        ' Empties the shared DataSet so the next Read_To_DataSet call starts with no rows left
        ' from this one.
        DS.Clear()

    End Sub
    Private Sub S_Enabled()

        On Error Resume Next

        ' New records depend only on permission 63. Open (P03) and edit (P04) need at least one
        ' row, and edit also needs permission 62.
        P05.Enabled = Users_CheckL(63) : If DG.RowCount > 0 Then P03.Enabled = True : P04.Enabled = Users_CheckL(62) Else P03.Enabled = False : P04.Enabled = False
        ' Creating records is blocked while another database is selected in LastDataBase.
        If LastDataBase.Text <> "" Then P05.Enabled = False

        If Users_CheckL(65) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Doubles single quotes so typed text stays inside its SQL literal, for example O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String

        Return Replace(S, "'", "''")

    End Function
    ''' <summary>
    ''' Builds the WHERE clause into S1 from the date range, the text boxes, the combos, user
    ''' permissions and check boxes. Empty text boxes produce Like '%%', which does not narrow the
    ''' result.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)

        On Error Resume Next

        ' DatabaseType 1 wraps dates in # while other types use quoted strings. Both use the
        ' R_Date format.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" + Format(TDate.Value, R_Date) + "#"
        Else
            S1 = " Where [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'"
        End If

        ' NumInv text is matched against both the invoice number and the order number. NoInv and
        ' CodeInv always restrict the list to the current invoice type.
        S1 += " And [Code] Like '%" + Sql_Text(SCode.Text) + "%' And [Name] Like '%" + Sql_Text(SName.Text) + "%' And [Note] Like '%" + Sql_Text(Note.Text) + "%' And [CCode] Like '%" + Sql_Text(CCode.Text) + "%'" +
          " And [Customer] Like '%" + Sql_Text(Customer.Text) + "%' And [SalesMan] Like '%" + Sql_Text(SalesMan.Text) + "%' And ([NumInv] Like '%" + Sql_Text(NumInv.Text) + "%' Or [NumOrder] Like '%" + Sql_Text(NumInv.Text) + "%')" +
          " And [NoInv] = '" + Sql_Text(NoInv) + "' And [CodeInv] = " + CStr(CodeInv) + SSP(6)

        ' Index 0 means no status filter, so the stored code is one less than the index: index 1
        ' filters Ssend '0'.
        If SSend.SelectedIndex > 0 Then
            S1 += " And [SSend] = '" + CStr(SSend.SelectedIndex - 1) + "'"
        End If

        If TPayE.Text <> "" Then S1 += " And [TPayE] = '" + Sql_Text(TPayE.Text) + "'"

        ' Without permission 70, rows are limited to the user's own part name or an empty TPayE,
        ' unless Filter_Parts(7) holds a prepared condition, which is appended instead.
        If Filter_Parts(7) = "" And Not Users_CheckL(70) Then
            S1 += " And (TPayE = '" + Sql_Text(Users_PartName) + "' Or TPayE = '')"
        Else
            If Not Users_CheckL(70) Then S1 += Filter_Parts(7)
        End If

        ' Each Send, Audit and SP condition has two forms: bare True/False for DatabaseType 1 and
        ' quoted 'True'/'False' for other types, before Replace_Sql runs.
        If Not Users_CheckL(67) And DatabaseType <> 1 Then S1 += " And [Send] = 'False'"
        If Not Users_CheckL(67) And DatabaseType = 1 Then S1 += " And [Send] = False"

        If Not Users_CheckL(68) And DatabaseType <> 1 Then S1 += " And [Send] = 'True'"
        If Not Users_CheckL(68) And DatabaseType = 1 Then S1 += " And [Send] = True"

        If CheckBox1.Checked And DatabaseType <> 1 Then S1 += " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 += " And [Send] = True"

        If CheckBox2.Checked And DatabaseType <> 1 Then S1 += " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 += " And [Send] = False"

        If CheckBox3.Checked And DatabaseType <> 1 Then S1 += " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 += " And [Audit] = True"

        If CheckBox4.Checked And DatabaseType <> 1 Then S1 += " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 += " And [Audit] = False"

        If CheckBox5.Checked And DatabaseType <> 1 Then S1 += " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 += " And [SP] = True"

        ' Keeps only rows where the net amount and the paid amount differ, that is, a non-zero
        ' balance.
        If CheckBox6.Checked Then S1 += " And [SolNet] <> [SolPay]"

        If Not Is_SP Then S1 += " And [Number] = 0"

        ' Non-type-1 databases get the clause passed through Replace_Sql, so the earlier parts are
        ' written in the type-1 style first.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)

    End Sub
    Private Sub Flex_Ref()

        On Error Resume Next

        If Not Is_SP Then Exit Sub

        ' The grid is detached from its old source before DT is refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' Converts the Ssend code to its status text inside the query: nested IIf for DatabaseType
        ' 1, CASE for others. Codes 0 to 3 have their own text and any other value gets
        ' ProductStatus1(4).
        If DatabaseType = 1 Then STable = "[NumB], [NumInv], IIf ([Ssend] = '0', '" + ProductStatus1(0) + "', IIf([Ssend] = '1', '" + ProductStatus1(1) + "', IIf([Ssend] = '2', '" + ProductStatus1(2) + "', IIf([Ssend] = '3', '" + ProductStatus1(3) + "', '" +
                                            ProductStatus1(4) + "')))) AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"

        If DatabaseType <> 1 Then STable = "[NumB], [NumInv], CASE [Ssend] WHEN '0' THEN '" + ProductStatus1(0) + "' WHEN '1' THEN '" + ProductStatus1(1) +
                                           "' WHEN '2' THEN '" + ProductStatus1(2) + "' WHEN '3' THEN '" + ProductStatus1(3) + "' ELSE '" + ProductStatus1(4) + "' END AS Ssend, [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"

        ' TSFilter is passed through Replace_Sql separately here because SWhere was already
        ' converted in Reading_Record.
        Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM Stock_F" + SWhere + If(DatabaseType <> 1, Replace_Sql(TSFilter), TSFilter) + " Order By [Date], [NumB]", DT)

        ' Stores the same filter and order in GSearch(5), selecting only UUID, so the list of
        ' UUIDs matches the grid rows in order.
        GSearch(5) = "SELECT" + Limit + " [UUID] FROM Stock_F" + SWhere + TSFilter + " Order By [Date], [NumB]" : If DatabaseType <> 1 Then GSearch(5) = Replace_Sql(GSearch(5))

        DG.DataSource = DT

        S_Enabled()

        ' Column 0 is UUID and stays hidden. Columns 1 to 9 follow the order of STable, and column
        ' 8 is the computed Balance.
        DG.Columns(1).HeaderText = TInvoices01(71)
        DG.Columns(2).HeaderText = TInvoices01(8)
        DG.Columns(3).HeaderText = TInvoices01(3)
        DG.Columns(4).HeaderText = TInvoices01(4)
        DG.Columns(5).HeaderText = TInvoices01(5)
        DG.Columns(6).HeaderText = TInvoices01(6)
        DG.Columns(7).HeaderText = TInvoices01(21)
        DG.Columns(8).HeaderText = TInvoices01(19)
        DG.Columns(9).HeaderText = TInvoices01(25)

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

        ' Shows the row count, which is at most 200 while Limit is still set.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices01(16) + " : " + CStr(DG.Rows.Count)
        Else
            TQty.Text = TInvoices01(16) + " : 0"
        End If

        Cursor = Cursors.Default

    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Color2 is read as three 3-digit numbers at offsets 0, 5 and 10, for example "200, 220,
        ' 240" gives RGB 200, 220, 240.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Inv_Rec.Color2.Substring(0, 3)), CInt(Inv_Rec.Color2.Substring(5, 3)), CInt(Inv_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel : Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Filling the controls below raises their change events. With Is_SP False those events
        ' skip Flex_Ref, and Is_SP is set True only after setup.
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        NoInv = tNoInv
        CodeInv = tCodeInv
        Ek = Users_Check(10) : TSFilter = ""

        Read_Inv_Rec(0, NoInv, CodeInv, Inv_Rec)

        ' Cleared while this form is open. Ek holds the old value for FormClosing.
        Users_Check(10) = False

        Read_PartName(TPayE, "Stock_F", "TPayE")

        ' Starting filter values come from shared globals that the caller set before opening the
        ' form.
        NumInv.Text = gStr
        Read_FSalesMan(SalesMan, CodeInv)

        Read_ProductStatus(SSend, True)

        SCode.Text = tCode : SName.Text = tName : CCode.Text = tGroup : Customer.Text = tCodeR

        Auto_Size()

        Is_SP = True

        ' With no Tag the list loads at once. Otherwise the Tag names a database to show, and
        ' setting LastDataBase.Text to a matching list item can raise its selection handler, which
        ' switches the connection and refreshes.
        If Me.Tag = "" Then
            Flex_Ref()
        Else
            LastDataBase.Text = Me.Tag
        End If

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' After browsing another database, any close except OK reconnects to DataName. An OK close
        ' leaves the selected connection open.
        If LastDataBase.Text <> "" And Not DialogResult = DialogResult.OK Then GeneralConnection(DataName, False)

        Users_Check(10) = Ek

    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click

        Me.DialogResult = DialogResult.Cancel : Me.Close()

    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        T_NumRec = 6 : FrmFilterA.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()

    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click

        ' Focusing the grid before closing keeps its current row as the selection the caller
        ' reads.
        If DG.RowCount > 0 Then Me.DialogResult = DialogResult.OK : DG.Focus() : Me.Close()

    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click

        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        Dim FNew As New FrmSNA11
        ' "Freeze" is passed to the editor when the row comes from another database.
        If LastDataBase.Text <> "" Then FNew.Tag = "Freeze"
        DG.Focus()

        tNoInv = NoInv : tCodeInv = CodeInv
        Is_Save(9) = False
        ' The editor opens in edit mode only if the user has edit rights, which P04.Enabled
        ' reflects from S_Enabled.
        New_Edit(9) = P04.Enabled
        T_UUID = CStr(DG.Item(0, DG.CurrentRow.Index).Value) : Ni = T_UUID
        FNew.ShowDialog(Me)
        ' After a save only the current row is refreshed from the database, so the grid is not
        ' re-queried.
        If Is_Save(9) Then Write_DG()

    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click

        On Error Resume Next

        Dim FNew As New FrmSNA11

        ' An empty T_UUID and New_Edit True open the editor for a new record. After a save the
        ' whole list is re-queried so the new row appears.
        Is_Save(9) = False : New_Edit(9) = True : T_UUID = ""
        tNoInv = NoInv : tCodeInv = CodeInv

        FNew.ShowDialog(Me) : If Is_Save(9) Then Flex_Ref()

    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        Limit = ""

        ' Resets the date range through Get_Dates and then reloads with no row cap.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)

        Flex_Ref()

    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged

        If Is_SP Then Flex_Ref()

    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, Note.TextChanged, CCode.TextChanged, Customer.TextChanged, NumInv.TextChanged

        If Is_SP Then Flex_Ref()

    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged

        If Is_SP Then Flex_Ref()

    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged

        If Is_SP Then Flex_Ref()

    End Sub
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LastDataBase.SelectedIndexChanged

        ' An empty selection goes back to the default database DataName. Any other text connects
        ' to that database, then dates are reset with mode 1 and the list reloads.
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP Then Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1) : Flex_Ref()

    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown

        ' SuppressKeyPress stops Enter from also moving the grid to the next row before the form
        ' closes with OK.
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then e.SuppressKeyPress = True : Me.DialogResult = DialogResult.OK : Me.Close()

    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick

        If DG.RowCount > 0 Then Me.DialogResult = DialogResult.OK : Me.Close()

    End Sub
End Class
