''' <summary>
''' Shows a grouped summary of stock movement rows from Stock_F_G over a date range, with a count
''' and six footer totals for each group. Me_Load keeps Is_SP False while it fills the filter
''' controls, then sets it True and calls Flex_Ref once. After that, filter changes, Enter, F5 and
''' several toolbar buttons call Flex_Ref again. Flex_Ref gets its WHERE text from Reading_Record.
''' It then rewrites the STable column list and the GROUP BY/ORDER BY text according to four
''' grouping checkboxes, using the SG_NumCode expression that Get_Fields builds. It binds the result
''' to the grid and sums that same result for the footer labels. Grid and toolbar handlers read the
''' code in column 3 of the current row to open detail forms.
''' </summary>
Public Class FrmBAA4A
    ''' <summary>
    ''' Shared counter for the loops in Reading_Record and Get_Fields, and holder for dialog results
    ''' in the F4 handlers, so any of these calls overwrites it.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Holds the SProducts table bound to the grid, the Stock_F_G totals table and the Stock_A UUID
    ''' lookup table; Me_FormClosing clears it.
    ''' </summary>
    Dim DS As New DataSet
    Public ArNoInv As New ComboBox
    ''' <summary>
    ''' Stays False while Me_Load fills the controls, so the change handlers and Flex_Ref return
    ''' early instead of querying on every combo fill.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Width_List, Field_List, Serial_List and the two caption lists are parallel: the same index
    ''' describes one column, index 0 is the placeholder that Get_Fields adds, and a width of 0
    ''' hides the column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter comes from FrmFilterA, SWhere from Reading_Record, S1 is the grouped query without
    ''' ORDER BY, S2 and S3 are the GROUP BY and ORDER BY texts, and TSHaving is extra HAVING text.
    ''' </summary>
    Dim TSFilter, SWhere, STable, S1, S2, S3, SG_NumCode, TSHaving As String
    ''' <summary>
    ''' Sets captions and tooltips from the TWarehouses09 and LCommand text arrays; Auto_Size calls
    ''' it right after Read_TWarehouses(9).
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG)
        Me.Text = TWarehouses09(25) & " ..."
        Label3.Text = TWarehouses09(1) & " : "
        Label4.Text = TWarehouses09(2) & " : "

        Label14.Text = TWarehouses09(3) & " : "    'كود المجموعه
        Label6.Text = TWarehouses09(4) & " : "     'اسم المجموعه
        Label1.Text = TWarehouses09(5) & " : "     'مجموعة الفواتير
        Label11.Text = TWarehouses09(6) & " : "    'كود الصنف,العميل او المورد
        Label9.Text = TWarehouses09(7) & " : "     'رقم الفاتورة

        ' Label8, Label7, Label15 and Label12 are checkboxes without a colon; they switch grouping
        ' by Stock, Mensure, Color and G_NumCode in Flex_Ref and Get_Fields.
        Label8.Text = TWarehouses09(8)
        Label7.Text = TWarehouses09(9)
        Label15.Text = TWarehouses09(10)
        Label10.Text = TWarehouses09(11) & " : "  'اللون
        Label13.Text = TWarehouses09(12) & " : "  'المخزن
        Label12.Text = TWarehouses09(13)
        Label5.Text = TWarehouses09(14) & " : "  'بواسطة

        Label05.Text = TWarehouses09(27) & " : "

        ' Tooltips only; Flex_Ref sets the Text of these six total labels after each query.
        SFQty.ToolTipText = TWarehouses09(15)
        SumIn1.ToolTipText = TWarehouses09(16)    'رصيد أول
        SumIn2.ToolTipText = TWarehouses09(17)    'وارد
        SumOut.ToolTipText = TWarehouses09(18)    'منصرف
        SumIn3.ToolTipText = TWarehouses09(19)    'رصيد آخر
        Profit.ToolTipText = TWarehouses09(20)    'ربح الخامات

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)

        P04.Text = LCommand(82)
        P04.ToolTipText = LCommand(83)

        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)

        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)

        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)

        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)

        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(42)

        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)

    End Sub
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
    ''' becomes O''Neil; concatenating with "" turns Nothing into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Replace("" & Value, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the WHERE text into SS by reference, from the date pickers, the user's rights and
    ''' each filter control. Date bounds are inclusive. Access (DatabaseType 1) gets #date# and bare
    ''' True/False, and other databases get quoted values.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without right 34, only rows whose SP is false are kept.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        'login as partName
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            SS = SS & Filter_Parts(7)
        End If
        'login as partName
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked invoice type adds one exclusion, and a fully checked list adds none; e.g.
        ' three items with only the second unchecked add a single [NoInv] <> clause.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(List1.Items(i)) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(List2.Items(i)) & "'"
            End If
        Next
        ' An empty text box gives Like '%%', which matches any non-null value, so it only drops
        ' rows where every column in that group is Null. The last clause keeps CodeInv up to 10,
        ' 11 to 22 except 19, and 38 to 39; e.g. 19 and 25 are dropped.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%')" & _
                  " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%')" & _
                  " And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%' OR [Note] Like '%" & Sql_Text(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) & "%')" & _
                  " And [G_Name] Like '%" & Sql_Text(BName.Text) & "%'" & _
                  " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        ' Each bound is optional and compared as text; e.g. F_Code "100" with an empty T_Code adds
        ' only G_Code >= '100'. Trim decides which case applies, but the untrimmed text is what
        ' goes into the query.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"

        ' Index 0 means no status filter, and index n filters status n-1; e.g. index 3 adds
        ' G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If

        If Is_SP = False Then SS = SS & " And [Number] = 0"
        ' Replace_Sql runs only for non-Access databases, after every clause has been appended.
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Reloads the column layout for table number 60 into the parallel lists, then zeroes widths
    ''' for columns the user may not see or that are not grouped. It rebuilds SG_NumCode, which
    ''' Flex_Ref splices into STable.
    ''' </summary>
    Private Sub Get_Fields()
        'On Error Resume Next
        Serial_List.Items.Clear()
        ' Each list gets its index-0 placeholder before Read_Records adds entries, which keeps all
        ' five lists aligned.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 60)

        'Login_as_SP
        For i = 0 To Field_List.Items.Count - 1
            ' These hidden columns match S_Enabled, which hides the matching footer totals under
            ' the same rights, 17 or 18 for SumOut.
            If Users_CheckL(17) = False And Field_List.Items(i) = "SFQty" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn1" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn2" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "SumIn3" Then Width_List.Items(i) = 0
            If Users_CheckL(18) = False And Field_List.Items(i) = "SumOut" Then Width_List.Items(i) = 0
            If Users_CheckL(17) = False And Field_List.Items(i) = "Sprofit" Then Width_List.Items(i) = 0

            ' A column that is not grouped is collapsed with Max in Flex_Ref, so it is hidden here
            ' as well.
            If Label8.Checked = False And Field_List.Items(i) = "Stock" Then Width_List.Items(i) = 0
            If Label7.Checked = False And Field_List.Items(i) = "Mensure" Then Width_List.Items(i) = 0
            If Label15.Checked = False And Field_List.Items(i) = "Color" Then Width_List.Items(i) = 0
            If Label12.Checked = False And Field_List.Items(i) = "G_NumCode" Then Width_List.Items(i) = 0

        Next

        ' Maps status 0 to 3 to ProductStatus1(0..3) and any other value to ProductStatus1(4), as
        ' nested IIf for Access or CASE otherwise. Flex_Ref finds its earlier splices by this
        ' exact text.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', " &
                  "IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', " &
                  "IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', " &
                  "IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "'))))"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) &
                "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END"
        End If

    End Sub
    ''' <summary>
    ''' Order matters: the text arrays are loaded before C_Labels uses them, and Get_Fields runs
    ''' before the first Flex_Ref that Me_Load makes.
    ''' </summary>
    Private Sub Auto_Size()
        'On Error Resume Next
        Read_TWarehouses(9)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Splits the SubTotal width evenly among the six total labels; e.g. 600 pixels gives 100
        ' each.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        Profit.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Buttons that act on the current row follow their rights only while the grid has rows; P08 is
    ''' set from right 0 after the branch, so it does not depend on the row count.
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(162)
        Else
            P04.Enabled = False
            P06.Enabled = False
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

        ' Copying grid cells to the clipboard is allowed only when printing (P06) is enabled.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Runs the grouped query and fills the grid and footer totals; it does nothing until Is_SP is
    ''' True.
    ''' </summary>
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' Unbinds the grid before the SProducts table is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)
        ' When Stock is not grouped, it stays in the select list as Max([Stock]). The replace
        ' needs the exact text "[Stock], " in STable, e.g. "[Stock], [Qty]" becomes "Max([Stock])
        ' AS [Stock] , [Qty]". STable keeps these rewrites between calls.
        If Label8.Checked = False Then
            S2 = " Group By [SGroup], [G_Code], [Type]"
            S3 = " Order By [SGroup], [G_Code], [Type]"
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS [Stock] , ")
        Else
            S2 = " Group By [SGroup], [G_Code], [Type], [Stock]"
            S3 = " Order By [SGroup], [G_Code], [Type], [Stock]"
        End If
        If Label7.Checked = False Then
            STable = Replace(STable, "[Mensure], ", "Max([Mensure]) AS [Mensure] , ")
        Else
            S2 = S2 & ", [Mensure]"
            S3 = S3 & ", [Mensure]"
        End If

        If Label15.Checked = False Then
            STable = Replace(STable, "[Color], ", "Max([Color]) AS [Color] , ")
        Else
            S2 = S2 & ", [Color]"
            S3 = S3 & ", [Color]"
        End If

        ' Undoes any earlier G_NumCode splice, bare or inside Max, back to plain G_NumCode so the
        ' next step starts from one known form. Without this, each refresh would wrap the
        ' expression again.
        STable = Replace(STable, SG_NumCode & " AS G_NumCode", "G_NumCode")
        STable = Replace(STable, "Max(" & SG_NumCode & ") AS G_NumCode", "G_NumCode")

        ' When status is not grouped, it is shown as Max of the status text; when it is grouped,
        ' the expression goes into GROUP BY and ORDER BY and is aliased G_NumCode.
        If Label12.Checked = False Then
            STable = Replace(STable, "G_NumCode", "Max(" & SG_NumCode & ") AS G_NumCode")
        Else
            S2 = S2 & ", " & SG_NumCode
            S3 = S3 & ", " & SG_NumCode
            STable = Replace(STable, "G_NumCode", SG_NumCode & " AS G_NumCode")
        End If

        ' This is built on each refresh from Text1, followed by any Having text from P02. Val
        ' gives 0 for empty or non-numeric text, which becomes Count([Number])
        ' <= 0.
        Dim THaving As String = " Having Count([Number]) <= " & Val(Text1.Text) & TSHaving

        ' S1 has no ORDER BY so it can later be nested as a subquery for the totals; XX is the row
        ' count of each group.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 & THaving

        Call Read_To_DataSet(S1 & S3, "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        Call S_Enabled()
        ' Captions and widths are applied after binding, because the grid columns exist only once
        ' DataSource is set.
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' The totals query sums the six columns over the grouped result S1 (after
            ' Replace_Format), so the totals follow the same filters and HAVING text as the grid.
            Dim SS As String = Replace_Format(S1)
            Call Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, " & _
                "Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" & SS & ") AS STable",
               "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' A Null sum gives an empty string, and Val turns it into 0; each value is rounded
                ' to Users_Digits before Users_Format is applied.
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
            ' Empties the totals table once the labels have been filled from it.
            DS.Tables("Stock_F_G").Clear()
        Else
            SFQty.Text = TWarehouses09(15) & " : 0"
            SumIn1.Text = TWarehouses09(16) & " : 0"
            SumIn2.Text = TWarehouses09(17) & " : 0"
            SumOut.Text = TWarehouses09(18) & " : 0"
            SumIn3.Text = TWarehouses09(19) & " : 0"
            Profit.Text = TWarehouses09(20) & " : 0"
        End If

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs on each cell format and sets violet rows alternating with white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is set False first so the change handlers fired while the combos fill return at once;
    ''' the single Flex_Ref at the end loads the grid.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : TSFilter = ""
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
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec is set to 60 before the filter dialog opens; SHaving and SFilter are read only when
    ''' the dialog sets PassGo.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 60
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then
                TSHaving = SHaving
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Uses the code in column 3 to find the item's UUID in Stock_A and opens FrmBNA1 through
    ''' T_UUID, modeless with right 10 and modal otherwise. DG_KeyDown and DG_CellDoubleClick repeat
    ''' these steps.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        'On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False : New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim F As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing; the footer repeats the six current total labels.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses09(25) & " - " & TWarehouses09(21) & " " & Me.FDate.Value & " " & TWarehouses09(22) & " " & Me.TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Passes False where Me_Load passes 1 when it reloads the date range, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", False)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the layout dialog accepts, Get_Fields must run before Flex_Ref so the new widths and
    ''' captions are used.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 60
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Passes the code in column 3 through tCode and clears tColor and tGroup before opening
    ''' FrmBAA44.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        'On Error Resume Next
        If DG.RowCount > 0 Then
            Dim F As New FrmBAA44
            DG.Focus()
            tColor = ""
            tGroup = ""
            tCode = DG.Item(3, DG.CurrentRow.Index).Value
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' F_Date and T_Date are set from the pickers before the report prints from DS.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        Call ClassReportA.Print_Crystal(DS, 51, True)
    End Sub
    ''' <summary>
    ''' One handler for all four grouping checkboxes; Get_Fields runs first because the hidden
    ''' columns depend on these boxes.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged, Label7.CheckedChanged,
                                                                                Label15.CheckedChanged, Label12.CheckedChanged
        If Is_SP = False Then Exit Sub
        Call Get_Fields()
        Flex_Ref()
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged,
                                            Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, SStock.SelectedIndexChanged,
                                            TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter refreshes from any of these boxes; this handler has no Is_SP guard, but Flex_Ref
    ''' checks it itself.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown,
                                                                            TPayE.KeyDown, Mensure.KeyDown, SColor.KeyDown,
                                                                            SGroup.KeyDown, SStock.KeyDown, Text1.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = False Then Exit Sub
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' With right 1, F4 opens a picker seeded with the typed text as a name and copies column 2 of
    ''' the chosen row; the result is accepted on Yes or OK.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim F As New FrmALA01
            tName = SCode.Text : tCode = ""
            i = F.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then SCode.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same picker pattern, but gated by Users_EmpChk(71) instead of a Users_CheckL right.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim F As New FrmALA04
            tName = CCode.Text : tCode = ""
            i = F.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then CCode.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F_Code and T_Code take column 1 of the picked row, while BName takes column 2.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLA1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = F.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then F_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLA1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = F.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then T_Code.Text = F.DG.Item(1, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim F As New FrmBLA1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = F.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then BName.Text = F.DG.Item(2, F.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Marks the key as handled, so the grid does not run its own Enter handling before the current
    ''' row is read.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(3) = False : New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim F As New FrmBNA1
                T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(3) = False : New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim F As New FrmBNA1
                T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    ''' <summary>
    ''' A Shift+left click replaces List1 with the result of Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
