''' <summary>
''' Shows a grouped stock summary and keeps it in step with the filter controls on the form.
''' Reading_Record turns the control values into a WHERE clause. Flex_Ref runs that clause against
''' Stock_F_G, grouped by SGroup (and by Stock when Label8 is checked), binds the result to DG and
''' then runs a second query that sums the cost and profit columns into the footer labels.
''' Get_Fields loads the column list, captions and widths that STable and Flex_Size_Caption use.
''' Is_SP stays False while Me_Load fills the combo boxes, so change events cannot trigger a refresh
''' until the controls are ready.
''' </summary>
Public Class FrmBAA48
    Private i As Integer = 0
    Private DS As New DataSet
    Private ArNoInv As New ComboBox
    Dim Is_SP As Boolean = False
    Private Width_List As New ListBox, Field_List As New ListBox
    Private Serial_List As New ListBox, Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    Private S1 As String, S2 As String, S3 As String
    Private TSHaving As String, TSFilter As String
    Private SWhere As String, STable As String
    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a quoted SQL literal; for example a'b
    ''' becomes a''b.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    Private Sub C_Labels()
        ' Every caption and tooltip comes from the TWarehouses09 and LCommand arrays, so the
        ' displayed wording follows whatever language those arrays were loaded with.
        SetDoubleBuffered(DG)
        Text = TWarehouses09(23) & " ..."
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
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(114)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Writes the full WHERE clause into SS, which Flex_Ref passes as the shared SWhere field. Each
    ''' filter control either adds an "And" condition or leaves SS unchanged.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 gets #-delimited date literals and bare True/False. Every other type gets
        ' quoted strings, which Replace_Sql then rewrites at the end of this method.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without permission 34, rows with SP set are always excluded.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If
        ' Without permission 17, rows are limited to the user's own part name or rows with an
        ' empty TPayE. If Filter_Parts(7) is set, that fragment is appended instead.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked invoice type in List1 (NoInv) or List2 (NoInvE) adds an exclusion, so
        ' checking every item in a list adds no condition for it.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SS = SS & " And [NoInv] <> '" & List1.Items.Item(i) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                SS = SS & " And [NoInvE] <> '" & List2.Items.Item(i) & "'"
            End If
        Next
        ' Empty text boxes still produce Like '%%', which matches any non-null value. The CodeInv
        ' condition keeps 1–10, 11–22 except 19, and 38–39; for example 19 and 25 are dropped and
        ' 39 is kept.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) &
                    "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) &
                    "%') And ([Code] Like '%" & Sql_Text(SCode.Text) &
                    "%' OR [Name] Like '%" & Sql_Text(SCode.Text) &
                    "%') And (CCode Like '%" & Sql_Text(CCode.Text) &
                    "%' OR Customer Like '%" & Sql_Text(CCode.Text) &
                    "%' OR [Note] Like '%" & Sql_Text(CCode.Text) &
                    "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) &
                    "%') And [G_Name] Like '%" & Sql_Text(BName.Text) &
                    "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or " &
                    "([CodeInv] >= 38 And [CodeInv] <= 39))"
        ' F_Code and T_Code form an open or closed range. For example, F_Code "A100" with an empty
        ' T_Code gives only G_Code >= 'A100'.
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
        ' Index 0 of SSend means no status filter. Any other index maps to a code one lower, so
        ' index 3 filters on G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If
        If Not Is_SP Then SS = SS & " And [Number] = 0"
        If DatabaseType <> 1 Then
            SS = Replace_Sql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the five parallel lists, which must stay index-aligned, because Flex_Size_Caption
    ''' reads them together by position.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        ' Each list is seeded with one placeholder entry (serial 0, width 0, empty field and
        ' captions) before Read_Records appends the entries for record 58.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 58)

        ' A width of 0 hides a cost or profit column from a user without permission 17 (18 for
        ' SumOut). Stock is hidden when Label8 is unchecked, because the rows are then not split
        ' by stock.
        For i = 0 To Field_List.Items.Count - 1
            If Not Users_CheckL(17) And Field_List.Items.Item(i) = "SFQty" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items.Item(i) = "SumIn1" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items.Item(i) = "SumIn2" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items.Item(i) = "SumIn3" Then Width_List.Items(i) = 0
            If Not Users_CheckL(18) And Field_List.Items.Item(i) = "SumOut" Then Width_List.Items(i) = 0
            If Not Users_CheckL(17) And Field_List.Items.Item(i) = "Sprofit" Then Width_List.Items(i) = 0
            If Not Label8.Checked And Field_List.Items.Item(i) = "Stock" Then Width_List.Items(i) = 0
        Next
    End Sub
    ''' <summary>
    ''' Runs once on load: it loads the text arrays, applies the captions and field lists, then
    ''' sizes the form against FrmMain with a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(9)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Divides SubTotal evenly among the six total labels; for example, a SubTotal 900 pixels
        ' wide gives each label 150.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        Profit.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Runs after every refresh. Print, export and report (P06, P09, P12) need permission 162 and
    ''' the details command P11 needs permission 161, but only while DG has rows.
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
        ' Set after the branch, so P08 depends only on Users_CheckL(0), whatever the row count.
        P08.Enabled = Users_CheckL(0)

        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        Profit.Visible = Users_CheckL(17)
        ' Copying from the grid to the clipboard is allowed only when printing is, so both follow
        ' permission 162.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid and the footer totals. It does nothing until Me_Load has set Is_SP, which
    ''' stops the combo box events fired during loading from querying early.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        ' Detaches the grid from DS before the SProducts table is refilled, so the grid is not
        ' bound to a table while it is being rewritten.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' With Label8 unchecked, rows are grouped by SGroup only, so Stock must be wrapped in Max
        ' to stay a valid column in a grouped query. The replacement changes STable itself, not a
        ' copy.
        If Not Label8.Checked Then
            S2 = " Group By [SGroup]"
            S3 = " Order By [SGroup]"
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS [Stock] , ", 1, -1, CompareMethod.Binary)
        Else
            S2 = " Group By [SGroup], [Stock]"
            S3 = " Order By [SGroup], [Stock]"
        End If
        ' XX holds the number of source rows in each group. TSFilter adds extra WHERE conditions
        ' from FrmFilterA and TSHaving adds a HAVING clause after GROUP BY. S3 is kept apart so
        ' the totals query below can reuse S1 without an ORDER BY.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 & TSHaving

        Read_To_DataSet(S1 & S3, "SProducts", DS)

        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' The sums are queried only when the grid has rows; otherwise every footer label is set to
        ' 0 directly.
        If DG.RowCount > 0 Then
            Dim SReplace1 As String = Replace_Format(S1)
            ' Wraps the grouped query in a derived table, so the totals add up exactly the rows
            ' the grid shows, including any HAVING filter.
            Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS" &
                " SSprofit From (" & SReplace1 & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' A null sum becomes an empty string, which Val reads as 0. Values are rounded to
                ' Users_Digits before formatting; for example, 1234.567 with 2 digits becomes
                ' 1234.57.
                SFQty.Text = TWarehouses09(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSFQty").ToString), Users_Digits), Users_Format)
                SumIn1.Text = TWarehouses09(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn1").ToString), Users_Digits), Users_Format)
                SumIn2.Text = TWarehouses09(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn2").ToString), Users_Digits), Users_Format)
                SumOut.Text = TWarehouses09(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumOut").ToString), Users_Digits), Users_Format)
                SumIn3.Text = TWarehouses09(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn3").ToString), Users_Digits), Users_Format)
                Profit.Text = TWarehouses09(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSprofit").ToString), Users_Digits), Users_Format)
            Else
                SFQty.Text = TWarehouses09(15) & " : 0"
                SumIn1.Text = TWarehouses09(16) & " : 0"
                SumIn2.Text = TWarehouses09(17) & " : 0"
                SumOut.Text = TWarehouses09(18) & " : 0"
                SumIn3.Text = TWarehouses09(19) & " : 0"
                Profit.Text = TWarehouses09(20) & " : 0"
            End If
            ' Empties the temporary totals table, so only SProducts holds data in DS when the
            ' report in P12_Click reads it.
            DS.Tables("Stock_F_G").Clear()
        Else
            SFQty.Text = TWarehouses09(15) & " : 0"
            SumIn1.Text = TWarehouses09(16) & " : 0"
            SumIn2.Text = TWarehouses09(17) & " : 0"
            SumOut.Text = TWarehouses09(18) & " : 0"
            SumIn3.Text = TWarehouses09(19) & " : 0"
            Profit.Text = TWarehouses09(20) & " : 0"
        End If
        ' On Error Resume Next keeps execution going after a failed step, so this line still
        ' restores the cursor.
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the grid styles again on every cell format, giving light green rows that alternate with
    ''' white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Loading order matters: Is_SP stays False while the dates, combo boxes and invoice lists
        ' are filled, and only then is one refresh run.
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color")
        Add_List1(List1, List2, ArNoInv, 2)
        Read_ProductStatus(SSend, True)

        TSHaving = ""
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Opens the shared filter dialog for record 58. When PassGo reports acceptance, the returned
    ''' filter and having fragments are stored for Flex_Ref.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 58
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then
                ' Drops the first five characters of SHaving, so a fragment that starts with a
                ' five-character " And " connector becomes a valid HAVING clause.
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are shared values that the printer class reads when it prints DG. The
        ' footer repeats the six totals shown on the form.
        Header = TWarehouses09(23) & " - " & TWarehouses09(21) & " " & FDate.Value & " " & TWarehouses09(22) & " " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Sets the date range again through Get_Dates, using mode 0 rather than the 1 used on
        ' load, and then reloads the grid.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' FrmFixedA edits the column settings for record 58. Get_Fields must run before Flex_Ref so
    ''' the new widths and captions are in place.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 58
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens FrmBAA45 for the group in column 2 of the current row, with colour and measure
    ''' cleared. Permission 10 decides whether the form opens modeless or as a modal dialog.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim ShowFDetA As New FrmBAA45
            DG.Focus()
            tColor = ""
            tMensure = ""
            tGroup = DG.Item(2, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                ShowFDetA.Show(Me)
            Else
                ShowFDetA.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The report takes its date range from the shared F_Date and T_Date and its data from the
        ' SProducts table in DS.
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportA.Print_Crystal(DS, 45, True)
    End Sub
    ''' <summary>
    ''' Toggling the stock split changes both the hidden Stock column and the grouping, so the
    ''' fields are reloaded before the query runs.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged
        If Is_SP Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler serves all six combo boxes, so any change in selection refreshes the grid once
    ''' loading is finished.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged,
        SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged,
        SSend.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter runs a refresh without checking Is_SP, but Flex_Ref itself returns while Is_SP is
    ''' False.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles FDate.KeyDown,
        TDate.KeyDown, NumInv.KeyDown, TPayE.KeyDown, SGroup.KeyDown, SColor.KeyDown, Mensure.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 opens the product picker, seeded with the current text, when permission 1 is granted.
    ''' Enter refreshes the grid.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim ShowProductsA As New FrmALA01
            tName = SCode.Text
            tCode = ""
            i = ShowProductsA.ShowDialog(Me)
            ' ShowDialog returns a DialogResult, where 1 is OK and 6 is Yes. Either one copies
            ' column 2 of the picker's current row into SCode.
            If i = 1 Or i = 6 Then
                SCode.Text = ShowProductsA.DG.Item(2, ShowProductsA.DG.CurrentRow.Index).Value
            End If
            ShowProductsA.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' The customer picker works the same way as the product picker, but it is gated by
        ' Users_EmpChk(71).
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim ShowCustomerA As New FrmALA04
            tName = CCode.Text
            tCode = ""
            i = ShowCustomerA.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = ShowCustomerA.DG.Item(2, ShowCustomerA.DG.CurrentRow.Index).Value
            End If
            ShowCustomerA.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' Unlike BName_KeyDown, this picker copies column 1 of the chosen row into the field,
        ' where BName takes column 2.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim ShowStockA As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = ShowStockA.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = ShowStockA.DG.Item(1, ShowStockA.DG.CurrentRow.Index).Value
            End If
            ShowStockA.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim ShowStockA As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = ShowStockA.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = ShowStockA.DG.Item(1, ShowStockA.DG.CurrentRow.Index).Value
            End If
            ShowStockA.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim ShowStockA As New FrmBLA1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = ShowStockA.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                BName.Text = ShowStockA.DG.Item(2, ShowStockA.DG.CurrentRow.Index).Value
            End If
            ShowStockA.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Shift with a left click replaces List1 with the list returned by Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If ModifierKeys And Keys.Shift Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
