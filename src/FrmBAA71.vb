' Lists, for one chosen date, the rows with CodeInv 7 or 8 grouped by SGroup and NoInv, shows
' signed totals for cash, credit, debit, discount, VAT, other and net, and lets CmdClose post
' account entries for the cash amount. Reading_Record turns the filter controls into a WHERE
' clause held in SWhere. Flex_Ref uses that clause twice: for the grouped grid query on Stock_F_G
' and for the totals query on Stock_F. It then stores the totals in form fields. The print,
' export, report and CmdClose handlers read those fields and SWhere, so they reflect the filters
' as they were at the last refresh. Is_SP stays False while Me_Load fills the filter lists, so
' their change events cannot refresh early; once it is True, any filter change reruns Flex_Ref.
Imports System.Drawing.Printing
Public Class FrmBAA71
    ''' <summary>
    ''' DS is a scratch DataSet shared by every query in the form, and each user clears it after
    ''' reading. DT is the table bound to DG and is replaced on each refresh.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable
    ''' <summary>
    ''' Filled by Read_POS_Rec in CmdClose_Click; its Code4, Code6 and Code10 fields supply the
    ''' accounts for the posted entries.
    ''' </summary>
    Dim POS_Rec As POS_Recs
    ''' <summary>
    ''' First NumDoc from Read_SNoInv, which has the lowest NumK because the query is ordered by
    ''' NumK. CmdClose falls back to it when NoInv is blank.
    ''' </summary>
    Dim ArNoInv As String = ""
    ''' <summary>
    ''' Gate for Flex_Ref and the filter change handlers. While it is False, refreshing does
    ''' nothing.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Totals computed by Flex_Ref and read later by P02, P10 and CmdClose. They stay at their last
    ''' computed values until the next refresh.
    ''' </summary>
    Private VAT As Double, Other As Double, Total As Double
    ''' <summary>
    ''' SWhere keeps the last WHERE clause built by Reading_Record. P10 and P12 reuse it, so they
    ''' follow the filters as of the last refresh.
    ''' </summary>
    Private STable As String, SGroupBy As String, SWhere As String
    Private Cash As Double, Credit As Double, Debit As Double, Discount As Double
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub C_Labels()
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        SetDoubleBuffered(DG)
        ' Captions and tooltips are looked up by index in the TWarehouses12 and LCommand text
        ' arrays. Me_Load calls this only after Read_TWarehouses(12).
        Me.Text = TWarehouses12(0) & " ..."
        Label3.Text = TWarehouses12(35) & " : "
        Label6.Text = TWarehouses12(5) & " : "
        Label5.Text = TWarehouses12(6) & " : "
        Label9.Text = TWarehouses12(7) & " : "
        Label1.Text = TWarehouses12(8) & " : "
        CheckBox1.Text = TWarehouses12(9)
        CheckBox2.Text = TWarehouses12(10)
        CheckBox6.Text = TWarehouses12(11)
        CheckBox7.Text = TWarehouses12(12)
        CheckBox8.Text = TWarehouses12(13)
        CmdClose.Text = TWarehouses12(34)
        ' Tooltips use the same TWarehouses12 entries that Flex_Ref places before each formatted
        ' total, so a hidden-width label still shows its name on hover.
        TCash.ToolTipText = TWarehouses12(11)
        TCredit.ToolTipText = TWarehouses12(12)
        TDebit.ToolTipText = TWarehouses12(13)
        TDiscount.ToolTipText = TWarehouses12(14)
        TVAT.ToolTipText = TWarehouses12(15)
        TOther.ToolTipText = TWarehouses12(16)
        TTotal.ToolTipText = TWarehouses12(17)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = TWarehouses12(20) : P02.ToolTipText = TWarehouses12(21)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = TWarehouses12(18) : P10.ToolTipText = TWarehouses12(19)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Read_SNoInv()
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        ' On Error Resume Next lets the form still load if this query fails; NoInv then holds only
        ' the blank entry.
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] = 101 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        NoInv.Sorted = False
        ' The blank first item lets the user clear the NoInv filter, because Reading_Record adds
        ' no NoInv condition for empty text.
        NoInv.Items.Add("")
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ' Only the first row sets ArNoInv, since the check passes only while ArNoInv is still
            ' empty.
            If ArNoInv = "" Then ArNoInv = DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString
            NoInv.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next
        ' Clearing the shared DataSet leaves it empty for the next query that fills it.
        DS.Clear()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Reading_Record(ByRef S1 As String)
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        ' Builds the WHERE clause into the ByRef argument. DatabaseType 1 uses #-delimited dates
        ' and bare True/False literals; every other type uses quoted strings. Example: date only,
        ' with CheckBox6 alone ticked and NoInv "A'1", gives " Where [Date] = '<date>' And
        ' ([CodeInv] = 7 Or [CodeInv] = 8) And [SolD] <> 0 And [NoInv] = 'A''1'", plus whatever
        ' the part and user checks add.
        If DatabaseType = 1 Then
            S1 = " Where [Date] = #" & Format(SDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] = '" & Format(SDate.Value, R_Date) & "'"

        End If
        ' Without Users_Check(34), rows whose SP flag is set are excluded.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [SP] = False"
            Else
                S1 = S1 & " And [SP] = 'False'"
            End If
        End If
        S1 = S1 & " And ([CodeInv] = 7 Or [CodeInv] = 8)"
        ' The payment checkboxes add an OR of the ticked conditions: CheckBox6 means SolD is
        ' non-zero, CheckBox7 means Payment is non-zero, and CheckBox8 means SolNet minus SolPay
        ' is non-zero. When none or all three are ticked, no payment condition is added.
        If CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
            S1 = S1 & " And [SolD] <> 0"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            S1 = S1 & " And [Payment] <> 0"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            S1 = S1 & " And [SolNet] - [SolPay] <> 0"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            S1 = S1 & " And ([SolD] <> 0 Or [Payment] <> 0)"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            S1 = S1 & " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
            S1 = S1 & " And ([Payment] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = True Then

        End If
        ' SelectedIndex 0 adds no condition. Any higher index is written into the query as the
        ' NumCode value.
        If NumCode.SelectedIndex > 0 Then S1 = S1 & " And [NumCode] = " & NumCode.SelectedIndex
        ' Single quotes in the typed text are doubled so the value stays inside its SQL string
        ' literal.
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"
        If UserName.Text <> "" Then S1 = S1 & " And [UserName] = '" & Replace(UserName.Text, "'", "''") & "'"
        If TPay.Text <> "" Then S1 = S1 & " And [TPay] = '" & Replace(TPay.Text, "'", "''") & "'"
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        ' Users without Users_Check(17) are limited by Filter_Parts(7) when it is set. Otherwise
        ' they are limited to rows whose TPayE is their own part name or empty.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            S1 = S1 & Filter_Parts(7)
        End If
        ' CheckBox1 keeps sent rows and CheckBox2 keeps unsent rows.
        ' Ticking both adds no condition, so every row is kept.
        If CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        ElseIf CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If
        If CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        ElseIf CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        ' Replace_Sql is applied only for database types other than 1, after the whole clause is
        ' built.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub S_Enabled()
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        ' Buttons are enabled only when the grid has rows, and then only as far as the user's
        ' rights (Users_EmpChk(14) and Users_CheckL(23)) allow.
        If DG.RowCount > 0 Then
            P02.Enabled = Users_EmpChk(14)
            P06.Enabled = Users_EmpChk(14)
            P09.Enabled = Users_EmpChk(14)
            P10.Enabled = Users_EmpChk(14)
            P12.Enabled = Users_EmpChk(14)
            CmdClose.Enabled = Users_CheckL(23)
        Else
            P02.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P12.Enabled = False
            CmdClose.Enabled = False
        End If
        ' Copying grid cells to the clipboard follows the same right as P06.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Flex_Ref()
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        ' Returns at once while Is_SP is False, so the change events raised while Me_Load fills
        ' the combo boxes run no queries.
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before the new query so that the old binding and selection are not
        ' kept while DT is reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        ' Rebuilds SWhere from the current controls. The grid query and the totals query below
        ' both use it.
        Reading_Record(SWhere)
        STable = "[SGroup]"
        If DatabaseType = 1 Then
            ' SQtyOut sums QtyOut only over rows whose QtyIn is 0, rounded to 3 places. SumOut
            ' sums STotal over the same rows, multiplied by SolM when Users_Check(33) is set and
            ' divided by it otherwise, rounded to Users_Digits.
            STable = STable & ", Round(Sum(IIf([QtyIn] = 0, [QtyOut], 0)), 3) AS SQtyOut"
            If Users_Check(33) = True Then
                STable = STable & ", Round(Sum(IIf([QtyIn] = 0, [STotal] * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(IIf([QtyIn] = 0, [STotal] / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        Else
            STable = STable & ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), 3) AS SQtyOut"
            If Users_Check(33) = True Then
                STable = STable & ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        End If
        ' Column order is SGroup, SQtyOut, SumOut, NoInv. The column indices used below depend on
        ' this order.
        STable = STable & ", [NoInv]"
        SGroupBy = " Group By [SGroup], [NoInv]"
        ' Rows with TypeE 'X' are left out of the grid. The totals query on Stock_F below does not
        ' have this condition.
        Read_To_DataTable("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'" & SGroupBy & " Order By [NoInv], [SGroup]", DT)
        DG.DataSource = DT
        S_Enabled()
        ' Column 3 (NoInv) is only used for grouping and sorting, so it is hidden.
        DG.Columns.Item(3).Visible = False
        DG.Columns.Item(0).HeaderText = TWarehouses12(22)
        DG.Columns.Item(1).HeaderText = TWarehouses12(26)
        DG.Columns.Item(2).HeaderText = TWarehouses12(27)
        DG.Columns.Item(2).DefaultCellStyle.Format = Users_Format
        DG.Columns.Item(1).Width = 100
        DG.Columns.Item(2).Width = 150
        DG.Columns.Item(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The totals are reset first, so an empty grid or an empty totals result shows zeros
        ' rather than the previous values.
        Cash = 0 : Credit = 0 : Debit = 0 : Discount = 0 : VAT = 0 : Other = 0 : Total = 0
        If DG.RowCount > 0 Then
            If DatabaseType = 1 Then
                ' Each sum counts rows with CodeInv 7 as positive and all other rows (CodeInv 8
                ' under the filter) as negative. Example: a CodeInv 7 row with SolNet 100 and a
                ' CodeInv 8 row with SolNet 30 give STotal 70.
                Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther, Sum(IIf(CodeInv = 7, SolD, -1 * SolD)) AS SCash, Sum(IIf(CodeInv = 7, Payment, -1 * Payment)) As SCredit, Sum(IIf(CodeInv = 7, SolNet - SolPay, -1 * (SolNet - SolPay))) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther, Sum(CASE CodeInv WHEN 7 THEN SolD ELSE -1 * SolD END) AS SCash, Sum(CASE CodeInv WHEN 7 THEN Payment ELSE -1 * Payment END) As SCredit, Sum(CASE CodeInv WHEN 7 THEN SolNet - SolPay ELSE -1 * (SolNet - SolPay) END) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val of a null sum's empty text yields 0. Val also reads digits with a dot
                ' decimal separator regardless of culture.
                Cash = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCash").ToString), Users_Digits)
                Credit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCredit").ToString), Users_Digits)
                Debit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SDebit").ToString), Users_Digits)
                Discount = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolH").ToString), Users_Digits)
                VAT = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits)
                Other = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolOther").ToString), Users_Digits)
                Total = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits)
            End If
            ' With a partial payment filter, the amounts of the unticked payment kinds are taken
            ' out of Total and zeroed. Example: Total 70, Cash 50, Credit 15 and Debit 5 with only
            ' CheckBox6 ticked give Total 50, Credit 0 and Debit 0.
            If CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Credit - Debit, Users_Digits)
                Credit = 0
                Debit = 0
            ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Cash - Debit, Users_Digits)
                Cash = 0
                Debit = 0
            ElseIf CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash - Credit, Users_Digits)
                Cash = 0
                Credit = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Debit, Users_Digits)
                Debit = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Credit, Users_Digits)
                Credit = 0
            ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash, Users_Digits)
                Cash = 0
            ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = True Then

            End If
        End If
        ' Each label shows its TWarehouses12 name followed by the amount formatted with
        ' Users_Format.
        TCash.Text = TWarehouses12(11) & " : " & Format(Cash, Users_Format)
        TCredit.Text = TWarehouses12(12) & " : " & Format(Credit, Users_Format)
        TDebit.Text = TWarehouses12(13) & " : " & Format(Debit, Users_Format)
        TDiscount.Text = TWarehouses12(14) & " : " & Format(Discount, Users_Format)
        TVAT.Text = TWarehouses12(15) & " : " & Format(VAT, Users_Format)
        TOther.Text = TWarehouses12(16) & " : " & Format(Other, Users_Format)
        TTotal.Text = TWarehouses12(17) & " : " & Format(Total, Users_Format)
        ' Labels whose total is zero are hidden. SCount counts the visible ones, because each
        ' single-line Else runs both of its statements.
        Dim SCount As Byte = 0
        If Cash = 0 Then TCash.Visible = False Else TCash.Visible = True : SCount += 1
        If Credit = 0 Then TCredit.Visible = False Else TCredit.Visible = True : SCount += 1
        If Debit = 0 Then TDebit.Visible = False Else TDebit.Visible = True : SCount += 1
        If Discount = 0 Then TDiscount.Visible = False Else TDiscount.Visible = True : SCount += 1
        If VAT = 0 Then TVAT.Visible = False Else TVAT.Visible = True : SCount += 1
        If Other = 0 Then TOther.Visible = False Else TOther.Visible = True : SCount += 1
        If Total = 0 Then TTotal.Visible = False Else TTotal.Visible = True : SCount += 1
        ' The visible labels share SubTotal's width equally. Example: width 700 with only Cash and
        ' Total non-zero gives 350 each. The SCount check avoids dividing by zero when every total
        ' is zero.
        If SCount <> 0 Then
            TCash.Width = CInt((SubTotal.Width / SCount))
            TCredit.Width = CInt((SubTotal.Width / SCount))
            TDebit.Width = CInt((SubTotal.Width / SCount))
            TVAT.Width = CInt((SubTotal.Width / SCount))
            TDiscount.Width = CInt((SubTotal.Width / SCount))
            TOther.Width = CInt((SubTotal.Width / SCount))
            TTotal.Width = CInt((SubTotal.Width / SCount))
        End If
        Me.Cursor = Cursors.Default
        ' The grid keeps DT. Only the scratch DataSet is emptied.
        DS.Clear()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        DG.DefaultCellStyle.BackColor = Color.Cyan
        ' Setting both styles gives cyan rows alternating with white ones. The values are
        ' reassigned on every formatting event.
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If e.KeyCode = Keys.Escape Then
            ' Escape closes the form and F5 reruns the query with the current filters.
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Is_SP = False
        Read_SNoInv()
        ' Runs before C_Labels, which reads the TWarehouses12 texts for its captions.
        Read_TWarehouses(12)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(UserName, "Users", "UserName")
        Read_Text_Where(TPay, "Stock_F", "TPay", " Where [CodeInv] = 7 Or [CodeInv] = 8")
        Read_ShiftType(NumCode, True, False)
        ' The blank item lets the user name filter be cleared, because Reading_Record skips the
        ' condition for empty text.
        UserName.Items.Add("")
        ' The form opens on today's date. The first query runs once Is_SP is set True below.
        SDate.Value = Now.Date
        C_Labels()
        Is_SP = True
        Flex_Ref()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        DT.Clear()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Me.Close()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Creating object for printDocument class.
        Dim prdoc As New System.Drawing.Printing.PrintDocument
        ' The receipt fields come from the current controls and the Total from the last refresh.
        POS_Printer.SDate = SDate.Value
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.NoInv = "* " & TWarehouses12(32) & " *"
        POS_Printer.Total = Total
        POS_Printer.LNumInv = ""
        If DatabaseType = 1 Then
            ' This read uses only the date and ignores the other filters. With NumOrder
            ' descending, row 0 is the highest NumOrder of the day, and its PayTime and SolNet go
            ' to the printer.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = #" & Format(SDate.Value, R_Date) & "# Order By [NumOrder] Desc", "Stock_F", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = '" & Format(SDate.Value, R_Date) & "' Order By [NumOrder] Desc", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            POS_Printer.LNumInv = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            POS_Printer.TAmount = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
        End If
        DS.Clear()
        ' With no configured printer name, FrmPriceA is shown to pick one. Cancelling returns
        ' without printing.
        prdoc.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If prdoc.PrinterSettings.PrinterName = "" Then
            Dim W As New FrmPriceA : W.Tag = 1
            Dim dialog As DialogResult = W.ShowDialog(Me)
            If dialog = Windows.Forms.DialogResult.OK Then
                prdoc.PrinterSettings.PrinterName = W.List1.Text
            Else
                Exit Sub
            End If
        End If
        ' PrintPage is attached just for this Print call, which raises the page events before it
        ' returns, and is detached afterwards.
        AddHandler prdoc.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
        prdoc.Print()
        RemoveHandler prdoc.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
    End Sub


