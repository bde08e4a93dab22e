' Shows a date-range summary of documents whose CodeInv is 7 or 8, grouped by item and NoInv, with
' a bar of money totals below the grid and buttons for printing, exporting and Crystal output.
' Me_Load fills the filter lists while Is_SP is False, then sets it True and calls Flex_Ref. After
' that, filter changes, F5, P07 or Enter call Flex_Ref again. Flex_Ref gets its WHERE text from
' Reading_Record and stores it in SWhere. It loads grouped rows into DT, which is bound to DG, and
' then reads totals through the shared DS. The print buttons reuse SWhere and the total fields
' from the last refresh.
#Region "Imports"
Imports System.Data.SqlClient
Imports System.Data
Imports System.Management
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports Analog
#End Region

Public Class FrmBAA73

#Region "Proc Create Labels"
    ''' <summary>
    ''' Fills every caption and tooltip from the TWarehouses12 and LCommand arrays. Me_Load calls it
    ''' right after Read_TWarehouses(12).
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG)

        Text = TWarehouses12(2) & " ..."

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

        ' The Cash, Credit and Debit tooltips reuse indexes 11 to 13, the same captions as
        ' CheckBox6 to CheckBox8, so each filter box and its total share one caption.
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
#End Region

#Region "Read No_INV"
    ''' <summary>
    ''' Fills NoInv with the distinct NumDoc values from ACC_T, in NumK order. The blank first item
    ''' lets the user choose no document, and Reading_Record skips the NoInv condition when the text
    ''' is empty.
    ''' </summary>
    Private Sub Read_SNoInv()
        On Error Resume Next
        Read_To_Dataset("SELECT [NumDoc], [NumK] FROM [ACC_T] Where T_UUID = '0' And [Amount] >= 7 And [Amount] <= 8 And [Num] = 101 Group By [NumDoc], [NumK] Order By [NumK]", "ACC_T", DS)
        ' Sorting stays off so the blank stays first and the NumK order from the query is kept.
        NoInv.Sorted = False
        NoInv.Items.Add("")
        For I01 As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            NoInv.Items.Add(DS.Tables("ACC_T").Rows(I01).Item("NumDoc").ToString)
        Next
        ' DS is shared by the whole form, so its rows are cleared for the next query.
        DS.Clear()
    End Sub
#End Region

#Region "Procedure Reading"
    ''' <summary>
    ''' Builds the full WHERE clause, starting with " Where", into S1 from the current controls.
    ''' Callers can append " And ..." directly. DatabaseType 1 gets #date# literals and bare
    ''' True/False, and any other type gets quoted text. Setting FDate equal to TDate selects a
    ''' single day.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Users without the right checked by Users_Check(34) see only rows where SP is False.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [SP] = False"
            Else
                S1 = S1 & " And [SP] = 'False'"
            End If
        End If

        S1 = S1 & " And ([CodeInv] = 7 Or [CodeInv] = 8)"

        ' CheckBox6, CheckBox7 and CheckBox8 select which nonzero amount columns are kept. One or
        ' two checked boxes OR their conditions together. All three checked, or none, adds no
        ' condition. For example, CheckBox6 and CheckBox8 checked gives "SolD <> 0 Or SolNet -
        ' SolPay <> 0". Flex_Ref repeats the same six cases when it adjusts the totals.
        If CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And [SolD] <> 0"
        ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And [Payment] <> 0"
        ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And [SolNet] - [SolPay] <> 0"
        ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
            S1 = S1 & " And ([SolD] <> 0 Or [Payment] <> 0)"
        ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And ([SolD] <> 0 Or [SolNet] - [SolPay] <> 0)"
        ElseIf Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
            S1 = S1 & " And ([Payment] <> 0 Or [SolNet] - [SolPay] <> 0)"
        End If

        ' Index 0 means no shift filter. Otherwise the list index itself is written as the NumCode
        ' value, so index 3 gives "[NumCode] = 3" and the list order must match the codes.
        If NumCode.SelectedIndex > 0 Then
            S1 = S1 & " And [NumCode] = " & NumCode.SelectedIndex
        End If

        ' Single quotes are doubled before the text goes into the SQL string, so O'Neil becomes
        ' O''Neil.
        If NoInv.Text <> "" Then
            S1 = S1 & " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"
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

        ' Without the right checked by Users_Check(17), rows are limited by part. If
        ' Filter_Parts(7) is empty, only the user's own part or a blank TPayE is shown. Otherwise
        ' Filter_Parts(7) is appended exactly as it is, so it must begin with " And".
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_Check(17) Then
            S1 = S1 & Filter_Parts(7)
        End If

        ' Only one of CheckBox1 and CheckBox2 filters on Send. With both checked or neither
        ' checked, sent and unsent rows are both shown.
        If CheckBox1.Checked And Not CheckBox2.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        End If

        If CheckBox1.Checked And Not CheckBox2.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked And Not CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        End If

        If CheckBox2.Checked And Not CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If

    End Sub
#End Region

#Region "Procedure Sub_Enabled"
    ''' <summary>
    ''' The action buttons are enabled only when the grid has rows, and then only if
    ''' Users_EmpChk(14) allows it. Copying the grid to the clipboard follows P06, so a user who
    ''' cannot print cannot copy either.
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

        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
#End Region

    ''' <summary>
    ''' DS is a scratch set that each query fills and then clears. DT holds the grid rows bound to
    ''' DG and lives until the form closes.
    ''' </summary>
    Private DS As New DataSet
    Private DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills the combo boxes, so their change events do not start queries
    ''' before every filter is ready.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Money totals from the last Flex_Ref, shown in the total labels and passed to POS_Printer by
    ''' P02 and P10.
    ''' </summary>
    Private VAT As Double
    Private Other As Double
    Private Total As Double
    Private STable As String
    Private SGroupBy As String
    ''' <summary>
    ''' The WHERE text from the last refresh. P10 and P12 reuse it, so a date changed without
    ''' pressing Enter, F5 or P07 is not in their output.
    ''' </summary>
    Private SWhere As String
    Private Cash As Double
    Private Credit As Double
    Private Debit As Double
    Private Discount As Double

