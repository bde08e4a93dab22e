''' <summary>
''' Builds a filtered summary of stock rows whose CodeInv is 7 or 8, showing grouped out-quantities
''' and amounts in the grid DG and net cash, credit, debit, discount, VAT, other and total figures
''' in the status labels. Me_Load fills the filter combos while Is_SP is False, so their change
''' events run no queries, then sets Is_SP to True and calls Flex_Ref for the first load. Flex_Ref
''' asks Reading_Record for the WHERE clause, keeps it in SWhere, and fills DT and the total fields.
''' The print, export and report buttons then reuse SWhere, DG and those totals, so they always
''' reflect the last refresh and not filters changed since.
''' </summary>
Public Class FrmBAA72
    ''' <summary>
    ''' Scratch DataSet shared by several methods; each one reads a query into it and calls DS.Clear
    ''' once it has taken the values it needs.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the grouped rows shown in DG through DataSource; it is cleared when the form closes.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gates refreshing: while False, Flex_Ref returns at once and the change handlers skip it, so
    ''' filling the combos during load does not run the grid queries.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Sets captions and tooltips by index from TWarehouses12 and LCommand, so it must run after
    ''' Read_TWarehouses(12) has loaded them, as Me_Load does; it also double-buffers DG.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses12(1) & " ..."
        Label3.Text = TWarehouses12(3) & " : "
        Label4.Text = TWarehouses12(4) & " : "

        Label6.Text = TWarehouses12(5) & " : "
        Label5.Text = TWarehouses12(6) & " : "
        Label9.Text = TWarehouses12(7) & " : "
        Label1.Text = TWarehouses12(8) & " : "

        CheckBox1.Text = TWarehouses12(9)
        CheckBox2.Text = TWarehouses12(10)
        CheckBox6.Text = TWarehouses12(11)
        CheckBox7.Text = TWarehouses12(12)
        CheckBox8.Text = TWarehouses12(13)

        ' The tooltips of TCash, TCredit and TDebit reuse indexes 11 to 13, the same texts as
        ' CheckBox6 to CheckBox8, matching each total to the checkbox that filters it in Flex_Ref.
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

    ''' <summary>
    ''' Fills the NoInv combo with one entry per distinct NumDoc and NumK pair from ACC_T, ordered
    ''' by NumK.
    ''' </summary>
    Private Sub Read_SNoInv()
        On Error Resume Next
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] = 101 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)

        ' Leaving Sorted off keeps the NumK order from the query and keeps the blank item first;
        ' the blank item means no invoice filter, because Reading_Record adds the NoInv condition
        ' only for non-empty text.
        NoInv.Sorted = False
        NoInv.Items.Add("")
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            NoInv.Items.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString)
        Next
        DS.Clear()
    End Sub

    ''' <summary>
    ''' SWhere keeps the clause built by the last Flex_Ref; P10 and P12 reuse it without rebuilding
    ''' it.
    ''' </summary>
    Private SGroupBy As String
    Private SWhere As String

    ''' <summary>
    ''' These totals, with Cash, Credit, Debit and Discount below, are set by Flex_Ref and read by
    ''' the print buttons.
    ''' </summary>
    Private VAT As Double
    Private Other As Double
    Private Total As Double
    ''' <summary>
    ''' Writes the complete WHERE clause into S1, starting with an inclusive date range;
    ''' DatabaseType 1 gets dates wrapped in # and bare booleans, other types get quoted values.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "#" & " And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "'" & " And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' When Users_Check(34) is False, only rows with SP false are kept.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                S1 &= " And [SP] = False"
            Else
                S1 &= " And [SP] = 'False'"
            End If
        End If

        S1 &= " And ([CodeInv] = 7 Or [CodeInv] = 8)"

        ' Only combinations of one or two checked boxes among CheckBox6 to CheckBox8 add a
        ' condition; with all three or none, no payment filter is added. Example: CheckBox6 and
        ' CheckBox8 checked keep rows where SolD is non-zero or SolNet minus SolPay is non-zero.
        If CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then S1 &= " And [SolD] <> 0"
        If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then S1 &= " And [Payment] <> 0"
        If CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then S1 &= " And [SolNet] - [SolPay] <> 0"
        If CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then S1 &= " And ([SolD] <> 0 Or [Payment] <> 0)"
        If CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then S1 &= " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then S1 &= " And ([Payment] <> 0 Or [SolNet] - [SolPay] <> 0)"

        ' Index 0 means no shift filter; any other index is used directly as the NumCode value, so
        ' the combo's item order must match the stored codes.
        If NumCode.SelectedIndex > 0 Then S1 &= " And [NumCode] = " & NumCode.SelectedIndex
        ' Single quotes are doubled so the typed text stays inside the SQL string literal.
        If NoInv.Text <> "" Then S1 &= " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"

        If UserName.Text <> "" Then S1 &= " And [UserName] = '" & Replace(UserName.Text, "'", "''") & "'"
        If TPay.Text <> "" Then S1 &= " And [TPay] = '" & Replace(TPay.Text, "'", "''") & "'"
        If TPayE.Text <> "" Then S1 &= " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"

        ' When Users_Check(17) is False the rows are restricted: with no Filter_Parts(7) text, to
        ' TPayE equal to the user's part name or empty; otherwise Filter_Parts(7) is appended as
        ' is and so must begin with its own " And". When Users_Check(17) is True nothing is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            S1 &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            S1 &= Filter_Parts(7)
        End If

        ' CheckBox1 keeps sent rows and CheckBox2 unsent ones. If both are checked, no
        ' condition is added, so every row is kept.
        If CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked = True And CheckBox2.Checked = False And DatabaseType = 1 Then S1 &= " And [Send] = True"
        If CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked = True And CheckBox1.Checked = False And DatabaseType = 1 Then S1 &= " And [Send] = False"

        If Is_SP = False Then S1 &= " And [Number] = 0"

        ' Replace_Sql runs on the finished clause, after every condition has been appended, and
        ' only for databases other than type 1.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' With rows in DG, buttons P02, P06, P09, P10 and P12 follow Users_EmpChk(14); with an empty
    ''' grid they are all disabled, so nothing can be printed or exported from no data.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P02.Enabled = Users_EmpChk(14)
            P06.Enabled = Users_EmpChk(14)
            P09.Enabled = Users_EmpChk(14)
            P10.Enabled = Users_EmpChk(14)
            P12.Enabled = Users_EmpChk(14)
        Else
            P02.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P12.Enabled = False
        End If

        ' Clipboard copying follows P06, so copying rows is allowed exactly when grid printing is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Cash As Double
    Private Credit As Double
    Private Debit As Double
    Private Discount As Double
    Private STable As String
    ''' <summary>
    ''' Refreshes everything in order: unbind DG, build SWhere, load the grouped rows into DT, bind
    ''' them, set button states, format the columns, then compute and show the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before DT is reloaded, so it shows nothing while the new rows are
        ' read.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)

        STable = "[SGroup]"
        If DatabaseType = 1 Then
            ' SQtyOut sums QtyOut only over rows whose QtyIn is 0. SumOut either multiplies or
            ' divides STotal by SolM, depending on Users_Check(33); for example, STotal 50 and
            ' SolM 2 give 100 when it is True and 25 when it is False.
            STable &= ", Round(Sum(IIf([QtyIn] = 0, [QtyOut], 0)), 3) AS SQtyOut"
            If Users_Check(33) = True Then
                STable &= ", Round(Sum(IIf([QtyIn] = 0, [STotal] * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(IIf([QtyIn] = 0, [STotal] / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        Else
            STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), 3) AS SQtyOut"
            If Users_Check(33) = True Then
                STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        End If
        ' NoInv is the fourth selected column, index 3, which is hidden below but keeps rows apart
        ' per invoice.
        STable &= ", [NoInv]"

        SGroupBy = " Group By [SGroup], [NoInv]"

        ' Rows with TypeE 'X' are left out of the grid; P12 applies the same condition to its
        ' detail query.
        Read_To_DataTable("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'" & SGroupBy & " Order By [NoInv], [SGroup]", DT)
        DG.DataSource = DT
        S_Enabled()

        ' Column indexes follow the SELECT order: 0 SGroup, 1 SQtyOut, 2 SumOut, 3 NoInv.
        DG.Columns(3).Visible = False
        DG.Columns(0).HeaderText = TWarehouses12(22)
        DG.Columns(1).HeaderText = TWarehouses12(26)
        DG.Columns(2).HeaderText = TWarehouses12(27)
        DG.Columns(2).DefaultCellStyle.Format = Users_Format
        DG.Columns(1).Width = 100
        DG.Columns(2).Width = 150
        DG.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Reset first, so an empty grid leaves every total at zero and hides every total label
        ' below.
        Cash = 0.0
        Credit = 0.0
        Debit = 0.0
        Discount = 0.0
        VAT = 0.0
        Other = 0.0
        Total = 0.0

        ' Totals are read from Stock_F with the same SWhere but no TypeE condition. Each sum adds
        ' rows with CodeInv 7 and subtracts all others; for example, a 7 row with SolNet 100 and
        ' an 8 row with SolNet 30 give STotal 70.
        If DG.RowCount > 0 Then
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther, Sum(IIf(CodeInv = 7, SolD, -1 * SolD)) AS SCash, Sum(IIf(CodeInv = 7, Payment, -1 * Payment)) As SCredit, Sum(IIf(CodeInv = 7, SolNet - SolPay, -1 * (SolNet - SolPay))) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther, Sum(CASE CodeInv WHEN 7 THEN SolD ELSE -1 * SolD END) AS SCash, Sum(CASE CodeInv WHEN 7 THEN Payment ELSE -1 * Payment END) As SCredit, Sum(CASE CodeInv WHEN 7 THEN SolNet - SolPay ELSE -1 * (SolNet - SolPay) END) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            End If

            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val of ToString turns a null sum, from no matching rows, into 0 rather than
                ' raising an error.
                Cash = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SCash").ToString), Users_Digits)
                Credit = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SCredit").ToString), Users_Digits)
                Debit = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SDebit").ToString), Users_Digits)
                Discount = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolH").ToString), Users_Digits)
                VAT = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SMVAT").ToString), Users_Digits)
                Other = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("SSolOther").ToString), Users_Digits)
                Total = Math.Round(Val(DS.Tables("Stock_F").Rows(0)("STotal").ToString), Users_Digits)
            End If

            ' Payment kinds whose box is unchecked are taken out of Total and zeroed, so Total
            ' matches the visible figures. Example: only CheckBox6 checked, Total 500, Credit 120,
            ' Debit 80 gives Total 300 with Credit and Debit 0. With all three or none checked,
            ' nothing changes.
            If CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Credit - Debit, Users_Digits)
                Credit = 0.0
                Debit = 0.0
            End If

            If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Cash - Debit, Users_Digits)
                Cash = 0.0
                Debit = 0.0
            End If

            If CheckBox6.Checked = False And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash - Credit, Users_Digits)
                Cash = 0.0
                Credit = 0.0
            End If

            If CheckBox6.Checked = True And CheckBox7.Checked = True And CheckBox8.Checked = False Then
                Total = Math.Round(Total - Debit, Users_Digits)
                Debit = 0.0
            End If

            If CheckBox6.Checked = True And CheckBox7.Checked = False And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Credit, Users_Digits)
                Credit = 0.0
            End If

            If CheckBox6.Checked = False And CheckBox7.Checked = True And CheckBox8.Checked = True Then
                Total = Math.Round(Total - Cash, Users_Digits)
                Cash = 0.0
            End If
        End If

        TCash.Text = TWarehouses12(11) & " : " & Format(Cash, Users_Format)
        TCredit.Text = TWarehouses12(12) & " : " & Format(Credit, Users_Format)
        TDebit.Text = TWarehouses12(13) & " : " & Format(Debit, Users_Format)
        TDiscount.Text = TWarehouses12(14) & " : " & Format(Discount, Users_Format)
        TVAT.Text = TWarehouses12(15) & " : " & Format(VAT, Users_Format)
        TOther.Text = TWarehouses12(16) & " : " & Format(Other, Users_Format)
        TTotal.Text = TWarehouses12(17) & " : " & Format(Total, Users_Format)

        ' I2 counts the labels left visible; a label whose value is zero is hidden.
        Dim I2 As Byte = 0
        If Cash = 0.0 Then TCash.Visible = False Else TCash.Visible = True : I2 += 1
        If Credit = 0.0 Then TCredit.Visible = False Else TCredit.Visible = True : I2 += 1
        If Debit = 0.0 Then TDebit.Visible = False Else TDebit.Visible = True : I2 += 1
        If Discount = 0.0 Then TDiscount.Visible = False Else TDiscount.Visible = True : I2 += 1
        If VAT = 0.0 Then TVAT.Visible = False Else TVAT.Visible = True : I2 += 1
        If Other = 0.0 Then TOther.Visible = False Else TOther.Visible = True : I2 += 1
        If Total = 0.0 Then TTotal.Visible = False Else TTotal.Visible = True : I2 += 1

        ' Visible labels share the SubTotal width equally; for example, a width of 700 with 3
        ' visible labels gives each about 233. Hidden labels are resized too but take no space.
        If I2 <> 0 Then
            TCash.Width = SubTotal.Width / I2
            TCredit.Width = SubTotal.Width / I2
            TDebit.Width = SubTotal.Width / I2
            TVAT.Width = SubTotal.Width / I2
            TDiscount.Width = SubTotal.Width / I2
            TOther.Width = SubTotal.Width / I2
            TTotal.Width = SubTotal.Width / I2
        End If

        Cursor = Cursors.Default
        DS.Clear()
    End Sub

    ''' <summary>
    ''' This sets the grid-wide default and alternating row colours, not the colour of the cell
    ''' being formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form; F5 reruns the whole query and totals.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: Is_SP stays False while the combos and dates are filled, so their change
    ''' events do not query, and Read_TWarehouses(12) runs before C_Labels reads its texts.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False

        Read_SNoInv()
        Read_TWarehouses(12)

        Read_PartName(TPayE, "Stock_F", "TPayE")
        FDate.Value = Now.Date
        Read_Text(UserName, "Users", "UserName")
        TDate.Value = Now.Date
        Read_ShiftType(NumCode, True, False)
        ' The blank item added after the names lets the user clear the user filter.
        UserName.Items.Add("")
        Read_Text_Where(TPay, "Stock_F", "TPay", " Where [CodeInv] = 7 Or [CodeInv] = 8")

        C_Labels()
        ' Only now is refreshing enabled, followed by the first query.
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Prints a short receipt from the filter captions and the current Total, plus PayTime and
    ''' SolNet of the row with the highest NumOrder on TDate; that lookup uses only TDate, not the
    ''' other filters in SWhere.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        Dim PrintD As New System.Drawing.Printing.PrintDocument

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
            POS_Printer.LNumInv = DS.Tables("Stock_F").Rows(0)("PayTime").ToString
            POS_Printer.TAmount = DS.Tables("Stock_F").Rows(0)("SolNet").ToString
        End If
        DS.Clear()

        PrintD.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        ' With no printer name configured, FrmPriceA is shown with Tag 1 and its List1 text
        ' becomes the printer; cancelling it prints nothing.
        If PrintD.PrinterSettings.PrinterName = "" Then
            Dim ShowListP As New FrmPriceA
            ShowListP.Tag = 1
            If ShowListP.ShowDialog(Me) = DialogResult.OK Then
                PrintD.PrinterSettings.PrinterName = ShowListP.List1.Text
            Else
                Exit Sub
            End If
        End If

        ' The page handler is attached only for this Print call and detached once it returns.
        AddHandler PrintD.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
        PrintD.Print()
        RemoveHandler PrintD.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
    End Sub

    ''' <summary>
    ''' Header and Footer are set before printing the grid; the footer joins every total label's
    ''' text, including the hidden zero ones.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses12(1) & " - " & TWarehouses12(28) & " " & FDate.Value & " " & TWarehouses12(29) & " " & TDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' The export dialog reads the rows straight from DG, so it exports what the grid currently
    ''' shows.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Hands SWhere, the totals and DG to shared members used by Report_PrintPage_Handler2, so the
    ''' printout reflects the last Flex_Ref even if filters were changed since.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        Dim PrintD As New System.Drawing.Printing.PrintDocument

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

        PrintD.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If PrintD.PrinterSettings.PrinterName = "" Then
            Dim ShowListP As New FrmPriceA
            ShowListP.Tag = 1
            If ShowListP.ShowDialog(Me) = DialogResult.OK Then
                PrintD.PrinterSettings.PrinterName = ShowListP.List1.Text
            Else
                Exit Sub
            End If
        End If

        AddHandler PrintD.PrintPage, AddressOf Report_PrintPage_Handler2
        PrintD.Print()
        RemoveHandler PrintD.PrintPage, AddressOf Report_PrintPage_Handler2
    End Sub

    ''' <summary>
    ''' Reads ungrouped detail rows with the last SWhere, passes the date range and the total
    ''' labels' texts through the shared CardG fields, then prints report 115.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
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

        ClassReportA.Print_Crystal(DS, 115, True)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' One handler serves all five filter combos; it refreshes only after loading has set Is_SP to
    ''' True.
    ''' </summary>
    Private Sub UserName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles UserName.SelectedIndexChanged, TPayE.SelectedIndexChanged, NumCode.SelectedIndexChanged, NoInv.SelectedIndexChanged, TPay.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged, CheckBox1.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in the date pickers or these two combos refreshes at once; Flex_Ref itself returns
    ''' early while Is_SP is False.
    ''' </summary>
    Private Sub TPayE_KeyDown(sender As Object, e As KeyEventArgs) Handles TPayE.KeyDown, TDate.KeyDown, FDate.KeyDown, UserName.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
End Class
