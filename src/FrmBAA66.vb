' Shows a filtered, grouped stock-movement summary for a date range in DG, with quantity, value
' and percentage totals in a status strip below it. Me_Load fills the filter controls while Is_SP
' is False, then sets it True and calls Flex_Ref. Flex_Ref is the one refresh path. It asks
' Reading_Record for the WHERE clause, adds the grouping, and binds the result. It then runs a
' second query that sums the first one's rows. Get_Fields must run before Flex_Ref, because it
' sets the column lists and the Type1–Type3 expressions used in the GROUP BY. Other forms are
' driven through shared globals such as T_NumRec, PassGo, tCode and T_UUID.
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports System.Math
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Public Class FrmBAA66
    ''' <summary>
    ''' Shared loop counter; the F4 handlers also reuse it to hold the picker's dialog result.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    Dim S1, S2, S3 As String
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Gate for refreshing: False while Me_Load fills the combos, so their change events do not run
    ''' queries on a half-built filter.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are parallel: entry n of each
    ''' describes the same grid column, and all get a placeholder at index 0.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter and TSHaving hold the clauses returned by the filter dialog. SWhere is rebuilt by
    ''' Reading_Record on every refresh. STable is the SELECT column list, and Type1–Type3 are
    ''' per-database grouping expressions.
    ''' </summary>
    Dim TSFilter, SWhere, STable, Type1, Type2, Type3 As String
    Dim TSHaving As String
    ''' <summary>
    ''' Doubles single quotes so any value can sit inside a '...' SQL literal; for example it's
    ''' becomes it''s. Convert.ToString turns Nothing into an empty string, so a blank cell gives
    ''' ''.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function
    ''' <summary>
    ''' Fills captions and tooltips from the TWarehouses10 and LCommand text arrays by fixed index,
    ''' so the indices must match those arrays' order. Label8 has no trailing colon because it is
    ''' toggled via CheckedChanged.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)

        Text = TWarehouses10(24) & " ..."
        Label3.Text = TWarehouses10(1) & " : "
        Label4.Text = TWarehouses10(2) & " : "
        Label14.Text = TWarehouses10(3) & " : "
        Label6.Text = TWarehouses10(4) & " : "
        Label1.Text = TWarehouses10(5) & " : "
        Label11.Text = TWarehouses10(6) & " : "
        Label9.Text = TWarehouses10(7) & " : "
        Label8.Text = TWarehouses10(8)
        Label7.Text = TWarehouses10(9) & " : "
        Label15.Text = TWarehouses10(10) & " : "
        Label10.Text = TWarehouses10(11) & " : "
        Label13.Text = TWarehouses10(12) & " : "
        Label12.Text = TWarehouses10(13) & " : "
        Label5.Text = TWarehouses10(14) & " : "

        SQtyOut.ToolTipText = TWarehouses10(15)
        SSumOut.ToolTipText = TWarehouses10(16)
        SSumCost.ToolTipText = TWarehouses10(17)
        SSolRet.ToolTipText = TWarehouses10(18)
        PSolRet.ToolTipText = TWarehouses10(19)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(73) : P03.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(115)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Builds the full WHERE clause into SS. Each filter that is set adds one AND term; empty text
    ''' boxes still add Like '%%' terms, which match every non-null value.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 uses #date# literals and bare True/False; every other type quotes dates
        ' and booleans as strings.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And Stock_F_G.SP = False"
            Else
                SS = SS & " And Stock_F_G.SP = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If
        ' With no part filter and Users_Check(17) off, rows are limited to the user's own part
        ' name or a blank TPayE. With a part filter, that prebuilt fragment is appended instead.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            SS = SS & Filter_Parts(7)
        End If

        If Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If

        ' Unchecked invoice types are excluded one by one, so checking every item leaves the type
        ' unfiltered.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items(i) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & List2.Items(i) & "'"
            End If
        Next

        ' Matches the invoice text against NumInv or NumOrder, and the item text against code or
        ' name. Only the listed CodeInv values are kept, and TypeE 'X' rows are always dropped.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And (Stock_F_G.Code Like '%" & Sql_Text(SCode.Text) & "%' OR Stock_F_G.Name Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X'"
        ' Open-ended code range: only F_Code gives G_Code >= F, only T_Code gives <= T, and both
        ' give an inclusive range. For example, F=100 and T=200 keep codes 100 to 200 by string
        ' comparison.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        If SColor.Text <> "" Then
            SS = SS & " And Stock_F_G.Color = '" & Sql_Text(SColor.Text) & "'"
        End If

        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        End If
        If SGroup.Text <> "" Then
            SS = SS & " And Stock_F_G.SGroup = '" & Sql_Text(SGroup.Text) & "'"
        End If

        If Mensure.Text <> "" Then
            SS = SS & " And Stock_F_G.Mensure = '" & Sql_Text(Mensure.Text) & "'"
        End If

        ' Index 0 means no status filter; index k filters G_NumCode = k - 1. For example, index 3
        ' keeps G_NumCode 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & (SSend.SelectedIndex - 1)
        End If

        If Is_SP = False Then
            SS = SS & " And Stock_F_G.Number = 0"
        End If

        ' Non-Access back ends get a final rewrite of the clause through Replace_Sql.
        If DatabaseType < 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Rebuilds the column metadata for layout 68 and hides restricted columns by setting their
    ''' width to 0 rather than removing them, so the list indices stay aligned with the query's
    ''' columns.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        ' Each list is cleared and seeded with one placeholder entry before Read_Records appends,
        ' so that real columns start at index 1.
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 68)

        For i = 0 To Field_List.Items.Count - 1
            ' Price2 and Price3 depend on Users_CheckL(17) and Price1 on Users_CheckL(18). The
            ' per-stock column is hidden when Label8 is unchecked, and the Qty2/Type2/Qty3/Type3
            ' columns are hidden without Users_Check(9).
            If Users_CheckL(17) = False And Field_List.Items(i) = "Price2" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "Price3" Then Width_List.Items(i) = 0
            If Users_CheckL(18) = False And Field_List.Items(i) = "Price1" Then Width_List.Items(i) = 0

            If Label8.Checked = False And Field_List.Items(i) = "Sstock" Then Width_List.Items(i) = 0

            If Users_Check(9) = False Then
                If Field_List.Items(i) = "Qty2" Or Field_List.Items(i) = "Type2" Or
                        Field_List.Items(i) = "Qty3" Or Field_List.Items(i) = "Type3" Then Width_List.Items(i) = 0
            End If
        Next
        ' Each expression yields the Stock_A unit only when it equals the movement's Type,
        ' otherwise ''. Access needs IIf, and the other back ends use CASE.
        If DatabaseType = 1 Then
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
        Else
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
        End If
    End Sub
    ''' <summary>
    ''' Loads the text table before C_Labels reads it, and runs Get_Fields after the labels exist,
    ''' because Get_Fields reads Label8.Checked. The form is then sized to fill FrmMain with a
    ''' 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Read_TWarehouses(10) : C_Labels() : Get_Fields()
        Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Splits SubTotal's width equally among its five summary items.
        SQtyOut.Width = SubTotal.Width / 5 : PSolRet.Width = SubTotal.Width / 5 : SSumCost.Width = SubTotal.Width / 5 : SSumOut.Width = SubTotal.Width / 5 : SSolRet.Width = SubTotal.Width / 5
    End Sub
    ''' <summary>
    ''' Row-dependent actions are enabled only when rows are shown and the user has the permission.
    ''' P08 depends on permission alone. Clipboard copy follows P06's enabled state.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(153)
        Else
            P06.Enabled = False : P03.Enabled = False : P09.Enabled = False : P12.Enabled = False : P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)

        SQtyOut.Visible = Users_CheckL(16)
        PSolRet.Visible = Users_CheckL(17)
        SSumCost.Visible = Users_CheckL(17)
        SSumOut.Visible = Users_CheckL(18)
        SSolRet.Visible = Users_CheckL(17)

        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Unbinds DG first so the old table is not shown while the query runs, then rebinds to the new
    ''' Inventory table.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)
        ' Unchecked Label8 groups by code only and rewrites the per-stock column into Max([Stock])
        ' so it stays legal outside the GROUP BY. This Replace changes STable itself, so the
        ' rewrite lasts beyond this call.
        If Label8.Checked = False Then
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup" : S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code" : STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ")
        Else
            S3 = " Order By Stock_F_G.Code, Stock_F_G.SGroup, [Stock]" : S2 = " Group By Stock_F_G.SGroup, Stock_F_G.Code, [Stock]"
        End If

        ' The Type expressions must also appear in the GROUP BY, because STable presumably selects
        ' them.
        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", Stock_F_G.Code, Stock_F_G.Name"

        ' TSFilter is appended directly after SWhere, so it must begin with its own AND. TSHaving
        ' follows the GROUP BY. The Order By in S3 is added only to the displayed query, not to
        ' the one summed below.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" & SWhere & TSFilter & S2 & TSHaving
        Call Read_To_DataSet(S1 & S3, "Inventory", DS) : DG.DataSource = DS.Tables("Inventory") : S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' The totals query wraps the grouped query as a derived table, after Replace_Format,
            ' and sums its rows, so the totals match exactly the filtered and grouped rows shown.
            Dim SQL_Sum As String = Replace_Format(S1)
            Call Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" & SQL_Sum & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SQtyOut.Text = TWarehouses10(15) & " : " & Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty1").ToString), 3)
                ' Second and third quantities are appended only when nonzero. For example, sums of
                ' 10, 4 and 0 display as ": 10 / 4".
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty2").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString) <> 0 Then SQtyOut.Text = SQtyOut.Text & " / " & Round(Val(DS.Tables("Stock_F_G").Rows(0)("SQty3").ToString), 3)
                SSumOut.Text = TWarehouses10(16) & " : " & Format(Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString), CInt(Users_Digits)), Users_Format)
                SSumCost.Text = TWarehouses10(17) & " : " & Format(Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice2").ToString), CInt(Users_Digits)), Users_Format)
                SSolRet.Text = TWarehouses10(18) & " : " & Format(Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString), CInt(Users_Digits)), Users_Format)
                ' Percentage is SPrice3 × 100 / (SPrice1 − SPrice3). For example, 1200 and 200
                ' give 200 × 100 / 1000 = 20 %. A zero difference shows 0 instead of dividing by
                ' zero.
                If Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString) <> 0 Then
                    PSolRet.Text = TWarehouses10(19) & " : " & Round(Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString) * 100 / (Val(DS.Tables("Stock_F_G").Rows(0)("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0)("SPrice3").ToString)), 2) & " %"
                Else
                    PSolRet.Text = TWarehouses10(19) & " : 0"
                End If
            Else
                SQtyOut.Text = TWarehouses10(15) & " : 0" : SSumOut.Text = TWarehouses10(16) & " : 0" : SSumCost.Text = TWarehouses10(17) & " : 0" : SSolRet.Text = TWarehouses10(18) & " : 0" : PSolRet.Text = TWarehouses10(19) & " : 0"
            End If
            ' The totals table is emptied so a later refresh cannot read the previous sums.
            DS.Tables("Stock_F_G").Clear()
        Else
            SQtyOut.Text = TWarehouses10(15) & " : 0" : SSumOut.Text = TWarehouses10(16) & " : 0" : SSumCost.Text = TWarehouses10(17) & " : 0" : SSolRet.Text = TWarehouses10(18) & " : 0" : PSolRet.Text = TWarehouses10(19) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Reapplies both row colours on every cell-formatting event.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        ' F5 refreshes even before loading finishes, because it does not check Is_SP.
        If e.KeyCode = Keys.F5 Then Call Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Is_SP starts False so the combos filled below do not trigger Flex_Ref; one refresh runs
        ' at the end once everything is populated.
        Is_SP = False : TSFilter = ""

        Call Auto_Size()

        ' The last argument is 1 here and 0 in P07_Click, which chooses how Get_Dates sets the
        ' range.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Call Read_Stock(SStock) : Call Read_SGroup(SGroup) : Call Read_PartName(TPayE, "Stock_F", "TPayE") : Call Read_Text(Mensure, "Stock_G", "Mensure") : Call Read_Text(SColor, "Stock_G", "Color")

        ' Fills List1 and List2 with invoice types (ArNoInv is passed along); Reading_Record
        ' excludes their unchecked entries.
        Call Add_List1(List1, List2, ArNoInv, 4)

        Call Read_ProductStatus(SSend, True)

        TSHaving = "" : Is_SP = True : Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        ' Layout number 68 matches the one Get_Fields reads, so the filter dialog works on the
        ' same column set.
        T_NumRec = 68

        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            ' Mid from position 6 drops SHaving's first five characters. For example, " And Qty1 >
            ' 5" becomes "Qty1 > 5" after HAVING.
            If SHaving <> "" Then TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter : Call Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        ' Record lookups share this sequence with DG_KeyDown and DG_CellDoubleClick: find the UUID
        ' in ACC_A whose Code equals column 1 of the current row, and open FrmANA01 for it. The
        ' form opens modeless or modal depending on Users_Check(10).
        Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
        Call Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim FrmA As New FrmANA01 : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            If Users_Check(10) = True Then FrmA.Show(Me) Else FrmA.ShowDialog(Me)
        End If
        ' Clears the lookup table so the next lookup's row count is not inflated by this one.
        DS.Tables("ACC_A").Clear()
    End Sub
    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        ' Header and Footer are shared globals read by the printer; the footer repeats the current
        ' totals line.
        Header = TWarehouses10(24) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value

        Footer = SQtyOut.Text & "    " & SSumOut.Text & "    " & SSumCost.Text & "    " & SSolRet.Text & "    " & PSolRet.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click
        ' After the column setup dialog confirms through PassGo, the column lists are rebuilt
        ' before the refresh so the new layout is applied.
        T_NumRec = 68 : FrmFixedA.ShowDialog(Me) : If PassGo = True Then Call Get_Fields() : Call Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P12_Click(sender As System.Object, e As System.EventArgs) Handles P12.Click
        ' Passes the whole DataSet with report number 56; the date range travels through the
        ' F_Date and T_Date globals.
        F_Date = FDate.Value : T_Date = TDate.Value : ClassReportA.Print_Crystal(DS, 56, True)
    End Sub
    Private Sub P11_Click(sender As System.Object, e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmA As New FrmAAA11
            ' tCode is the global that FrmAAA11 reads; it takes column 1 of the current row.
            DG.Focus() : tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then FrmA.Show(Me) Else FrmA.ShowDialog(Me)
        End If
    End Sub
    Private Sub Label8_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Label8.CheckedChanged
        ' Toggling per-stock grouping rereads the columns, because Get_Fields shows or hides the
        ' Sstock column based on this box.
        If Is_SP = True Then Call Get_Fields() : Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Only List1 triggers an immediate refresh; unchecking in List2 takes effect on the next
    ''' refresh.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any of these filters refreshes without checking Is_SP.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, SStock.KeyDown, Mensure.KeyDown, SColor.KeyDown, TPayE.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens the item picker seeded with the typed text. A result of 1 or 6 (OK or Yes)
        ' copies column 2 of the picker's current row back. Enter refreshes.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim FrmA As New FrmALA01 : tName = SCode.Text : tCode = "" : i = FrmA.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmA.DG.Item(2, FrmA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Customer picker opens under an employee permission (Users_EmpChk) instead of
        ' Users_CheckL, and likewise copies back column 2.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim FrmA As New FrmALA04 : tName = CCode.Text : tCode = "" : i = FrmA.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = FrmA.DG.Item(2, FrmA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub F_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' The code pickers copy back column 1, while BName's picker copies column 2 from the same
        ' form.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmA As New FrmBLA1 : tCode = F_Code.Text : tName = "" : tGroup = "" : i = FrmA.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = FrmA.DG.Item(1, FrmA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmA As New FrmBLA1 : tCode = T_Code.Text : tName = "" : tGroup = "" : i = FrmA.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = FrmA.DG.Item(1, FrmA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FrmA As New FrmBLA1 : tCode = "" : tName = BName.Text : tGroup = "" : i = FrmA.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = FrmA.DG.Item(2, FrmA.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps Enter from moving the current row, so the lookup below
            ' uses the row the user was on.
            e.SuppressKeyPress = True
            Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim FrmA As New FrmANA01 : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                If Users_Check(10) = True Then FrmA.Show(Me) Else FrmA.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(0) = False : New_Edit(0) = P03.Enabled : GSearch(0) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim FrmA As New FrmANA01 : T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                If Users_Check(10) = True Then FrmA.Show(Me) Else FrmA.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        ' Shift with a left click replaces List1 with what Change_CheckedListBox returns.
        If e.Button = MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
    End Sub
End Class