#Region "Procedure Flex_Ref stock_G"
    ''' <summary>
    ''' Rebuilds the grid and the totals bar from the current filters. It does nothing until Is_SP
    ''' is True, and errors are skipped by On Error Resume Next.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        ' The old binding is removed before DT is refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        STable = "[SGroup], [G_Code], [G_Name], [Type]"

        ' SQtyOut adds QtyOut only for rows with QtyIn = 0. SumOut multiplies STotal by SolM when
        ' Users_Check(33) is set and divides by it otherwise, rounded to Users_Digits. For
        ' example, STotal 100 with SolM 4 gives 400 or 25.
        If DatabaseType = 1 Then
            STable = STable & ", Round(Sum(IIf([QtyIn] = 0, [QtyOut], 0)), 3) AS SQtyOut"
            If Users_Check(33) Then
                STable = STable & ", Round(Sum(IIf([QtyIn] = 0, [STotal] * [SolM], 0)), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(IIf([QtyIn] = 0, [STotal] / [SolM], 0)), " & Users_Digits & ") AS SumOut"
            End If
        Else
            STable = STable & ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [QtyOut] ELSE 0 END), 3) AS SQtyOut"
            If Users_Check(33) Then
                STable = STable & ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] * [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            Else
                STable = STable & ", Round(Sum(CASE WHEN [QtyIn] = 0 THEN [STotal] / [SolM] ELSE 0 END), " & Users_Digits & ") AS SumOut"
            End If
        End If

        STable = STable & ", [NoInv]"
        SGroupBy = " Group By [SGroup], [G_Code], [G_Name], [Type], [NoInv]"
        ' Rows with TypeE 'X' are left out, and the rows are grouped per item and per NoInv.
        Read_To_DataTable("SELECT " & STable & " FROM Stock_F_G" & SWhere & " And [TypeE] <> 'X'" & SGroupBy & " Order By [NoInv], [SGroup], [G_Name], [Type]", DT)

        DG.DataSource = DT

        S_Enabled()

        ' Column indexes follow the order of STable: 0 SGroup, 1 G_Code, 2 G_Name, 3 Type, 4
        ' SQtyOut, 5 SumOut, 6 NoInv (hidden). Any change to STable shifts these.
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

        ' Totals are reset so an empty result shows zeros and hides every total label.
        Cash = 0
        Credit = 0
        Debit = 0
        Discount = 0
        VAT = 0
        Other = 0
        Total = 0

        ' Sums Stock_F with the same SWhere. CodeInv 7 rows add and all other rows (here 8)
        ' subtract. A type 7 row with SolNet 100 and a type 8 row with SolNet 30 give STotal 70.
        If DG.RowCount > 0 Then
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf(CodeInv = 7, SolNet, -1 * SolNet)) AS STotal, Sum(IIf(CodeInv = 7, SolH, -1 * SolH)) AS SSolH, Sum(IIf(CodeInv = 7, MVAT, -1 * MVAT)) AS SMVAT, Sum(IIf(CodeInv = 7, SolOther, -1 * SolOther)) AS SSolOther, Sum(IIf(CodeInv = 7, SolD, -1 * SolD)) AS SCash, Sum(IIf(CodeInv = 7, Payment, -1 * Payment)) As SCredit, Sum(IIf(CodeInv = 7, SolNet - SolPay, -1 * (SolNet - SolPay))) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum(CASE CodeInv WHEN 7 THEN SolNet ELSE -1 * SolNet END) AS STotal, Sum(CASE CodeInv WHEN 7 THEN SolH ELSE -1 * SolH END) AS SSolH, Sum(CASE CodeInv WHEN 7 THEN MVAT ELSE -1 * MVAT END) AS SMVAT, Sum(CASE CodeInv WHEN 7 THEN SolOther ELSE -1 * SolOther END) AS SSolOther, Sum(CASE CodeInv WHEN 7 THEN SolD ELSE -1 * SolD END) AS SCash, Sum(CASE CodeInv WHEN 7 THEN Payment ELSE -1 * Payment END) As SCredit, Sum(CASE CodeInv WHEN 7 THEN SolNet - SolPay ELSE -1 * (SolNet - SolPay) END) As SDebit From Stock_F" & SWhere, "Stock_F", DS)
            End If

            ' Val of ToString turns a null sum into 0 before rounding.
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                Cash = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCash").ToString), Users_Digits)
                Credit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SCredit").ToString), Users_Digits)
                Debit = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SDebit").ToString), Users_Digits)
                Discount = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolH").ToString), Users_Digits)
                VAT = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits)
                Other = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolOther").ToString), Users_Digits)
                Total = Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits)
            End If

            ' When the payment filter boxes limit the rows, the unselected payment kinds are taken
            ' out of Total and set to zero. For example, with only CheckBox6 checked, Total 500,
            ' Credit 120 and Debit 80 become Total 300 with Credit and Debit at 0.
            If CheckBox6.Checked And Not CheckBox7.Checked And Not CheckBox8.Checked Then
                Total = Math.Round(Total - Credit - Debit, Users_Digits)
                Credit = 0
                Debit = 0
            ElseIf Not CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                Total = Math.Round(Total - Cash - Debit, Users_Digits)
                Cash = 0
                Debit = 0
            ElseIf Not CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                Total = Math.Round(Total - Cash - Credit, Users_Digits)
                Cash = 0
                Credit = 0
            ElseIf CheckBox6.Checked And CheckBox7.Checked And Not CheckBox8.Checked Then
                Total = Math.Round(Total - Debit, Users_Digits)
                Debit = 0
            ElseIf CheckBox6.Checked And Not CheckBox7.Checked And CheckBox8.Checked Then
                Total = Math.Round(Total - Credit, Users_Digits)
                Credit = 0
            ElseIf Not CheckBox6.Checked And CheckBox7.Checked And CheckBox8.Checked Then
                Total = Math.Round(Total - Cash, Users_Digits)
                Cash = 0
            End If
        End If

        TCash.Text = TWarehouses12(11) & " : " & Format(Cash, Users_Format)
        TCredit.Text = TWarehouses12(12) & " : " & Format(Credit, Users_Format)
        TDebit.Text = TWarehouses12(13) & " : " & Format(Debit, Users_Format)
        TDiscount.Text = TWarehouses12(14) & " : " & Format(Discount, Users_Format)
        TVAT.Text = TWarehouses12(15) & " : " & Format(VAT, Users_Format)
        TOther.Text = TWarehouses12(16) & " : " & Format(Other, Users_Format)
        TTotal.Text = TWarehouses12(17) & " : " & Format(Total, Users_Format)

        ' T01 counts the nonzero totals. Only those labels are shown, and the width of SubTotal is
        ' split evenly among them: 700 pixels with 3 labels gives 233 each. When T01 is 0, the
        ' widths are left as they are, which avoids a division by zero.
        Dim T01 As Byte = 0
        If Cash = 0 Then
            TCash.Visible = False
        Else
            TCash.Visible = True
            T01 = T01 + 1
        End If

        If Credit = 0 Then
            TCredit.Visible = False
        Else
            TCredit.Visible = True
            T01 = T01 + 1
        End If

        If Debit = 0 Then
            TDebit.Visible = False
        Else
            TDebit.Visible = True
            T01 = T01 + 1
        End If

        If Discount = 0 Then
            TDiscount.Visible = False
        Else
            TDiscount.Visible = True
            T01 = T01 + 1
        End If

        If VAT = 0 Then
            TVAT.Visible = False
        Else
            TVAT.Visible = True
            T01 = T01 + 1
        End If

        If Other = 0 Then
            TOther.Visible = False
        Else
            TOther.Visible = True
            T01 = T01 + 1
        End If

        If Total = 0 Then
            TTotal.Visible = False
        Else
            TTotal.Visible = True
            T01 = T01 + 1
        End If

        If Not T01 = 0 Then
            TCash.Width = CInt(SubTotal.Width / T01)
            TCredit.Width = CInt(SubTotal.Width / T01)
            TDebit.Width = CInt(SubTotal.Width / T01)
            TVAT.Width = CInt(SubTotal.Width / T01)
            TDiscount.Width = CInt(SubTotal.Width / T01)
            TOther.Width = CInt(SubTotal.Width / T01)
            TTotal.Width = CInt(SubTotal.Width / T01)
        End If

        Cursor = Cursors.Default
        DS.Clear()
    End Sub
#End Region

#Region "Procedure Flex_Ref CellFormatting"
    ''' <summary>
    ''' Sets the grid-wide row colours, alternating cyan and white. This runs on every cell
    ''' formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
