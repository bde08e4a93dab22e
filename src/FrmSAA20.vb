''' <summary>
''' Lists invoice header rows from Stock_F for one invoice type and shows their count and summed
''' totals. Reading_Record builds the WHERE clause into SWhere from the date range, text boxes,
''' combos, check boxes and permission checks. Flex_Ref runs that clause, joined to Stock_H when
''' Users_Check(32) is set, into DT, binds DT to DG, and recomputes the totals. Me_Load fills the
''' combos while Is_SP is False so their change events do not query, then sets Is_SP and loads.
''' Toolbar handlers pass context to other forms through shared values such as T_UUID, tNoInv,
''' tCodeInv and T_NumRec, and reload through Flex_Ref when the called form reports success.
''' </summary>
Public Class FrmSAA20
    ''' <summary>
    ''' Invoice type key taken from POS_Rec.Shortcut1 in Me_Load; every grid query requires [NoInv]
    ''' to equal it, and it is handed to the editor and collection forms through tNoInv.
    ''' </summary>
    Private NoInv As String
    ''' <summary>
    ''' Colour text parsed in DG_CellFormatting as three 3-digit components at offsets 0, 5 and 10,
    ''' so it must be at least 13 characters long.
    ''' </summary>
    Private SColor As String
    Private MeText As String
    Private DS As New DataSet
    ''' <summary>
    ''' Numeric invoice code set from tCodeInv on load; used in the WHERE clause and passed back to
    ''' child forms.
    ''' </summary>
    Private CodeInv As Integer
    Private POS_Rec As POS_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Gate for automatic reloads: False while Me_Load fills the combos, so Flex_Ref and the change
    ''' handlers do nothing until loading is done.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' The five ListBoxes serve as parallel string lists, one entry per grid column: sort serial,
    ''' field, width and two captions; an index in one list matches the same index in the others.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Toggled by P14; when set with Users_Check(32), Reading_Record limits the grid to sent
    ''' invoices that have no Stock_H row.
    ''' </summary>
    Private IsUpload As Boolean = False
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL condition text returned by the filter dialog and appended after SWhere in every
    ''' query that uses SWhere.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' WHERE clause last built by Reading_Record; P03 and P13 reuse it so their totals and reports
    ''' cover the same rows as the grid.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Column list spliced into the SELECT after [UUID] and handed to Read_Records together with
    ''' the column lists.
    ''' </summary>
    Private STable As String
    ''' <summary>
    ''' Applies captions and tooltips from the text arrays; several buttons take their tooltip from
    ''' a different index than their text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label8.Text = TInvoices04(1) & " : "
        Label7.Text = TInvoices04(2) & " : "
        Label6.Text = TInvoices04(3) & " : "
        Label4.Text = TInvoices04(4) & " : "
        Label5.Text = TInvoices04(5) & " : "
        Label3.Text = TInvoices04(6) & " : "
        Label9.Text = TInvoices04(7) & " : "
        Label2.Text = TInvoices04(8) & " : "
        Label1.Text = TInvoices04(9) & " : "
        CheckBox1.Text = TInvoices04(10)
        CheckBox2.Text = TInvoices04(11)
        CheckBox3.Text = TInvoices04(12)
        CheckBox4.Text = TInvoices04(13)
        CheckBox6.Text = TInvoices04(14)
        CheckBox5.Text = TInvoices04(15)
        TQty.ToolTipText = TInvoices04(16)
        STotal.ToolTipText = TInvoices04(17)
        Cash.ToolTipText = TInvoices04(18)
        Credit.ToolTipText = TInvoices04(19)
        Balance.ToolTipText = TInvoices04(20)
        EditLabel.Text = TInvoices04(82)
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
        P10.Text = LCommand(84) : P10.ToolTipText = LCommand(103)
        P11.Text = LCommand(75) : P11.ToolTipText = LCommand(87)
        P12.Text = LCommand(25) : P12.ToolTipText = LCommand(102)
        P13.Text = LCommand(17) : P13.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Doubles each single quote so user text can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into the ByRef argument. The date literal form depends on
    ''' DatabaseType: type 1 uses #...# delimiters and every other type uses quoted strings, both
    ''' formatted with R_Date.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        'On Error Resume Next
        If DatabaseType = 1 Then S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" Else S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ' Each text box becomes a Like '%text%' test, so an empty box matches every value; the
        ' NumInv box matches either [NumInv] or [PayTime]. The NoInv and CodeInv tests keep the
        ' list to this form's invoice type.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%' And [Name] Like '%" & Sql_Text(SName.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%' And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [PayTime] Like '%" & Sql_Text(NumInv.Text) & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(10)
        ' Index 0 of NumCode means no shift filter; any other index is compared to [NumCode] as a
        ' number.
        If NumCode.SelectedIndex > 0 Then S1 = S1 & " And [NumCode] = " & CStr(NumCode.SelectedIndex)
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' When permission check 110 fails, rows are limited: with Filter_Parts(7) empty, to the
        ' user's own part name or a blank TPayE, otherwise to the Filter_Parts(7) text. When the
        ' check passes, no part limit is added.
        If Filter_Parts(7) = "" And Not Users_CheckL(110) Then S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')" Else If Not Users_CheckL(110) Then S1 = S1 & Filter_Parts(7)
        ' Boolean literals differ by DatabaseType: quoted 'True'/'False' for other types, bare
        ' True/False for type 1. The conditions from checks 107/108 and CheckBox1/2 are all ANDed,
        ' so any mix that adds both Send values returns no rows.
        If Not Users_CheckL(107) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(107) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(108) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(108) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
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
        ' Keeps invoices whose [SolNet] differs from [SolPay], matching the Balance total shown
        ' below the grid.
        If CheckBox6.Checked Then S1 = S1 & " And [SolNet] <> [SolPay]"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        ' Replace_Sql rewrites the clause for non-Access types; the upload conditions after it are
        ' appended later and are not passed through this rewrite.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
        ' Stock_H.Uploaded is only valid because Flex_Ref uses the LEFT JOIN to Stock_H whenever
        ' Users_Check(32) is set; a row with no match has a null Uploaded.
        If Users_Check(32) And IsUpload And DatabaseType <> 1 Then S1 = S1 & " And Stock_H.Uploaded Is Null And [Send] = 'True'"
        If Users_Check(32) And IsUpload And DatabaseType = 1 Then S1 = S1 & " And Stock_H.Uploaded Is Null And [Send] = True"
    End Sub
    ''' <summary>
    ''' Rebuilds the parallel column lists. Entry 0 is always UUID with width 0 and blank captions,
    ''' so grid column 0 holds the key that every handler reads through DG(0, row).
    ''' </summary>
    Private Sub Get_Fields()
        'On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' Read_Records fills the remaining entries from layout record 13, the same number the
        ' filter and layout dialogs receive through T_NumRec.
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 13)
        ' With Users_Check(32), a hidden Uploaded entry is added last, matching the extra Uploaded
        ' column that Flex_Ref selects at the end of its joined query.
        If Users_Check(32) Then Field_List.Items.Add("Uploaded") : Serial_List.Items.Add("0") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
    End Sub
    ''' <summary>
    ''' Loads captions and column lists, then fits the form inside the main window with 20-pixel
    ''' margins; e.g. a main window 800 high gives a form 760 high placed at top 20.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(4)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(106)
    End Sub
    ''' <summary>
    ''' Splits the summary strip into five equal parts; e.g. a SubTotal width of 1000 gives each
    ''' label 200.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        TQty.Width = CInt(SubTotal.Width / 5)
        STotal.Width = CInt(SubTotal.Width / 5)
        Cash.Width = CInt(SubTotal.Width / 5)
        Credit.Width = CInt(SubTotal.Width / 5)
        Balance.Width = CInt(SubTotal.Width / 5)
    End Sub
    ''' <summary>
    ''' Sets toolbar state from permissions. Buttons that act on rows are enabled only when the grid
    ''' has rows, and the Uploaded buttons show only with Users_Check(32).
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
        P05.Enabled = Users_CheckL(103)
        If DG.RowCount > 0 Then
            P10.Enabled = Users_CheckL(0) And Not Users_Check(32)
            P11.Enabled = Users_CheckL(0) And Not Users_Check(32)
            P03.Enabled = Users_CheckL(104)
            P04.Enabled = Users_CheckL(102)
            P06.Enabled = Users_CheckL(105)
            P09.Enabled = Users_CheckL(105)
            P13.Enabled = Users_CheckL(105)
            P14.Visible = Users_Check(32)
            P15.Visible = Users_Check(32)
            ToolStripSeparator14.Visible = Users_Check(32)
            ToolStripSeparator15.Visible = Users_Check(32)
            P12.Enabled = True
        Else
            ToolStripSeparator14.Visible = False
            ToolStripSeparator15.Visible = False
            P14.Visible = False
            P15.Visible = False
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
            P13.Enabled = False
        End If
        ' Set after the branch, so P08 follows permission 0 even when the grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Copying from the grid is allowed only when printing (P06) is allowed.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Reloads the grid and the totals. The grid is unbound first so DT can be refilled without the
    ''' grid reading it mid-load. Rows are ordered by Date then NumB.
    ''' </summary>
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Not Is_SP Then Return
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        ' SWhere is rebuilt on every reload, so the handlers that reuse it see the latest filter
        ' inputs.
        Reading_Record(SWhere)
        If Not Users_Check(32) Then
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' GSearch(11) keeps a UUID-only copy of the same query and order for use outside this
            ' form.
            GSearch(11) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " & STable & ", Uploaded FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(11) = "SELECT [UUID] FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If
        ' SWhere was already rewritten inside Reading_Record; this rewrites the prefix of the
        ' stored UUID query the same way.
        If DatabaseType <> 1 Then GSearch(11) = Replace_Sql(GSearch(11))
        DG.DataSource = DT
        S_Enabled()
        ' Must follow the DataSource assignment, because it sizes and captions the columns the
        ' binding has just created.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' The count is the grid's row count, and the sums come from a separate SUM query with
            ' the same SWhere and TSFilter, so both cover the same rows. Balance is STotal minus
            ' SSolPay, e.g. 500 - 320 = 180, rounded to Users_Digits; Val turns an empty sum into
            ' 0.
            TQty.Text = TInvoices04(16) & " : " & CStr(DG.Rows.Count)
            If Not Users_Check(32) Then
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices04(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                Cash.Text = TInvoices04(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolD").ToString), Users_Digits), Users_Format)
                Credit.Text = TInvoices04(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SPayment").ToString), Users_Digits), Users_Format)
                Balance.Text = TInvoices04(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
            Else
                TQty.Text = TInvoices04(16) & " : 0"
                STotal.Text = TInvoices04(17) & " : 0"
                Cash.Text = TInvoices04(18) & " : 0"
                Credit.Text = TInvoices04(19) & " : 0"
                Balance.Text = TInvoices04(20) & " : 0"
            End If
            ' DS is shared by every handler here, so it is cleared after each use.
            DS.Clear()
        Else
            TQty.Text = TInvoices04(16) & " : 0"
            STotal.Text = TInvoices04(17) & " : 0"
            Cash.Text = TInvoices04(18) & " : 0"
            Credit.Text = TInvoices04(19) & " : 0"
            Balance.Text = TInvoices04(20) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets grid-wide colours on every formatting event. For a value shaped like "240, 248, 255",
    ''' substrings 0-2, 5-7 and 10-12 give 240, 248 and 255; alternate rows stay white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: tNoInv and tCodeInv, set by the opener, pick the POS record before NoInv,
    ''' CodeInv and the colour are copied; Auto_Size must build the column lists before the first
    ''' Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' MeText is read from gStr right after Read_POS_Rec, which makes it the form caption and
        ' print header.
        Read_POS_Rec(0, tNoInv, tCodeInv, POS_Rec) : MeText = gStr
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 2)
        NoInv = POS_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        Read_FSalesMan(SalesMan, CodeInv)
        Text = MeText & " ..."
        TSFilter = ""
        Read_ShiftType(NumCode, True, True)
        ' Reloads are enabled only after every combo is filled, so the SelectedIndexChanged events
        ' raised while filling them did not query.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 13 tells the shared filter dialog which layout to filter; PassGo and SFilter are its
        ' results.
        T_NumRec = 13
        FrmFilterA.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Deletes each selected invoice once Check_Sync allows it. Confirmation is asked only when
    ''' Users_Check(1) is set; otherwise the answer is taken as yes.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        'On Error Resume Next
        If Check_Sync(True) Then Return
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + vbYesNo, STitle) Else T_NumRec = vbYes
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            Dim row As DataGridViewRow
            For Each row In DG.SelectedRows
                ' The last grid column is Uploaded when Users_Check(32) is set, so a non-zero
                ' value blocks deleting an uploaded invoice. Columns 24 and 23 are read by fixed
                ' index for the quarter and part-name checks, so they depend on the layout order
                ' from Get_Fields.
                Dim Number As Integer = CInt(Val(DG(DG.ColumnCount - 1, row.Index).Value))
                If Users_Check(32) And Number <> 0 Then
                    MsgBox("لا تستطيع حذف فاتورة مصدرة إلى البوابة", MsgBoxStyle.Exclamation, STitle)
                ElseIf Check_For_Quarter(DG(24, row.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                ElseIf Not Check_For_PartName(DG(23, row.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    ' T_UUID and Last_UUID_History are shared values read by the history and
                    ' delete helpers that follow.
                    T_UUID = DG(0, row.Index).Value : Last_UUID_History = DG(0, row.Index).Value
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                    tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString : tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
                    History_Check(82, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
                    ' Balances are reversed first, while the invoice's rows are still present in
                    ' the tables deleted below; every delete is keyed by the same UUID.
                    RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
                    DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                    ' The grid row is removed in place instead of reloading, so rows that failed a
                    ' check stay visible.
                    Application.DoEvents() : DG.Rows.RemoveAt(row.Index)
                    Close_History() : DS.Clear()
                End If
            Next
            ' Totals are recomputed from the same SWhere and TSFilter without reloading the grid.
            Cursor = Cursors.Default : S_Enabled() : Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = TInvoices04(16) & " : " & CStr(DG.Rows.Count)
                If Not Users_Check(32) Then
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
                End If
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    STotal.Text = TInvoices04(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                    Cash.Text = TInvoices04(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolD").ToString), Users_Digits), Users_Format)
                    Credit.Text = TInvoices04(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SPayment").ToString), Users_Digits), Users_Format)
                    Balance.Text = TInvoices04(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format)
                Else
                    TQty.Text = TInvoices04(16) & " : 0"
                    STotal.Text = TInvoices04(17) & " : 0"
                    Cash.Text = TInvoices04(18) & " : 0"
                    Credit.Text = TInvoices04(19) & " : 0"
                    Balance.Text = TInvoices04(20) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TInvoices04(16) & " : 0"
                STotal.Text = TInvoices04(17) & " : 0"
                Cash.Text = TInvoices04(18) & " : 0"
                Credit.Text = TInvoices04(19) & " : 0"
                Balance.Text = TInvoices04(20) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also bound to grid double-click. Opens the editor on the current row's UUID and passes P04's
    ''' enabled state as the edit right. With Users_Check(10) the editor opens modeless, Show
    ''' returns at once, and the Is_Save check runs immediately.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        'On Error Resume Next
        If DG.RowCount = 0 Then Return
        Dim F As New FrmSNA20
        DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(18) = False : New_Edit(18) = P04.Enabled : T_UUID = CStr(DG(0, DG.CurrentRow.Index).Value)
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(18) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        'On Error Resume Next
        Dim F As New FrmSNA20
        ' An empty T_UUID tells the editor to create a new invoice of this type.
        Is_Save(18) = False : New_Edit(18) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        If Is_Save(18) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class; the footer repeats the
        ' five summary labels.
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text & "    " & Cash.Text & "    " & Credit.Text & "    " & Balance.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Mode 0 resets the date range, which Me_Load set with mode 2, before reloading.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 13
        FrmFixedA.ShowDialog(Me)
        ' The column lists are rebuilt before reloading so the grid uses the layout just saved.
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The collection form receives the current date range and invoice type through shared
        ' values.
        F_Date = FDate.Value : T_Date = TDate.Value : tNoInv = NoInv
        FrmCollA.ShowDialog(Me)
        If PassGo Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Renumbers all of the user's part invoices and keeps their ACC_D and ACC_E links in step.
    ''' With no POS prefix it reads a fixed set of CodeInv values; otherwise it reads rows whose
    ''' NoInv or NoInvE equals this type. Rows are processed by Date then Number.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        'On Error Resume Next
        If Check_Sync(True) Then Return
        Dim SIR As Integer, NumB As Integer
        If MsgBox(LMessage(19), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            Dim Number As Integer : History_Check(83, "", "", "") : SIR = 1 : Dim CountRec As Integer = 0 : Dim I As Integer
            Cursor = Cursors.WaitCursor : Open_Net()
            Dim SInvN, SInv, NumInv As String
            If POS_Rec.NumInv = "" Then Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS) Else Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            For I = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(I).Item("UUID").ToString
                SInvN = DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString : NumInv = DS.Tables("Stock_F").Rows(I).Item("NumInv").ToString : T_NumRec = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString)
                ' CodeInv 7 or 8 with NCustomer = 1 keeps its stored Number and gets NumB 0; every
                ' other row takes the next counter value, so the counter skips those rows.
                If (CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 7 Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 8) And CDbl(DS.Tables("Stock_F").Rows(I).Item("NCustomer").ToString) = 1 Then SIR = 0 : Number = CInt(DS.Tables("Stock_F").Rows(I).Item("Number").ToString) Else CountRec = CountRec + 1 : SIR = CountRec : Number = CountRec
                ' Builds the invoice text from an optional year, the part code, the POS prefix and
                ' the number, with SInvQty as a numeric format. E.g. no year, part code B, prefix
                ' S, format 0000 and number 7 give BS0007.
                If Users_Year <> 0 And POS_Rec.SInvQty <> "" Then SInv = CStr(Users_Year) & Users_PartCode & POS_Rec.NumInv & Number.ToString(POS_Rec.SInvQty) Else If Users_Year = 0 And POS_Rec.SInvQty <> "" Then SInv = Users_PartCode & POS_Rec.NumInv & Number.ToString(POS_Rec.SInvQty) Else If Users_Year <> 0 And POS_Rec.SInvQty = "" Then SInv = CStr(Users_Year) & Users_PartCode & POS_Rec.NumInv & Number Else SInv = Users_PartCode & POS_Rec.NumInv & Number
                Last_UUID_History = T_UUID
                ' An existing ACC_D row with the invoice's UUID is updated; otherwise one is
                ' created, with the record code chosen by CodeInv pair: 1/3 gives 15, 7/8 gives
                ' 18, 24/26 gives 14, 35/37 gives 13.
                Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count = 0 Then
                    If CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 1 Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 3 Then
                        Read_NumB_ACC_D(15, "", "", "", NumB, 0, "")
                        tNumInv = CInt(Add_Empty_Rec(25, "ACC_D", 15, SInv, SInvN, T_UUID))
                    ElseIf CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 7 Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 8 Then
                        Read_NumB_ACC_D(18, "", "", "", NumB, 0, "")
                        tNumInv = CInt(Add_Empty_Rec(25, "ACC_D", 18, SInv, SInvN, T_UUID))
                    ElseIf CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 24 Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 26 Then
                        Read_NumB_ACC_D(14, "", "", "", NumB, 0, "")
                        tNumInv = CInt(Add_Empty_Rec(25, "ACC_D", 14, SInv, SInvN, T_UUID))
                    ElseIf CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 35 Or CDbl(DS.Tables("Stock_F").Rows(I).Item("CodeInv").ToString) = 37 Then
                        Read_NumB_ACC_D(13, "", "", "", NumB, 0, "")
                        tNumInv = CInt(Add_Empty_Rec(25, "ACC_D", 13, SInv, SInvN, T_UUID))
                    End If
                    ' The new ACC_D row is filled from the invoice: date, type keys, money,
                    ' amount, note, part name and SP flag.
                    DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumB & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(I).Item("Date").ToString), S_Date) & "', [NoInv] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("NoInv").ToString) & "', [NoInvE] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("NoInvE").ToString) & "', [Money] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Money").ToString) & "', [SolM] = " & DS.Tables("Stock_F").Rows(I).Item("SolM").ToString & ", [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Note").ToString) & "', [NameD] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("TPayE").ToString) & "', [SP] = " & Change_To_String(CBool(DS.Tables("Stock_F").Rows(I).Item("SP").ToString)), " Where [UUID] = '" & T_UUID & "'", SInv, SInvN, 0, False)
                Else
                    ' tNumInv holds the ACC_D record number on both paths and is written back to
                    ' Stock_F.NumRec below to link the two rows.
                    tNumInv = CInt(DS.Tables("ACC_D").Rows(0).Item("Number").ToString)
                    DataUpDate("ACC_D", "NumRec = '" & SInv & "', NumInv = " & T_NumRec & ", [Note] = '" & Sql_Text(DS.Tables("Stock_F").Rows(I).Item("Note").ToString) & "'", " Where [UUID] = '" & T_UUID & "'", NumInv, SInvN, 0, False)
                End If
                ' Type 0 ACC_E rows that point at this invoice get the new invoice text.
                DataUpDate("ACC_E", "[SNumDoc] = '" & SInv & "'", " Where [Type] = 0 And [NumDoc] = '" & T_UUID & "'", NumInv, SInvN, 0, False)
                DataUpDate("Stock_F", "[NumB] = " & SIR & ", [NumInv] = '" & SInv & "', [NumRec] = " & tNumInv, " Where [UUID] = '" & T_UUID & "'", NumInv, SInvN, 0, False)
                ' Only the ACC_D table is cleared, because the Stock_F rows in DS are still being
                ' iterated.
                DS.Tables("ACC_D").Clear() : Application.DoEvents()
            Next : DS.Clear() : Flex_Ref() : Close_Net() : Cursor = Cursors.Default
        End If
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) Then Return
        BackUp_Database_Invoices_Access(NoInv)
    End Sub
    ''' <summary>
    ''' Prints report 75 from Stock_F_G with the grid's SWhere and TSFilter, joined to Stock_H when
    ''' Users_Check(32) is set so the upload condition resolves.
    ''' </summary>
    Private Sub P13_Click(sender As Object, e As EventArgs) Handles P13.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        If Not Users_Check(32) Then
            Read_To_DataSet("Select * FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        Else
            Read_To_DataSet("Select Stock_F_G.* FROM Stock_F_G LEFT JOIN [Stock_H] ON Stock_F_G.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS)
        End If
        ClassReportA.Print_Crystal(DS, 75, True)
        DS.Clear()
    End Sub
    Private Sub P14_Click(sender As Object, e As EventArgs) Handles P14.Click
        ' Switches between all rows and sent rows not yet uploaded; Reading_Record reads IsUpload.
        IsUpload = Not IsUpload : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Uploads each listed invoice that has no Stock_H row, is marked sent and belongs to the
    ''' user's part. b1 makes the date warning appear once; b2 records whether the last attempted
    ''' upload succeeded and decides the final message.
    ''' </summary>
    Private Sub P15_Click(sender As Object, e As EventArgs) Handles P15.Click
        'On Error Resume Next
        Dim b1 As Boolean = True : Dim b2 As Boolean = False : Cursor = Cursors.WaitCursor
        For I As Integer = 0 To DG.RowCount - 1
            T_UUID = CStr(DG(0, I).Value)
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & T_UUID & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count = 0 Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' Unsent invoices and invoices of another part are skipped without upload.
                    If Not CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString) Then
                        DS.Clear() : Continue For
                    ElseIf DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString <> Users_PartName Then
                        DS.Clear() : Continue For
                    ElseIf CDate(DS.Tables("Stock_F").Rows(0).Item("Date").ToString) <> Now.Date And b1 Then
                        If MsgBox("إنتبه ! أنت تحاول تصدير فواتير بتاريخ مختلف عن تاريخ التصدير ، فهل أنت متأكد ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = vbYes Then
                            b1 = False : b2 = True
                        Else
                            DS.Clear() : Cursor = Cursors.Default : Close_Net() : Flex_Ref() : Return
                        End If
                    Else
                        b2 = True
                    End If
                    If b2 Then
                        ' Waits two seconds between uploads; the first failure stops the loop and
                        ' suppresses the success message.
                        If UpLoad_Invoice(T_UUID) Then
                            Wait(2)
                        Else
                            b2 = False : Exit For
                        End If
                    End If
                End If
            End If : DS.Clear()
        Next
        Cursor = Cursors.Default
        If b2 Then MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Combo changes reload only after loading finishes, because Is_SP is False while Me_Load fills
    ''' them.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, NumCode.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, FDate.KeyDown, TDate.KeyDown, Note.KeyDown, NumInv.KeyDown, Customer.KeyDown, CCode.KeyDown, NumCode.KeyDown, TPayE.KeyDown, SalesMan.KeyDown
        ' Enter in any filter field applies the typed filters at once.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current invoice like P04; SuppressKeyPress keeps the grid from moving to the
    ''' next row first.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim F As New FrmSNA20
            tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(18) = False : New_Edit(18) = P04.Enabled : T_UUID = CStr(DG(0, DG.CurrentRow.Index).Value)
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            If Is_Save(18) Then Flex_Ref()
        End If
    End Sub
    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG.MouseDown
        'On Error Resume Next
        If DG.RowCount = 0 Then Return
        If e.Button = MouseButtons.Right Then
            ' A hit outside any row gives -1, so the current row is used; T_UUID is set before the
            ' context menu shows.
            Dim RowIndex As Integer = DG.HitTest(e.X, e.Y).RowIndex
            If RowIndex < 0 Then RowIndex = DG.CurrentRow.Index
            T_UUID = CStr(DG(0, RowIndex).Value) : CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    ''' <summary>
    ''' Sets the payment date of the invoice in T_UUID. The prompt defaults to today in dd/MM/yyyy;
    ''' a blank answer does nothing and an invalid date returns.
    ''' </summary>
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        'On Error Resume Next
        If T_UUID = "" Then Return
        Dim IDate As String = Format(Now.Date, "dd/MM/yyyy")
        IDate = InputBox(EditLabel.Text & " ...", STitle, IDate, -1, -1)
        If IDate.Trim <> "" And Not IsDate(IDate.Trim) Then Return
        If IDate.Trim <> "" Then
            IDate = Format(CDate(IDate.Trim), "dd/MM/yyyy")
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID & "'", "Stock_F", DS)
            tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString : tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            ' History is written from the row as read, before the update.
            History_Check(188, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString)
            DS.Clear() : Open_Net()
            ' The row gets SP set, SSendE cleared, the entered date in FPay, and the current user
            ' and date stamped.
            DataUpDate("Stock_F", "[SSendE] = '', [SP] = " & Change_To_String(True) & ", [FPay] = '" & Format(CDate(IDate.Trim), S_Date) & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : Close_Net()
        End If
    End Sub
End Class
