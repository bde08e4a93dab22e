''' <summary>
''' Shows a stock summary grouped by product group, and optionally by stock as well, for a date
''' range and a set of filters, with six money and quantity totals beneath the grid. Me_Load fills
''' the filter controls while Is_SP is False, then sets it True and calls Flex_Ref, the single
''' refresh path. Flex_Ref takes the WHERE clause from Reading_Record and the select list STable,
''' which is passed to Read_Records in Get_Fields. It picks the grouping from Label8, binds the
''' result to DG, and runs a second query that sums the grouped rows. Get_Fields also fills five
''' parallel ListBoxes that Flex_Size_Caption uses for column order, captions and widths. Every
''' filter change, key handler and toolbar action ends in Flex_Ref.
''' </summary>
Public Class FrmBAE48
    ''' <summary>
    ''' Form-level counter shared by the loops in Reading_Record and by the dialog results in the F4
    ''' lookup handlers.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Refresh gate: Flex_Ref exits at once while this is False, so the change events raised as
    ''' Me_Load fills the combos run no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists are parallel: index n in each describes the same grid column, and index 0
    ''' is a placeholder entry added by Get_Fields.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim S1 As String
    Dim S2 As String
    Dim S3 As String
    ''' <summary>
    ''' HAVING clause built from the filter dialog in P02_Click, or empty; it is appended after the
    ''' Group By.
    ''' </summary>
    Dim TSHaving As String
    ''' <summary>
    ''' Extra WHERE fragment from the filter dialog, appended directly after SWhere.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Fills captions and tooltips from the TWarehouses09 and LCommand string arrays, so
    ''' Read_TWarehouses(9) must run first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        '*****************************
        Call SetDoubleBuffered(DG)
        Me.Text = TWarehouses09(23) & " ..."
        Label3.Text = TWarehouses09(1) & " : "
        Label4.Text = TWarehouses09(2) & " : "
        Label14.Text = TWarehouses09(3) & " : "
        Label6.Text = TWarehouses09(4) & " : "
        Label1.Text = TWarehouses09(5) & " : "
        Label11.Text = TWarehouses09(6) & " : "
        Label9.Text = TWarehouses09(7) & " : "
        Label8.Text = TWarehouses09(8)
        Label7.Text = TWarehouses09(9) & " : "
        Label15.Text = TWarehouses09(10) & " : "
        Label10.Text = TWarehouses09(11) & " : "
        Label13.Text = TWarehouses09(12) & " : "
        Label12.Text = TWarehouses09(13) & " : "
        Label5.Text = TWarehouses09(14) & " : "
        SFQty.ToolTipText = TWarehouses09(15)
        SumIn1.ToolTipText = TWarehouses09(16)
        SumIn2.ToolTipText = TWarehouses09(17)
        SumOut.ToolTipText = TWarehouses09(18)
        SumIn3.ToolTipText = TWarehouses09(19)
        Profit.ToolTipText = TWarehouses09(20)
        GroupBox1.Text = " " & LCommand(24) & " "
        '*************** 
        'ToolStrip1
        '*************** 
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(114)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
        '*****************************
    End Sub
    ''' <summary>
    ''' Doubles single quotes so typed text stays inside a SQL string literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into SS, starting with the date range and adding one AND term
    ''' per active filter. DatabaseType 1 wraps dates and booleans in # and True/False, other types
    ''' quote them as strings. Because On Error Resume Next is set, an error mid-way leaves SS
    ''' holding only the terms built so far.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)

        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without permission 34, rows flagged SP are excluded; for string-quoted databases the
        ' Boolean concatenates as the text False.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = '" & False & "'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If
        ' With no Filter_Parts(7) fragment and no permission 17, rows are limited to the user's
        ' own part name or a blank one; with a fragment, it is appended as given.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            SS = SS & Filter_Parts(7)
        End If

        If Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = '" & True & "'"
            End If
        End If
        ' Only unchecked entries add a term, so each unchecked invoice type is excluded. With
        ' every item checked, no type restriction is added. With three items and the second
        ' unchecked, exactly one <> term is added.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(CStr(List1.Items.Item(i))) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(CStr(List2.Items.Item(i))) & "'"
            End If
        Next
        ' Empty search boxes give Like '%%', which matches every non-null value. The CodeInv term
        ' keeps codes up to 10, 11 to 22 except 19, and 38 to 39, so 19 and 25 are both dropped.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%' OR [Note] Like '%" & Sql_Text(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        ' The product-code range is open-ended on whichever side is blank and compares G_Code as
        ' text; both blank adds nothing.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then
            SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        End If
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        End If
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        End If
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        End If
        ' Index 0 of SSend means any status; index k maps to G_NumCode k-1, so index 3 filters on
        ' G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If
        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If

        ' Replace_Sql runs only after the whole clause is built, and only for databases other than
        ' type 1.
        If DatabaseType <> 1 Then
            SS = Replace_Sql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Resets the five column lists to one placeholder entry each, lets Read_Records append the
    ''' column definitions for record set 158, then hides columns by setting their width to 0.
    ''' </summary>
    Private Sub Get_Fields()

        On Error Resume Next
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
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 158)
        For n As Integer = 0 To Field_List.Items.Count - 1
            ' Cost and profit columns are hidden without permission 17, and SumOut without
            ' permission 18, matching the visibility of the total labels set in S_Enabled.
            If Users_CheckL(17) = False And Field_List.Items(n) = "SFQty" Then
                Width_List.Items.Item(n) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn1" Then
                Width_List.Items.Item(n) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn2" Then
                Width_List.Items.Item(n) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn3" Then
                Width_List.Items.Item(n) = 0
            End If
            If Users_CheckL(18) = False And Field_List.Items(n) = "SumOut" Then
                Width_List.Items.Item(n) = 0
            End If
            If Users_CheckL(17) = False And Field_List.Items(n) = "Sprofit" Then
                Width_List.Items.Item(n) = 0
            End If
            ' When Label8 is unchecked, rows are grouped by SGroup alone, so the Stock column is
            ' hidden.
            If Label8.Checked = False And Field_List.Items(n) = "Stock" Then
                Width_List.Items.Item(n) = 0
            End If
        Next

    End Sub
    ''' <summary>
    ''' Loads the strings before C_Labels reads them, then the column layout, then sizes the form to
    ''' the main window with a 20-pixel margin. For example, a 1200-wide toolstrip gives a 1160-wide
    ''' form at Left 20.
    ''' </summary>
    Private Sub Auto_Size()
        '*******************
        On Error Resume Next
        Call Read_TWarehouses(9)
        Call C_Labels()
        Call Get_Fields()
        With Me
            .Top = 20
            .Left = 20
            .Width = FrmMain.ToolStrip1.Width - 40
            .Height = FrmMain.Height - 40
        End With
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits the subtotal bar evenly across the six total labels; at a SubTotal width of 900
        ' each gets 150.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        Profit.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' With rows present, print, export and report follow permission 162 and P11 follows 161. P08
    ''' is assigned after the If, so it follows Users_CheckL(0) whatever the row count. Grid copying
    ''' is allowed only when printing is.
    ''' </summary>
    Private Sub S_Enabled()

        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P12.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
        Else
            P06.Enabled = False
            P12.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        Profit.Visible = Users_CheckL(17)
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Unbinds the grid before rebuilding so the old table is not displayed while the new query
    ''' runs. It then queries the grouped rows, applies the column layout, and fills the six totals.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        If Label8.Checked = False Then
            S2 = " Group By [SGroup]"
            S3 = " Order By [SGroup]"
            ' Under Group By [SGroup] alone, [Stock] must be aggregated, so the select list is
            ' rewritten to Max([Stock]). The replacement is case-sensitive and covers every
            ' occurrence.
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS [Stock] , ", 1, -1, vbBinaryCompare)
        Else
            S2 = " Group By [SGroup], [Stock]"
            S3 = " Order By [SGroup], [Stock]"
        End If
        ' Count(*) AS XX counts source rows per group. The query order is columns, source view,
        ' WHERE, dialog filter, Group By, then HAVING; Order By (S3) is added only for the grid
        ' query.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 & TSHaving
        Call Read_To_DataSet(S1 & S3, "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")

        Call S_Enabled()
        ' Layout is applied after binding because it works on the columns the new DataSource
        ' created.
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then

            ' The totals wrap the grouped query, without its Order By, as a derived table, so
            ' HAVING and grouping limit the sums exactly as they limit the grid.
            Dim ST As String = Replace_Format(S1)
            Call Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" & ST & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Each sum goes through Val on its text, so a null sum yields 0, then it is
                ' rounded to Users_Digits and formatted with Users_Format.
                SFQty.Text = TWarehouses09(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSFQty").ToString), Users_Digits), Users_Format)
                SumIn1.Text = TWarehouses09(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn1").ToString), Users_Digits), Users_Format)
                SumIn2.Text = TWarehouses09(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn2").ToString), Users_Digits), Users_Format)
                SumOut.Text = TWarehouses09(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumOut").ToString), Users_Digits), Users_Format)
                SumIn3.Text = TWarehouses09(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn3").ToString), Users_Digits), Users_Format)
                Profit.Text = TWarehouses09(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSprofit").ToString), Users_Digits), Users_Format)
            Else
                SFQty.Text = TWarehouses09(15) & " : " & 0
                SumIn1.Text = TWarehouses09(16) & " : " & 0
                SumIn2.Text = TWarehouses09(17) & " : " & 0
                SumOut.Text = TWarehouses09(18) & " : " & 0
                SumIn3.Text = TWarehouses09(19) & " : " & 0
                Profit.Text = TWarehouses09(20) & " : " & 0
            End If
            ' The summed row is removed once shown, while the SProducts table stays bound to DG.
            DS.Tables("Stock_F_G").Clear()

        Else

            ' With no grid rows, the totals query is skipped and each label shows 0.
            SFQty.Text = TWarehouses09(15) & " : " & 0
            SumIn1.Text = TWarehouses09(16) & " : " & 0
            SumIn2.Text = TWarehouses09(17) & " : " & 0
            SumOut.Text = TWarehouses09(18) & " : " & 0
            SumIn3.Text = TWarehouses09(19) & " : " & 0
            Profit.Text = TWarehouses09(20) & " : " & 0

        End If

        '******************
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        '**********************
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Esc closes the form; F5 refreshes with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False until every combo and list is filled, then one refresh runs. Get_Dates
    ''' receives 1 here and 0 in P07_Click.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Call Auto_Size()
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Call Read_Stock(SStock)
        Call Read_SGroup(SGroup)
        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Read_Text(Mensure, "Stock_G", "Mensure")
        Call Read_Text(SColor, "Stock_G", "Color")
        Call Add_List1(List1, List2, ArNoInv, 2)
        Call Read_ProductStatus(SSend, True)
        TSHaving = ""
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        '********************
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Record set 158 tells the filter dialog which layout to use, and PassGo reports
        ' acceptance. Mid from position 6 drops the first five characters of SHaving, so " And
        ' X>0" becomes " HAVING X>0".
        T_NumRec = 158
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        ' Header and Footer are shared values read by the printer class; the footer repeats the
        ' six total labels.
        Header = TWarehouses09(23) & " - " & TWarehouses09(21) & " " & FDate.Value & " " & TWarehouses09(22) & " " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        Call ClassPrinterE.Print_DataGridView(DG)

    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range through Get_Dates with mode 0, then refreshes.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' Column setup for record set 158; on acceptance the layout lists are rebuilt before the
        ' grid is requeried.
        T_NumRec = 158
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' The export dialog receives the grid itself and reads its data from there.
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens the detail form for the product group in column 2 of the current row, with color and
    ''' unit filters cleared. Users_Check(10) selects a modeless window over a modal one.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click

        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim D As New FrmBAE45
            DG.Focus()
            tColor = ""
            tMensure = ""
            tGroup = DG(2, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then D.Show(Me) Else D.ShowDialog(Me)
        End If

    End Sub
    ''' <summary>
    ''' The dates reach the report through the shared F_Date and T_Date; report 245 reads from DS.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        '*******************
        F_Date = FDate.Value
        T_Date = TDate.Value
        Call ClassReportE.Print_Crystal(DS, 245, True)
    End Sub
    ''' <summary>
    ''' Toggling this changes both the grouping and the Stock column width, so the fields are
    ''' reloaded before the refresh.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged
        '******************
        If Is_SP = True Then Call Get_Fields() : Call Flex_Ref()
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        '*********************
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler serves all six filter combos; the Is_SP check skips refreshes while Me_Load
    ''' fills them.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        '*********************
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter refreshes from any of these controls; this handler has no Is_SP check.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, Mensure.KeyDown, SStock.KeyDown, SGroup.KeyDown, SColor.KeyDown, FDate.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        '******************
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 with permission 1 opens a lookup seeded with the typed name and copies column 2 of the
    ''' chosen row back. A missing current row is skipped by On Error Resume Next. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        '**************************
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then

            Dim FC As New FrmALE01
            tName = SCode.Text
            tCode = ""
            i = FC.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SCode.Text = FC.DG(2, FC.DG.CurrentRow.Index).Value
            End If
            FC.Dispose()

        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        '***************************
        On Error Resume Next
        ' Same pattern as SCode, gated by employee permission 71 and using a different lookup
        ' form.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then

            Dim FC As New FrmALE04
            tName = CCode.Text
            tCode = ""
            i = FC.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                CCode.Text = FC.DG(2, FC.DG.CurrentRow.Index).Value
            End If
            FC.Dispose()

        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The lookup is seeded with the typed code and returns column 1 of the chosen row, the code,
    ''' as the lower bound.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        '*****************************
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then

            Dim FC As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = FC.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                F_Code.Text = FC.DG(1, FC.DG.CurrentRow.Index).Value
            End If
            FC.Dispose()

        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Mirror of F_Code_KeyDown for the upper bound of the code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        '****************************
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then

            Dim FC As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = FC.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                T_Code.Text = FC.DG(1, FC.DG.CurrentRow.Index).Value
            End If
            FC.Dispose()

        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Same lookup as the code fields, but seeded by name and returning column 2 of the chosen row.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        '****************************
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then

            Dim FC As New FrmBLE1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = FC.ShowDialog(Me)
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                BName.Text = FC.DG(2, FC.DG.CurrentRow.Index).Value
            End If
            FC.Dispose()

        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' A Shift+left click replaces List1 with the list returned by Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                Me.List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