#End Region

#Region "Procedure Form_KeyDown"
    ''' <summary>
    ''' Escape closes the form and F5 refreshes it.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
#End Region

#Region "Procedure Form_Load"
    ''' <summary>
    ''' Filters are filled and both dates set to today while Is_SP is False. Then captions are
    ''' applied, refreshing is turned on and one first load runs.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Read_SNoInv()
        Read_TWarehouses(12)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        FDate.Value = Now.Date
        Read_Text(UserName, "Users", "UserName")
        TDate.Value = Now.Date
        Read_ShiftType(NumCode, True, False)
        ' The blank entry lets the user clear the UserName filter, which Reading_Record skips when
        ' the text is empty.
        UserName.Items.Add("")
        Read_Text_Where(TPay, "Stock_F", "TPay", " Where [CodeInv] = 7 Or [CodeInv] = 8")
        C_Labels()
        Is_SP = True
        Flex_Ref()
    End Sub
#End Region

#Region "Procedure Form_Closing"
    ''' <summary>
    ''' Empties DT so the bound rows are released when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
#End Region

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

#Region "Procedure Print [Sub_Total] SubTotal"
    ''' <summary>
    ''' Prints a subtotal slip through POS_Printer. Header data comes from the filters and the
    ''' current Total. LNumInv and TAmount come from the Stock_F row on TDate with the highest
    ''' NumOrder, and both stay unchanged when that day has no rows.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        Dim Report_Doc As New PrintDocument

        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.SDate = TWarehouses12(30) & " " & Me.FDate.Value & " " & TWarehouses12(31) & " " & Me.TDate.Value
        POS_Printer.NoInv = "* " & TWarehouses12(32) & " *"
        POS_Printer.Total = Total
        POS_Printer.LNumInv = ""

        If DatabaseType = 1 Then
            ' This query uses only TDate, not the date range or the other filters.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = #" & Format(TDate.Value, R_Date) & "# Order By [NumOrder] Desc", "Stock_F", DS)
        Else
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [Date] = '" & Format(TDate.Value, R_Date) & "' Order By [NumOrder] Desc", "Stock_F", DS)
        End If

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            POS_Printer.LNumInv = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            POS_Printer.TAmount = DS.Tables("Stock_F").Rows(0).Item("SolNet").ToString
        End If
        DS.Clear()

        ' With no printer name set, FrmPriceA (Tag 1) asks for one, and Cancel stops printing
        ' without printing anything.
        Report_Doc.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If Report_Doc.PrinterSettings.PrinterName = "" Then
            Using frm As New FrmPriceA
                frm.Tag = 1
                If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    Report_Doc.PrinterSettings.PrinterName = frm.List1.Text
                Else
                    Exit Sub
                End If
            End Using
        End If

        ' The page handler is attached only for this Print call and removed after it, so a later
        ' print does not run it twice.
        AddHandler Report_Doc.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal
        Report_Doc.Print()
        RemoveHandler Report_Doc.PrintPage, AddressOf Report_PrintPage_Handler_SubTotal

    End Sub
#End Region

#Region "Procedure Print Datagrid"
    ''' <summary>
    ''' Sets the shared Header and Footer and then prints the grid as shown. The footer is built
    ''' from all seven total labels, including hidden zero ones.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses12(2) & " - " & TWarehouses12(28) & " " & Me.FDate.Value & " " & TWarehouses12(29) & " " & Me.TDate.Value
        Footer = Me.TCash.Text & "    " & Me.TCredit.Text & "    " & Me.TDebit.Text & "    " & Me.TDiscount.Text & "    " & Me.TVAT.Text & "    " & Me.TOther.Text & "    " & Me.TTotal.Text

        ClassPrinterA.Print_DataGridView(DG)

    End Sub
