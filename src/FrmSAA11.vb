''' <summary>
''' Shows a filterable, date-bounded grid of Stock_F invoice records for one invoice type, with
''' running totals, and commands to add, edit, delete, print, export, renumber, back up and upload
''' them. Me_Load copies the caller's globals (tNoInv, tCodeInv, tColor, gStr) into fields, fills
''' the filter controls with Is_SP held False, then sets Is_SP True and calls Flex_Ref. Flex_Ref is
''' the single refresh path: Reading_Record turns the controls into SWhere, which is combined with
''' TSFilter for the grid query, the totals query and the saved ID query in GSearch(5). Delete,
''' renumber and upload work row by row through shared globals such as T_UUID and the reusable
''' DataSet DS.
''' </summary>
Public Class FrmSAA11
    ''' <summary>
    ''' Invoice-type key taken from Inv_Rec.Shortcut1; every grid query matches [NoInv] against it.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Colour text whose characters 0-2, 5-7 and 10-12 are read as red, green and blue in
    ''' DG_CellFormatting.
    ''' </summary>
    Private SColor As String
    Private MeText As String
    Dim DS As New DataSet
    Private CodeInv As Integer
    Private Inv_Rec As Inv_Recs
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills the filter controls, so their change events do not call
    ''' Flex_Ref before the form is ready.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' The five list boxes are parallel column descriptors: item N of each describes grid column N,
    ''' so they must always be kept the same length and in the same order.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Toggled by P14; when True, Reading_Record limits the grid to sent rows that have no Stock_H
    ''' upload record.
    ''' </summary>
    Private IsUpload As Boolean = False
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra WHERE text from the filter dialog, appended after SWhere in every query; Auto_Size
    ''' resets it to empty.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record, reused by the totals, delete and report queries
    ''' until the next Flex_Ref.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Column list passed to Read_Records and spliced between [UUID] and FROM in the grid query.
    ''' </summary>
    Private STable As String

    ''' <summary>
    ''' Loads the localized texts for labels, check boxes, total captions and toolbar buttons; the
    ''' TInvoices01 and LCommand indexes pair each control with its text, so renumbering them
    ''' changes what is shown.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(Me.DG)
        Me.Label8.Text = TInvoices01(1) & " : "
        Me.Label7.Text = TInvoices01(2) & " : "
        Me.Label6.Text = TInvoices01(3) & " : "
        Me.Label4.Text = TInvoices01(4) & " : "
        Me.Label5.Text = TInvoices01(5) & " : "
        Me.Label3.Text = TInvoices01(6) & " : "
        Me.Label9.Text = TInvoices01(7) & " : "
        Me.Label2.Text = TInvoices01(8) & " : "
        Me.Label1.Text = TInvoices01(9) & " : "

        Me.CheckBox1.Text = TInvoices01(10)
        Me.CheckBox2.Text = TInvoices01(11)
        Me.CheckBox3.Text = TInvoices01(12)
        Me.CheckBox4.Text = TInvoices01(13)
        Me.CheckBox6.Text = TInvoices01(14)
        Me.CheckBox5.Text = TInvoices01(15)

        Me.TQty.ToolTipText = TInvoices01(16)
        Me.STotal.ToolTipText = TInvoices01(17)
        Me.SPaid.ToolTipText = TInvoices01(18)
        Me.SBalance.ToolTipText = TInvoices01(19)

        Me.GroupBox1.Text = " " & LCommand(24) & " "
        Me.P01.Text = LCommand(1)
        Me.P01.ToolTipText = LCommand(1)
        Me.P02.Text = LCommand(11)
        Me.P02.ToolTipText = LCommand(12)
        Me.P03.Text = LCommand(4)
        Me.P03.ToolTipText = LCommand(4)
        Me.P04.Text = LCommand(15)
        Me.P04.ToolTipText = LCommand(15)
        Me.P05.Text = LCommand(2)
        Me.P05.ToolTipText = LCommand(2)
        Me.P06.Text = LCommand(16)
        Me.P06.ToolTipText = LCommand(16)
        Me.P07.Text = LCommand(23)
        Me.P07.ToolTipText = LCommand(23)
        Me.P08.Text = LCommand(21)
        Me.P08.ToolTipText = LCommand(22)
        Me.P09.Text = LCommand(19)
        Me.P09.ToolTipText = LCommand(20)
        Me.P10.Text = LCommand(17)
        Me.P10.ToolTipText = LCommand(18)
        Me.P11.Text = LCommand(75)
        Me.P11.ToolTipText = LCommand(87)
        Me.P12.Text = LCommand(25)
        Me.P12.ToolTipText = LCommand(102)

    End Sub

    ''' <summary>
    ''' Builds the WHERE clause for Stock_F from the filter controls into S1; the caller passes
    ''' SWhere so the same clause can be reused for totals and reports.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            ' With DatabaseType 1 dates are written as #...# literals and booleans unquoted; every
            ' other type gets quoted text, which Replace_Sql then converts for that database.
            S1 = " Where [Date] >= #" & Format(Me.FDate.Value, R_Date) & "# And [Date] <= #" & Format(Me.TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(Me.FDate.Value, R_Date) & "' And [Date] <= '" & Format(Me.TDate.Value, R_Date) & "'"
        End If
        ' Each text box is matched with Like '%text%', so an empty box matches any non-null value;
        ' single quotes are doubled. The NumInv box is tried against both [NumInv] and [NumOrder].
        S1 = S1 & " And [Code] Like '%" & Replace(Me.SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(Me.SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Me.Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(Me.CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Me.Customer.Text, "'", "''") & "%' And [SalesMan] Like '%" & Replace(Me.SalesMan.Text, "'", "''") & "%' And ([NumInv] Like '%" & Replace(Me.NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(Me.NumInv.Text, "'", "''") & "%') And [NoInv] = '" & Me.NoInv & "' And [CodeInv] = " & Me.CodeInv & SSP(6)
        ' Index 0 of SSend means no filter; index N filters on N-1, e.g. index 2 adds [SSend] =
        ' '1'.
        If Me.SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & Me.SSend.SelectedIndex - 1 & "'"
        If Me.TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Replace(Me.TPayE.Text, "'", "''") & "'"
        ' Without a part filter, a user lacking right 70 sees only rows of their own part or rows
        ' with a blank TPayE; with a part filter, that filter is used instead.
        If Filter_Parts(7) = "" And Users_CheckL(70) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Users_CheckL(70) = False Then S1 = S1 & Filter_Parts(7)
        End If

        ' Rights 67 and 68 each hide one state of [Send]: lacking 67 keeps only sent rows, lacking
        ' 68 keeps only unsent rows.
        If Users_CheckL(67) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(67) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Users_CheckL(68) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(68) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' CheckBox1 and CheckBox2 filter on opposite [Send] values, and CheckBox3 and CheckBox4 on
        ' opposite [Audit] values, so checking both boxes of a pair returns no rows.
        If Me.CheckBox1.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Me.CheckBox1.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        If Me.CheckBox2.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Me.CheckBox2.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"

        If Me.CheckBox3.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If Me.CheckBox3.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"

        If Me.CheckBox4.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If Me.CheckBox4.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"

        If Me.CheckBox5.Checked = True And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If Me.CheckBox5.Checked = True And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"

        ' Keeps only rows where the net amount differs from the paid amount, i.e. those with a
        ' balance left.
        If Me.CheckBox6.Checked = True Then S1 = S1 & " And [SolNet] <> [SolPay]"

        If Is_SP = False Then S1 = S1 & " And [Number] = 0"

        ' Replace_Sql runs before the upload clause is added, so that clause is written already in
        ' each database's own syntax.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
        ' Refers to Stock_H, so it is added only when Users_Check(32) is set, because only then
        ' does Flex_Ref join Stock_H.
        If Users_Check(32) = True And IsUpload = True And DatabaseType <> 1 Then S1 &= " And Stock_H.Uploaded Is Null And [Send] = 'True'"
        If Users_Check(32) = True And IsUpload = True And DatabaseType = 1 Then S1 &= " And Stock_H.Uploaded Is Null And [Send] = True"
    End Sub

    ''' <summary>
    ''' Rebuilds the column descriptor lists so they match the grid query's column order: UUID
    ''' first, then the configured columns, then Uploaded when Users_Check(32) is set.
    ''' </summary>
    Private Sub Get_Fields()
        'On Error Resume Next
        Serial_List.Items.Clear()
        ' Column 0 is UUID with width 0, so it stays hidden while commands still read a row's key
        ' from cell 0.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 6)
        If Users_Check(32) Then
            ' Uploaded is added last to match the query's last column; P03 reads the upload marker
            ' from the grid's last column.
            Field_List.Items.Add("Uploaded")
            Serial_List.Items.Add("0")
            Width_List.Items.Add("0")
            Caption1_List.Items.Add("")
            Caption2_List.Items.Add("")
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form once at load: texts, column lists, size relative to the main window, an
    ''' empty extra filter and CheckBox5 visible only with right 66.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(1)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' Fills the main window's area minus a 20-pixel margin on each side.
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
        TSFilter = ""
        Me.CheckBox5.Visible = Users_CheckL(66)
    End Sub


    ''' <summary>
    ''' Divides the status bar width equally among the four total labels; e.g. a 800-pixel SubTotal
    ''' gives each label 200 pixels.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.TQty.Width = Me.SubTotal.Width / 4
        Me.STotal.Width = Me.SubTotal.Width / 4
        Me.SPaid.Width = Me.SubTotal.Width / 4
        Me.SBalance.Width = Me.SubTotal.Width / 4
    End Sub

    ''' <summary>
    ''' Enables commands from the user's rights; row-dependent commands are disabled when the grid
    ''' is empty. Flex_Ref and P03 call it after the row count changes.
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
        Me.P05.Enabled = Users_CheckL(63)
        If Me.DG.RowCount > 0 Then
            Me.P11.Enabled = Users_CheckL(0) And Users_Check(32) = False
            Me.P03.Enabled = Users_CheckL(64)
            Me.P04.Enabled = Users_CheckL(62)
            Me.P06.Enabled = Users_CheckL(65)
            Me.P09.Enabled = Users_CheckL(65)
            Me.P10.Enabled = Users_CheckL(65)
            Me.P14.Visible = Users_Check(32)
            Me.P15.Visible = Users_Check(32)
            Me.ToolStripSeparator14.Visible = Users_Check(32)
            Me.ToolStripSeparator15.Visible = Users_Check(32)
        Else
            Me.ToolStripSeparator14.Visible = False
            Me.ToolStripSeparator15.Visible = False
            Me.P14.Visible = False
            Me.P15.Visible = False
            Me.P03.Enabled = False
            Me.P04.Enabled = False
            Me.P06.Enabled = False
            Me.P08.Enabled = False
            Me.P09.Enabled = False
            Me.P10.Enabled = False
            Me.P11.Enabled = False
        End If
        ' Set after the If block, so P08 follows right 0 whatever the row count.
        Me.P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is allowed.
        If Me.P06.Enabled = True Then
            Me.DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            Me.DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid and the totals from the current filters; it returns at once while Is_SP is
    ''' False.
    ''' </summary>
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' Unbinds the grid before DT is refilled so the grid does not redraw against a table that
        ' is being changed.
        Me.DG.DataBindings.Clear()
        Me.DG.DataMember = ""
        Me.DG.ClearSelection()
        Me.DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        If Users_Check(32) = False Then
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' Saves a UUID-only form of the same query in GSearch(5), in the same order as the
            ' grid.
            GSearch(5) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " & STable & ", Uploaded FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(5) = "SELECT [UUID] FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If
        If DatabaseType <> 1 Then GSearch(5) = Replace_Sql(GSearch(5))

        Me.DG.DataSource = DT
        S_Enabled()
        ' Applies captions and widths from the descriptor lists; this assumes DT's columns are in
        ' the same order as the lists from Get_Fields.
        Flex_Size_Caption(Me.DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If Me.DG.RowCount > 0 Then
            Me.TQty.Text = TInvoices01(16) & " : " & Me.DG.Rows.Count

            If Users_Check(32) = False Then
                ' Totals run as a separate aggregate over the same WHERE and filter, so they cover
                ' all matching rows, not just the visible or selected ones.
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
            End If

            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Sum over no rows gives null; its text is empty and Val returns 0 for it.
                Me.STotal.Text = TInvoices01(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                Me.SPaid.Text = TInvoices01(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                ' Balance is total minus paid, rounded to Users_Digits; e.g. 1500 and 400 give
                ' 1100.
                Me.SBalance.Text = TInvoices01(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                Me.STotal.Text = TInvoices01(17) & " : 0"
                Me.SPaid.Text = TInvoices01(18) & " : 0"
                Me.SBalance.Text = TInvoices01(19) & " : 0"
            End If
            ' DS is shared by many commands, so it is cleared after each use to keep tables from
            ' piling up.
            DS.Clear()
        Else
            Me.TQty.Text = TInvoices01(16) & " : 0"
            Me.STotal.Text = TInvoices01(17) & " : 0"
            Me.SPaid.Text = TInvoices01(18) & " : 0"
            Me.SBalance.Text = TInvoices01(19) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

#Region " Format_Rows Code "

    ''' <summary>
    ''' Sets the grid colours on every cell format from SColor; e.g. "120, 200, 255" gives RGB(120,
    ''' 200, 255), while odd rows stay white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        Me.DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        Me.DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

#End Region

#Region " Form Events Code "

    ''' <summary>
    ''' Escape closes the form; F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Reads the invoice-type record and display settings from globals the opening code set, fills
    ''' the filter lists, then does the first load.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Read_Inv_Rec(0, tNoInv, tCodeInv, Inv_Rec)
        MeText = gStr
        ' Held False while the lists are filled so their change events do not load the grid early.
        Is_SP = False
        ' The last argument is 1 here and 0 in P07; both fill the date range for Stock_F.
        Get_Dates(Me.FDate.Value, Me.TDate.Value, "Stock_F", 1)
        NoInv = Inv_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        Read_PartName(Me.TPayE, "Stock_F", "TPayE")

        Auto_Size()
        Read_FSalesMan(Me.SalesMan, CodeInv)
        Read_ProductStatus(Me.SSend, True)
        Me.Text = MeText & " ..."
        ' The grid loads only after every filter control and the column lists are ready.
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the shared DataTable the grid was bound to.
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for record set 6; when the dialog sets PassGo, its SFilter text
    ''' becomes TSFilter and the grid reloads.
    ''' </summary>
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        T_NumRec = 6
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Deletes every selected invoice and its linked rows after an optional confirmation;
    ''' Check_Sync returning True blocks the whole action.
    ''' </summary>
    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        'On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        ' Users with setting 1 must confirm; otherwise the answer is taken as Yes.
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If

        If T_NumRec = MsgBoxResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            Try
            For Each selectedRow As DataGridViewRow In Me.DG.SelectedRows
                ' The last grid column is Uploaded when Users_Check(32) is set; a non-zero value
                ' means the invoice was uploaded, so it is skipped with a warning.
                Dim mTSend = CInt(Val(Me.DG.Item(Me.DG.ColumnCount - 1, selectedRow.Index).Value))
                If Users_Check(32) = True And mTSend <> 0 Then
                    MsgBox("لا تستطيع حذف فاتورة مصدرة إلى البوابة", MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                ' Columns 25 and 24 are read by fixed position, so they depend on the configured
                ' column order from Get_Fields.
                If Check_For_Quarter(Me.DG.Item(25, selectedRow.Index).Value) = True Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                If Check_For_PartName(Me.DG.Item(24, selectedRow.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Continue For
                End If
                T_UUID = Me.DG.Item(0, selectedRow.Index).Value
                Last_UUID_History = Me.DG.Item(0, selectedRow.Index).Value
                ' Loads the full record so the history entry can hold its number, type, name,
                ' amount and currency before the rows are deleted.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                tTPay = DS.Tables("Stock_F").Rows(0)("NumInv").ToString
                tNoInv = DS.Tables("Stock_F").Rows(0)("NoInv").ToString
                History_Check(69, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0)("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0)("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0)("Money").ToString)
                ' Balances and contract links are undone while the invoice rows still exist, and
                ' then the rows are deleted from the six tables keyed by this UUID.
                RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                RemoveContractLink(T_UUID, "")

                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)

                Application.DoEvents()
                ' The row is removed from the grid directly instead of reloading, so filters and
                ' scroll position stay as they were.
                Me.DG.Rows.RemoveAt(selectedRow.Index)
                Close_History()
                DS.Clear()
            Next selectedRow
            Finally
            ' Runs even if a delete fails, so the cursor, button states and connection are always
            ' restored.
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            End Try
            ' Totals are recomputed with the SWhere and TSFilter saved by the last Flex_Ref, so
            ' they reflect the deleted rows.
            If Me.DG.RowCount > 0 Then
                Me.TQty.Text = TInvoices01(16) & " : " & Me.DG.Rows.Count
                If Users_Check(32) = False Then
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
                End If

                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    Me.STotal.Text = TInvoices01(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                    Me.SPaid.Text = TInvoices01(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                    Me.SBalance.Text = TInvoices01(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    Me.STotal.Text = TInvoices01(17) & " : 0"
                    Me.SPaid.Text = TInvoices01(18) & " : 0"
                    Me.SBalance.Text = TInvoices01(19) & " : 0"
                End If
                DS.Clear()
            Else
                Me.TQty.Text = TInvoices01(16) & " : 0"
                Me.STotal.Text = TInvoices01(17) & " : 0"
                Me.SPaid.Text = TInvoices01(18) & " : 0"
                Me.SBalance.Text = TInvoices01(19) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor for the current row, from the button or a grid double-click; edit mode is
    ''' allowed only when P04 itself is enabled.
    ''' </summary>
    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        'On Error Resume Next
        If Me.DG.RowCount = 0 Then Exit Sub
        Dim F As New FrmSNA11
        Me.DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        ' Is_Save(9) is reset here and read after the editor returns; the grid reloads only if the
        ' editor set it True.
        Is_Save(9) = False
        New_Edit(9) = Me.P04.Enabled
        T_UUID = Me.DG.Item(0, Me.DG.CurrentRow.Index).Value
        ' Setting 10 opens the editor modeless instead of modal.
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(9) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor for a new invoice; an empty T_UUID means no record is loaded.
    ''' </summary>
    Private Sub P05_Click(sender As System.Object, e As System.EventArgs) Handles P05.Click
        'On Error Resume Next
        Dim F As New FrmSNA11
        Is_Save(9) = False
        New_Edit(9) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If

        If Is_Save(9) = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid, with the form title as header and the four total texts as footer.
    ''' </summary>
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = Me.TQty.Text & Space(4) & Me.STotal.Text & Space(4) & Me.SPaid.Text & Space(4) & Me.SBalance.Text
        ClassPrinterA.Print_DataGridView(Me.DG)
    End Sub

    ''' <summary>
    ''' Resets the date range and reloads.
    ''' </summary>
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Get_Dates(Me.FDate.Value, Me.TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column settings dialog; after a change the descriptor lists must be rebuilt before
    ''' the reload so they match the new query.
    ''' </summary>
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click
        T_NumRec = 6
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = Me.DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Sends the same filtered records from Stock_F_G to report 67; the date range is passed
    ''' through the F_Date and T_Date globals.
    ''' </summary>
    Private Sub P10_Click(sender As System.Object, e As System.EventArgs) Handles P10.Click
        F_Date = Me.FDate.Value
        T_Date = Me.TDate.Value
        If Users_Check(32) = False Then
            Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        Else
            Read_To_DataSet("Select Stock_F_G.* FROM Stock_F_G LEFT JOIN [Stock_H] ON Stock_F_G.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        End If
        ClassReportA.Print_Crystal(DS, 67, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Renumbers all invoices of this type for the user's part in date order, rewriting each
    ''' invoice's number text and its ACC_D row, then reloads.
    ''' </summary>
    Private Sub P11_Click(sender As System.Object, e As System.EventArgs) Handles P11.Click
        'On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        Dim tNumB As Integer
        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) <> MsgBoxResult.Yes Then Exit Sub
        History_Check(70, "", "", "")
        Dim NumB As Integer = 1
        Dim tNumRec As Integer = 0

        Me.Cursor = Cursors.WaitCursor
        Open_Net()
        Try
        ' With no invoice prefix the fixed set of CodeInv values is renumbered together; otherwise
        ' only rows whose NoInv or NoInvE equals this form's NoInv.
        If Inv_Rec.NumInv = "" Then
            Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
        Else
            Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
        End If
        For I As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
            T_UUID = DS.Tables("Stock_F").Rows(I)("UUID").ToString
            Dim BbNoInv = DS.Tables("Stock_F").Rows(I)("NoInv").ToString
            Dim NumInv = DS.Tables("Stock_F").Rows(I)("NumInv").ToString
            ' T_NumRec keeps the record's existing Number, which is written into ACC_D.NumInv
            ' below.
            T_NumRec = DS.Tables("Stock_F").Rows(I)("Number").ToString
            Dim tNum As Integer
            ' CodeInv 7 or 8 with NCustomer 1 keeps its own Number and gets NumB 0; every other
            ' row takes the next value of the running counter, starting at 1.
            If (DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 7 Or DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 8) And DS.Tables("Stock_F").Rows(I)("NCustomer").ToString = 1 Then
                NumB = 0
                tNum = CInt(DS.Tables("Stock_F").Rows(I)("Number").ToString)
            Else
                tNumRec += 1
                NumB = tNumRec
                tNum = tNumRec
            End If
            Dim tNumRec_Str As String
            ' The number text is optional year, part code, type prefix, then the sequence,
            ' zero-padded when SInvQty holds a format; e.g. year 5, part "A", prefix "S", format
            ' "0000" and sequence 7 give "5AS0007".
            If Users_Year <> 0 And Inv_Rec.SInvQty <> "" Then
                tNumRec_Str = Users_Year & Users_PartCode & Inv_Rec.NumInv & tNum.ToString(Inv_Rec.SInvQty)
            ElseIf Users_Year = 0 And Inv_Rec.SInvQty <> "" Then
                tNumRec_Str = Users_PartCode & Inv_Rec.NumInv & tNum.ToString(Inv_Rec.SInvQty)
            ElseIf Users_Year <> 0 And Inv_Rec.SInvQty = "" Then
                tNumRec_Str = Users_Year & Users_PartCode & Inv_Rec.NumInv & tNum
            Else
                tNumRec_Str = Users_PartCode & Inv_Rec.NumInv & tNum
            End If
            Last_UUID_History = T_UUID
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)

            ' With no ACC_D row for this invoice a new one is created under a group number chosen
            ' by CodeInv, then filled from the Stock_F row; with one, only its number fields and
            ' note are updated.
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                If DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 1 Or DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 3 Then
                    Read_NumB_ACC_D(15, "", "", "", tNumB, 0, "")
                    tNumInv = Add_Empty_Rec(25, "ACC_D", 15, tNumRec_Str, BbNoInv, T_UUID)
                ElseIf DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 7 Or DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 8 Then
                    Read_NumB_ACC_D(18, "", "", "", tNumB, 0, "")
                    tNumInv = Add_Empty_Rec(25, "ACC_D", 18, tNumRec_Str, BbNoInv, T_UUID)
                ElseIf DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 24 Or DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 26 Then
                    Read_NumB_ACC_D(14, "", "", "", tNumB, 0, "")
                    tNumInv = Add_Empty_Rec(25, "ACC_D", 14, tNumRec_Str, BbNoInv, T_UUID)
                ElseIf DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 35 Or DS.Tables("Stock_F").Rows(I)("CodeInv").ToString = 37 Then
                    Read_NumB_ACC_D(13, "", "", "", tNumB, 0, "")
                    tNumInv = Add_Empty_Rec(25, "ACC_D", 13, tNumRec_Str, BbNoInv, T_UUID)
                End If
                DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & tNumB & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(I)("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(I)("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(I)("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_F").Rows(I)("Money").ToString, "'", "''") & "', [SolM] = " & DS.Tables("Stock_F").Rows(I)("SolM").ToString & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(I)("Note").ToString, "'", "''") & "', [NameD] = '" & Replace(DS.Tables("Stock_F").Rows(I)("TPayE").ToString, "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I)("SP").ToString)), " Where [UUID] = '" & T_UUID & "'", tNumRec_Str, BbNoInv, 0, False)
            Else
                ' The existing ACC_D Number is kept and written back into Stock_F.NumRec below.
                tNumInv = DS.Tables("ACC_D").Rows(0)("Number").ToString
                DataUpDate("ACC_D", "NumRec = '" & tNumRec_Str & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(I)("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & T_UUID & "'", NumInv, BbNoInv, 0, False)
            End If
            ' Type-0 ACC_E entries that point at this invoice show the new number text.
            DataUpDate("ACC_E", "[SNumDoc] = '" & tNumRec_Str & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", NumInv, BbNoInv, 0, False)
            DataUpDate("Stock_F", "[NumB] = " & NumB & ", [NumInv] = '" & tNumRec_Str & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID & "'", NumInv, BbNoInv, 0, False)
            ' Only the ACC_D table is cleared, because the loop still reads the Stock_F table from
            ' DS.
            DS.Tables("ACC_D").Clear()
            Application.DoEvents()
        Next I

        DS.Clear()
        Flex_Ref()
        Finally
            ' The connection and cursor are restored even if a row fails part way.
            Close_Net()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Backs up this invoice type's data; Check_Sync returning True blocks it.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) = True Then Exit Sub
        BackUp_Database_Invoices_Access(NoInv)
    End Sub

    ''' <summary>
    ''' Switches between all rows and rows still waiting for upload.
    ''' </summary>
    Private Sub P14_Click(sender As Object, e As EventArgs) Handles P14.Click
        IsUpload = Not IsUpload
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Uploads each grid row that is sent, belongs to the user's part and has no Stock_H record
    ''' yet, in grid order.
    ''' </summary>
    Private Sub P15_Click(sender As Object, e As EventArgs) Handles P15.Click
        'On Error Resume Next
        Dim IsFirst = True
        Dim IsSelected = False
        Me.Cursor = Cursors.WaitCursor
        For I As Integer = 0 To Me.DG.RowCount - 1
            T_UUID = Me.DG.Item(0, I).Value
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & T_UUID & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count > 0 Then
                DS.Clear()
                Continue For
            End If
            Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString) = False Then
                    DS.Clear()
                    Continue For
                End If
                If DS.Tables("Stock_F").Rows(0)("TPayE").ToString <> Users_PartName Then
                    DS.Clear()
                    Continue For
                End If
                ' Only the first dated row that is not today asks for confirmation; Yes covers the
                ' rest of the run, No stops at once and reloads.
                If CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString) <> Now.Date And IsFirst = True Then
                    If MsgBox("إنتبه ! أنت تحاول تصدير فواتير بتاريخ مختلف عن تاريخ التصدير ، فهل أنت متأكد ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
                        IsFirst = False
                        IsSelected = True
                    Else
                        DS.Clear()
                        Me.Cursor = Cursors.Default
                        Close_Net()
                        Flex_Ref()
                        Exit Sub
                    End If
                Else
                    IsSelected = True
                End If
                If IsSelected Then
                    ' A failed upload stops the loop and suppresses the success message; between
                    ' uploads the code waits 2 units.
                    If UpLoad_Invoice(T_UUID) Then
                        Wait(2)
                    Else
                        IsSelected = False
                        Exit For
                    End If
                End If
            End If
            DS.Clear()
        Next
        Me.Cursor = Cursors.Default

        If IsSelected Then
            MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        ' Reloads so newly uploaded rows show their Uploaded value or drop out of the pending
        ' view.
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Reloads when a filter list changes, but not while Me_Load is filling the lists.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter in any filter field applies all filters at once.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, SalesMan.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, SSend.KeyDown, Customer.KeyDown, CCode.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Return Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Each filter check box reloads the grid as soon as it changes, once loading is done.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter on a row opens it like P04; the key is suppressed so the grid does not also move to
    ''' the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.Return And Me.DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim F As New FrmSNA11
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(9) = False
            New_Edit(9) = Me.P04.Enabled
            T_UUID = Me.DG.Item(0, Me.DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                F.Show(Me)
            Else
                F.ShowDialog(Me)
            End If

            If Is_Save(9) = True Then
                Flex_Ref()
            End If
        End If
    End Sub

#End Region

End Class