'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Header = TWarehouses12(0) & " - " & SDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Flex_Ref()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        With ExpExcelA
            ' The export dialog receives the grid itself, so it exports whatever rows and columns
            ' DG currently shows.
            .DG = DG
            .ViewHide = True
            .ShowDialog(Me)
        End With
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        'Creating object for printDocument class.
        Dim prdoc As New System.Drawing.Printing.PrintDocument
        ' tWhere and TempDG hand the last WHERE clause and the grid to the print handler, and the
        ' POS_Printer fields carry the totals from the last refresh.
        tWhere = SWhere
        POS_Printer.SDate = SDate.Value
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.NoInv = "* " & TWarehouses12(0) & " *"
        POS_Printer.Total = Total
        POS_Printer.TVAT = VAT
        POS_Printer.Others = Other
        POS_Printer.Cash = Cash
        POS_Printer.Credit = Credit
        POS_Printer.Debit = Debit
        POS_Printer.Discount = Discount
        TempDG = DG
        prdoc.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        ' Same printer choice as P02: an empty configured name opens FrmPriceA, and cancelling
        ' skips printing.
        If prdoc.PrinterSettings.PrinterName = "" Then
            Dim W As New FrmPriceA : W.Tag = 1
            Dim dialog As DialogResult = W.ShowDialog(Me)
            If dialog = Windows.Forms.DialogResult.OK Then
                prdoc.PrinterSettings.PrinterName = W.List1.Text
            Else
                Exit Sub
            End If
        End If
        AddHandler prdoc.PrintPage, AddressOf Report_PrintPage_Handler2
        prdoc.Print()
        RemoveHandler prdoc.PrintPage, AddressOf Report_PrintPage_Handler2
    End Sub