#End Region

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub

#Region "Procedure Export Datagrid"
    ''' <summary>
    ''' Passes the grid to ExpExcelA and opens it as a dialog over this form.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
#End Region

#Region "Procedure Print List"
    ''' <summary>
    ''' Prints the list slip. tWhere receives the last SWhere and TempDG the grid, all total fields
    ''' go to POS_Printer, and then Report_PrintPage_Handler3 draws the pages.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        Dim Report_Doc As New PrintDocument

        tWhere = SWhere

        POS_Printer.Shift = NumCode.Text
        POS_Printer.SalesMan = Users_UserName
        POS_Printer.SDate = TWarehouses12(30) & " " & Me.FDate.Value & " " & TWarehouses12(31) & " " & Me.TDate.Value
        POS_Printer.NoInv = "* " & TWarehouses12(2) & " *"
        POS_Printer.Total = Total
        POS_Printer.TVAT = VAT
        POS_Printer.Others = Other
        POS_Printer.Cash = Cash
        POS_Printer.Credit = Credit
        POS_Printer.Debit = Debit
        POS_Printer.Discount = Discount

        ' Holds a reference to DG for the page handler, not a copy of its rows.
        TempDG = DG

        Report_Doc.PrinterSettings.PrinterName = POS_Printer.PrinterName1
        If Report_Doc.PrinterSettings.PrinterName = "" Then
            Using frm As New FrmPriceA
                frm.Tag = 1
                If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    Report_Doc.PrinterSettings.PrinterName = frm.List1.Text
                Else
                    Exit Sub
                End If
            End Using
        End If

        AddHandler Report_Doc.PrintPage, AddressOf Report_PrintPage_Handler3
        Report_Doc.Print()
        RemoveHandler Report_Doc.PrintPage, AddressOf Report_PrintPage_Handler3
    End Sub
#End Region

#Region "Procedure Print Crystal"
    ''' <summary>
    ''' Loads the detail rows of Stock_F_G that match the last SWhere and passes them to Crystal
    ''' report 116. The seven total label texts travel in the CardG_* fields.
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

        ClassReportA.Print_Crystal(DS, 116, True)

        DS.Clear()
    End Sub
#End Region

#Region "Procedure Reading"
    ''' <summary>
    ''' Any change in a filter list refreshes the grid, but only after Me_Load has set Is_SP to
    ''' True.
    ''' </summary>
    Private Sub UserName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NumCode.SelectedIndexChanged, NoInv.SelectedIndexChanged, UserName.SelectedIndexChanged, TPay.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub
#End Region

#Region "Procedure Reading"
    ''' <summary>
    ''' The Send and payment check boxes refresh the grid when changed, after loading has finished.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox6.CheckedChanged, CheckBox7.CheckedChanged, CheckBox8.CheckedChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub
#End Region

#Region "Procedure Reading"
    ''' <summary>
    ''' A date or text change does not refresh the grid by itself. Pressing Enter in these controls
    ''' applies it.
    ''' </summary>
    Private Sub TPayE_KeyDown(sender As Object, e As KeyEventArgs) Handles TPayE.KeyDown, FDate.KeyDown, TDate.KeyDown, UserName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
#End Region

End Class
