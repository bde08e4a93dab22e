''' <summary>
''' Lists the invoice records in Stock_F that match the current filter fields, shows their count and
''' totals, and runs toolbar commands on them: open, create, delete, renumber, print, export, back
''' up, upload and re-date. Me_Load reads the POS record into NoInv, CodeInv and SColor, builds
''' captions and column lists, and then calls Flex_Ref, the central refresh. Flex_Ref has
''' Reading_Record write the WHERE text into SWhere, adds TSFilter, fills DT for the grid and
''' recomputes the status labels; P03 and P13 reuse the SWhere left by the last refresh. Is_SP stays
''' False until loading ends, so control events fired during setup do not query. Other forms get
''' their input and return their results through shared globals such as T_UUID, tNoInv, tCodeInv,
''' Is_Save(18), New_Edit(18) and PassGo.
''' </summary>
Public Class FrmSAE20
#Region " Authentic "

    ''' <summary>
    ''' NoInv is set from POS_Rec.Shortcut1 in Me_Load, and every listing query requires [NoInv] to
    ''' equal it; SColor holds the grid colour text parsed in DG_CellFormatting; MeText is the
    ''' caption, which is reused as the print header.
    ''' </summary>
    Private NoInv As String, SColor As String, MeText As String
    Private DS As New DataSet
    ''' <summary>
    ''' CodeInv comes from tCodeInv at load; it is required in the WHERE clause and is handed back
    ''' through tCodeInv to the invoice form and to the salesman list.
    ''' </summary>
    Private CodeInv As Integer
    ''' <summary>
    ''' POS_Rec is filled once in Me_Load; P11 reads its NumInv prefix and SInvQty number format
    ''' when it builds invoice numbers.
    ''' </summary>
    Private POS_Rec As POS_Recs
    Private DT As New DataTable
    ''' <summary>
    ''' Is_SP is False until Me_Load has filled the combo boxes; while it is False, Flex_Ref returns
    ''' at once and Reading_Record forces the filter to match no rows. The four list boxes are
    ''' parallel, so index i in each one describes the same grid column.
    ''' </summary>
    Private Is_SP As Boolean = False, Width_List As New ListBox, Field_List As New ListBox
    ''' <summary>
    ''' IsUpload is flipped by P14; when it is True and Users_Check(32) is on, Reading_Record keeps
    ''' only sent rows that have no Uploaded value.
    ''' </summary>
    Private Serial_List As New ListBox, IsUpload As Boolean = False
    Private Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds the extra condition text returned by FrmFilterE; it is appended after SWhere
    ''' in every query and is reset to empty on load.
    ''' </summary>
    Private TSFilter As String
    ''' <summary>
    ''' SWhere is rewritten by Reading_Record on each Flex_Ref; the delete totals and the report use
    ''' that last value, so they follow whatever filter the grid shows.
    ''' </summary>
    Private SWhere As String, STable As String

    ''' <summary>
    ''' Sets every label, check box, tooltip and toolbar caption from the TInvoices04 and LCommand
    ''' text arrays; several buttons take a different LCommand index for the tooltip than for the
    ''' text.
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
    ''' Writes the whole WHERE clause into S1. Access-style syntax is used when DatabaseType is 1
    ''' (#date# and bare True/False); any other type gets quoted dates and 'True'/'False' strings.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Both ends of the range are inclusive and are formatted with R_Date, so a range from the
        ' 1st to the 31st keeps rows dated on either day.
        If DatabaseType = 1 Then S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#" Else S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        ' Each text box becomes a Like '%text%' test with single quotes doubled, so an empty box
        ' matches any value that is not null. The NumInv box is tested against both NumInv and
        ' PayTime, and NoInv and CodeInv must match exactly.
        S1 &= " And [Code] Like '%" & SCode.Text.Replace("'", "''") & "%' And [Name] Like '%" & SName.Text.Replace("'", "''") & "%' And [Note] Like '%" & Note.Text.Replace("'", "''") & "%' And [CCode] Like '%" & CCode.Text.Replace("'", "''") & "%' And [Customer] Like '%" & Customer.Text.Replace("'", "''") & "%' And [SalesMan] Like '%" & SalesMan.Text.Replace("'", "''") & "%' And ([NumInv] Like '%" & NumInv.Text.Replace("'", "''") & "%' Or [PayTime] Like '%" & NumInv.Text.Replace("'", "''") & "%') And [NoInv] = '" & NoInv & "' And [CodeInv] = " & CodeInv & SSP(10)
        ' Index 0 of NumCode means no shift filter; any other index is compared as the NumCode
        ' number.
        If NumCode.SelectedIndex > 0 Then S1 &= " And [NumCode] = " & NumCode.SelectedIndex
        If TPayE.Text <> "" Then S1 &= " And [TPayE] = '" & TPayE.Text.Replace("'", "''") & "'"
        ' Without permission 110 the rows are limited by part name: to the user's own part name or
        ' an empty TPayE when Filter_Parts(7) is empty, otherwise by the text in Filter_Parts(7).
        ' With permission 110 no part-name limit is added.
        If Filter_Parts(7) = "" And Users_CheckL(110) = False Then S1 &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')" Else If Users_CheckL(110) = False Then S1 &= Filter_Parts(7)
        ' Permissions 107 and 108 each remove one Send state from view; they are appended as AND
        ' conditions like every other test.
        If Users_CheckL(107) = False And DatabaseType <> 1 Then S1 &= " And [Send] = 'False'"
        If Users_CheckL(107) = False And DatabaseType = 1 Then S1 &= " And [Send] = False"
        If Users_CheckL(108) = False And DatabaseType <> 1 Then S1 &= " And [Send] = 'True'"
        If Users_CheckL(108) = False And DatabaseType = 1 Then S1 &= " And [Send] = True"
        ' The check boxes add AND conditions, so checking two opposite boxes (1 with 2, or 3 with
        ' 4) leaves no row that can match.
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 &= " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 &= " And [Send] = True"
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 &= " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 &= " And [Send] = False"
        If CheckBox3.Checked And DatabaseType <> 1 Then S1 &= " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 &= " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 &= " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 &= " And [Audit] = False"
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 &= " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 &= " And [SP] = True"
        ' CheckBox6 keeps only rows whose SolNet differs from SolPay.
        If CheckBox6.Checked Then S1 &= " And [SolNet] <> [SolPay]"
        If Is_SP = False Then S1 &= " And [Number] = 0" ' Returns an empty record set
        ' Replace_Sql runs here, before the upload clause on the next line is added, so that
        ' clause is never passed through it.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
        ' The Stock_H.Uploaded test only works with the LEFT JOIN that Flex_Ref and P13 add when
        ' Users_Check(32) is on.
        If Users_Check(32) And IsUpload And DatabaseType <> 1 Then S1 &= " And Stock_H.Uploaded Is Null And [Send] = 'True'" Else If Users_Check(32) And IsUpload And DatabaseType = 1 Then S1 &= " And Stock_H.Uploaded Is Null And [Send] = True"
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists for record 113. Entry 0 is always UUID with width 0, matching the
    ''' [UUID] that Flex_Ref selects first. Read_Records appends the configured columns after it.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0") : Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 113)
        ' All five Adds belong to the single-line If, so an Uploaded entry is added last only when
        ' Users_Check(32) is on, matching the trailing Uploaded column of the joined SELECT.
        If Users_Check(32) Then Field_List.Items.Add("Uploaded") : Serial_List.Items.Add("0") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
    End Sub

    Private Sub Auto_Size()
        Read_TInvoices(4) ' This should be before C_Labels() ...
        C_Labels()
        Get_Fields()
        ' The form is sized from FrmMain, with a 20-pixel margin on each side.
        Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
        CheckBox5.Visible = Users_CheckL(106)
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The five status labels each take one fifth of SubTotal's width; if SubTotal is 1000
        ' pixels wide, each label is 200.
        TQty.Width = SubTotal.Width / 5 : STotal.Width = SubTotal.Width / 5 : Cash.Width = SubTotal.Width / 5
        Credit.Width = SubTotal.Width / 5 : Balance.Width = SubTotal.Width / 5
    End Sub
    ''' <summary>
    ''' Enables the toolbar from the user's permissions; the commands that act on rows are disabled
    ''' when the grid is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(103)
        If DG.RowCount > 0 Then
            P10.Enabled = Users_CheckL(0) And Users_Check(32) = False
            P11.Enabled = Users_CheckL(0) And Users_Check(32) = False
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
        ' P08 is set after the If, so its permission 0 value replaces the False set in the
        ' empty-grid branch.
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard follows the print permission: if P06 is disabled, copying is
        ' disabled too.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is detached from DT before DT is refilled, and the wait cursor is set; the
        ' default cursor comes back at the end.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        If Users_Check(32) = False Then
            ' UUID is always the first column, then the STable column list. Rows are sorted by
            ' Date and then NumB.
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' GSearch(11) keeps the same filter and order but returns only UUIDs; it goes through
            ' Replace_Sql on the next line.
            GSearch(11) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " & STable & ", Uploaded FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(11) = "SELECT [UUID] FROM [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If
        If DatabaseType <> 1 Then GSearch(11) = Replace_Sql(GSearch(11))
        ' Setting the data source first gives S_Enabled a current RowCount; Flex_Size_Caption then
        ' applies the parallel caption and width lists to the columns.
        DG.DataSource = DT : S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices04(16) & " : " & DG.Rows.Count
            If Users_Check(32) = False Then
                ' Totals use the same FROM, join and filter as the listing, so they cover exactly
                ' the rows in the grid.
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
            End If
            ' Null sums become 0 through Val. Balance is STotal minus SSolPay: with 1500 and 1200
            ' it shows 300, rounded to Users_Digits and formatted with Users_Format.
            If DS.Tables("Stock_F").Rows.Count > 0 Then STotal.Text = TInvoices04(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format) : Cash.Text = TInvoices04(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolD").ToString), Users_Digits), Users_Format) : Credit.Text = TInvoices04(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SPayment").ToString), Users_Digits), Users_Format) : Balance.Text = TInvoices04(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format) Else TQty.Text = TInvoices04(16) & " : 0" : STotal.Text = TInvoices04(17) & " : 0" : Cash.Text = TInvoices04(18) & " : 0" : Credit.Text = TInvoices04(19) & " : 0" : Balance.Text = TInvoices04(20) & " : 0"
            ' DS is cleared so the next Read_To_DataSet into the same table name starts empty.
            DS.Clear()
        Else
            TQty.Text = TInvoices04(16) & " : 0" : STotal.Text = TInvoices04(17) & " : 0" : Cash.Text = TInvoices04(18) & " : 0" : Credit.Text = TInvoices04(19) & " : 0" : Balance.Text = TInvoices04(20) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' SColor is read as three 3-character numbers at offsets 0, 5 and 10, used as red, green
        ' and blue; this runs for every cell formatted, while alternating rows stay white.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The POS record must be read before NoInv is taken from its Shortcut1. Is_SP is held
        ' False so the combo boxes filled below do not trigger refreshes.
        Read_POS_Rec(0, tNoInv, tCodeInv, POS_Rec) : MeText = gStr : Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 2)
        NoInv = POS_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv : Read_PartName(TPayE, "Stock_F", "TPayE")
        ' Auto_Size runs before the combos are filled and the first refresh. Is_SP is set True
        ' only after everything is filled, and then one explicit Flex_Ref loads the grid.
        Auto_Size() : Read_FSalesMan(SalesMan, CodeInv) : Text = MeText & " ..." : TSFilter = "" : Read_ShiftType(NumCode, True, True) : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec 113 tells the filter dialog which record layout to use; when PassGo is True the
        ' returned SFilter replaces TSFilter.
        T_NumRec = 113 : FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' Deletion is blocked when Check_Sync returns True.
        On Error Resume Next : If Check_Sync(True) Then Exit Sub
        ' With Users_Check(1) the user must confirm; without it the answer is taken as 6, the
        ' value vbYes returns.
        If Users_Check(1) = True Then T_NumRec = MsgBox(LMessage(6), vbYesNo + vbCritical, STitle) Else T_NumRec = 6
        If T_NumRec <> 6 Then Exit Sub
        Cursor = Cursors.WaitCursor : Open_Net()
        For Each RowDG As DataGridViewRow In DG.SelectedRows
            ' The last grid column is read as the upload marker; with Users_Check(32) on,
            ' Get_Fields places Uploaded last, and rows with a nonzero value are skipped.
            Dim Sent As Integer = Val(DG.Item(DG.ColumnCount - 1, RowDG.Index).Value)
            If Users_Check(32) And Sent <> 0 Then MsgBox("You Cannot Delete Invoice Issued To Portal", vbExclamation, STitle) : Continue For
            ' Columns 24 and 23 are read by fixed position: the value at 24 is parsed as a date
            ' for the quarter check, and the value at 23 goes to the part-name check.
            If Check_For_Quarter(CDate(DG.Item(24, RowDG.Index).Value)) Then MsgBox(LMessage(235), vbExclamation, STitle) : Continue For
            If Check_For_PartName(DG.Item(23, RowDG.Index).Value, True) = False Then MsgBox(LMessage(229), vbExclamation, STitle) : Continue For
            T_UUID = DG.Item(0, RowDG.Index).Value
            Last_UUID_History = DG.Item(0, RowDG.Index).Value
            ' The row is reloaded by UUID for the history text; if it no longer exists, it is
            ' skipped.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count = 0 Then Continue For
            tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString() : tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString()
            History_Check(82, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString() & " - " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString() & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString())
            ' Balances are reversed while the rows still exist; the six DataDelete calls then
            ' remove every row keyed by this UUID from ACC_D, Stock_F, Stock_H, Stock_D, Stock_I
            ' and Stock_J.
            RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)
            DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_F", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_H", " Where H_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DataDelete("Stock_J", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
            Application.DoEvents()
            ' The grid row is removed directly instead of reloading, so the totals below are
            ' recomputed by hand with the SWhere and TSFilter of the last refresh.
            DG.Rows.RemoveAt(RowDG.Index) : Close_History() : DS.Clear()
        Next : Cursor = Cursors.Default : S_Enabled() : Close_Net()
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices04(16) & " : " & DG.Rows.Count
            If Users_Check(32) = False Then
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet]) AS STotal, Sum([SolD]) AS SSolD, Sum([Payment]) AS SPayment, Sum([SolPay]) AS SSolPay From [Stock_F] LEFT JOIN [Stock_H] ON Stock_F.UUID = Stock_H.H_UUID" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then STotal.Text = TInvoices04(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format) : Cash.Text = TInvoices04(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolD").ToString), Users_Digits), Users_Format) : Credit.Text = TInvoices04(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SPayment").ToString), Users_Digits), Users_Format) : Balance.Text = TInvoices04(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SSolPay").ToString), Users_Digits), Users_Format) Else TQty.Text = TInvoices04(16) & " : 0" : STotal.Text = TInvoices04(17) & " : 0" : Cash.Text = TInvoices04(18) & " : 0" : Credit.Text = TInvoices04(19) & " : 0" : Balance.Text = TInvoices04(20) & " : 0"
            DS.Clear()
        Else
            TQty.Text = TInvoices04(16) & " : 0" : STotal.Text = TInvoices04(17) & " : 0" : Cash.Text = TInvoices04(18) & " : 0" : Credit.Text = TInvoices04(19) & " : 0" : Balance.Text = TInvoices04(20) & " : 0"
        End If
    End Sub
    ''' <summary>
    ''' Also handles double clicks on the grid. New_Edit(18) carries P04.Enabled, which tells the
    ''' invoice form whether editing is permitted.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmOpen As New FrmVELLANO20
        DG.Focus() : tNoInv = NoInv : tCodeInv = CodeInv : Is_Save(18) = False : New_Edit(18) = P04.Enabled
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) opens the invoice form modeless; otherwise it is modal and Is_Save(18)
        ' is read after it closes.
        If Users_Check(10) Then FrmOpen.Show(Me) Else FrmOpen.ShowDialog(Me)
        If Is_Save(18) Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        ' An empty T_UUID tells FrmVELLANO20 to create a new invoice.
        On Error Resume Next : Dim FrmOpen As New FrmVELLANO20 : Is_Save(18) = False : New_Edit(18) = True : T_UUID = "" : tNoInv = NoInv : tCodeInv = CodeInv
        If Users_Check(10) Then FrmOpen.Show(Me) Else FrmOpen.ShowDialog(Me)
        If Is_Save(18) Then Flex_Ref() Else Exit Sub
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values read by the printer class; the footer repeats the
        ' five status texts.
        Header = "* " & MeText & " *" : Footer = TQty.Text & "    " & STotal.Text & "    " & Cash.Text & "    " & Credit.Text & "    " & Balance.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Get_Dates mode 0 resets the range before the refresh.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 113 : FrmFixedE.ShowDialog(Me)
        ' Get_Fields runs before Flex_Ref so the refreshed grid uses the new column lists.
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The date range and NoInv are handed to FrmCollE through globals; the grid is refreshed
        ' only if it returns PassGo.
        F_Date = FDate.Value : T_Date = TDate.Value : tNoInv = NoInv : FrmCollE.ShowDialog(Me) : If PassGo Then Flex_Ref()
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        ' Renumbers every invoice of the user's part name in Date and Number order and rewrites
        ' the linked ACC_D, ACC_E and Stock_F numbers.
        On Error Resume Next : If Check_Sync(True) Then Exit Sub
        Dim NumB As Integer
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) = vbNo Then Exit Sub
        History_Check(83, "", "", "") : NumB = 1 : Dim I As Integer = 0 : Cursor = Cursors.WaitCursor : Open_Net()
        ' With no POS number prefix, rows are selected by a fixed list of CodeInv values; with a
        ' prefix, rows whose NoInv or NoInvE equals this form's NoInv are selected.
        If POS_Rec.NumInv = "" Then
            Read_To_DataSet("Select * From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
        Else
            Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
        End If
        For X = 0 To DS.Tables("Stock_F").Rows.Count - 1
            Dim NumInv As String, NoInvE As String, NumBE As Integer, NumRecE As Integer : T_UUID = DS.Tables("Stock_F").Rows(X).Item("UUID").ToString()
            NoInvE = DS.Tables("Stock_F").Rows(X).Item("NoInv").ToString() : NumInv = DS.Tables("Stock_F").Rows(X).Item("NumInv").ToString() : T_NumRec = DS.Tables("Stock_F").Rows(X).Item("Number").ToString()
            ' CodeInv 7 or 8 with NCustomer 1 keeps its stored Number and gets NumB 0 without
            ' using a counter value. For rows coded 1, 7 (NCustomer 1, Number 40) and 3, the
            ' results are NumB 1/0/2 and numbers 1/40/2.
            If (DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 7 Or DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 8) And DS.Tables("Stock_F").Rows(X).Item("NCustomer").ToString() = 1 Then NumB = 0 : NumRecE = DS.Tables("Stock_F").Rows(X).Item("Number").ToString() Else I = I + 1 : NumB = I : NumRecE = I
            Dim SNumInv As String
            ' SNumInv joins the optional year, the part code, the POS prefix and NumRecE, which is
            ' padded with SInvQty as a .NET format when one is set: year 5, code "A", prefix "S",
            ' format "0000" and number 12 give "5AS0012".
            If Users_Year <> 0 And POS_Rec.SInvQty <> "" Then
                SNumInv = Users_Year & Users_PartCode & POS_Rec.NumInv & NumRecE.ToString(POS_Rec.SInvQty)
            ElseIf Users_Year = 0 And POS_Rec.SInvQty <> "" Then
                SNumInv = Users_PartCode & POS_Rec.NumInv & NumRecE.ToString(POS_Rec.SInvQty)
            ElseIf Users_Year <> 0 And POS_Rec.SInvQty = "" Then
                SNumInv = Users_Year & Users_PartCode & POS_Rec.NumInv & NumRecE
            Else
                SNumInv = Users_PartCode & POS_Rec.NumInv & NumRecE
            End If
            ' An ACC_D row sharing the invoice UUID decides whether a new entry is created or the
            ' existing one is updated.
            Last_UUID_History = T_UUID : Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & T_UUID & "'", "ACC_D", DS)
            If DS.Tables("ACC_D").Rows.Count = 0 Then
                ' Each pair of CodeInv values uses its own type number (15, 18, 14 or 13) both to
                ' get the next NumBE and to create the empty ACC_D row; the created row's number
                ' is kept in TNumInv.
                If DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 1 Or DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 3 Then Read_NumB_ACC_D(15, "", "", "", NumBE, 0, "") : TNumInv = Add_Empty_Rec(25, "ACC_D", 15, SNumInv, NoInvE, T_UUID)
                If DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 7 Or DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 8 Then Read_NumB_ACC_D(18, "", "", "", NumBE, 0, "") : TNumInv = Add_Empty_Rec(25, "ACC_D", 18, SNumInv, NoInvE, T_UUID)
                If DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 24 Or DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 26 Then Read_NumB_ACC_D(14, "", "", "", NumBE, 0, "") : TNumInv = Add_Empty_Rec(25, "ACC_D", 14, SNumInv, NoInvE, T_UUID)
                If DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 35 Or DS.Tables("Stock_F").Rows(X).Item("CodeInv").ToString() = 37 Then Read_NumB_ACC_D(13, "", "", "", NumBE, 0, "") : TNumInv = Add_Empty_Rec(25, "ACC_D", 13, SNumInv, NoInvE, T_UUID)
                ' The new ACC_D row is filled from the Stock_F row, with quotes doubled in text
                ' fields and the date written in S_Date format.
                DataUpDate("ACC_D", "[NumInv] = " & T_NumRec & ", [NumB] = " & NumBE & ", [Date] = '" & Format(CDate(DS.Tables("Stock_F").Rows(X).Item("Date").ToString()), S_Date) & "', [NoInv] = '" & Replace(DS.Tables("Stock_F").Rows(X).Item("NoInv").ToString(), "'", "''") & "', [NoInvE] = '" & Replace(DS.Tables("Stock_F").Rows(X).Item("NoInvE").ToString(), "'", "''") & "', [Money] = '" & Replace(DS.Tables("Stock_F").Rows(X).Item("Money").ToString(), "'", "''") & "', [SolM] = " & DS.Tables("Stock_F").Rows(X).Item("SolM").ToString() & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(X).Item("Note").ToString(), "'", "''") & "', [NameD] = '" & Replace(DS.Tables("Stock_F").Rows(X).Item("TPayE").ToString(), "'", "''") & "', [SP] = " & Change_To_String(DS.Tables("Stock_F").Rows(X).Item("SP").ToString()), " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", SNumInv, NoInvE, 0, False)
            Else
                ' For an existing entry, only NumRec, NumInv and Note are rewritten, and its own
                ' Number becomes TNumInv.
                TNumInv = DS.Tables("ACC_D").Rows(0).Item("Number").ToString() : DataUpDate("ACC_D", "NumRec = '" & Replace(SNumInv, "'", "''") & "', NumInv = " & T_NumRec & ", [Note] = '" & Replace(DS.Tables("Stock_F").Rows(X).Item("Note").ToString(), "'", "''") & "'", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv, NoInvE, 0, False)
            End If
            ' ACC_E type-0 rows pointing at the UUID get the new number text, and Stock_F gets
            ' NumB, NumInv and NumRec. ACC_D is cleared so the next row's lookup starts empty.
            DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(SNumInv, "'", "''") & "'", " Where [Type] = 0 And [NumDoc] = '" & Replace(T_UUID, "'", "''") & "'", NumInv, NoInvE, 0, False) : DataUpDate("Stock_F", "[NumB] = " & NumB & ", [NumInv] = '" & Replace(SNumInv, "'", "''") & "', [NumRec] = " & TNumInv, " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv, NoInvE, 0, False) : DS.Tables("ACC_D").Clear()
            Application.DoEvents()
        Next : DS.Clear() : Flex_Ref() : Close_Net() : Cursor = Cursors.Default
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        If Check_Sync(True) Then Exit Sub
        BackUp_Database_Invoices_Access(NoInv)
    End Sub
    Private Sub P13_Click(sender As Object, e As EventArgs) Handles P13.Click
        ' The report reads Stock_F_G with the grid's SWhere and TSFilter; Stock_H is joined when
        ' Users_Check(32) is on, because SWhere may then refer to Stock_H.Uploaded.
        F_Date = FDate.Value : T_Date = TDate.Value : Read_To_DataSet("Select Stock_F_G.* FROM Stock_F_G" & If(Users_Check(32), " LEFT JOIN [Stock_H] ON Stock_F_G.UUID = Stock_H.H_UUID", "") & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F_G", DS) : ClassReportE.Print_Crystal(DS, 275, True) : DS.Clear()
    End Sub
    Private Sub P14_Click(sender As Object, e As EventArgs) Handles P14.Click
        ' Toggles between all rows and rows that are sent but not yet uploaded; this only has an
        ' effect when Users_Check(32) is on.
        IsUpload = Not IsUpload : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Uploads each listed invoice that has no Stock_H row, is marked Send and belongs to the
    ''' user's part name, stopping at the first failed upload.
    ''' </summary>
    Private Sub P15_Click(sender As Object, e As EventArgs) Handles P15.Click
        On Error Resume Next
        Dim IsFirstTime As Boolean = True
        Dim IsExport As Boolean = False
        Cursor = Cursors.WaitCursor
        For I = 0 To DG.RowCount - 1
            T_UUID = DG.Item(0, I).Value
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & T_UUID & "' And H_UUID <> ''", "Stock_H", DS)
            If DS.Tables("Stock_H").Rows.Count = 0 Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & T_UUID & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    If CBool(DS.Tables("Stock_F").Rows(0)("Send").ToString()) = False Then DS.Clear() : Continue For
                    If DS.Tables("Stock_F").Rows(0)("TPayE").ToString() <> Users_PartName Then DS.Clear() : Continue For

                    ' The date question is asked only once: after a Yes, IsFirstTime is False, so
                    ' later invoices with other dates go straight to the else branch. A No ends
                    ' the whole run with a refresh.
                    If DateTime.Compare(CDate(DS.Tables("Stock_F").Rows(0)("Date").ToString()), Now.Date) <> 0 And IsFirstTime Then
                        If MsgBox("Notice ! You Are Trying To Export Invoices With Different Date Than Export Date, Are you Sure ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                            IsFirstTime = False
                            IsExport = True
                        Else
                            DS.Clear()
                            Cursor = Cursors.Default
                            Close_Net()
                            Flex_Ref()
                            Return
                        End If
                    Else
                        IsExport = True
                    End If

                    If IsExport Then
                        ' Wait(2) spaces out consecutive uploads. A failure sets IsExport False
                        ' and exits the loop, so the success message is skipped.
                        If UpLoad_Invoice(T_UUID) Then
                            Wait(2)
                        Else
                            IsExport = False
                            Exit For
                        End If
                    End If

                End If
            End If
            DS.Clear()
        Next
        Cursor = Cursors.Default
        ' The message reflects only the last processed row: it shows when that row was exported
        ' and no failure stopped the loop.
        If IsExport = True Then
            MessageBox.Show(LMessage(47), STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Combo changes refresh only after loading, because Is_SP is still False while Me_Load fills
    ''' them.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, NumCode.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, Note.KeyDown, Customer.KeyDown, CCode.KeyDown, NumCode.KeyDown, TPayE.KeyDown, SalesMan.KeyDown
        ' Text filters are applied only when Enter is pressed, not on each keystroke.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox6.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops the grid from moving to the next row, so CurrentRow is still
            ' the row on which Enter was pressed.
            e.SuppressKeyPress = True : Dim FrmOpen As New FrmVELLANO20 : tNoInv = NoInv : tCodeInv = CodeInv
            Is_Save(18) = False : New_Edit(18) = P04.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then FrmOpen.Show(Me) Else FrmOpen.ShowDialog(Me)
            If Is_Save(18) Then Flex_Ref()
        End If
    End Sub
    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next : If DG.RowCount = 0 Then Exit Sub
        ' T_UUID is taken from the clicked row (CurrentRow when off the rows) and then used by EditLabel_Click.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Dim RowIndex As Integer = DG.HitTest(e.X, e.Y).RowIndex
            If RowIndex < 0 Then RowIndex = DG.CurrentRow.Index
            ' The context menu opens at the screen cursor position; its EditLabel item acts on the
            ' T_UUID chosen here.
            T_UUID = DG.Item(0, RowIndex).Value : CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        On Error Resume Next : If T_UUID = "" Then Exit Sub
        ' An empty answer, or one that is no date, cancels. The entry is reformatted to dd/MM/yyyy before use.
        Dim S As String = Format(Now.Date, "dd/MM/yyyy") : S = InputBox(EditLabel.Text & " ...", STitle, S) : If S.Trim = "" Then Exit Sub
        If Not IsDate(S.Trim) Then Exit Sub
        S = Format(CDate(S.Trim), "dd/MM/yyyy")
        ' The record is reloaded to write the history entry, which uses NumInv and NoInvE; tNoInv
        ' is then switched to NoInv for the update.
        Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & T_UUID & "'", "Stock_F", DS)
        tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString() : tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString()
        History_Check(188, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Name").ToString() & " - " & DS.Tables("Stock_F").Rows(0).Item("Customer").ToString() & " - " & DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString() & " " & DS.Tables("Stock_F").Rows(0).Item("Money").ToString())
        tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString() : DS.Clear() : Open_Net()
        ' The update clears SSendE, sets SP True, stores the chosen date in FPay in S_Date format,
        ' and records the user and today's date.
        DataUpDate("Stock_F", "[SSendE] = '', [SP] = " & Change_To_String(True) & ", [FPay] = '" & Format(CDate(S.Trim), S_Date) & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
        Close_Net()
    End Sub

#End Region

End Class
