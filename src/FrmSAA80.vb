Public Class FrmSAA80
    Dim NoInv, SColor As String
    Dim MeText As String
    ''' <summary>
    ''' Shared by the totals queries, the delete loop, the report and the renumbering loop. Each use
    ''' ends with DS.Clear() or a table Clear(), so the fixed table names "Stock_L", "Stock_I" and
    ''' "ACC_D" start empty on the next read.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Taken from tCodeInv at load. The value 1 or 0 picks the Label4 caption, field layout 39 or
    ''' 41, and report 102 or 106. It is also compared directly against [NCustomer] in every WHERE
    ''' clause.
    ''' </summary>
    Dim CodeInv As Integer
    Dim Con_Rec As Con_Recs
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills dates, the salesman list and the fields. During that time
    ''' the SalesMan and checkbox handlers, and Flex_Ref itself, do nothing. It becomes True just
    ''' before the single initial refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are parallel lists. Entry N of
    ''' each describes grid column N, and entry 0 is always the hidden UUID column added by
    ''' Get_Fields.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is rebuilt on every Flex_Ref and reused unchanged by the delete totals and the
    ''' report. TSFilter holds the extra clause from the filter dialog and is appended after SWhere.
    ''' STable is the column list that follows [UUID] in the grid query.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    ''' <summary>
    ''' Fills captions and tooltips from the TInvoices11 and LCommand tables, so Read_TInvoices(11)
    ''' must run first, as Auto_Size does. Label4 is set only when CodeInv is 1 or 0. P02 and P08
    ''' through P11 get a tooltip from a different index than their caption.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices11(1) & " : " : Label7.Text = TInvoices11(2) & " : " : If CodeInv = 1 Then Label4.Text = TInvoices11(3) & " : " Else If CodeInv = 0 Then Label4.Text = TInvoices11(22) & " : "
        Label5.Text = TInvoices11(4) & " : " : Label3.Text = TInvoices11(5) & " : " : Label9.Text = TInvoices11(6) & " : " : Label2.Text = TInvoices11(7) & " : "
        CheckBox1.Text = TInvoices11(8) : CheckBox2.Text = TInvoices11(9) : CheckBox3.Text = TInvoices11(10) : CheckBox4.Text = TInvoices11(11) : CheckBox6.Text = TInvoices11(12)
        CheckBox5.Text = TInvoices11(13)
        TQty.ToolTipText = TInvoices11(14) : STotal.ToolTipText = TInvoices11(15) : SPaid.ToolTipText = TInvoices11(16) : SBalance.ToolTipText = TInvoices11(17)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(111)
    End Sub
    ''' <summary>
    ''' Builds the full WHERE clause into the ByRef S1, which Flex_Ref passes as SWhere. Every text
    ''' box adds a LIKE '%text%' test, so an empty box adds '%%'. Single quotes are doubled, so the
    ''' code O'B becomes [Code] Like '%O''B%'. [NoInv] and [NCustomer] are always matched exactly.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' When DatabaseType is 1, dates go in as #...# literals. Otherwise they go in as quoted
        ' strings, and the whole clause is later passed through Replace_Sql.
        If DatabaseType = 1 Then S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" Else S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        S1 = S1 & " And [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%' And [Note] Like '%" & Replace(Note.Text, "'", "''") & "%' And [CCode] Like '%" & Replace(CCode.Text, "'", "''") & "%' And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' And [NoInv] = '" & NoInv & "' And [NCustomer] = " & CodeInv & SSP(17)
        If SalesMan.Text <> "" Then S1 = S1 & " And [SalesMan] = '" & Replace(SalesMan.Text, "'", "''") & "'"
        ' Users holding permission 90 get no salesman restriction. Others get Filter_Parts(8) if
        ' it is set; otherwise they see only their own rows plus rows with a blank salesman.
        If Filter_Parts(8) = "" And Not Users_EmpChk(90) Then S1 = S1 & " And (SalesMan = '" & Replace(Users_PartName, "'", "''") & "' Or SalesMan = '')" Else If Not Users_EmpChk(90) Then S1 = S1 & Filter_Parts(8)

        ' Lacking permission 87 adds [Send] = False, and lacking 88 adds [Send] = True. A user
        ' lacking both gets both conditions, so no row can match. Each test has one literal form
        ' for DatabaseType 1 and a quoted form for the others.
        If Not Users_EmpChk(87) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_EmpChk(87) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_EmpChk(88) And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_EmpChk(88) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"

        ' The checkboxes add conditions with AND. Checking both CheckBox1 and CheckBox2 therefore
        ' requires [Send] to be both True and False at once.
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"

        ' Keeps only rows where [SolNet] and [SolD] differ, which are the same two columns the
        ' footer sums as total and paid. This shows rows whose balance is not zero.
        If CheckBox3.Checked Then S1 = S1 & " And [SolNet] <> [SolD]"
        ' CheckBox4 and CheckBox6 test [SSend] as the text '1' and '0' respectively, not as a
        ' boolean.
        If CheckBox4.Checked Then S1 = S1 & " And [SSend] = '1'"
        If CheckBox6.Checked Then S1 = S1 & " And [SSend] = '0'"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Resets the parallel lists and seeds entry 0 with UUID, width 0 and empty captions. This
    ''' keeps the record key in grid column 0, where the delete and edit handlers read it. Layout 39
    ''' or 41 is then appended according to CodeInv; any other value leaves only the UUID entry.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        If CodeInv = 1 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 39)
        ElseIf CodeInv = 0 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 41)
        End If
    End Sub
    ''' <summary>
    ''' Loads the TInvoices11 texts before C_Labels uses them, and builds the field lists before the
    ''' first Flex_Ref. The form is placed 20 pixels in from the main window's edges. Any dialog
    ''' filter is discarded, and CheckBox5 is shown only with permission 86.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(11) : C_Labels() : Get_Fields()
        Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
        TSFilter = "" : CheckBox5.Visible = Users_EmpChk(86)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Gives each of the four status items a quarter of SubTotal's width; for example, 800
        ' gives 200 each.
        TQty.Width = SubTotal.Width / 4 : STotal.Width = SubTotal.Width / 4 : SPaid.Width = SubTotal.Width / 4 : SBalance.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' P05 (new) depends only on permission 83. The row-dependent buttons are disabled when the
    ''' grid is empty. P08 is assigned after the If, so its final state is always Users_CheckL(0),
    ''' whatever the branch set.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(83)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0) : P03.Enabled = Users_EmpChk(84) : P04.Enabled = Users_EmpChk(82) : P06.Enabled = Users_EmpChk(85) : P09.Enabled = Users_EmpChk(85) : P10.Enabled = Users_EmpChk(85)
        Else
            P03.Enabled = False : P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        ' Clipboard copying from the grid follows the enabled state of the print button P06.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Reloads the grid, and does nothing while Is_SP is False. The DataSource is detached before
    ''' the query refills DT. GSearch(21) receives a UUID-only query with the same filter and order
    ''' as the grid. The four footer figures are then recomputed from the database.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor : Reading_Record(SWhere)
        ' The grid query and GSearch(21) share SWhere, TSFilter and the ORDER BY, so their rows
        ' come back in the same sequence.
        Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", DT) : GSearch(21) = "SELECT [UUID] FROM [Stock_L]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        If Not DatabaseType = 1 Then GSearch(21) = Replace_Sql(GSearch(21))
        ' Flex_Size_Caption applies the widths and captions from the parallel lists to the new
        ' columns. S_Enabled runs after binding because it depends on DG.RowCount.
        DG.DataSource = DT : S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices11(14) & " : " & DG.Rows.Count
            ' Totals are summed by SQL over the whole filter, not over the grid rows. If STotal is
            ' 1500 and SSolPay is 1200, the balance shown is 300, rounded to Users_Digits and
            ' formatted with Users_Format.
            Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter, "Stock_L", DS)
            If DS.Tables("Stock_L").Rows.Count > 0 Then
                ' A NULL sum converts to an empty string, and Val turns that into 0.
                STotal.Text = TInvoices11(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_L").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                SPaid.Text = TInvoices11(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_L").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                SBalance.Text = TInvoices11(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_L").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_L").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices11(15) & " : " & "0" : SPaid.Text = TInvoices11(16) & " : " & "0" : SBalance.Text = TInvoices11(17) & " : " & "0"
            End If : DS.Clear()
        Else
            TQty.Text = TInvoices11(14) & " : " & "0" : STotal.Text = TInvoices11(15) & " : " & "0" : SPaid.Text = TInvoices11(16) & " : " & "0" : SBalance.Text = TInvoices11(17) & " : " & "0"
        End If : Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every cell and sets grid-wide colours each time. SColor is read as three 3-digit
    ''' numbers at offsets 0, 5 and 10. For example, "200, 220, 255" gives RGB(200,220,255); a
    ''' string shorter than 13 characters makes Substring throw.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reruns the current query.
        If e.KeyCode = Keys.Escape Then Me.Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Con_Rec supplies Shortcut1, which becomes the fixed NoInv filter. gStr becomes the window
    ''' title. Is_SP is kept False until after Read_PartName, so filling the SalesMan list does not
    ''' trigger a refresh.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_Con_Rec(0, tNoInv, tCodeInv, Con_Rec) : MeText = gStr : Is_SP = False
        ' Flag 1 is used for the initial date range, while P07 calls Get_Dates with flag 0.
        Get_Dates(FDate.Value, TDate.Value, "Stock_L", 1)
        NoInv = Con_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv : Auto_Size() : Read_PartName(SalesMan, "Stock_L", "SalesMan") : Text = MeText & " ..." : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' The filter dialog is told which field layout to use through T_NumRec. Only when it sets
        ' PassGo is its SFilter adopted as TSFilter, and it is kept until Auto_Size runs again.
        If CodeInv = 1 Then T_NumRec = 39 : FrmFilterA.ShowDialog(Me) Else If CodeInv = 0 Then T_NumRec = 41 : FrmFilterA.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Deletes every selected row and its linked records, logging each one to history. The footer
    ''' is then recomputed without requerying the grid.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' Style 20 is Yes/No plus the critical icon, and 6 is the Yes result. Without
        ' Users_Check(1), the deletion proceeds with no prompt.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), 20, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net() : For Each DR As DataGridViewRow In DG.SelectedRows
                ' Column 3 is read as the date and column 20 as the part name, so these positions
                ' depend on the field layout. A rejected row shows a message and is skipped, while
                ' the rest continue.
                If Check_For_Quarter(DG.Item(3, DR.Index).Value) Then MsgBox(LMessage(235), 48, STitle) : Continue For
                If Not Check_For_PartName(DG.Item(20, DR.Index).Value, True) Then MsgBox(LMessage(229), 48, STitle) : Continue For
                ' The full Stock_L record is reloaded by UUID, and a row that no longer exists is
                ' skipped.
                T_UUID = DG.Item(0, DR.Index).Value : Last_UUID_History = DG.Item(0, DR.Index).Value : Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & T_UUID & "'", "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count = 0 Then Continue For
                tTPay = DS.Tables("Stock_L").Rows(0)("NumInv").ToString : tNoInv = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
                ' A Stock_I line with Num -9 carries a linked UUID in SDesc. When one exists,
                ' items and account balances are reversed through it; otherwise only account
                ' balances are reversed.
                Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" & T_UUID & "'", "Stock_I", DS)
                If DS.Tables("Stock_I").Rows.Count > 0 Then
                    TTUUID = DS.Tables("Stock_I").Rows(0)("SDesc").ToString
                Else
                    TTUUID = ""
                End If
                ' The history entry records name, net amount and currency, read before any
                ' deletion.
                History_Check(114, tTPay, tNoInv, DS.Tables("Stock_L").Rows(0)("Name").ToString & " - " & DS.Tables("Stock_L").Rows(0)("SolNet").ToString & " " & DS.Tables("Stock_L").Rows(0)("Money").ToString)
                If TTUUID = "" Then RemoveAccountsBalance(T_UUID, 0, True) Else RemoveItemsAndAccountsBalance(TTUUID, 0, 0, True)
                ' Balances and contract links are removed before the rows are deleted. Stock_F is
                ' keyed by the linked UUID in TTUUID, while the other tables are keyed by this
                ' row's UUID.
                RemoveContractLink("", T_UUID) : DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_F", " Where [UUID] = '" & TTUUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_L", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : Application.DoEvents()
                DG.Rows.RemoveAt(DR.Index) : Close_History() : DS.Clear()
            Next : Cursor = Cursors.Default : S_Enabled() : Close_Net()
            ' The footer reuses SWhere and TSFilter from the last Flex_Ref, so it reflects the
            ' same filter minus the deleted rows.
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices11(14) & " : " & DG.Rows.Count
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolPay From [Stock_L]" & SWhere & TSFilter, "Stock_L", DS)
                If DS.Tables("Stock_L").Rows.Count > 0 Then
                    STotal.Text = TInvoices11(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_L").Rows(0)("STotal").ToString), Users_Digits), Users_Format)
                    SPaid.Text = TInvoices11(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_L").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                    SBalance.Text = TInvoices11(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_L").Rows(0)("STotal").ToString) - Val(DS.Tables("Stock_L").Rows(0)("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    STotal.Text = TInvoices11(15) & " : " & "0" : SPaid.Text = TInvoices11(16) & " : " & "0" : SBalance.Text = TInvoices11(17) & " : " & "0"
                End If : DS.Clear()
            Else
                TQty.Text = TInvoices11(14) & " : " & "0" : STotal.Text = TInvoices11(15) & " : " & "0" : SPaid.Text = TInvoices11(16) & " : " & "0" : SBalance.Text = TInvoices11(17) & " : " & "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also handles double-click. FrmSNA80 receives the current row's UUID from column 0 through
    ''' globals. New_Edit(33) copies P04's enabled state. Is_Save(33) is cleared first so that a
    ''' refresh follows only when the form reports a save.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim F As New FrmSNA80 : DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(33) = False : New_Edit(33) = P04.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(33) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F As New FrmSNA80
        ' An empty T_UUID together with New_Edit(33) = True opens FrmSNA80 for a new record.
        Is_Save(33) = False : New_Edit(33) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(33) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The printout header is the window title, and its footer repeats the four status texts.
        Header = "* " & MeText & " *" : Footer = TQty.Text & "    " & STotal.Text & "    " & SPaid.Text & "    " & SBalance.Text : ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range with flag 0 and then reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_L", 0) : Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the layout dialog confirms, the field lists are rebuilt before the reload so the
        ' grid picks up the new columns.
        If CodeInv = 1 Then T_NumRec = 39 : FrmFixedA.ShowDialog(Me) Else If CodeInv = 0 Then T_NumRec = 41 : FrmFixedA.ShowDialog(Me)
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The report gets complete rows, under the name Stock_L_M, using the last SWhere and
        ' TSFilter. F_Date and T_Date pass the range to the report.
        F_Date = FDate.Value : T_Date = TDate.Value : Read_To_DataSet("SELECT * FROM Stock_L" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_L_M", DS)
        If CodeInv = 1 Then ClassReportA.Print_Crystal(DS, 102, True) : DS.Clear() Else If CodeInv = 0 Then ClassReportA.Print_Crystal(DS, 106, True) : DS.Clear()
    End Sub
    ''' <summary>
    ''' Renumbers this user's documents in date order. Each one receives a composed number S1 and a
    ''' sequence k, and both are written into ACC_D, ACC_E, Stock_F and Stock_L.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' Style 36 is Yes/No with the question icon.
        If MsgBox(LMessage(19), 36, STitle) = MsgBoxResult.Yes Then
            History_Check(115, "", "", "") : Dim k, MyNot As Integer : k = 1 : Cursor = Cursors.WaitCursor : Open_Net()
            ' The on-screen filters are ignored here. With no Con_Rec.NumInv, every row for this
            ' NCustomer and salesman is taken; otherwise the rows whose NoInv or NoInvE equals the
            ' form's NoInv.
            If Con_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_L] Where [NCustomer] = " & CodeInv & " And [SalesMan] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_L", DS)
            Else
                Read_To_DataSet("Select * From [Stock_L] Where ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') And [SalesMan] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_L", DS)
            End If
            ' k starts at 1 and rises by one per row in Date, Number order. T_NumRec holds the
            ' row's Number.
            For i As Integer = 0 To DS.Tables("Stock_L").Rows.Count - 1 : Dim S1 As String : T_UUID = DS.Tables("Stock_L").Rows(i)("UUID").ToString() : Dim S2 As String = DS.Tables("Stock_L").Rows(i)("NoInv").ToString() : Dim S3 As String = DS.Tables("Stock_L").Rows(i)("NumInv").ToString() : T_NumRec = CInt(DS.Tables("Stock_L").Rows(i)("Number").ToString)
                ' S1 is the year (when nonzero), then PartCode, then Con_Rec.NumInv, then k. When
                ' SInvQty is set, k is formatted with it. For example, year 5, code A, prefix R,
                ' format 000 and k = 7 give 5AR007.
                If Users_Year <> 0 And Con_Rec.SInvQty <> "" Then S1 = CStr(Users_Year) & Users_PartCode & Con_Rec.NumInv & k.ToString(Con_Rec.SInvQty) Else If Users_Year = 0 And Con_Rec.SInvQty <> "" Then S1 = CStr(Users_PartCode) & Con_Rec.NumInv & k.ToString(Con_Rec.SInvQty) Else If Users_Year <> 0 And Con_Rec.SInvQty = "" Then S1 = CStr(Users_Year) & Users_PartCode & Con_Rec.NumInv & CStr(k) Else S1 = CStr(Users_PartCode) & Con_Rec.NumInv & CStr(k)
                Last_UUID_History = T_UUID : Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    ' With no ACC_D record, one is created. MyNot supplies its NumB, and
                    ' Add_Empty_Rec's result becomes tNumInv. Its fields are then copied from the
                    ' Stock_L row, with SolM written in invariant culture so the decimal separator
                    ' stays a point.
                    Read_NumB_ACC_D(8, "", "", "", MyNot, 0, "") : tNumInv = Add_Empty_Rec(25, "ACC_D", 8, S1, S2, T_UUID)
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & MyNot & ", [Date] = '" & Format(CDate(DS.Tables("Stock_L").Rows(i)("Date").ToString), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("Stock_L").Rows(i)("NoInv").ToString, "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_L").Rows(i)("NoInvE").ToString, "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_L").Rows(i)("Money").ToString, "'", "''") & "', [SolM] = " & Val(DS.Tables("Stock_L").Rows(i)("SolM").ToString).ToString(Globalization.CultureInfo.InvariantCulture) & ", [Note] = '" & Replace(DS.Tables("Stock_L").Rows(i)("Note").ToString, "'", "''") & "', [NameD] = '" & Replace(DS.Tables("Stock_L").Rows(i)("SalesMan").ToString, "'", "''") & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_L").Rows(i)("SP").ToString)), " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", S1, S2, 0, False)
                Else
                    ' An existing ACC_D record keeps its Number as tNumInv; only its NumRec,
                    ' NumInv and Note are updated.
                    tNumInv = CInt(DS.Tables("ACC_D").Rows(0)("Number").ToString()) : DataUpDate("ACC_D", "NumRec = '" & Replace(S1, "'", "''") & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("Stock_L").Rows(i)("Note").ToString, "'", "''") & "'", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", S3, S2, 0, False)
                End If
                ' S1 goes to type-2 ACC_E rows that point at this UUID, and to Stock_F and Stock_L
                ' along with NumB = k. NumRec = tNumInv links these rows back to the ACC_D record.
                DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(S1, "'", "''") & "'", " Where [Type] = 2 And [NumDoc] = '" & Replace(T_UUID, "'", "''") & "'", S3, S2, 0, False) : DataUpDate("Stock_F", "[NumB] = " & k & ", [NumInv] = '" & Replace(S1, "'", "''") & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", S3, S2, 0, False) : DataUpDate("Stock_L", "[NumB] = " & k & ", [NumInv] = '" & Replace(S1, "'", "''") & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", S3, S2, 0, False)
                ' Emptied each pass so that the next iteration's Rows.Count test and Rows(0) refer
                ' only to that iteration's lookup.
                DS.Tables("ACC_D").Clear() : Application.DoEvents() : k = k + 1
            Next : DS.Clear() : Flex_Ref() : Close_Net() : Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Changes made while the form loads are ignored.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any of the filter inputs or date pickers reruns the query.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SalesMan.KeyDown, SalesMan.KeyDown, NumInv.KeyDown, SCode.KeyDown, SName.KeyDown, Note.KeyDown, Customer.KeyDown, CCode.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Any checkbox change reruns the query once the form has loaded.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from also handling Enter as a move to the next row.
            ' Then the current row opens exactly as in P04_Click.
            e.SuppressKeyPress = True : Dim F As New FrmSNA80 : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(33) = False : New_Edit(33) = P04.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            If Is_Save(33) Then Flex_Ref()
        End If
    End Sub
End Class
