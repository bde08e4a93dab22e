' Builds a one-day summary of CodeInv 7 and 8 rows, grouped by SGroup and invoice, and lets the
' user print it, export it and post a closing cash entry. Reading_Record turns the date picker,
' combo boxes and check boxes into a WHERE clause held in SWhere. Flex_Ref runs the grouped query
' into DT for the grid, then reuses SWhere on Stock_F to fill the Cash, Credit, Debit, Discount,
' VAT, Other and Total fields and their status labels. The print, report and closing handlers read
' those fields and SWhere, so they reflect the most recent Flex_Ref. Is_SP stays False while
' Me_Load fills the combos, so their change events do not refresh early.
Imports System.Drawing.Printing
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Public Class FrmBAE71
    ''' <summary>
    ''' Shared scratch DataSet for single-use lookups; each method that fills it clears it after
    ''' reading its table.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the grouped rows bound to DG; Flex_Ref refills it and Me_FormClosing empties it.
    ''' </summary>
    Dim DT As New DataTable

    '------------------------------------------------------------------------------------
    Dim EnNoInv As String = ""
    ''' <summary>
    ''' Refresh gate. It is False while Me_Load fills the filter combos, so their change events skip
    ''' Flex_Ref, and True for the rest of the form's life. Flex_Ref itself exits while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Totals from the last Flex_Ref, already rounded to Users_Digits and reduced to the checked
    ''' payment kinds; P02, P10 and CmdClose read them.
    ''' </summary>
    Dim VAT As Double
    Dim Other As Double
    Dim Total As Double
    '-----------------------------------------------------------------------------------
    Dim STable As String
    ''' <summary>
    ''' STable and SGroupBy hold the column list and GROUP BY clause that Flex_Ref assembles for the
    ''' grid query.
    ''' </summary>
    Dim SGroupBy As String
    '--------------------------------------------------
    Dim SWhere As String
    '--------------------------------------------------
    Dim Cash As Double
    ''' <summary>
    ''' Cash, Credit and Debit are the SolD, Payment and SolNet - SolPay sums, and Discount is the
    ''' SolH sum; Cash also seeds the closing dialog in CmdClose.
    ''' </summary>
    Dim Credit As Double
    Dim Debit As Double
    Dim Discount As Double
    ''' <summary>
    ''' Filled by Read_POS_Rec in CmdClose; its Code4, Code6 and Code10 supply the accounts used for
    ''' the closing vouchers.
    ''' </summary>
    Dim POS_Rec As POS_Recs
    '------------------------
    Private Sub C_Labels()
        ' Must run after Read_TWarehouses(12) has filled TWarehouses12, since every caption here
        ' is read by index from that array or from LCommand.
        SetDoubleBuffered(DG)
        Text = TWarehouses12(0) & " ..."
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

        TCash.ToolTipText = TWarehouses12(11)
        TCredit.ToolTipText = TWarehouses12(12)
        TDebit.ToolTipText = TWarehouses12(13)

        TDiscount.ToolTipText = TWarehouses12(14)
        TVAT.ToolTipText = TWarehouses12(15)
        TOther.ToolTipText = TWarehouses12(16)
        TTotal.ToolTipText = TWarehouses12(17)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P02.Text = TWarehouses12(20)
        P02.ToolTipText = TWarehouses12(21)

        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)

        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)

        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)

        P10.Text = TWarehouses12(18)
        P10.ToolTipText = TWarehouses12(19)

        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)

    End Sub
    '-----------------------------------------------------------------
    Private Sub Read_SNoInv()
        ' Errors are skipped silently and the remaining lines still run.
        On Error Resume Next
        ' Lists document numbers from ACC_T rows with T_UUID '0', Num 102 and Amount between 7 and
        ' 8 inclusive, one per NumDoc/NumK pair, ordered by NumK.
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8" &
                        " And [Num] = 102 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        NoInv.Sorted = False
        ' A leading blank item lets the user clear the invoice filter; Reading_Record adds no
        ' NoInvE condition when NoInv.Text is empty.
        NoInv.Items.Add("")
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            ' EnNoInv keeps the first NumDoc in NumK order; CmdClose falls back to it when no
            ' invoice is chosen.
            If EnNoInv = "" Then EnNoInv = DS.Tables("ACC_T").Rows(I)("NumDoc").ToString
            NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
        Next I
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Rebuilds S1 from scratch into a clause starting with " Where". The first assignment replaces
    ''' any earlier text, so SWhere never accumulates across refreshes. DatabaseType 1 gets # date
    ''' delimiters and bare True/False; other types get quoted values and a final pass through
    ''' Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] = #" & Format(SDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] = '" & Format(SDate.Value, R_Date) & "'"
        End If
        '-----------------------------------------
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                S1 &= " And [SP] = False"
            Else
                S1 &= " And [SP] = 'False'"
            End If
        End If

        ' Only CodeInv 7 and 8 rows are included; Flex_Ref later adds the 7 rows and subtracts the
        ' 8 rows.
        S1 &= " And ([CodeInv] = 7 Or [CodeInv] = 8)"

        ' CheckBox6, 7 and 8 select rows with nonzero SolD, Payment, or SolNet - SolPay, and a row
        ' matching any checked kind passes. With all three checked, or none, no condition is added
        ' and every row passes.
        If CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
            S1 &= " And [SolD] <> 0"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            S1 &= " And [Payment] <> 0"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            S1 &= " And [SolNet] - [SolPay] <> 0"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
            S1 &= " And ([SolD] <> 0 Or [Payment] <> 0)"
        ElseIf CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
            S1 &= " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
            S1 &= " And ([Payment] <> 0 Or [SolNet] - [SolPay] <> 0)"
        End If

        ' The combo index itself is used as the NumCode value, so item order must match the codes;
        ' index 0 means no filter.
        If NumCode.SelectedIndex > 0 Then S1 &= " And [NumCode] = " & NumCode.SelectedIndex
        If Not NoInv.Text = "" Then
            ' Quotes are doubled so a value containing an apostrophe stays inside the SQL literal.
            S1 &= " And [NoInvE] = '" & Replace(NoInv.Text, "'", "''") & "'"
        End If
        If Not UserName.Text = "" Then
            S1 &= " And [UserName] = '" & Replace(UserName.Text, "'", "''") & "'"
        End If
        If Not TPay.Text = "" Then
            S1 &= " And [TPay] = '" & Replace(TPay.Text, "'", "''") & "'"
        End If
        If Not TPayE.Text = "" Then
            S1 &= " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If

        ' Without Users_Check(17), rows are limited by Filter_Parts(7) when it is set, otherwise
        ' to the user's own TPayE or a blank TPayE. With Users_Check(17) True, no part restriction
        ' is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            S1 &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            S1 &= Filter_Parts(7)
        End If

        '-----------------------------------------
        If CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType <> 1 Then S1 &= " And [Send] = 'True'"
        ' Send is filtered only when exactly one of CheckBox1 and CheckBox2 is checked; both or
        ' neither leaves it open.
        If CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType = 1 Then S1 &= " And [Send] = True"
        If CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType <> 1 Then S1 &= " And [Send] = 'False'"
        If CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType = 1 Then S1 &= " And [Send] = False"
        If Not Is_SP Then S1 &= " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    '-----------------------------------------------------------------
    Private Sub S_Enabled()
        On Error Resume Next
        ' The print, export, report and close buttons are available only when the grid has rows.
        ' With rows, Users_EmpChk(14) governs the first group and Users_CheckL(23) governs the
        ' close button.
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
        ' Clipboard copying follows P06's state, so copying from the grid works only when printing
        ' it is allowed.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    '------------------------------------------------------------------
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Does nothing until Me_Load sets Is_SP, so change events fired while the combos load run
        ' no queries.
        If Not Is_SP Then Exit Sub
        ' The grid is unbound before DT is refilled and rebound afterwards, so the column setup
        ' below works on the fresh columns.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        ' The column order built here fixes the grid indexes used below: 0 SGroup, 1 SQtyOut, 2
        ' SumOut, 3 NoInvE.
        STable = "[SGroup]"

        If DatabaseType = 1 Then
            ' Only rows with QtyIn = 0 add to the quantity and amount; quantity is rounded to 3
            ' places.
            STable &= ", Round(Sum(IIf([QtyIn] = 0, [QtyOut], 0)), 3) AS SQtyOut"
            ' Users_Check(33) chooses whether STotal is multiplied or divided by SolM. For
            ' example, STotal 100 with SolM 4 gives 400 or 25, rounded to Users_Digits.
            If Users_Check(33) = True Then
                STable &= ", Round(Sum(IIf([QtyIn] = 0, [STotal] * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(IIf([QtyIn] = 0, [STotal] / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        Else
            ' The same sums written with CASE for databases other than type 1.
            STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), 3) AS SQtyOut"
            If Users_Check(33) = True Then
                STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        End If
        STable &= ", [NoInvE]"

        ' Grouping by both SGroup and NoInvE gives one row per group per invoice, ordered by
        ' invoice and then by group.
        SGroupBy = " Group By [SGroup], [NoInvE]"

        ' TypeE 'X' rows are left out of the grid, but the totals query below reads Stock_F with
        ' SWhere only and has no TypeE condition.
        Read_To_DataTable("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'" & SGroupBy & " Order By [NoInvE], [SGroup]", DT)
        DG.DataSource = DT

        ' S_Enabled runs after binding because it checks DG.RowCount.
        S_Enabled()
        ' Column 3 is NoInvE, which is hidden; it only splits each group per invoice.
        DG.Columns(3).Visible = False
        DG.Columns(0).HeaderText = TWarehouses12(22)
        DG.Columns(1).HeaderText = TWarehouses12(26)
        DG.Columns(2).HeaderText = TWarehouses12(27)
        DG.Columns(2).DefaultCellStyle.Format = Users_Format

        DG.Columns(1).Width = 100
        DG.Columns(2).Width = 150
        '------------
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '--------------------
        Cash = 0
        Credit = 0
        Debit = 0
        Discount = 0
        VAT = 0
        Other = 0
        Total = 0
        ' The totals query runs only when the grid has rows.
        If DG.RowCount > 0 Then
            If DatabaseType = 1 Then
                ' CodeInv 7 rows add and all other rows (only 8, given SWhere) subtract. For
                ' example, 7-row SolNet 300 and 8-row SolNet 50 give STotal 250.
                Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, " &
                     "Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, " &
                     "Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, " &
                     "Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther, " &
                     "Sum(IIf(CodeInv = 7, SolD, -1 * SolD)) AS SCash, " &
                     "Sum(IIf(CodeInv = 7, Payment, -1 * Payment)) As SCredit, " &
                     "Sum(IIf(CodeInv = 7, SolNet - SolPay, -1 * (SolNet - SolPay))) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, " &
                     "Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, " &
                     "Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, " &
                     "Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther, " &
                     "Sum(CASE CodeInv WHEN 7 THEN SolD ELSE -1 * SolD END) AS SCash, " &
                     "Sum(CASE CodeInv WHEN 7 THEN Payment ELSE -1 * Payment END) As SCredit, " &
                     "Sum(CASE CodeInv WHEN 7 THEN SolNet - SolPay ELSE -1 * (SolNet - SolPay) END) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            End If

            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val on the text form turns a DBNull sum into 0.
                Cash = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SCash").ToString), Users_Digits)
                Credit = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SCredit").ToString), Users_Digits)
                Debit = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SDebit").ToString), Users_Digits)

                Discount = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolH").ToString), Users_Digits)
                VAT = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SMVAT").ToString), Users_Digits)
                Other = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolOther").ToString), Users_Digits)

                Total = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits)
            End If
            '-------------------------------------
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

        ' Each label shows its caption and its value formatted with Users_Format.
        TCash.Text = TWarehouses12(11) & " : " & Format(Cash, Users_Format)
        TCredit.Text = TWarehouses12(12) & " : " & Format(Credit, Users_Format)
        TDebit.Text = TWarehouses12(13) & " : " & Format(Debit, Users_Format)
        '--------------------------
        TDiscount.Text = TWarehouses12(14) & " : " & Format(Discount, Users_Format)
        TVAT.Text = TWarehouses12(15) & " : " & Format(VAT, Users_Format)
        TOther.Text = TWarehouses12(16) & " : " & Format(Other, Users_Format)
        TTotal.Text = TWarehouses12(17) & " : " & Format(Total, Users_Format)
        '----------------------------------------------------------------------
        Dim CV As Byte = 0
        '----------------
        If Cash = 0 Then
            TCash.Visible = False
        Else
            TCash.Visible = True
            CV += 1
        End If
        If Credit = 0 Then
            TCredit.Visible = False
        Else
            TCredit.Visible = True
            CV += 1
        End If
        If Debit = 0 Then
            TDebit.Visible = False
        Else
            TDebit.Visible = True
            CV += 1
        End If
        '--------------------------------------
        If Discount = 0 Then
            TDiscount.Visible = False
        Else
            TDiscount.Visible = True
            CV += 1
        End If
        If VAT = 0 Then
            TVAT.Visible = False
        Else
            TVAT.Visible = True
            CV += 1
        End If
        If Other = 0 Then
            TOther.Visible = False
        Else
            TOther.Visible = True
            CV += 1
        End If
        If Total = 0 Then
            TTotal.Visible = False
        Else
            TTotal.Visible = True
            CV += 1
        End If
        ' Visible labels share SubTotal's width evenly; four nonzero values on an 800-wide strip
        ' get 200 each. CV is at most 7, and the check avoids dividing by zero when every label is
        ' hidden. Hidden labels are given the same width too.
        If CV <> 0 Then
            TCash.Width = SubTotal.Width / CV
            TCredit.Width = SubTotal.Width / CV
            TDebit.Width = SubTotal.Width / CV
            TVAT.Width = SubTotal.Width / CV

            TDiscount.Width = SubTotal.Width / CV
            TOther.Width = SubTotal.Width / CV
            TTotal.Width = SubTotal.Width / CV
        End If
        '----------------------------------------------------------------------
        Cursor = Cursors.Default
        DS.Clear()
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Row colours are reapplied on every cell format: cyan rows alternating with white.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 reruns Flex_Ref.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Is_SP stays False while the combos are filled, so the SelectedIndexChanged handlers run
        ' no query yet.
        Is_SP = False
        Read_SNoInv()
        ' Read_TWarehouses(12) must come before C_Labels, which reads TWarehouses12.
        Read_TWarehouses(12)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(UserName, "Users", "UserName")
        Read_Text_Where(TPay, "Stock_F", "TPay", " Where [CodeInv] = 7 Or [CodeInv] = 8")
        Read_ShiftType(NumCode, True, False)
        ' The blank item lets the user clear the user filter.
        UserName.Items.Add("")
        SDate.Value = Now.Date
        C_Labels()

        ' One refresh runs after everything is loaded; from here on, control changes refresh the
        ' grid.
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    '------------------------------------------------
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Prints a short receipt under the TWarehouses12(32) caption, carrying Total and the
        ' newest order of the day.
        Dim PrintView = New Printing.PrintDocument
        '----------------------------------------------------
        POS_Printer.SDate = SDate.Value
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.NoInv = "* " & TWarehouses12(32) & " *"

        POS_Printer.Total = Total
        POS_Printer.LNumInv = ""
        '----------------------------------------------------
        If DatabaseType = 1 Then
            ' Reads every Stock_F row for the date and ignores the other filters. With NumOrder
            ' descending, row 0 holds the highest NumOrder and supplies PayTime and SolNet.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = #" & Format(SDate.Value, R_Date) & "# Order By [NumOrder] Desc", "Stock_F", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = '" & Format(SDate.Value, R_Date) & "' Order By [NumOrder] Desc", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            POS_Printer.LNumInv = DS.Tables("Stock_F").Rows(0)("PayTime").ToString
            POS_Printer.TAmount = (DS.Tables("Stock_F").Rows(0)("SolNet").ToString)
        End If
        DS.Clear()
        '--------------------------------------------------------------
        PrintView.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If PrintView.PrinterSettings.PrinterName = "" Then
            Dim FY = New FrmPriceE()
            FY.Tag = 1
            If FY.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PrintView.PrinterSettings.PrinterName = FY.List1.Text
            Else
                Exit Sub
            End If
        End If
        AddHandler PrintView.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
        PrintView.Print()
        RemoveHandler PrintView.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
    End Sub
    '-----------------------------------------------------------------------
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header carries the title and the date, and Footer joins all seven status-label texts,
        ' hidden ones included.
        Header = TWarehouses12(0) & " - " & SDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " &
            TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text

        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '-----------------------------------------------------------------------
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    '------------------------------------------------------------------------------------------------------
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid itself to the export dialog.
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    '------------------------------------------------
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        Dim PrintView = New Printing.PrintDocument

        ' tWhere and TempDG receive the last filter and the grid, and the POS_Printer fields get
        ' every total from the last Flex_Ref.
        tWhere = SWhere
        '----------------------------------------------------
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
        '--------------------------------------------------------------
        PrintView.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If PrintView.PrinterSettings.PrinterName = "" Then
            Dim FY = New FrmPriceE()
            FY.Tag = 1
            If FY.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                PrintView.PrinterSettings.PrinterName = FY.List1.Text
            Else
                Exit Sub
            End If
        End If
        AddHandler PrintView.PrintPage, AddressOf Report_PrintPage_Handler2
        PrintView.Print()
        RemoveHandler PrintView.PrintPage, AddressOf Report_PrintPage_Handler2
    End Sub
    '-------------------------------------------------------------------------------------------------------------

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' Loads the detailed, ungrouped Stock_F_G rows under the same filter as the grid, again
        ' without TypeE 'X'.
        Read_To_DataSet("SELECT * FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'", "Stock_F_G", DS)
        '----------------------------------
        F_Date = SDate.Value
        T_Date = SDate.Value
        '----------------------------------
        CardG_Code = TCash.Text
        CardG_Name = TCredit.Text
        CardG_Type = TDebit.Text
        CardG_TypeE = TDiscount.Text
        '----------------------------------
        CardG_Mensure = TVAT.Text
        CardG_Color = TOther.Text
        CardG_Note = TTotal.Text
        '----------------------------------
        ClassReportE.Print_Crystal(DS, 314, True)
        '----------------------------------
        DS.Clear()
    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        ' Errors are skipped silently, so a failed step does not stop the postings that follow it.
        On Error Resume Next
        ' When Check_Sync(True) returns True, the closing is cancelled.
        If Check_Sync(True) Then Exit Sub

        ' With no invoice chosen, the POS record is looked up by EnNoInv with 7; otherwise it is
        ' looked up by the chosen number with -1.
        If NoInv.Text = "" Then
            Read_POS_Rec(0, EnNoInv, 7, POS_Rec)
        Else
            Read_POS_Rec(0, NoInv.Text, -1, POS_Rec)
        End If

        ' The dialog starts from the computed Cash and the Code10 account, and the user may change
        ' the amount.
        OptionsE.Cash.Text = Cash
        OptionsE.Tag = 16
        OptionsE.SCode.Text = ""
        OptionsE.SName.Text = ""
        OptionsE.SCode.Text = POS_Rec.Code10
        OptionsE.ShowDialog(Me)

        ' Cancelling the dialog, or answering No to the confirmation, posts nothing.
        If OptionsE.DialogResult = Windows.Forms.DialogResult.Cancel Then Exit Sub
        If MsgBox(LMessage(180), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim Dr As String = ""
            Dim ST As String = ""
            Dim NumB As Integer
            Dim NumCodeD As Integer
            NumP = 1
            Dr = OperationType1(0)

            ' Open_Net and Close_Net bracket the postings, and Read_NumB_ACC_D supplies NumB,
            ' NumCodeD and the record number ST.
            Open_Net()
            Read_NumB_ACC_D(0, Dr, "", "000000", NumB, NumCodeD, ST)
            '-----------------------------------------
            History_Check(36, ST, OperationType2(0), Cash & " " & OptionsE.SMoney.Text)
            '------------------------------------------------------------------
            T_UUID = "" : T_NumRec = Add_Empty_Rec(12, "ACC_D", 0, ST, Dr, T_UUID)
            ' A blank ACC_D record is added and its UUID returned in T_UUID. DataUpDate then fills
            ' it, with Maden and Daen both set to the computed Cash rather than the entered
            ' amount.
            DataUpDate("ACC_D", "[NumRec] = '" & ST & "', [NumCodeD] = " & NumCodeD & ", [Date] = '" & Format(SDate.Value, S_Date) & "'" &
                ", [NoInvE] = '" & OperationType2(0) & "', [SSendE] = ''" & ", [NumB] = " & NumB & ", [Code] = 0" &
                ", [Maden] = " & Cash & ", [Daen] = " & Cash & ", [Money] = '" & Replace(OptionsE.SMoney.Text, "'", "''") & "'" &
                ", [SolM] = " & Val(OptionsE.SolM.Text) & ", [NameD] = '" & Replace(Users_PartName, "'", "''") & "', [Send] = " & Change_To_String(Users_Check(12)) & "" &
                ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                " Where [UUID] = '" & T_UUID & "'", ST, Dr, 0, False)

            ' The entered amount goes in the first amount argument against the chosen SCode
            ' account. The next call puts the same amount in the second amount argument against
            ' Code4.
            Save_Accounts_To_Vouchers(Val(OptionsE.Cash.Text), 0, OptionsE.SCode.Text, "", "", "", CmdClose.Text,
             OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), "", "", 0, "", "",
             0, SDate.Value, T_UUID, ST, Dr, OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), Users_Check(12), "", 0, "", 0)

            Save_Accounts_To_Vouchers(0, Val(OptionsE.Cash.Text), POS_Rec.Code4, "", "", "", CmdClose.Text,
             OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), "", "", 0, "", "",
             0, SDate.Value, T_UUID, ST, Dr, OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), Users_Check(12), "", 0, "", 0)

            ' Any gap between the computed Cash and the entered amount is posted between Code6 and
            ' Code4. With Cash 500 and 480 entered, 20 goes in the first argument for Code6 and in
            ' the second for Code4. With 520 entered, this reverses: 20 goes in the first argument
            ' for Code4 and in the second for Code6. Equal amounts post nothing more.
            If Cash > Val(OptionsE.Cash.Text) Then
                Save_Accounts_To_Vouchers(Math.Round(Cash - Val(OptionsE.Cash.Text), Users_Digits), 0, POS_Rec.Code6, "", "", "", CmdClose.Text,
                 OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), "", "", 0, "", "",
                 0, SDate.Value, T_UUID, ST, Dr, OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), Users_Check(12), "", 0, "", 0)
                Save_Accounts_To_Vouchers(0, Math.Round(Cash - Val(OptionsE.Cash.Text), Users_Digits), POS_Rec.Code4, "", "", "", CmdClose.Text,
                 OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), "", "", 0, "", "",
                 0, SDate.Value, T_UUID, ST, Dr, OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), Users_Check(12), "", 0, "", 0)

            ElseIf Cash < Val(OptionsE.Cash.Text) Then
                Save_Accounts_To_Vouchers(Math.Round(Val(OptionsE.Cash.Text) - Cash, Users_Digits), 0, POS_Rec.Code4, "", "", "", CmdClose.Text,
                 OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), "", "", 0, "", "",
                 0, SDate.Value, T_UUID, ST, Dr, OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), Users_Check(12), "", 0, "", 0)
                Save_Accounts_To_Vouchers(0, Math.Round(Val(OptionsE.Cash.Text) - Cash, Users_Digits), POS_Rec.Code6, "", "", "", CmdClose.Text,
                 OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), "", "", 0, "", "",
                 0, SDate.Value, T_UUID, ST, Dr, OptionsE.SMoney.Text, Val(OptionsE.SolM.Text), Users_Check(12), "", 0, "", 0)
            End If
            Close_Net()
        End If
    End Sub

    Private Sub UserName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles UserName.SelectedIndexChanged, NumCode.SelectedIndexChanged, TPayE.SelectedIndexChanged, NoInv.SelectedIndexChanged, TPay.SelectedIndexChanged
        ' Any filter combo change reruns Flex_Ref once Is_SP is True.
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged, CheckBox8.CheckedChanged, CheckBox7.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        ' Toggling any filter check box refreshes the grid once Is_SP is True.
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub TPayE_KeyDown(sender As Object, e As KeyEventArgs) Handles UserName.KeyDown, SDate.KeyDown, TPayE.KeyDown
        ' Enter in UserName, SDate or TPayE refreshes. This path has no Is_SP check of its own,
        ' but Flex_Ref still exits until Me_Load sets it.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
End Class
