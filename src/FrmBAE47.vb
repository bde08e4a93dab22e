' Shows a stock movement summary for a date range, read from Stock_F_G and grouped by product,
' with per-column totals below the grid. Load fills the filter controls while Is_SP is False, then
' sets it True and calls Flex_Ref once. After that, filter changes, checkbox toggles and dialog
' results all call Flex_Ref. Flex_Ref asks Reading_Record for the WHERE text, reshapes the column
' list STable for the chosen grouping, binds the result to DG and runs a second query for the
' totals. Get_Fields must run before Flex_Ref, because it sets the hidden-column widths and the
' SG_NumCode expression that Flex_Ref splices into STable.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports DGrid = System.Windows.Forms.DataGridView
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports System.Management
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports System.Math
Imports Analog
Public Class FrmBAE47
    ''' <summary>
    ''' Shared loop counter for Reading_Record. The F4 lookup handlers also store dialog results in
    ''' it.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' One DataSet for the whole form, holding SProducts for the grid, Stock_F_G for the totals and
    ''' Stock_A for UUID lookups.
    ''' </summary>
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Refresh gate: while False, Flex_Ref and the change handlers do nothing, so filling the
    ''' combos in Load does not start a query for each one.
    ''' </summary>
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra WHERE text returned by the filter dialog in P02; it is appended after SWhere.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    ''' <summary>
    ''' Column list spliced into the SELECT. Flex_Ref rewrites it in place, so its text carries over
    ''' from one refresh to the next.
    ''' </summary>
    Dim STable As String
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    Dim SG_NumCode As String
    ''' <summary>
    ''' HAVING clause built in P02 from SHaving, or empty.
    ''' </summary>
    Dim TSHaving As String

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal, e.g. ab'c becomes
    ''' ab''c.
    ''' </summary>
    Private Function Sql_Text(ByVal S As Object) As String
        Return Replace(Convert.ToString(S), "'", "''")
    End Function

    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = TWarehouses09(0) + " ..."
        Label3.Text = TWarehouses09(1) + " : "
        Label4.Text = TWarehouses09(2) + " : "
        Label14.Text = TWarehouses09(3) + " : "
        Label6.Text = TWarehouses09(4) + " : "
        Label1.Text = TWarehouses09(5) + " : "
        Label11.Text = TWarehouses09(6) + " : "
        Label9.Text = TWarehouses09(7) + " : "
        Label8.Text = TWarehouses09(8)
        Label7.Text = TWarehouses09(9)
        Label15.Text = TWarehouses09(10)
        Label10.Text = TWarehouses09(11) + " : "
        Label13.Text = TWarehouses09(12) + " : "
        Label12.Text = TWarehouses09(13)
        Label5.Text = TWarehouses09(14) + " : "

        SFQty.ToolTipText = TWarehouses09(15)
        SumIn1.ToolTipText = TWarehouses09(16)
        SumIn2.ToolTipText = TWarehouses09(17)
        SumOut.ToolTipText = TWarehouses09(18)
        SumIn3.ToolTipText = TWarehouses09(19)
        Profit.ToolTipText = TWarehouses09(20)

        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(82) : P04.ToolTipText = LCommand(83)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub

    ''' <summary>
    ''' Builds the whole WHERE clause into SS. Each active filter adds an " And ..." term.
    ''' Access-style syntax (#dates#, bare True/False) is used when DatabaseType = 1; otherwise
    ''' values are quoted and the text is passed through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" + Format(FDate.Value, R_Date) + "# And [Date] <= #" + Format(TDate.Value, R_Date) + "#"
        Else
            SS = " Where [Date] >= '" + Format(FDate.Value, R_Date) + "' And [Date] <= '" + Format(TDate.Value, R_Date) + "'"
        End If
        ' Rows flagged SP are left out unless the user has permission 34.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS + " And [SP] = False"
            Else
                SS = SS + " And [SP] = 'False'"
            End If
        End If
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS + " And [Send] = True"
            Else
                SS = SS + " And [Send] = 'True'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS = SS + " And [TPayE] = '" + Sql_Text(TPayE.Text) + "'"
        End If
        ' With no part filter and without permission 17, only rows for the user's own part name or
        ' a blank part are shown. With a part filter and no permission 17, the part filter text is
        ' used instead.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS + " And (TPayE = '" + Sql_Text(Users_PartName) + "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then
                SS = SS + Filter_Parts(7)
            End If
        End If
        ' Unchecked items in List1 and List2 are excluded one at a time by NoInvE or NoInv;
        ' checked items add no condition.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then SS = SS & " And [NoInvE] <> '" & Sql_Text(List1.Items(i)) & "'"
        Next i
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then SS = SS & " And [NoInv] <> '" & Sql_Text(List2.Items(i)) & "'"
        Next i
        ' An empty text box gives Like '%%', which matches every non-null value, so blank search
        ' boxes do not narrow the result. The CodeInv test keeps 0–10, 11–22 except 19, and 38–39;
        ' for example 19 and 25 are both dropped.
        SS = SS + " And ([NumInv] Like '%" + Sql_Text(NumInv.Text) + "%' Or [NumOrder] Like '%" + Sql_Text(NumInv.Text) + "%') And ([Code] Like '%" + Sql_Text(SCode.Text) + "%' OR [Name] Like '%" + Sql_Text(SCode.Text) + "%') And (CCode Like '%" + Sql_Text(CCode.Text) + "%' OR Customer Like '%" + Sql_Text(CCode.Text) + "%' OR [Note] Like '%" + Sql_Text(CCode.Text) + "%' OR [Serial] Like '%" + Sql_Text(CCode.Text) + "%') And [G_Name] Like '%" + Sql_Text(BName.Text) + "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        ' An open-ended or closed G_Code range, compared as text, so '10' sorts before '9'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS + " And G_Code >= '" + Sql_Text(F_Code.Text) + "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS + " And G_Code <= '" + Sql_Text(T_Code.Text) + "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS + " And G_Code >= '" + Sql_Text(F_Code.Text) + "' And G_Code <= '" + Sql_Text(T_Code.Text) + "'"
        End If
        If SColor.Text <> "" Then
            SS = SS + " And [Color] = '" + Sql_Text(SColor.Text) + "'"
        End If
        If SStock.Text <> "" Then
            SS = SS + " And [Stock] = '" + Sql_Text(SStock.Text) + "'"
        End If
        If SGroup.Text <> "" Then
            SS = SS + " And [SGroup] = '" + Sql_Text(SGroup.Text) + "'"
        End If
        If Mensure.Text <> "" Then
            SS = SS + " And [Mensure] = '" + Sql_Text(Mensure.Text) + "'"
        End If
        ' Index 0 of SSend means no status filter; index n filters G_NumCode = n - 1, e.g. index 3
        ' gives G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS + " And G_NumCode = " & SSend.SelectedIndex - 1
        End If
        If Is_SP = False Then
            SS = SS + " And [Number] = 0"
        End If
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Reloads the column metadata for record 157 into the five parallel lists. Index 0 of each
    ''' list holds a placeholder entry added before the read. Columns the user may not see, or whose
    ''' grouping checkbox is off, get width 0 and are hidden.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 157)
        For i As Integer = 0 To Field_List.Items.Count - 1
            ' Cost and profit columns depend on permission 17, SumOut on permission 18. This
            ' matches the visibility of the total labels in S_Enabled.
            If Not Users_CheckL(17) And Field_List.Items(i) = "SFQty" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "SumIn1" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "SumIn2" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "SumIn3" Then Width_List.Items(i) = 0
            If Not Users_CheckL(18) And Field_List.Items(i) = "SumOut" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items(i) = "Sprofit" Then Width_List.Items(i) = 0
            ' Stock, Mensure, Color and G_NumCode collapse to one Max value per group when their
            ' checkbox is off, so their grid columns are hidden.
            If Not Label8.Checked And Field_List.Items(i) = "Stock" Then Width_List.Items(i) = 0
            If Not Label7.Checked And Field_List.Items(i) = "Mensure" Then Width_List.Items(i) = 0
            If Not Label15.Checked And Field_List.Items(i) = "Color" Then Width_List.Items(i) = 0
            If Not Label12.Checked And Field_List.Items(i) = "G_NumCode" Then Width_List.Items(i) = 0
        Next i
        ' SQL expression that turns the numeric status into its caption. 0–3 map to
        ' ProductStatus2(0..3), and any other value falls to ProductStatus2(4). It is written as
        ' nested IIf for DatabaseType 1 and as CASE otherwise.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" + ProductStatus2(0) + "', IIf([G_NumCode] = 1, '" + ProductStatus2(1) + "', IIf([G_NumCode] = 2, '" + ProductStatus2(2) + "', IIf([G_NumCode] = 3, '" + ProductStatus2(3) + "', '" + ProductStatus2(4) + "'))))"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" + ProductStatus2(0) + "' WHEN 1 THEN '" + ProductStatus2(1) + "' WHEN 2 THEN '" + ProductStatus2(2) + "' WHEN 3 THEN '" + ProductStatus2(3) + "' ELSE '" + ProductStatus2(4) + "' END"
        End If
    End Sub

    ''' <summary>
    ''' Read_TWarehouses(9) has to come first, because C_Labels reads the TWarehouses09 captions it
    ''' loads. The form is then placed 20 px inside the main window.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Call Read_TWarehouses(9)
        Call C_Labels()
        Call Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        ' The six total labels share the SubTotal strip in equal sixths.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        Profit.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' With an empty grid, all row actions are disabled. P08 is set after the If from permission 0
    ''' alone, so the False given to it in the Else does not last.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(162)
        Else
            P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P11.Enabled = False : P12.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        Profit.Visible = Users_CheckL(17)
        ' Copying the grid to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the grid and the totals from the current filters. The grid is unbound first so it
    ''' does not hold the old table while DS is refilled.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' Stock, Mensure and Color each either join GROUP BY/ORDER BY or are wrapped in Max() in
        ' STable. A wrapped column still yields one value per group without splitting the rows.
        If Label8.Checked = False Then
            S2 = " Group By [SGroup], [G_Code], [Type]" : S3 = " Order By [SGroup], [G_Code], [Type]"
            ' These Max() wrappers are not undone in Flex_Ref. The checkbox handler calls
            ' Get_Fields before refreshing.
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS [Stock] , ")
        Else
            S2 = " Group By [SGroup], [G_Code], [Type], [Stock]" : S3 = " Order By [SGroup], [G_Code], [Type], [Stock]"
        End If
        If Label7.Checked = False Then
            STable = Replace(STable, "[Mensure], ", "Max([Mensure]) AS [Mensure] , ")
        Else
            S2 += ", [Mensure]" : S3 += ", [Mensure]"
        End If
        If Label15.Checked = False Then
            STable = Replace(STable, "[Color], ", "Max([Color]) AS [Color] , ")
        Else
            S2 += ", [Color]" : S3 += ", [Color]"
        End If

        ' Both earlier forms of the status column (plain alias and Max-wrapped) are first turned
        ' back into bare G_NumCode. Only then is the form for the current checkbox applied, so
        ' repeated refreshes do not nest the expression.
        STable = Replace(STable, SG_NumCode + " AS G_NumCode", "G_NumCode")
        STable = Replace(STable, "Max(" + SG_NumCode + ") AS G_NumCode", "G_NumCode")
        If Label12.Checked = False Then
            STable = Replace(STable, "G_NumCode", "Max(" + SG_NumCode + ") AS G_NumCode")
        Else
            S2 += ", " + SG_NumCode : S3 += ", " + SG_NumCode
            STable = Replace(STable, "G_NumCode", SG_NumCode + " AS G_NumCode")
        End If
        ' S1 is kept without ORDER BY so it can be reused as a subquery for the totals. Count(*)
        ' AS XX gives the number of source rows in each group.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 + TSHaving
        Call Read_To_DataSet(S1 + S3, "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' Totals are taken by summing the grouped query's own columns, so they follow the same
        ' filters and HAVING as the grid. Each is rounded to Users_Digits and formatted with
        ' Users_Format.
        If DG.RowCount > 0 Then
            Dim SS As String = Replace_Format(S1)
            Call Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" & SS & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SFQty.Text = TWarehouses09(15) + " : " + Format(Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSFQty").ToString), Users_Digits), Users_Format)
                SumIn1.Text = TWarehouses09(16) + " : " + Format(Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn1").ToString), Users_Digits), Users_Format)
                SumIn2.Text = TWarehouses09(17) + " : " + Format(Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn2").ToString), Users_Digits), Users_Format)
                SumOut.Text = TWarehouses09(18) + " : " + Format(Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumOut").ToString), Users_Digits), Users_Format)
                SumIn3.Text = TWarehouses09(19) + " : " + Format(Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn3").ToString), Users_Digits), Users_Format)
                Profit.Text = TWarehouses09(20) + " : " + Format(Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSprofit").ToString), Users_Digits), Users_Format)
            Else
                SFQty.Text = TWarehouses09(15) + " : 0"
                SumIn1.Text = TWarehouses09(16) + " : 0"
                SumIn2.Text = TWarehouses09(17) + " : 0"
                SumOut.Text = TWarehouses09(18) + " : 0"
                SumIn3.Text = TWarehouses09(19) + " : 0"
                Profit.Text = TWarehouses09(20) + " : 0"
            End If
            ' The totals table is emptied right after it is read, so the shared DS does not keep
            ' it.
            DS.Tables("Stock_F_G").Clear()
        Else
            SFQty.Text = TWarehouses09(15) + " : 0"
            SumIn1.Text = TWarehouses09(16) + " : 0"
            SumIn2.Text = TWarehouses09(17) + " : 0"
            SumOut.Text = TWarehouses09(18) + " : 0"
            SumIn3.Text = TWarehouses09(19) + " : 0"
            Profit.Text = TWarehouses09(20) + " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the grid-wide row colours again on every cell format event.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


    ''' <summary>
    ''' Esc closes the form and F5 refreshes it; KeyPreview must be on for these keys to reach the
    ''' form.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Flex_Ref is held off until every filter combo and list is filled, then runs once at the end.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""
        Call Auto_Size()
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Call Read_Stock(SStock)
        Call Read_SGroup(SGroup)
        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Read_Text(Mensure, "Stock_G", "Mensure")
        Call Read_Text(SColor, "Stock_G", "Color")
        ' Fills the checked lists used by the NoInvE/NoInv exclusions in Reading_Record.
        Call Add_List1(List1, List2, ArNoInv, 2)
        Call Read_ProductStatus(SSend, True)
        TSHaving = ""
        Is_SP = True
        Call Flex_Ref()

    End Sub

    ''' <summary>
    ''' Empties the shared DataSet when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for record 157. If PassGo is set, SFilter becomes the extra WHERE
    ''' text. SHaving becomes the HAVING clause, with its first five characters dropped before "
    ''' HAVING " is put in front.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P02.Click
        T_NumRec = 157
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then
                TSHaving = " HAVING " + Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens the product card for the current row. Column 3 holds the product code, which is looked
    ''' up in Stock_A to get the UUID passed through T_UUID. Permission 10 opens the card modeless;
    ''' otherwise it opens modal.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False
        ' The card opens for editing only if the user holds the edit permission behind P04.
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim FrmBNE1 As New FrmBNE1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) Then
                FrmBNE1.Show(Me)
            Else
                FrmBNE1.ShowDialog(Me)
            End If
        End If
        ' The lookup table is cleared so the next lookup reads a fresh first row.
        DS.Tables("Stock_A").Clear()
    End Sub

    ''' <summary>
    ''' The print header gives the date range, and the footer repeats the current total labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P06.Click
        Header = TWarehouses09(0) + " - " + TWarehouses09(21) + " " + FDate.Value + " " + TWarehouses09(22) + " " + TDate.Value
        Footer = SFQty.Text + "    " + SumIn1.Text + "    " + SumIn2.Text + "    " + SumOut.Text + "    " + SumIn3.Text + "    " + Profit.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Mode 0 of Get_Dates resets the date range, then the grid is refreshed to match.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' The column setup dialog for record 157 changes widths and captions, so Get_Fields must
    ''' reload them before the refresh.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P08.Click
        T_NumRec = 157
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Passes the grid itself to the Excel export dialog.
    ''' </summary>
    Private Sub P09_Click(ByVal sender As Object, ByVal e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens the detail form for the product code in column 3 of the current row, with the colour
    ''' and group filters cleared.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FrmBAE44 As New FrmBAE44
            DG.Focus()
            tColor = "" : tGroup = "" : tCode = DG.Item(3, DG.CurrentRow.Index).Value
            If Users_Check(10) Then FrmBAE44.Show(Me) Else FrmBAE44.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Report 244 is printed from the shared DS; the dates are passed through F_Date/T_Date.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        Call ClassReportE.Print_Crystal(DS, 244, True)
    End Sub
    ''' <summary>
    ''' Any grouping checkbox changes both the hidden columns and the GROUP BY, so Get_Fields runs
    ''' before Flex_Ref.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged, Label7.CheckedChanged, Label15.CheckedChanged, Label12.CheckedChanged
        If Is_SP = False Then Exit Sub
        Call Get_Fields()
        Call Flex_Ref()

    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any text, combo or date filter runs the query. This path has no Is_SP check of its
    ''' own, and relies on the one in Flex_Ref.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, Mensure.KeyDown, SStock.KeyDown, SColor.KeyDown, TPayE.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 opens the item lookup if permission 1 is held. A result of 1 or 6 (OK or Yes) copies
    ''' column 2 of the chosen row into SCode. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmALE01 As New FrmALE01
            tName = SCode.Text : tCode = ""
            i = FrmALE01.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmALE01.DG.Item(2, FrmALE01.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' The customer lookup is gated by Users_EmpChk(71) instead of a Users_CheckL flag; the
        ' chosen row's column 2 fills CCode.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim FrmALE04 As New FrmALE04
            tName = CCode.Text : tCode = ""
            i = FrmALE04.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = FrmALE04.DG.Item(2, FrmALE04.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' The From and To code boxes share one lookup and take column 1 (the code) of the chosen
        ' row.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = FrmBLE1.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = FrmBLE1.DG.Item(1, FrmBLE1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = FrmBLE1.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = FrmBLE1.DG.Item(1, FrmBLE1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub BName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        ' The same lookup as for the code boxes, started with a name search, taking column 2 of
        ' the chosen row.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmBLE1 As New FrmBLE1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = FrmBLE1.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = FrmBLE1.DG.Item(2, FrmBLE1.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter opens the product card like P04, and SuppressKeyPress stops the grid from moving to
    ''' the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim FrmBNE1 As New FrmBNE1
                T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then FrmBNE1.Show(Me) Else FrmBNE1.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' A double-click opens the product card for the current row, in the same way as P04.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim FrmBNE1 As New FrmBNE1
                T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then FrmBNE1.Show(Me) Else FrmBNE1.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' Shift plus a left click passes List1 to Change_CheckedListBox and puts back the list it
    ''' returns.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And System.Windows.Forms.Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
