' Shows a grouped stock report: rows are read from Stock_F_G, filtered, aggregated per product and
' bound to the grid DG, with six column totals in the status labels. The filter controls feed
' Reading_Record, which builds the WHERE text. Get_Fields loads the column lists and the status
' expression SG_NumCode. Flex_Ref rewrites the column text STable, builds GROUP BY, HAVING and
' ORDER BY from the four checkboxes, fills DS, then runs a second query that sums over the first.
' Is_SP gates every automatic refresh and is false while Me_Load fills the combos. The filter
' dialogs hand back TSFilter and TSHaving through shared globals.
Partial Class FrmBAA4B
    ''' <summary>
    ''' Shared counter: Reading_Record's loops use it, and the F4 lookup handlers store their
    ''' ShowDialog result in it (1 = OK, 6 = Yes as DialogResult values).
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' One DataSet holds the grid table "SProducts", the totals table "Stock_F_G" and the per-row
    ''' lookup table "Stock_A". It is cleared when the form closes.
    ''' </summary>
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Refresh gate: while False, the change handlers skip Flex_Ref, and Flex_Ref itself does
    ''' nothing.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists run in parallel: the item at index n in each describes the same grid column,
    ''' and index 0 holds a placeholder added by Get_Fields.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Query pieces kept between refreshes: S1 is the grouped SELECT without ORDER BY, S2 the GROUP
    ''' BY, S3 the ORDER BY, STable the column list and SWhere the WHERE text. TSFilter and TSHaving
    ''' come from the filter dialogs.
    ''' </summary>
    Dim TSFilter, SWhere, STable, S1, S2, S3, SG_NumCode, TSHaving As String

    ''' <summary>
    ''' Fills captions and tooltips from the TWarehouses09 and LCommand text arrays, so Auto_Size
    ''' calls Read_TWarehouses(9) before this.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses09(26) & " ..."
        Label3.Text = TWarehouses09(1) & " : "
        Label4.Text = TWarehouses09(2) & " : "
        Label14.Text = TWarehouses09(3) & " : "
        Label6.Text = TWarehouses09(4) & " : "
        Label1.Text = TWarehouses09(5) & " : "
        Label11.Text = TWarehouses09(6) & " : "
        Label9.Text = TWarehouses09(7) & " : "
        Label8.Text = TWarehouses09(8)
        Label7.Text = TWarehouses09(9)
        Label15.Text = TWarehouses09(10)
        Label10.Text = TWarehouses09(11) & " : "
        Label13.Text = TWarehouses09(12) & " : "
        Label12.Text = TWarehouses09(13)
        Label5.Text = TWarehouses09(14) & " : "
        Label05.Text = TWarehouses09(27) & " : "
        SFQty.ToolTipText = TWarehouses09(15)
        SumIn1.ToolTipText = TWarehouses09(16)
        SumIn2.ToolTipText = TWarehouses09(17)
        SumOut.ToolTipText = TWarehouses09(18)
        SumIn3.ToolTipText = TWarehouses09(19)
        Profit.ToolTipText = TWarehouses09(20)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1) : P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(82) : P04.ToolTipText = LCommand(83) : P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23) : P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20) : P11.Text = LCommand(13) : P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into SS by reference. Under On Error Resume Next, a failing step is
    ''' skipped and the text built so far is kept.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 takes #date# literals and bare True/False. Other types take quoted values
        ' and are passed through Replace_Sql at the end.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without Users_Check(34), rows whose SP flag is set are left out.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then SS = SS & " And [SP] = False" Else SS = SS & " And [SP] = 'False'"
        End If

        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & Sql_Str(TPayE.Text) & "'"
        ' A user without Users_Check(17) is limited to their own part name or blank rows when
        ' Filter_Parts(7) is empty, or else gets Filter_Parts(7) appended. A user with the right
        ' gets no part restriction.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then SS = SS & " And (TPayE = '" & Sql_Str(Convert.ToString(Users_PartName)) & "' Or TPayE = '')" Else If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        If Send.Checked = True Then
            If DatabaseType = 1 Then SS = SS & " And [Send] = True" Else SS = SS & " And [Send] = 'True'"
        End If
        ' Unchecked entries are excluded one by one, so checked means included; an empty list adds
        ' nothing.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & Sql_Str(Convert.ToString(List1.Items(i))) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & Sql_Str(Convert.ToString(List2.Items(i))) & "'"
        Next
        ' An empty text box yields the pattern '%%' for its group. The CodeInv test keeps 0–10,
        ' 11–22 except 19, and 38–39; for example 19 and 23 drop out and 38 stays.
        SS = SS & " And ([NumInv] Like '%" & Sql_Str(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Str(NumInv.Text) & "%')" & " And ([Code] Like '%" & Sql_Str(SCode.Text) & "%' OR [Name] Like '%" & Sql_Str(SCode.Text) & "%')" & " And (CCode Like '%" & Sql_Str(CCode.Text) & "%' OR Customer Like '%" & Sql_Str(CCode.Text) & "%' OR [Note] Like '%" & Sql_Str(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Str(CCode.Text) & "%')" & " And [G_Name] Like '%" & Sql_Str(BName.Text) & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        ' The code bounds are compared as quoted strings and are inclusive. Only one side is
        ' applied when the other box is blank. String order means '10' sorts before '9'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Str(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Str(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Str(F_Code.Text) & "' And G_Code <= '" & Sql_Str(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Sql_Str(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Str(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Str(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Str(Mensure.Text) & "'"
        ' Index 0 of SSend means no status filter; item k selects G_NumCode = k − 1, so item 3
        ' gives G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Rebuilds the column metadata for report 60, the same number passed as T_NumRec to the filter
    ''' dialogs, then zeroes the widths of columns the user may not see.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        ' Each list gets its index-0 placeholder before Read_Records appends, which keeps the
        ' parallel lists aligned.
        Serial_List.Items.Clear() : Serial_List.Items.Add("0") : Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear() : Field_List.Items.Add("") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 60)
        For n As Integer = 0 To Field_List.Items.Count - 1
            ' The cost and sum columns depend on Users_CheckL(17), except SumOut, which depends on
            ' Users_CheckL(18). Stock, Mensure, Color and G_NumCode get zero width when their
            ' checkbox is off.
            If Users_CheckL(17) = False And Field_List.Items(n) = "SFQty" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn1" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn2" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn3" Then Width_List.Items(n) = 0

            If Users_CheckL(18) = False And Field_List.Items(n) = "SumOut" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "Sprofit" Then Width_List.Items(n) = 0
            If Label8.Checked = False And Field_List.Items(n) = "Stock" Then Width_List.Items(n) = 0
            If Label7.Checked = False And Field_List.Items(n) = "Mensure" Then Width_List.Items(n) = 0
            If Label15.Checked = False And Field_List.Items(n) = "Color" Then Width_List.Items(n) = 0
            If Label12.Checked = False And Field_List.Items(n) = "G_NumCode" Then Width_List.Items(n) = 0
        Next
        ' Maps G_NumCode 0–3 to ProductStatus1(0–3) and any other value to ProductStatus1(4); for
        ' example 7 shows ProductStatus1(4). Flex_Ref searches STable for this exact text, so it
        ' must come out the same on every call.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "'))))"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) & "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END"
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the text array is loaded before C_Labels reads it, and Get_Fields runs before
    ''' the first Flex_Ref. The form is then sized 20 pixels inside the main window's edges.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(9)
        C_Labels() : Get_Fields() : Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the six total labels gets a sixth of SubTotal; for example a width of 600 gives
        ' 100 each.
        SFQty.Width = SubTotal.Width / 6 : SumIn1.Width = SubTotal.Width / 6 : SumIn2.Width = SubTotal.Width / 6 : SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6 : Profit.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' When the grid has rows, buttons follow the user's rights; with an empty grid they are
    ''' disabled. P08 is then set from Users_CheckL(0) either way, overriding the empty-grid branch.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12) : P06.Enabled = Users_CheckL(162) : P09.Enabled = Users_CheckL(162) : P11.Enabled = Users_CheckL(161) : P12.Enabled = Users_CheckL(162)
        Else
            P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P12.Enabled = False : P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SFQty.Visible = Users_CheckL(17) : SumIn1.Visible = Users_CheckL(17) : SumIn2.Visible = Users_CheckL(17) : SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18) : Profit.Visible = Users_CheckL(17)
        ' Copying from the grid to the clipboard is allowed only when printing (P06) is enabled.
        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = True Then
            ' Unbinds the grid before the tables are refilled.
            DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Reading_Record(SWhere)
            ' For Stock, Mensure and Color: if unchecked, the column is wrapped in Max() so it
            ' does not split groups; if checked, it joins GROUP BY and ORDER BY. With all three
            ' off there is one row per SGroup, G_Code and Type.
            If Label8.Checked = False Then
                S2 = " Group By [SGroup], [G_Code], [Type]" : S3 = " Order By [SGroup], [G_Code], [Type]" : STable = Replace(STable, "[Stock], ", "Max([Stock]) AS [Stock] , ")
            Else
                S2 = " Group By [SGroup], [G_Code], [Type], [Stock]" : S3 = " Order By [SGroup], [G_Code], [Type], [Stock]"
            End If
            If Label7.Checked = False Then
                STable = Replace(STable, "[Mensure], ", "Max([Mensure]) AS [Mensure] , ")
            Else
                S2 = S2 & ", [Mensure]" : S3 = S3 & ", [Mensure]"
            End If
            If Label15.Checked = False Then
                STable = Replace(STable, "[Color], ", "Max([Color]) AS [Color] , ")
            Else
                S2 = S2 & ", [Color]" : S3 = S3 & ", [Color]"
            End If
            ' Either earlier form of the status column is first turned back into the bare name
            ' G_NumCode, so the swap below starts from the same text on every refresh, whichever
            ' checkbox state the last refresh used.
            STable = Replace(STable, SG_NumCode & " AS G_NumCode", "G_NumCode") : STable = Replace(STable, "Max(" & SG_NumCode & ") AS G_NumCode", "G_NumCode")
            If Label12.Checked = False Then
                STable = Replace(STable, "G_NumCode", "Max(" & SG_NumCode & ") AS G_NumCode")
            Else
                S2 = S2 & ", " & SG_NumCode : S3 = S3 & ", " & SG_NumCode : STable = Replace(STable, "G_NumCode", SG_NumCode & " AS G_NumCode")
            End If
            ' Without a dialog HAVING, groups must have more than Val(Text1) counted rows: "2"
            ' keeps groups of 3 or more, and blank or non-numeric text gives > 0.
            Dim THaving As String = TSHaving
            If THaving = "" Then THaving = " Having Count([Number]) > " & Val(Text1.Text)
            ' TSFilter follows SWhere directly and so extends the WHERE. ORDER BY stays out of S1
            ' so S1 can be wrapped as the derived table for the totals.
            S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 & THaving
            Read_To_DataSet(S1 & S3, "SProducts", DS) : DG.DataSource = DS.Tables("SProducts") : S_Enabled() : Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
            If DG.RowCount > 0 Then
                ' The totals sum the grouped rows of S1, after Replace_Format, and run only when
                ' the grid has rows; otherwise every label shows 0.
                Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" & Replace_Format(S1) & ") AS STable", "Stock_F_G", DS)
                If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                    ' Val of a null sum's empty text gives 0. Results are rounded to Users_Digits
                    ' and formatted with Users_Format.
                    SFQty.Text = TWarehouses09(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSFQty").ToString), Users_Digits), Users_Format)
                    SumIn1.Text = TWarehouses09(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn1").ToString), Users_Digits), Users_Format)
                    SumIn2.Text = TWarehouses09(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn2").ToString), Users_Digits), Users_Format)
                    SumOut.Text = TWarehouses09(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumOut").ToString), Users_Digits), Users_Format)
                    SumIn3.Text = TWarehouses09(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn3").ToString), Users_Digits), Users_Format)
                    Profit.Text = TWarehouses09(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSprofit").ToString), Users_Digits), Users_Format)
                Else
                    SFQty.Text = TWarehouses09(15) & " : 0" : SumIn1.Text = TWarehouses09(16) & " : 0" : SumIn2.Text = TWarehouses09(17) & " : 0" : SumOut.Text = TWarehouses09(18) & " : 0" : SumIn3.Text = TWarehouses09(19) & " : 0" : Profit.Text = TWarehouses09(20) & " : 0"
                End If
                DS.Tables("Stock_F_G").Clear()
            Else
                SFQty.Text = TWarehouses09(15) & " : 0" : SumIn1.Text = TWarehouses09(16) & " : 0" : SumIn2.Text = TWarehouses09(17) & " : 0" : SumOut.Text = TWarehouses09(18) & " : 0" : SumIn3.Text = TWarehouses09(19) & " : 0" : Profit.Text = TWarehouses09(20) & " : 0"
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleGreen : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Esc closes the form and F5 refreshes it.
        If e.KeyCode = Keys.Escape Then Me.Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Is_SP stays False while the combos and lists are filled, so their change events do not
        ' query. TSHaving is cleared, then the gate opens for a single refresh.
        Is_SP = False : TSFilter = "" : Auto_Size() : Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1) : Read_Stock(SStock) : Read_SGroup(SGroup) : Read_PartName(TPayE, "Stock_F", "TPayE") : Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color") : Add_List1(List1, List2, ArNoInv, 2) : Read_ProductStatus(SSend, True) : TSHaving = "" : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' The filter dialog returns through globals: PassGo confirms, SFilter becomes TSFilter,
        ' and SHaving is appended after the Text1 row-count condition.
        T_NumRec = 60 : FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            If SHaving <> "" Then TSHaving = " Having Count([Number]) > " & Val(Text1.Text) & SHaving Else TSHaving = ""
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        ' The grid's column 3 value is looked up in Stock_A. Its UUID goes to the edit form
        ' through T_UUID, and Users_Check(10) chooses modeless over modal. DG_KeyDown and
        ' DG_CellDoubleClick repeat this lookup.
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus() : Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Str(Convert.ToString(DG(3, DG.CurrentRow.Index).Value)) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim EE As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then EE.Show(Me) Else EE.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values that must be set before Print_DataGridView; the
        ' footer reuses the current totals.
        Header = TWarehouses09(26) & " - " & TWarehouses09(21) & " " & FDate.Value & " " & TWarehouses09(22) & " " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Reloads the date range with flag 0 (Load uses 1) and refreshes.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 60 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            ' Unlike P02, the first five characters of SHaving are dropped and " HAVING " is put
            ' in front, so the Text1 row-count threshold is not used; a 12-character SHaving keeps
            ' characters 6 to 12.
            If SHaving <> "" Then TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim ZL As New FrmBAA44
            ' Opens the product detail form for the current row's column 3 code, with the colour
            ' and group filters cleared.
            DG.Focus() : tColor = "" : tGroup = "" : tCode = DG(3, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then ZL.Show(Me) Else ZL.ShowDialog(Me)
        End If
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The report receives the whole DataSet, report number 52 and the current date range.
        F_Date = FDate.Value : T_Date = TDate.Value : ClassReportA.Print_Crystal(DS, 52, True)
    End Sub
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged, Label12.CheckedChanged, Label7.CheckedChanged, Label15.CheckedChanged
        ' Get_Fields runs again first because the hidden columns depend on these checkboxes.
        If Is_SP = True Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, Text1.KeyDown, FDate.KeyDown, TDate.KeyDown, TPayE.KeyDown, SStock.KeyDown, SGroup.KeyDown, Mensure.KeyDown, SColor.KeyDown
        ' Enter refreshes even when the gate is closed.
        If e.KeyCode = Keys.Return Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4, given the lookup right, opens the picker seeded with the typed text; only an OK or
        ' Yes result copies its column 2 value back. Enter refreshes.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Y As New FrmALA01
            tName = SCode.Text : tCode = "" : i = Y.ShowDialog(Me) : If i = 1 Or i = 6 Then SCode.Text = Y.DG(2, Y.DG.CurrentRow.Index).Value
        Else
            If e.KeyCode = Keys.Return Then Flex_Ref()
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim YL As New FrmALA04
            tName = CCode.Text : tCode = "" : i = YL.ShowDialog(Me) : If i = 1 Or i = 6 Then CCode.Text = YL.DG(2, YL.DG.CurrentRow.Index).Value
        Else
            If e.KeyCode = Keys.Return Then Flex_Ref()
        End If
    End Sub
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' The picker's column 1 fills the code bound. BName below takes column 2 instead.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim BB As New FrmBLA1 : tCode = F_Code.Text : tName = "" : tGroup = "" : i = BB.ShowDialog(Me) : If i = 1 Or i = 6 Then F_Code.Text = BB.DG(1, BB.DG.CurrentRow.Index).Value
        Else
            If e.KeyCode = Keys.Return Then Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim SC As New FrmBLA1 : tCode = T_Code.Text : tName = "" : tGroup = "" : i = SC.ShowDialog(Me) : If i = 1 Or i = 6 Then T_Code.Text = SC.DG(1, SC.DG.CurrentRow.Index).Value
        Else
            If e.KeyCode = Keys.Return Then Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim SC As New FrmBLA1 : tCode = "" : tName = BName.Text : tGroup = "" : i = SC.ShowDialog(Me) : If i = 1 Or i = 6 Then BName.Text = SC.DG(2, SC.DG.CurrentRow.Index).Value
        Else
            If e.KeyCode = Keys.Return Then Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Return And DG.RowCount > 0 Then
            ' SuppressKeyPress stops Enter from moving the grid to the next row, so CurrentRow is
            ' still the row the user chose.
            e.SuppressKeyPress = True : Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Str(Convert.ToString(DG(3, DG.CurrentRow.Index).Value)) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim EE As New FrmBNA1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString : If Users_Check(10) = True Then EE.Show(Me) Else EE.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(3) = False : New_Edit(3) = P04.Enabled : GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Str(Convert.ToString(DG(3, DG.CurrentRow.Index).Value)) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim EE As New FrmBNA1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString : If Users_Check(10) = True Then EE.Show(Me) Else EE.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        ' Shift+left-click hands List1 to Change_CheckedListBox, and the control it returns
        ' replaces List1.
        MyBase.OnMouseDown(e) : If e.Button = MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
    End Sub
    ''' <summary>
    ''' Doubles each single quote so typed text stays inside its SQL literal; for example it's
    ''' becomes it''s.
    ''' </summary>
    Private Function Sql_Str(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
End Class