'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub P12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P12.Click
        '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'", "Stock_F_G", DS)
        F_Date = SDate.Value
        T_Date = SDate.Value
        ' The label texts, with their names and formatted amounts, are passed to the report
        ' through these shared values.
        CardG_Code = TCash.Text
        CardG_Name = TCredit.Text
        CardG_Type = TDebit.Text
        CardG_TypeE = TDiscount.Text
        CardG_Mensure = TVAT.Text
        CardG_Color = TOther.Text
        CardG_Note = TTotal.Text
        ClassReportA.Print_Crystal(DS, 114, True)
        DS.Clear()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdClose.Click
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        On Error Resume Next
        ' Returns without doing anything when Check_Sync(True) returns True.
        If Check_Sync(True) = True Then Exit Sub
        ' With NoInv blank, the record is looked up by ArNoInv with 7. Otherwise the chosen NoInv
        ' is used with -1.
        If NoInv.Text = "" Then
            Read_POS_Rec(0, ArNoInv, 7, POS_Rec)
        Else
            Read_POS_Rec(0, NoInv.Text, -1, POS_Rec)
        End If
        ' The dialog starts from the computed Cash, and the user may change it. Val reads the
        ' possibly edited amount back after the dialog closes.
        OptionsA.Cash.Text = Cash
        OptionsA.Tag = 16
        OptionsA.SCode.Text = "" : OptionsA.SName.Text = ""
        OptionsA.SCode.Text = POS_Rec.Code10
        OptionsA.ShowDialog(Me)
        If OptionsA.DialogResult = DialogResult.Cancel Then Exit Sub
        Dim TNumB As Integer, NumCodeD As Integer
        ' Nothing is written unless the dialog is accepted and this confirmation is answered Yes.
        If MsgBox(LMessage(180), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim S1 As String = "", S_NumRec As String = ""
            NumP = 1 : S1 = OperationType1(0)

            ' Open_Net and Close_Net bracket all the writes below. The numbering read fills TNumB,
            ' NumCodeD and S_NumRec, which the header row and every entry then reuse.
            Open_Net()
            Read_NumB_ACC_D(0, S1, "", "000000", TNumB, NumCodeD, S_NumRec)
            History_Check(36, S_NumRec, OperationType1(0), Cash & " " & OptionsA.SMoney.Text)
            ' Add_Empty_Rec creates the voucher header under a new UUID (T_UUID emptied, or it would
            ' take the UUID left there) and returns it in T_UUID. DataUpDate then fills that row, with
            ' Maden and Daen both set to the computed Cash.
            T_UUID = "" : T_NumRec = Add_Empty_Rec(12, "ACC_D", 0, S_NumRec, S1, T_UUID)
            DataUpDate("ACC_D", "[NumRec] = '" & S_NumRec & "', [NumCodeD] = " & NumCodeD & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NoInvE] = '" & OperationType2(0) & "', [SSendE] = '', [NumB] = " & TNumB & ", [Code] = 0, [Maden] = " & Cash & ", [Daen] = " & Cash & ", [Money] = '" & Replace(OptionsA.SMoney.Text, "'", "''") & "', [SolM] = " & Val(OptionsA.SolM.Text) & ", [NameD] = '" & Replace(Users_PartName, "'", "''") & "', [Send] = " & Change_To_String(Users_Check(12)) & ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & T_UUID & "'", S_NumRec, S1, 0, False)
            ' The entered amount goes to the selected SCode account in the first amount position
            ' and to Code4 in the second.
            Save_Accounts_To_Vouchers(Val(OptionsA.Cash.Text), 0, OptionsA.SCode.Text, "", "", "", CmdClose.Text, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), "", "", 0, "", "", 0, SDate.Value, T_UUID, S_NumRec, S1, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), Users_Check(12), "", 0, "", 0)
            Save_Accounts_To_Vouchers(0, Val(OptionsA.Cash.Text), POS_Rec.Code4, "", "", "", CmdClose.Text, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), "", "", 0, "", "", 0, SDate.Value, T_UUID, S_NumRec, S1, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), Users_Check(12), "", 0, "", 0)
            ' Any difference between the computed Cash and the entered amount goes between Code6
            ' and Code4. Example: Cash 500 and entered 480 put 20 in the first position for Code6
            ' and 20 in the second for Code4, so Code4 reaches 500. If the two are equal, no
            ' difference entries are written.
            If Cash > Val(OptionsA.Cash.Text) Then
                Save_Accounts_To_Vouchers(Math.Round(Cash - Val(OptionsA.Cash.Text), Users_Digits), 0, POS_Rec.Code6, "", "", "", CmdClose.Text, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), "", "", 0, "", "", 0, SDate.Value, T_UUID, S_NumRec, S1, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), Users_Check(12), "", 0, "", 0)
                Save_Accounts_To_Vouchers(0, Math.Round(Cash - Val(OptionsA.Cash.Text), Users_Digits), POS_Rec.Code4, "", "", "", CmdClose.Text, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), "", "", 0, "", "", 0, SDate.Value, T_UUID, S_NumRec, S1, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), Users_Check(12), "", 0, "", 0)
            ElseIf Cash < Val(OptionsA.Cash.Text) Then
                ' Entered 520 against Cash 500 puts 20 in the first position for Code4 and 20 in
                ' the second for Code6, so Code4 still nets to 500.
                Save_Accounts_To_Vouchers(Math.Round(Val(OptionsA.Cash.Text) - Cash, Users_Digits), 0, POS_Rec.Code4, "", "", "", CmdClose.Text, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), "", "", 0, "", "", 0, SDate.Value, T_UUID, S_NumRec, S1, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), Users_Check(12), "", 0, "", 0)
                Save_Accounts_To_Vouchers(0, Math.Round(Val(OptionsA.Cash.Text) - Cash, Users_Digits), POS_Rec.Code6, "", "", "", CmdClose.Text, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), "", "", 0, "", "", 0, SDate.Value, T_UUID, S_NumRec, S1, OptionsA.SMoney.Text, Val(OptionsA.SolM.Text), Users_Check(12), "", 0, "", 0)
            End If
            Close_Net()
        End If
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub UserName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserName.SelectedIndexChanged, TPayE.SelectedIndexChanged, NumCode.SelectedIndexChanged, NoInv.SelectedIndexChanged, TPay.SelectedIndexChanged
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If Is_SP = True Then Flex_Ref()
    End Sub
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged, CheckBox1.CheckedChanged, CheckBox8.CheckedChanged, CheckBox7.CheckedChanged, CheckBox6.CheckedChanged
'------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in TPayE, UserName or SDate reruns the query with the typed value or chosen
    ''' date.
    ''' </summary>
    Private Sub TPayE_KeyDown(sender As Object, e As KeyEventArgs) Handles TPayE.KeyDown, UserName.KeyDown, SDate.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then Flex_Ref()
    End Sub
End Class
