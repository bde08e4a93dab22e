''' <summary>
''' Shows Stock_F records that match a set of filter controls in grid DG and lets the user pick one
''' (DialogResult OK), open it in FrmVELLANO70, or create a new one there. Me_Load copies shared
''' values such as tNoInv, tCodeInv and tCode into the controls while Is_SP is False, so their
''' change events do not query, and then sets Is_SP to True. From then on every filter change calls
''' Flex_Ref, which builds the WHERE clause through Reading_Record and rebinds DT to the grid.
''' Users_Check(10) is saved in Ek on load and restored on closing. Choosing an entry in
''' LastDataBase reconnects to another database, and closing without OK reconnects to DataName.
''' </summary>
Public Class FrmSLE70
    ''' <summary>
    ''' UUID of the record opened for editing by P04, which Write_DG uses to reread that one record.
    ''' </summary>
    Dim Ni As String
    Dim Ek As Boolean
    Dim CodeInv As Byte
    Dim NoInv As String
    Dim DS As New DataSet
    ''' <summary>
    ''' Filled by Read_Hor_Rec in Me_Load; supplies the caption, the NoInv value used for filtering
    ''' (Shortcut1) and the grid colour (Color2).
    ''' </summary>
    Dim Hor_Rec As Hor_Recs
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for every handler that calls Flex_Ref; it stays False while Me_Load fills the controls
    ''' so their change events do nothing.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Inserted right after SELECT in both queries; P06 clears it, so every later query in this
    ''' form returns all matching rows.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra conditions from FrmFilterE, appended after SWhere; empty until P02 returns PassGo.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles single quotes, so O'Neil becomes O''Neil and the text stays inside its SQL
        ' literal.
        Return Replace(S, "'", "''")
    End Function
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = Hor_Rec.Description2 & " ..."
        Label8.Text = TInvoices10(1) & " : "
        Label7.Text = TInvoices10(2) & " : "
        ' CodeInv 35 or 37 selects one caption set and any other code selects the other; Flex_Ref
        ' and P02 make the same split.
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
        CheckBox1.Text = TInvoices10(9)
        CheckBox2.Text = TInvoices10(10)
        CheckBox3.Text = TInvoices10(11)
        CheckBox4.Text = TInvoices10(12)
        CheckBox6.Text = TInvoices10(13)
        CheckBox5.Text = TInvoices10(14)
        TQty.ToolTipText = TInvoices10(15)
        '
        GroupBox1.Text = " " & LCommand(24) & " "
        '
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
        Read_TInvoices(10)
        C_Labels()
        '
        NoInv = Hor_Rec.Shortcut1
        Me.Top = 60
        Me.Left = 60
        ' Places the form 60 pixels in from the main window on each side, so 120 is taken from
        ' both width and height.
        Me.Width = FrmMain.ToolStrip1.Width - 120
        Me.Height = FrmMain.Height - 120
        CheckBox5.Visible = Users_CheckL(126)
        ' With a single database there is nothing to switch to, so the selector and its separator
        ' are hidden.
        If DataBasesList.Length = 1 Then
            LastDataBase.Visible = False
            ToolStripSeparator0.Visible = False
        Else
            LastDataBase.Items.AddRange(DataBasesList)
        End If
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = CInt(SubTotal.Width / 3)
    End Sub
    Private Sub Write_DG()
        On Error Resume Next
        ' Refreshes only the current grid row in place, without requerying. Cells 1 to 8 follow
        ' the column order of STable, and Balance is recomputed here as SolNet minus SolPay. If no
        ' row is found the grid row is left as it was.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Ni & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("NumB").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Name").ToString
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Customer").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Note").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString)
            DG.Item(7, DG.CurrentRow.Index).Value = Val(DS.Tables("Stock_F").Rows(0)("SolNet").ToString) - _
                Val(DS.Tables("Stock_F").Rows(0)("SolPay").ToString)
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("Stock_F").Rows(0)("Date").ToString
        End If
        ' Empties DS so the next read of Stock_F starts without old rows.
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
        If LastDataBase.Text <> "" Then P05.Enabled = False
        If Users_CheckL(125) Then
            DG.ClipboardCopyMode = Windows.Forms.DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = Windows.Forms.DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' DatabaseType 1 wraps dates in # and other types use quoted strings; both are formatted
        ' with R_Date.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Each text box becomes Like '%text%', so an empty box gives '%%' and does not narrow the
        ' result. The NumInv box is matched against either NumInv or NumOrder, and SSP(12) is
        ' appended as it stands.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%'" & _
            " And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%'" & _
            " And [Customer] Like '%" & Sql_Text(Customer.Text) & "%'" & _
            " And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%'" & _
            " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And [NoInv] = '" & NoInv & "'" & _
            " And [CodeInv] = " & CodeInv & SSP(12)
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' When Users_CheckL(130) is false, TPayE is restricted: to Users_PartName or empty if
        ' Filter_Parts(7) is empty, otherwise by Filter_Parts(7) itself.
        If Filter_Parts(7) = "" And Not Users_CheckL(130) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_CheckL(130) Then
            S1 = S1 & Filter_Parts(7)
        End If
        ' DatabaseType 1 compares with bare True or False and other types with quoted strings. If
        ' Users_CheckL(127) and Users_CheckL(128) are both false, both Send conditions are added
        ' and no row can match.
        If Not Users_CheckL(127) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(127) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(128) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(128) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        ' Checking CheckBox1 and CheckBox2 together, or CheckBox3 and CheckBox4, adds opposite
        ' conditions on the same column and gives an empty list.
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
        ' Keeps only records whose paid amount differs from the net amount, the same difference
        ' the Balance column shows.
        If CheckBox6.Checked Then
            S1 = S1 & " And [SolNet] <> [SolPay]"
        End If

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then
            ' For types other than 1, Replace_Sql rewrites the finished clause; SWhere is
            ' therefore already converted when Flex_Ref uses it.
            S1 = Replace_Sql(S1)
        End If

    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Returns without touching the grid until Me_Load has finished filling the controls.
        If Not Is_SP Then Exit Sub
        ' Unbinds the grid before DT is refilled, so the grid does not show the table while it is
        ' being rebuilt.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        STable = "[NumB], [NumInv], [Name], [Customer], [Note], [SolNet], [SolNet] - [SolPay] AS Balance, [Date]"
        ' UUID is selected first, so it becomes hidden column 0 and the STable fields take columns
        ' 1 to 8. TSFilter gets its own Replace_Sql call because SWhere was converted inside
        ' Reading_Record.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM Stock_F" & SWhere & If(DatabaseType <> 1, Replace_Sql(TSFilter), TSFilter) & " Order By [Date], [NumB]", DT)
        '
        GSearch(20) = "SELECT" & Limit & " [UUID] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then
            GSearch(20) = Replace_Sql(GSearch(20))
        End If
        DG.DataSource = DT
        S_Enabled()
        ' Headers and widths are set by position. If STable changes order, these lines and
        ' Write_DG must change with it.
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
        '
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 70
        DG.Columns(2).Width = 90
        DG.Columns(3).Width = 150
        DG.Columns(4).Width = 150
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        ' The net amount and Balance columns use the user's number format.
        DG.Columns(6).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).DefaultCellStyle.Format = Users_Format
        DG.Columns(5).AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        '
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices10(15) & " : " & DG.Rows.Count
        Else
            TQty.Text = TInvoices10(15) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, _
        ByVal e As DataGridViewCellFormattingEventArgs) _
        Handles DG.CellFormatting

        ' Reads Color2 as fixed-width text: "100, 150, 200" gives red 100 from characters 0-2,
        ' green 150 from 5-7 and blue 200 from 10-12. This runs on every cell formatting event.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Hor_Rec.Color2.Substring(0, 3)), _
                                                        CInt(Hor_Rec.Color2.Substring(5, 3)), _
                                                        CInt(Hor_Rec.Color2.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes as Cancel, and F5 requeries with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Kept False until the filter controls are filled, so their change events do not start
        ' partial queries.
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        NoInv = tNoInv
        CodeInv = tCodeInv
        ' Saves Users_Check(10) in Ek and clears it while the form is open; Me_FormClosing puts
        ' the saved value back.
        Ek = Users_Check(10)
        TSFilter = ""
        Read_Hor_Rec(0, NoInv, CodeInv, Hor_Rec)
        Users_Check(10) = False
        '
        Read_PartName(TPayE, "Stock_F", "TPayE")
        NumInv.Text = gStr
        Read_FSalesMan(SalesMan, CodeInv)
        SCode.Text = tCode
        SName.Text = tName
        CCode.Text = tGroup
        Customer.Text = tCodeR
        Auto_Size()
        '
        Is_SP = True
        ' An empty Tag queries at once. Otherwise the tag's database name is put into LastDataBase
        ' instead.
        If Me.Tag = "" Then
            Flex_Ref()
        Else
            LastDataBase.Text = Me.Tag
        End If
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        '
        If LastDataBase.Text <> "" And DialogResult <> Windows.Forms.DialogResult.OK Then GeneralConnection(DataName, False)
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec (135 or 136, chosen by CodeInv) is set before FrmFilterE opens. If it sets
        ' PassGo, its SFilter replaces TSFilter and the list is requeried.
        If CodeInv = 35 Or CodeInv = 37 Then
            T_NumRec = 135
            FrmFilterE.ShowDialog(Me)
        Else
            T_NumRec = 136
            FrmFilterE.ShowDialog(Me)
        End If
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' Returns OK only when the grid has rows.
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            DG.Focus()
            Me.Close()
        End If
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Form08 As New FrmVELLANO70
        ' Passes "Freeze" to the editor when a database other than DataName is selected.
        If LastDataBase.Text <> "" Then Form08.Tag = "Freeze"
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(31) = False
        ' Edit rights follow P04.Enabled. The UUID comes from hidden column 0 of the current row
        ' and is kept in Ni, so a save refreshes just that row through Write_DG.
        New_Edit(31) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        Form08.ShowDialog(Me)
        Form08.Dispose()
        If Is_Save(31) Then Write_DG()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Form08 As New FrmVELLANO70
        Is_Save(31) = False
        New_Edit(31) = True
        ' An empty T_UUID starts a new record. After a save the whole list is requeried, because
        ' the new row is not yet in DT.
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        Form08.ShowDialog(Me)
        Form08.Dispose()
        If Is_Save(31) Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Drops the row limit, reloads the date range and requeries.
        Limit = ""
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        ' Each filter control requeries on change, but only once loading has finished.
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, _
        Note.TextChanged, NumInv.TextChanged, CCode.TextChanged, Customer.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub FDate_ValueChanged(sender As Object, e As EventArgs) Handles FDate.ValueChanged, TDate.ValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, _
        CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub LastDataBase_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles LastDataBase.SelectedIndexChanged
        ' An empty selection goes back to DataName, and any other entry connects to the named
        ' database. Then the date range is reloaded with mode 1 and the list is requeried.
        If LastDataBase.Text = "" And Is_SP Then
            GeneralConnection(DataName, False)
        ElseIf Is_SP Then
            GeneralConnection(LastDataBase.Text, False)
        End If
        If Is_SP Then
            Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from handling Enter, such as moving to the next row,
            ' before the form closes with OK.
            e.SuppressKeyPress = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
