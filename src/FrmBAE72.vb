' Shows a date-ranged sales summary grouped by SGroup and NoInvE, and prints or exports it.
' Me_Load fills the filter lists while Is_SP is False, so their change events do not query early,
' then sets Is_SP and calls Flex_Ref. Flex_Ref asks Reading_Record for a WHERE clause built from
' the filter controls and binds the grouped rows to DG. It then sums signed totals from Stock_F
' with the same clause and shows the non-zero totals in the status labels. The print, copy, Excel
' and report buttons reuse SWhere and the total fields left by the last Flex_Ref, so they reflect
' the filters as they were at that refresh.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices

Public Class FrmBAE72
    ''' <summary>
    ''' DS is a scratch set for one-off reads and is cleared after each use, while DT stays bound to
    ''' DG between refreshes.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable
    ''' <summary>
    ''' Is_SP is False during Me_Load and True afterwards; Flex_Ref and the change handlers check it
    ''' before querying.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Totals and SQL pieces kept from the last Flex_Ref, read later by the print and report
    ''' buttons.
    ''' </summary>
    Dim VAT, Other, Total As Double, STable, SGroupBy, SWhere As String
    Dim Cash, Credit, Debit, Discount As Double
    '
    Private Sub C_Labels()
        ' Sets captions and tooltips from the TWarehouses12 and LCommand text tables; Flex_Ref
        ' reuses TWarehouses12 entries 11 to 17 when it writes the total labels.
        Call SetDoubleBuffered(DG)
        Me.Text = TWarehouses12(1) & " ..."
        'Select 
        Label3.Text = TWarehouses12(3) & " : "

        'Until 
        Label4.Text = TWarehouses12(4) & " : "

        'User Name  
        Label6.Text = TWarehouses12(5) & " : "

        'Operator  
        Label5.Text = TWarehouses12(6) & " : "

        'Code
        Label9.Text = TWarehouses12(7) & " : "

        'No Inv
        Label1.Text = TWarehouses12(8) & " : "

        'Send
        CheckBox1.Text = TWarehouses12(9)

        'Not Send
        CheckBox2.Text = TWarehouses12(10)

        'Cash 
        CheckBox6.Text = TWarehouses12(11)

        'Credit
        CheckBox7.Text = TWarehouses12(12)

        'Net 
        CheckBox8.Text = TWarehouses12(13)

        'Cash 
        TCash.ToolTipText = TWarehouses12(11)

        'Credit 
        TCredit.ToolTipText = TWarehouses12(12)

        'Debit 
        TDebit.ToolTipText = TWarehouses12(13)

        'Discount 
        TDiscount.ToolTipText = TWarehouses12(14)

        'Value Added Tax 
        TVAT.ToolTipText = TWarehouses12(15)

        'Other 
        TOther.ToolTipText = TWarehouses12(16)

        'Total 
        TTotal.ToolTipText = TWarehouses12(17)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P02.Text = TWarehouses12(20)
        P02.ToolTipText = TWarehouses12(21)

        'Copy
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)

        'Searching
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)

        'Open Excel
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)

        P10.Text = TWarehouses12(18)
        P10.ToolTipText = TWarehouses12(19)

        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)

    End Sub
    Private Sub Read_SNoInv()
        ' Fills NoInv with NumDoc values from ACC_T rows matching fixed criteria, grouped so each
        ' NumDoc and NumK pair appears once and ordered by NumK; Sorted is turned off so that
        ' order is kept.
        On Error Resume Next
        '
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] = 102 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        NoInv.Sorted = False
        ' The leading empty item lets the user pick no invoice, which Reading_Record treats as no
        ' NoInvE filter.
        NoInv.Items.Add("")
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            NoInv.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next
        ' DS is shared with Flex_Ref and the button handlers, so it is emptied after each read.
        DS.Clear()
    End Sub
    Private Sub Reading_Record(ByRef S1 As String)
        ' Builds the WHERE clause into S1 by reference; Flex_Ref stores it in SWhere, which the
        ' totals query and the P10 and P12 buttons reuse. A failing step is skipped and the
        ' remaining conditions are still appended.
        On Error Resume Next
        '
        If DatabaseType = 1 Then
            ' DatabaseType 1 uses #-delimited dates and unquoted booleans, other types use quoted
            ' strings, and for those the finished clause also passes through Replace_Sql.
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without Users_Check(34), only rows with SP false are included.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [SP] = False"
            Else
                S1 = S1 & " And [SP] = 'False'"
            End If
        End If
        S1 = S1 & " And ([CodeInv] = 7 Or [CodeInv] = 8)"
        ' The three payment boxes select rows with a non-zero SolD, Payment or SolNet minus
        ' SolPay; one or two checked boxes add an OR of their tests, while none or all three
        ' checked add nothing and keep every row.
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
        End If
        ' Index 0 of NumCode means no shift filter; any other index is written as the NumCode
        ' value itself, so the list order is what links an entry to its code.
        If NumCode.SelectedIndex > 0 Then
            S1 = S1 & " And [NumCode] = " & NumCode.SelectedIndex
        End If
        ' Each text filter doubles single quotes so a quote in the value stays inside the SQL
        ' string literal.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInvE] = '" & Replace(NoInv.Text, "'", "''") & "'"
        End If
        If UserName.Text <> "" Then
            S1 = S1 & " And [UserName] = '" & Replace(UserName.Text, "'", "''") & "'"
        End If
        If TPay.Text <> "" Then
            S1 = S1 & " And [TPay] = '" & Replace(TPay.Text, "'", "''") & "'"
        End If
        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If
        ' Without Users_Check(17), rows are limited to the user's part or a blank TPayE when
        ' Filter_Parts(7) is empty, and otherwise to the condition held in Filter_Parts(7),
        ' appended as it is.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            S1 = S1 & Filter_Parts(7)
        End If
        ' Checking both CheckBox1 and CheckBox2 adds no Send condition, so every row is kept.
        If CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If
        If CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If
        If CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If
        If CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If
        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    Private Sub S_Enabled()
        ' Button rights depend on whether the grid has rows: Users_EmpChk(14) applies when it has
        ' rows, Users_EmpChk(0) when it is empty.
        On Error Resume Next
        '
        If DG.RowCount > 0 Then
            P02.Enabled = Users_EmpChk(14)
            P06.Enabled = Users_EmpChk(14)
            P09.Enabled = Users_EmpChk(14)
            P10.Enabled = Users_EmpChk(14)
            P12.Enabled = Users_EmpChk(14)
        Else
            P02.Enabled = Users_EmpChk(0)
            P06.Enabled = Users_EmpChk(0)
            P09.Enabled = Users_EmpChk(0)
            P10.Enabled = Users_EmpChk(0)
            P12.Enabled = Users_EmpChk(0)
        End If
        ' Clipboard copying from the grid follows P06's state, so a user who cannot use P06 also
        ' cannot copy rows with Ctrl+C.
        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Flex_Ref()
        ' Returns at once while Is_SP is False, so events raised while Me_Load fills the lists do
        ' not query.
        On Error Resume Next
        '
        If Is_SP = False Then
            Exit Sub
        End If
        ' DT is reused on every refresh, so the grid is detached first and rebound once
        ' Read_To_DataTable has refilled it.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        '
        Reading_Record(SWhere)
        '
        STable = "[SGroup]"
        If DatabaseType = 1 Then
            ' SQtyOut and SumOut count only rows whose QtyIn is 0. Users_Check(33) decides whether
            ' STotal is multiplied or divided by SolM; for example, STotal 50 with SolM 2 gives
            ' 100 or 25, rounded to Users_Digits places.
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
        STable = STable & ", [NoInvE]"
        SGroupBy = " Group By [SGroup], [NoInvE]"
        ' The grid columns come out as SGroup, SQtyOut, SumOut and NoInvE, the index order the
        ' header and width code below relies on; rows with TypeE 'X' are dropped here but not from
        ' the totals query.
        Read_To_DataTable("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'" & SGroupBy & " Order By [NoInvE], [SGroup]", DT)
        DG.DataSource = DT
        S_Enabled()
        ' 
        DG.Columns(3).Visible = False
        ' 
        DG.Columns(0).HeaderText = TWarehouses12(22)
        DG.Columns(1).HeaderText = TWarehouses12(26)
        DG.Columns(2).HeaderText = TWarehouses12(27)
        DG.Columns(2).DefaultCellStyle.Format = Users_Format

        '
        DG.Columns(1).Width = 100
        DG.Columns(2).Width = 150
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '
        Cash = 0
        Credit = 0
        Debit = 0
        Discount = 0
        VAT = 0
        Other = 0
        Total = 0
        '
        If DG.RowCount > 0 Then
            If DatabaseType = 1 Then
                ' Each sum counts CodeInv 7 rows as positive and every other row (only 8 passes
                ' the filter) as negative; for example, a 7 invoice with SolNet 100 and an 8
                ' invoice with SolNet 30 give STotal 70.
                Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther, Sum(IIf(CodeInv = 7, SolD, -1 * SolD)) AS SCash, Sum(IIf(CodeInv = 7, Payment, -1 * Payment)) As SCredit, Sum(IIf(CodeInv = 7, SolNet - SolPay, -1 * (SolNet - SolPay))) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther, Sum(CASE CodeInv WHEN 7 THEN SolD ELSE -1 * SolD END) AS SCash, Sum(CASE CodeInv WHEN 7 THEN Payment ELSE -1 * Payment END) As SCredit, Sum(CASE CodeInv WHEN 7 THEN SolNet - SolPay ELSE -1 * (SolNet - SolPay) END) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                Cash = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCash").ToString), Users_Digits)
                Credit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCredit").ToString), Users_Digits)
                Debit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SDebit").ToString), Users_Digits)
                Discount = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolH").ToString), Users_Digits)
                VAT = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits)
                Other = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolOther").ToString), Users_Digits)
                Total = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits)
            End If
            ' When only some payment boxes are checked, the unselected kinds are subtracted from
            ' Total and set to zero. For example, Total 500, Cash 300, Credit 120 and Debit 80
            ' with only Cash checked leave Total 300, and Discount, VAT and Other are kept.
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
            End If
        End If
        '
        TCash.Text = TWarehouses12(11) & " : " & Format(Cash, Users_Format)
        TCredit.Text = TWarehouses12(12) & " : " & Format(Credit, Users_Format)
        TDebit.Text = TWarehouses12(13) & " : " & Format(Debit, Users_Format)
        TDiscount.Text = TWarehouses12(14) & " : " & Format(Discount, Users_Format)
        TVAT.Text = TWarehouses12(15) & " : " & Format(VAT, Users_Format)
        TOther.Text = TWarehouses12(16) & " : " & Format(Other, Users_Format)
        TTotal.Text = TWarehouses12(17) & " : " & Format(Total, Users_Format)
        '
        Dim CNT As Byte = 0
        If Cash = 0 Then TCash.Visible = False Else TCash.Visible = True : CNT += 1
        If Credit = 0 Then TCredit.Visible = False Else TCredit.Visible = True : CNT += 1
        If Debit = 0 Then TDebit.Visible = False Else TDebit.Visible = True : CNT += 1
        If Discount = 0 Then TDiscount.Visible = False Else TDiscount.Visible = True : CNT += 1
        If VAT = 0 Then TVAT.Visible = False Else TVAT.Visible = True : CNT += 1
        If Other = 0 Then TOther.Visible = False Else TOther.Visible = True : CNT += 1
        If Total = 0 Then TTotal.Visible = False Else TTotal.Visible = True : CNT += 1
        ' The visible labels share SubTotal's width equally, so 4 visible labels in 800 pixels get
        ' 200 each; the CNT check avoids dividing by zero when every total is 0.
        If CNT <> 0 Then
            TCash.Width = SubTotal.Width / CNT
            TCredit.Width = SubTotal.Width / CNT
            TDebit.Width = SubTotal.Width / CNT
            TVAT.Width = SubTotal.Width / CNT
            TDiscount.Width = SubTotal.Width / CNT
            TOther.Width = SubTotal.Width / CNT
            TTotal.Width = SubTotal.Width / CNT
        End If
        Me.Cursor = Cursors.Default
        DS.Clear()
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs for every formatted cell and only reapplies the alternating cyan and white row
        ' colours.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 refreshes with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Is_SP stays False while the lists are filled, so their SelectedIndexChanged events skip
        ' Flex_Ref; it becomes True only after C_Labels, and the Flex_Ref call that follows is the
        ' first query.
        Is_SP = False
        Call Read_SNoInv()
        ' This runs before C_Labels, which reads TWarehouses12.
        Call Read_TWarehouses(12)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        FDate.Value = Now.Date
        Read_Text(UserName, "Users", "UserName")
        TDate.Value = Now.Date
        Read_ShiftType(NumCode, True, False)
        ' The empty entry added last lets the user clear the UserName filter.
        UserName.Items.Add("")
        Read_Text_Where(TPay, "Stock_F", "TPay", " Where [CodeInv] = 7 Or [CodeInv] = 8")
        Call C_Labels()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Prints a short subtotal slip. POS_Printer gets the shift, user, date range and Total,
        ' plus PayTime and SolNet from the Stock_F row dated TDate with the highest NumOrder,
        ' whatever the other filters are.
        Dim Print As New PrintDocument
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.SDate = TWarehouses12(30) & " " & FDate.Value & " " & TWarehouses12(31) & " " & TDate.Value
        POS_Printer.NoInv = "* " & TWarehouses12(32) & " *"
        POS_Printer.Total = Total
        POS_Printer.LNumInv = ""
        If DatabaseType = 1 Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = #" & Format(TDate.Value, R_Date) & "# Order By [NumOrder] Desc", "Stock_F", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = '" & Format(TDate.Value, R_Date) & "' Order By [NumOrder] Desc", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            POS_Printer.LNumInv = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            POS_Printer.TAmount = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
        End If
        DS.Clear()
        Print.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        ' With no configured printer, FrmPriceE with Tag 1 asks for one, and cancelling it ends
        ' the click without printing.
        If Print.PrinterSettings.PrinterName = "" Then
            Dim Frm As New FrmPriceE
            Frm.Tag = 1
            If Frm.ShowDialog(Me) = DialogResult.OK Then
                Print.PrinterSettings.PrinterName = Frm.List1.Text
            Else
                Exit Sub
            End If
        End If
        AddHandler Print.PrintPage, New PrintPageEventHandler(AddressOf Report_PrintPage_Handler_SubTotal)
        Print.Print()
        RemoveHandler Print.PrintPage, New PrintPageEventHandler(AddressOf Report_PrintPage_Handler_SubTotal)
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values set before Print_DataGridView; the footer joins all
        ' seven status label texts, including those hidden because their value is zero.
        Header = TWarehouses12(1) & " - " & TWarehouses12(28) & " " & FDate.Value & " " & TWarehouses12(29) & " " & TDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' Prints the full report for the last refresh: tWhere gets SWhere and TempDG the grid,
        ' together with the totals Flex_Ref left in the fields.
        Dim Print As New PrintDocument
        tWhere = SWhere
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.SDate = TWarehouses12(30) & " " & FDate.Value & " " & TWarehouses12(31) & " " & TDate.Value
        POS_Printer.NoInv = "* " & TWarehouses12(1) & " *"
        POS_Printer.Total = Total
        POS_Printer.TVAT = VAT
        POS_Printer.Others = Other
        POS_Printer.Cash = Cash
        POS_Printer.Credit = Credit
        POS_Printer.Debit = Debit
        POS_Printer.Discount = Discount

        TempDG = DG
        ' Uses the same printer fallback as P02, and cancelling it skips printing.
        Print.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If Print.PrinterSettings.PrinterName = "" Then
            Dim Frm As New FrmPriceE
            Frm.Tag = 1
            If Frm.ShowDialog(Me) = DialogResult.OK Then
                Print.PrinterSettings.PrinterName = Frm.List1.Text
            Else
                Exit Sub
            End If
        End If
        AddHandler Print.PrintPage, New PrintPageEventHandler(AddressOf Report_PrintPage_Handler2)
        Print.Print()
        RemoveHandler Print.PrintPage, New PrintPageEventHandler(AddressOf Report_PrintPage_Handler2)
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' Re-reads the detailed Stock_F_G rows with the last SWhere and the TypeE filter, then
        ' passes the dates and the status label texts through the CardG fields to Print_Crystal.
        Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'", "Stock_F_G", DS)
        F_Date = FDate.Value
        T_Date = TDate.Value
        CardG_Code = TCash.Text
        CardG_Name = TCredit.Text
        CardG_Type = TDebit.Text
        CardG_TypeE = TDiscount.Text
        CardG_Mensure = TVAT.Text
        CardG_Color = TOther.Text
        CardG_Note = TTotal.Text
        ClassReportE.Print_Crystal(DS, 315, True)
        DS.Clear()
    End Sub
    Private Sub UserName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NumCode.SelectedIndexChanged, UserName.SelectedIndexChanged, TPay.SelectedIndexChanged, TPayE.SelectedIndexChanged, NoInv.SelectedIndexChanged
        ' A selection change refreshes only once Me_Load has set Is_SP.
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged, CheckBox7.CheckedChanged, CheckBox6.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        ' Any payment or Send box change refreshes, again only after Me_Load has set Is_SP.
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub TPayE_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown, UserName.KeyDown, TPayE.KeyDown, FDate.KeyDown
        ' Enter in the date pickers and these combos always calls Flex_Ref, which itself returns
        ' while Is_SP is False; changing a date alone does not refresh.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

End Class
