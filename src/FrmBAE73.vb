''' <summary>
''' Shows a grouped report of item quantities and amounts from Stock_F_G for documents with CodeInv
''' 7 or 8 in a date range, and sums the matching Stock_F headers into the total labels below the
''' grid. Reading_Record turns the filter controls into a WHERE clause kept in SWhere. Flex_Ref uses
''' that clause to fill the grid and the Cash/Credit/Debit/Discount/VAT/Other/Total fields, and the
''' print, export and report buttons reuse both. Load fills the filter lists while Is_SP is False,
''' so their change events do not query the database. It then sets Is_SP and refreshes once. DS is a
''' scratch dataset shared by several queries and cleared after each one.
''' </summary>
Public Class FrmBAE73
    ''' <summary>
    ''' DT is bound to the grid and is replaced on each refresh. Is_SP blocks Flex_Ref until Load
    ''' has finished. The totals are written only by Flex_Ref and are read later by the print
    ''' buttons.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable, Is_SP As Boolean = False, VAT As Double, Other As Double, Total As Double
    ''' <summary>
    ''' SWhere keeps the clause from the last Flex_Ref, so P10 and P12 print exactly the rows the
    ''' grid was built from.
    ''' </summary>
    Dim STable As String, SGroupBy As String, SWhere As String, Cash As Double, Credit As Double, Debit As Double, Discount As Double
    ''' <summary>
    ''' Must run after Read_TWarehouses(12) has loaded the caption table, because every caption here
    ''' comes from TWarehouses12 or LCommand. P09's caption and tooltip use different LCommand
    ''' entries, and so do P12's.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses12(2) & " ..."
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
    ''' Fills NoInv with the distinct NumDoc values of ACC_T rows that match the fixed conditions,
    ''' in NumK order. Sorted is turned off so that order is kept.
    ''' </summary>
    Private Sub Read_SNoInv()
        On Error Resume Next
        Read_To_DataSet("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] = 102 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        NoInv.Sorted = False
        ' The leading blank item means "any document", because Reading_Record adds the NoInvE
        ' condition only when the text is non-empty.
        NoInv.Items.Add("")
        For I = 0 To DS.Tables("ACC_T").Rows.Count - 1
            NoInv.Items.Add(DS.Tables("ACC_T").Rows(I).Item("NumDoc").ToString)
        Next
        ' Empties the shared dataset so the next Read_To_DataSet call does not mix these rows with
        ' its own.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Builds the clause into S1 by reference. DatabaseType 1 gets #date# and bare True/False
    ''' literals, and other types get quoted values. Each condition after the date range is appended
    ''' with " And ".
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        If Not Users_Check(34) Then
            ' Without permission 34, rows whose SP flag is set are excluded.
            If DatabaseType = 1 Then S1 &= " And [SP] = False" Else S1 &= " And [SP] = 'False'"
        End If
        S1 &= " And ([CodeInv] = 7 Or [CodeInv] = 8)"
        ' Only the six mixed combinations of the three payment boxes add a condition. With all
        ' three checked, or none, no payment filter is applied. Example: only CheckBox6 adds " And
        ' [SolD] <> 0".
        If CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then S1 &= " And [SolD] <> 0"
        If Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then S1 &= " And [Payment] <> 0"
        If Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then S1 &= " And [SolNet] - [SolPay] <> 0"
        If CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then S1 &= " And ([SolD] <> 0 Or [Payment] <> 0)"
        If CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then S1 &= " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then S1 &= " And ([Payment] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ' The list index itself is used as the code, so index 0 means no shift filter.
        If NumCode.SelectedIndex > 0 Then S1 &= " And [NumCode] = " & NumCode.SelectedIndex
        ' Single quotes are doubled so typed text stays inside the SQL string literal.
        If NoInv.Text <> "" Then S1 &= " And [NoInvE] = '" & Replace(NoInv.Text, "'", "''") & "'"
        If UserName.Text <> "" Then S1 &= " And [UserName] = '" & Replace(UserName.Text, "'", "''") & "'"
        If TPay.Text <> "" Then S1 &= " And [TPay] = '" & Replace(TPay.Text, "'", "''") & "'"
        If TPayE.Text <> "" Then S1 &= " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        ' Without permission 17 the part filter always applies: Filter_Parts(7) when it is set,
        ' otherwise the user's own part or a blank TPayE. With permission 17 no part condition is
        ' added.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            S1 &= " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_Check(17) Then
            S1 &= Filter_Parts(7)
        End If
        ' The Send filter applies only when exactly one of CheckBox1 and CheckBox2 is checked.
        ' Both or neither show all rows.
        If CheckBox1.Checked And Not CheckBox2.Checked And DatabaseType <> 1 Then S1 &= " And [Send] = 'True'"
        If CheckBox1.Checked And Not CheckBox2.Checked And DatabaseType = 1 Then S1 &= " And [Send] = True"
        If CheckBox2.Checked And Not CheckBox1.Checked And DatabaseType <> 1 Then S1 &= " And [Send] = 'False'"
        If CheckBox2.Checked And Not CheckBox1.Checked And DatabaseType = 1 Then S1 &= " And [Send] = False"
        If Not Is_SP Then S1 &= " And [Number] = 0"
        ' Other database types pass the finished clause through Replace_Sql.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' The output buttons are enabled only when the grid has rows and Users_EmpChk(14) allows them.
    ''' Clipboard copy follows P06's state, so copying is allowed exactly when printing is.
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
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid and the totals from the current filters. The grid is unbound first so it
    ''' is not bound to a table while the query runs.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Column order fixes the grid indexes used below: 0 SGroup, 1 G_Code, 2 G_Name, 3 Type, 4
        ' SQtyOut, 5 SumOut, 6 NoInvE (hidden).
        STable = "[SGroup], [G_Code], [G_Name], [Type]"
        If DatabaseType = 1 Then
            ' Only rows with QtyIn = 0 are summed. Permission 33 decides whether STotal is
            ' multiplied or divided by SolM. Example: STotal 100 with SolM 4 gives 400 or 25.
            STable &= ", Round(Sum(IIf([QtyIn] = 0, [QtyOut], 0)), 3) AS SQtyOut"
            If Users_Check(33) Then
                STable &= ", Round(Sum(IIf([QtyIn] = 0, [STotal] * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(IIf([QtyIn] = 0, [STotal] / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        Else
            STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), 3) AS SQtyOut"
            If Users_Check(33) Then
                STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable &= ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        End If
        STable &= ", [NoInvE]"
        SGroupBy = " Group By [SGroup], [G_Code], [G_Name], [Type], [NoInvE]"
        ' Grouping gives one row per item, type and NoInvE. Rows with TypeE 'X' are excluded.
        Read_To_DataTable("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'" & SGroupBy & " Order By [NoInvE], [SGroup], [G_Name], [Type]", DT)
        DG.DataSource = DT
        S_Enabled()
        ' Widths and headers are set by index, so they rely on the column order in STable.
        DG.Columns(1).Width = 90
        DG.Columns(6).Visible = False
        DG.Columns(0).HeaderText = TWarehouses12(22)
        DG.Columns(1).HeaderText = TWarehouses12(23)
        DG.Columns(2).HeaderText = TWarehouses12(24)
        DG.Columns(3).HeaderText = TWarehouses12(25)
        DG.Columns(4).HeaderText = TWarehouses12(26)
        DG.Columns(5).HeaderText = TWarehouses12(27)
        DG.Columns(5).DefaultCellStyle.Format = Users_Format
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 120
        DG.Columns(0).Width = 150
        DG.Columns(3).Width = 60
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Reset first, so an empty grid leaves every total at zero and every total label hidden.
        Cash = 0 : Credit = 0 : Debit = 0 : Discount = 0 : VAT = 0 : Other = 0 : Total = 0
        If DG.RowCount > 0 Then
            If DatabaseType = 1 Then
                ' Header totals use the same clause on Stock_F. CodeInv 7 rows count positive and
                ' all others negative. Example: SolNet 500 on a 7 and 120 on an 8 gives STotal
                ' 380.
                Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther, Sum(IIf(CodeInv = 7, SolD, -1 * SolD)) AS SCash, Sum(IIf(CodeInv = 7, Payment, -1 * Payment)) As SCredit, Sum(IIf(CodeInv = 7, SolNet - SolPay, -1 * (SolNet - SolPay))) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther, Sum(CASE CodeInv WHEN 7 THEN SolD ELSE -1 * SolD END) AS SCash, Sum(CASE CodeInv WHEN 7 THEN Payment ELSE -1 * Payment END) As SCredit, Sum(CASE CodeInv WHEN 7 THEN SolNet - SolPay ELSE -1 * (SolNet - SolPay) END) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val on the text turns a null sum into 0 rather than raising an error.
                Cash = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCash").ToString), Users_Digits)
                Credit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCredit").ToString), Users_Digits)
                Debit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SDebit").ToString), Users_Digits)
                Discount = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolH").ToString), Users_Digits)
                VAT = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits)
                Other = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolOther").ToString), Users_Digits)
                Total = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits)
            End If
            ' When only some payment kinds are checked, the unchecked kinds are subtracted from
            ' Total and zeroed. Example: only CheckBox6 with Total 1000, Credit 300 and Debit 200
            ' gives Total 500 and Credit and Debit 0.
            If CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then Total = Math.Round(Total - Credit - Debit, Users_Digits) : Credit = 0 : Debit = 0
            If Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then Total = Math.Round(Total - Cash - Debit, Users_Digits) : Cash = 0 : Debit = 0
            If Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then Total = Math.Round(Total - Cash - Credit, Users_Digits) : Cash = 0 : Credit = 0
            If CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then Total = Math.Round(Total - Debit, Users_Digits) : Debit = 0
            If CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then Total = Math.Round(Total - Credit, Users_Digits) : Credit = 0
            If Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then Total = Math.Round(Total - Cash, Users_Digits) : Cash = 0
        End If
        TCash.Text = TWarehouses12(11) & " : " & Format(Cash, Users_Format)
        TCredit.Text = TWarehouses12(12) & " : " & Format(Credit, Users_Format)
        TDebit.Text = TWarehouses12(13) & " : " & Format(Debit, Users_Format)
        TDiscount.Text = TWarehouses12(14) & " : " & Format(Discount, Users_Format)
        TVAT.Text = TWarehouses12(15) & " : " & Format(VAT, Users_Format)
        TOther.Text = TWarehouses12(16) & " : " & Format(Other, Users_Format)
        TTotal.Text = TWarehouses12(17) & " : " & Format(Total, Users_Format)
        ' Bv counts the non-zero totals that stay visible. Those labels share the SubTotal width
        ' equally: for example, 3 visible labels on a width of 900 get 300 each. When Bv is 0 the
        ' widths are left unchanged, avoiding a division by zero.
        Dim Bv As Byte = 0
        If Cash = 0 Then TCash.Visible = False Else TCash.Visible = True : Bv += 1
        If Credit = 0 Then TCredit.Visible = False Else TCredit.Visible = True : Bv += 1
        If Debit = 0 Then TDebit.Visible = False Else TDebit.Visible = True : Bv += 1
        If Discount = 0 Then TDiscount.Visible = False Else TDiscount.Visible = True : Bv += 1
        If VAT = 0 Then TVAT.Visible = False Else TVAT.Visible = True : Bv += 1
        If Other = 0 Then TOther.Visible = False Else TOther.Visible = True : Bv += 1
        If Total = 0 Then TTotal.Visible = False Else TTotal.Visible = True : Bv += 1
        If Bv <> 0 Then
            TCash.Width = SubTotal.Width / Bv
            TCredit.Width = SubTotal.Width / Bv
            TDebit.Width = SubTotal.Width / Bv
            TVAT.Width = SubTotal.Width / Bv
            TDiscount.Width = SubTotal.Width / Bv
            TOther.Width = SubTotal.Width / Bv
            TTotal.Width = SubTotal.Width / Bv
        End If
        Me.Cursor = Cursors.Default
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Sets the cyan and white alternating row colours. This runs on every cell-formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reruns the current query.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The order matters here. Is_SP stays False while the lists fill, so their change events skip
    ''' Flex_Ref. Captions are loaded before C_Labels reads them. Only then does the single refresh
    ''' run.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_SNoInv()
        Read_TWarehouses(12)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        FDate.Value = Now.Date
        Read_Text(UserName, "Users", "UserName")
        TDate.Value = Now.Date
        Read_ShiftType(NumCode, True, False)
        ' The blank entry goes after the loaded names and stands for "any user".
        UserName.Items.Add("")
        Read_Text_Where(TPay, "Stock_F", "TPay", " Where [CodeInv] = 7 Or [CodeInv] = 8")
        C_Labels()
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Prints a summary slip. POS_Printer fields are filled from the totals of the last refresh.
    ''' The last header of TDate by NumOrder supplies PayTime and SolNet; this lookup ignores the
    ''' other filters.
    ''' </summary>
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        Dim Printer As New System.Drawing.Printing.PrintDocument()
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
        Printer.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        ' With no configured printer, FrmPriceE with Tag 1 lets the user pick one. Cancelling
        ' aborts the print.
        If Printer.PrinterSettings.PrinterName = "" Then
            Using List As New FrmPriceE
                List.Tag = 1
                If List.ShowDialog(Me) = DialogResult.OK Then
                    Printer.PrinterSettings.PrinterName = List.List1.Text
                Else
                    Exit Sub
                End If
            End Using
        End If
        ' The handler is attached only for this print and removed afterwards, so repeated clicks
        ' do not stack handlers.
        AddHandler Printer.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
        Printer.Print()
        RemoveHandler Printer.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
    End Sub
    ''' <summary>
    ''' Sets the shared Header and Footer before printing the grid. The footer joins every total
    ''' label's text, including the hidden ones.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = TWarehouses12(2) & " - " & TWarehouses12(28) & " " & FDate.Value & " " & TWarehouses12(29) & " " & TDate.Value
        Footer = TCash.Text & "    " & TCredit.Text & "    " & TDebit.Text & "    " & TDiscount.Text & "    " & TVAT.Text & "    " & TOther.Text & "    " & TTotal.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Hands the grid to the Excel export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Prints the detailed slip. The page handler receives the filter through tWhere, the grid
    ''' through TempDG and the totals through POS_Printer, so a refresh must have run before this.
    ''' </summary>
    Private Sub P10_Click(sender As System.Object, e As System.EventArgs) Handles P10.Click
        Dim Printer As New System.Drawing.Printing.PrintDocument()
        tWhere = SWhere
        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.SDate = TWarehouses12(30) & " " & FDate.Value & " " & TWarehouses12(31) & " " & TDate.Value
        POS_Printer.NoInv = "* " & TWarehouses12(2) & " *"
        POS_Printer.Total = Total
        POS_Printer.TVAT = VAT
        POS_Printer.Others = Other
        POS_Printer.Cash = Cash
        POS_Printer.Credit = Credit
        POS_Printer.Debit = Debit
        POS_Printer.Discount = Discount
        TempDG = DG
        Printer.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If Printer.PrinterSettings.PrinterName = "" Then
            Using List As New FrmPriceE
                List.Tag = 1
                If List.ShowDialog(Me) = DialogResult.OK Then
                    Printer.PrinterSettings.PrinterName = List.List1.Text
                Else
                    Exit Sub
                End If
            End Using
        End If
        AddHandler Printer.PrintPage, AddressOf Report_PrintPage_Handler3
        Printer.Print()
        RemoveHandler Printer.PrintPage, AddressOf Report_PrintPage_Handler3
    End Sub
    ''' <summary>
    ''' Reloads the ungrouped detail rows with the stored clause for Crystal report 316. The total
    ''' labels' texts are passed through the shared CardG_ fields.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click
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
        ClassReportE.Print_Crystal(DS, 316, True)
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Any change to a filter list refreshes the report once Load has set Is_SP.
    ''' </summary>
    Private Sub UserName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles UserName.SelectedIndexChanged, NoInv.SelectedIndexChanged, TPayE.SelectedIndexChanged, NumCode.SelectedIndexChanged, TPay.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Each payment or Send checkbox change refreshes, because both the clause and the total
    ''' adjustment depend on them.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox8.CheckedChanged, CheckBox7.CheckedChanged, CheckBox6.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in the user, part or date controls refreshes. Changing a date alone does not trigger a
    ''' query.
    ''' </summary>
    Private Sub TPayE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UserName.KeyDown, TPayE.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
End Class
