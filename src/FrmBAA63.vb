''' <summary>
''' Shows a grid of stock movement lines from Stock_F_G joined to Stock_A, grouped by item, with
''' totals for quantity, amounts and a return percentage. Me_Load fills the filter controls while
''' Is_SP is False, then sets it True and calls Flex_Ref once. From then on, any filter change,
''' checkbox toggle, F5 or Enter reruns Flex_Ref. Flex_Ref gets its WHERE clause from Reading_Record
''' and adjusts the STable column list and the GROUP BY / ORDER BY text to match the four grouping
''' checkboxes. Get_Fields must run before Flex_Ref because it builds the SQL expressions
''' (SG_NumCode, Type1-Type3) in the current database dialect and the column widths that Flex_Ref
''' uses.
''' </summary>
Public Class FrmBAA63
    ''' <summary>
    ''' Shared counter: the filter loops in Reading_Record use it, and the F4 lookups store their
    ''' dialog result in it.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' One DataSet holds every table this form reads: Inventory for the grid, Stock_F_G for the
    ''' totals, and ACC_A and Stock_A for the UUID lookups.
    ''' </summary>
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Gate for the change handlers; while False, Flex_Ref exits at once, so filling the filter
    ''' controls during load starts no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists run in parallel: index k in each one describes the same grid column. Index 0
    ''' is a placeholder added by Get_Fields.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' S1 holds the grouped SELECT without ORDER BY, S2 the GROUP BY, and S3 the ORDER BY. TSFilter
    ''' and TSHaving are extra WHERE and HAVING text from the filter dialog. STable is the select
    ''' column list.
    ''' </summary>
    Private S1$, S2$, S3$, SG_NumCode$, TSFilter$, SWhere$, STable$, Type1$, Type2$, Type3$, TSHaving$

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal; for example ab'c
    ''' becomes ab''c. A Nothing value becomes an empty string through Convert.ToString.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' TWarehouses10 must already be filled by Read_TWarehouses(10), which Auto_Size calls just
    ''' before this method.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses10(0) & " ..."
        Label3.Text = TWarehouses10(1) & " : "
        Label4.Text = TWarehouses10(2) & " : "
        Label14.Text = TWarehouses10(3) & " : "
        Label6.Text = TWarehouses10(4) & " : "
        Label1.Text = TWarehouses10(5) & " : "
        Label11.Text = TWarehouses10(6) & " : "
        Label9.Text = TWarehouses10(7) & " : "
        Label8.Text = TWarehouses10(8)
        Label7.Text = TWarehouses10(9)
        Label15.Text = TWarehouses10(10)
        Label10.Text = TWarehouses10(11) & " : "
        Label13.Text = TWarehouses10(12) & " : "
        Label12.Text = TWarehouses10(13)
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
        P04.Text = LCommand(82) : P04.ToolTipText = LCommand(83)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(42)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into SS, one " And ..." condition at a time, from every filter
    ''' control on the form.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 uses # date delimiters and bare True/False. Other types quote both, and
        ' Replace_Sql is applied to the whole clause at the end.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' In this single-line form the Else belongs to the inner If, so the dialect choice only
        ' matters when Users_Check(34) is False.
        If Not Users_Check(34) Then If DatabaseType = 1 Then SS = SS & " And Stock_F_G.SP = False" Else SS = SS & " And Stock_F_G.SP = 'False'"
        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' When Users_Check(17) is False, rows are limited either by the Filter_Parts(7) text or,
        ' if that text is empty, to the user's own part name or a blank one. When it is True, no
        ' part condition is added.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Not Users_Check(17) Then SS = SS & Filter_Parts(7)
        End If
        If Send.Checked = True Then If DatabaseType = 1 Then SS = SS & " And [Send] = True" Else SS = SS & " And [Send] = 'True'"
        ' Items left unchecked in List1 and List2 are excluded one by one. If every item is
        ' checked, no condition is added.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & Sql_Text(List1.Items(i)) & "'"
        Next i
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & Sql_Text(List2.Items(i)) & "'"
        Next i
        ' An empty text box gives the pattern '%%' here. The CodeInv list sets which document
        ' kinds are read, whatever the other filters say.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And (Stock_F_G.Code Like '%" & Sql_Text(SCode.Text) & "%' OR Stock_F_G.Name Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X'"
        ' G_Code bounds: only From gives >=, only To gives <=, both give a closed range, and
        ' neither adds nothing.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then SS = SS & " And Stock_F_G.Color = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And Stock_F_G.SGroup = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And Stock_F_G.Mensure = '" & Sql_Text(Mensure.Text) & "'"
        ' Index 0 of SSend means no status filter. Index n filters G_NumCode = n - 1, so index 3
        ' selects status 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        If Not Is_SP Then SS = SS & " And Stock_F_G.Number = 0"
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub

    ''' <summary>
    ''' Reloads the column definitions for record 65 into the parallel lists, then hides columns by
    ''' setting their width to 0.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        ' The placeholder entries at index 0 are added before Read_Records so the lists stay
        ' aligned with one another.
        Field_List.Items.Add("") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 65)
        For k As Integer = 0 To Field_List.Items.Count - 1
            ' The width checks depend on user rights and on the Label8, Label7, Label15 and
            ' Label12 checkboxes, so this method is rerun whenever one of those changes.
            If Not Users_CheckL(17) And Field_List.Items(k) = "Price2" Then Width_List.Items(k) = 0
            If Not Users_CheckL(17) And Field_List.Items(k) = "Price3" Then Width_List.Items(k) = 0
            If Not Users_CheckL(18) And Field_List.Items(k) = "Price1" Then Width_List.Items(k) = 0
            If Not Label8.Checked And Field_List.Items(k) = "Sstock" Then Width_List.Items(k) = 0
            If Not Label7.Checked And Field_List.Items(k) = "G_Mensure" Then Width_List.Items(k) = 0
            If Not Label15.Checked And Field_List.Items(k) = "G_Color" Then Width_List.Items(k) = 0
            If Not Label12.Checked And Field_List.Items(k) = "SG_NumCode" Then Width_List.Items(k) = 0
            If Not Users_Check(9) Then
                If Field_List.Items(k) = "Qty2" Or Field_List.Items(k) = "Type2" Or
                   Field_List.Items(k) = "Qty3" Or Field_List.Items(k) = "Type3" Then
                    Width_List.Items(k) = 0
                End If
            End If
        Next k
        ' SG_NumCode maps status codes 0-3 to ProductStatus1(0..3), and any other value to
        ' ProductStatus1(4). Each TypeN yields the Stock_A unit name only when it equals the row's
        ' Type, and '' otherwise.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "'))))"
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) & "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END"
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
        End If
    End Sub

    ''' <summary>
    ''' The order matters: labels need TWarehouses10 loaded first, and Get_Fields reads the checkbox
    ''' states that C_Labels has just captioned.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(10) : C_Labels() : Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Splits the SubTotal strip evenly among its five total labels.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        SQtyOut.Width = SubTotal.Width / 5 : PSolRet.Width = SubTotal.Width / 5 : SSumCost.Width = SubTotal.Width / 5
        SSumOut.Width = SubTotal.Width / 5 : SSolRet.Width = SubTotal.Width / 5
    End Sub

    ''' <summary>
    ''' Buttons that act on a selected row are turned off when the grid is empty, whatever the
    ''' user's rights.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2) : P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166) : P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166) : P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False : P06.Enabled = False : P03.Enabled = False
            P09.Enabled = False : P12.Enabled = False : P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SQtyOut.Visible = Users_CheckL(16) : PSolRet.Visible = Users_CheckL(17)
        SSumCost.Visible = Users_CheckL(17) : SSumOut.Visible = Users_CheckL(18) : SSolRet.Visible = Users_CheckL(17)
        ' Clipboard copy of the grid is allowed only when printing (P06) is enabled.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    ''' <summary>
    ''' Reloads the grid and the totals. Nothing runs until Me_Load has set Is_SP.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' The grid is unbound before the query so it does not point at the table while that table
        ' is refilled.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor : Call Reading_Record(SWhere)
        ' When a checkbox is unchecked, its column is wrapped in Max() and left out of GROUP BY,
        ' so rows merge across it. When checked, the column is grouped and sorted, giving one row
        ' per value.
        If Not Label8.Checked Then S3 = " Order By Stock_F_G.SGroup, [G_Code], Stock_F_G.Code" : S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code" : STable = Replace(STable, "[Stock] AS Sstock, ", "Max([Stock]) AS Sstock , ") Else S3 = " Order By Stock_F_G.SGroup, [G_Code], Stock_F_G.Code, [Stock]" : S2 = " Group By Stock_F_G.SGroup, [NameE], [G_Code], Stock_F_G.Code, [Stock]"
        If Not Label7.Checked Then STable = Replace(STable, "Stock_F_G.Mensure AS G_Mensure, ", "Max(Stock_F_G.Mensure) AS G_Mensure , ") Else S2 = S2 & ", Stock_F_G.Mensure" : S3 = S3 & ", Stock_F_G.Mensure"
        If Not Label15.Checked Then STable = Replace(STable, "Stock_F_G.Color AS G_Color, ", "Max(Stock_F_G.Color) AS G_Color , ") Else S2 = S2 & ", Stock_F_G.Color" : S3 = S3 & ", Stock_F_G.Color"
        ' First turns both the grouped and the Max() forms back into the bare token SG_NumCode, so
        ' the next line can expand it from a known state.
        STable = Replace(STable, SG_NumCode & " AS SG_NumCode", "SG_NumCode") : STable = Replace(STable, "Max(" & SG_NumCode & ") AS SG_NumCode", "SG_NumCode")
        ' Example: "X, SG_NumCode, Y" becomes "X, Max(CASE ... END) AS SG_NumCode, Y" when
        ' unchecked. When checked it becomes "X, CASE ... END AS SG_NumCode, Y", and the CASE is
        ' added to GROUP BY and ORDER BY.
        If Not Label12.Checked Then STable = Replace(STable, "SG_NumCode", "Max(" & SG_NumCode & ") AS SG_NumCode") Else S2 = S2 & ", " & SG_NumCode : S3 = S3 & ", " & SG_NumCode : STable = Replace(STable, "SG_NumCode", SG_NumCode & " AS SG_NumCode")
        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", Stock_F_G.Code, Stock_F_G.Name"
        ' Clause order is WHERE, then the dialog's extra filter, then GROUP BY, then HAVING. S3 is
        ' added only for the grid query.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code" & SWhere & TSFilter & S2 & TSHaving
        Read_To_DataSet(S1 & S3, "Inventory", DS) : DG.DataSource = DS.Tables("Inventory") : S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            Dim Mine As String = Replace_Format(S1)
            ' The totals query wraps the grouped query (without ORDER BY) as a derived table and
            ' sums its columns, so the totals always match the rows shown.
            Read_To_DataSet("Select Sum(Qty1) AS SQty1, Sum(Qty2) AS SQty2, Sum(Qty3) AS SQty3, Sum(Price1) AS SPrice1, Sum(Price2) AS SPrice2, Sum(Price3) AS SPrice3 From (" & Mine & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SQtyOut.Text = TWarehouses10(15) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty1").ToString), 3)
                ' The second and third quantities are shown only when nonzero, for example "label
                ' : 12 / 3".
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString) <> 0.00 Then SQtyOut.Text &= " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty2").ToString), 3)
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString) <> 0.00 Then SQtyOut.Text &= " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SQty3").ToString), 3)
                SSumOut.Text = TWarehouses10(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString), Users_Digits), Users_Format)
                SSumCost.Text = TWarehouses10(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice2").ToString), Users_Digits), Users_Format)
                SSolRet.Text = TWarehouses10(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString), Users_Digits), Users_Format)
                ' Return percentage = SPrice3 * 100 / (SPrice1 - SPrice3). With 1000 and 200 this
                ' gives 200 * 100 / 800 = 25 %. When the two sums are equal, 0 is shown instead of
                ' dividing by zero.
                If Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) <> 0.00 Then
                    PSolRet.Text = TWarehouses10(19) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString) * 100 / (Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice1").ToString) - Val(DS.Tables("Stock_F_G").Rows(0).Item("SPrice3").ToString)), 2) & " %"
                Else
                    PSolRet.Text = TWarehouses10(19) & " : 0"
                End If
            Else
                SQtyOut.Text = TWarehouses10(15) & " : 0"
                SSumOut.Text = TWarehouses10(16) & " : 0"
                SSumCost.Text = TWarehouses10(17) & " : 0"
                SSolRet.Text = TWarehouses10(18) & " : 0"
                PSolRet.Text = TWarehouses10(19) & " : 0"
            End If
            DS.Tables("Stock_F_G").Clear()
        Else
            SQtyOut.Text = TWarehouses10(15) & " : 0"
            SSumOut.Text = TWarehouses10(16) & " : 0"
            SSumCost.Text = TWarehouses10(17) & " : 0"
            SSolRet.Text = TWarehouses10(18) & " : 0"
            PSolRet.Text = TWarehouses10(19) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid's row colors on each cell-format event: violet rows alternating with white
    ''' ones.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        Else
            ' F5 refreshes with the current filters.
            If e.KeyCode = Keys.F5 Then Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Is_SP = False : TSFilter = "" : Auto_Size()
        ' Date range is set before the controls are filled, so the first Flex_Ref uses it.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock) : Read_SGroup(SGroup) : Read_PartName(TPayE, "Stock_F", "TPayE") : Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color") : Add_List1(List1, List2, ArNoInv, 4) : Read_ProductStatus(SSend, True)
        ' TSHaving is cleared and Is_SP raised only after all controls are filled, so exactly one
        ' query runs at load.
        TSHaving = "" : Is_SP = True : Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As System.Object, e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As System.Object, e As System.EventArgs) Handles P02.Click
        ' Opens the filter dialog for record 65. Its results come back through PassGo, SFilter and
        ' SHaving.
        T_NumRec = 65 : FrmFilterA.ShowDialog(Me)
        If PassGo Then
            ' Drops the first five characters of SHaving, so a value starting with " And " becomes
            ' a valid HAVING condition.
            If SHaving <> "" Then TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter : Call Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As System.Object, e As System.EventArgs) Handles P03.Click
        ' Opens the account record for the current row's column 18 code.
        On Error Resume Next : If DG.RowCount = 0 Then Exit Sub
        DG.Focus() : Is_Save(0) = False : New_Edit(0) = P03.Enabled : Gsearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG.Item(18, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            ' T_UUID is set before the form is shown. Users_Check(10) decides whether it opens
            ' modeless or modal.
            Dim FrmF01 = New FrmANA01 : T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) Then FrmF01.Show(Me) Else FrmF01.ShowDialog(Me)
        End If : DS.Tables("ACC_A").Clear()
    End Sub

    Private Sub P04_Click(sender As System.Object, e As System.EventArgs) Handles P04.Click
        On Error Resume Next : If DG.RowCount = 0 Then Exit Sub
        DG.Focus() : Is_Save(3) = False : New_Edit(3) = P04.Enabled : Gsearch(4) = ""
        ' Column 3 of the grid holds the item code used to find the Stock_A UUID.
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim FrmF01 = New FrmBNA1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) Then FrmF01.Show(Me) Else FrmF01.ShowDialog(Me)
        End If : DS.Tables("Stock_A").Clear()
    End Sub

    Private Sub P06_Click(sender As System.Object, e As System.EventArgs) Handles P06.Click
        ' The Header and Footer values must be set before Print_DataGridView, which prints the
        ' grid with the current date range and totals.
        Header = TWarehouses10(0) & " - " & TWarehouses10(20) & " " & FDate.Value & " " & TWarehouses10(21) & " " & TDate.Value
        Footer = SQtyOut.Text & "    " & SSumOut.Text & "    " & SSumCost.Text & "    " & SSolRet.Text & "    " & PSolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As System.Object, e As System.EventArgs) Handles P07.Click
        ' Resets the date range, then reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As System.Object, e As System.EventArgs) Handles P08.Click
        ' After the column dialog is confirmed, the column definitions are reloaded before the
        ' query so new widths and captions apply.
        T_NumRec = 65 : FrmFixedA.ShowDialog(Me) : If PassGo Then Get_Fields() : Flex_Ref()
    End Sub

    Private Sub P09_Click(sender As System.Object, e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P12_Click(sender As System.Object, e As System.EventArgs) Handles P12.Click
        ' The date range is passed to report 53 through F_Date and T_Date.
        F_Date = FDate.Value : T_Date = TDate.Value : ClassReportA.Print_Crystal(DS, 53, True)
    End Sub

    Private Sub P11_Click(sender As System.Object, e As System.EventArgs) Handles P11.Click
        On Error Resume Next : If DG.RowCount <= 0 Then Exit Sub
        ' Opens FrmBAA44 for the current row's item code, with color and group cleared.
        Dim FrmF01 = New FrmBAA44 : DG.Focus() : tColor = "" : tGroup = "" : tCode = DG.Item(3, DG.CurrentRow.Index).Value
        If Users_Check(10) Then FrmF01.Show(Me) Else FrmF01.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Shared by the four grouping checkboxes. Get_Fields runs first because the hidden columns
    ''' depend on their states.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles Label12.CheckedChanged, Label8.CheckedChanged, Label15.CheckedChanged, Label7.CheckedChanged
        If Is_SP Then Get_Fields() : Flex_Ref()
    End Sub

    Private Sub List1_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        ' ItemCheck fires before the item's checked state changes, so the refresh is queued with
        ' BeginInvoke to read the new state.
        If Is_SP Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SGroup.SelectedIndexChanged, TPayE.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter refreshes. Flex_Ref still exits if the load has not finished.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, SGroup.KeyDown, TPayE.KeyDown, SColor.KeyDown, Mensure.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As System.EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmF01 = New FrmALA01
            ' A result of 1 (OK) or 6 (Yes) copies column 2 of the chosen lookup row into the box.
            tName = SCode.Text : tCode = "" : i = FrmF01.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = FrmF01.DG.Item(2, FrmF01.DG.CurrentRow.Index).Value
            FrmF01.Dispose()
        Else
            If e.KeyCode = Keys.Enter Then Call Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' The customer lookup is gated by Users_EmpChk(71) rather than Users_CheckL.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim FrmF01 = New FrmALA04
            tName = CCode.Text : tCode = "" : i = FrmF01.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = FrmF01.DG.Item(2, FrmF01.DG.CurrentRow.Index).Value
            FrmF01.Dispose()
        Else
            If e.KeyCode = Keys.Enter Then Call Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmF01 = New FrmBLA1
            tCode = F_Code.Text : tName = "" : tGroup = "" : i = FrmF01.ShowDialog(Me)
            ' The item lookup returns the code from column 1. BName below takes the name from
            ' column 2.
            If i = 1 Or i = 6 Then F_Code.Text = FrmF01.DG.Item(1, FrmF01.DG.CurrentRow.Index).Value
            FrmF01.Dispose()
        Else
            If e.KeyCode = Keys.Enter Then Call Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmF01 = New FrmBLA1
            tCode = T_Code.Text : tName = "" : tGroup = "" : i = FrmF01.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = FrmF01.DG.Item(1, FrmF01.DG.CurrentRow.Index).Value
            FrmF01.Dispose()
        Else
            If e.KeyCode = Keys.Enter Then Call Flex_Ref()
        End If
    End Sub

    Private Sub BName_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim FrmF01 = New FrmBLA1
            tCode = "" : tName = BName.Text : tGroup = "" : i = FrmF01.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = FrmF01.DG.Item(2, FrmF01.DG.CurrentRow.Index).Value
            FrmF01.Dispose()
        Else
            If e.KeyCode = Keys.Enter Then Call Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' SuppressKeyPress stops Enter from moving to the next row, so CurrentRow is still the
            ' row the user pressed Enter on.
            e.SuppressKeyPress = True : Is_Save(3) = False : New_Edit(3) = P04.Enabled : Gsearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim FrmF01 = New FrmBNA1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then FrmF01.Show(Me) Else FrmF01.ShowDialog(Me)
            End If : DS.Tables("Stock_A").Clear()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-clicking opens the same item form as P04 and Enter in the grid.
        If DG.RowCount <= 0 Then Exit Sub
        Is_Save(3) = False : New_Edit(3) = P04.Enabled : Gsearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Sql_Text(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim FrmF01 = New FrmBNA1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) Then FrmF01.Show(Me) Else FrmF01.ShowDialog(Me)
        End If : DS.Tables("Stock_A").Clear()
    End Sub

    Private Sub List1_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        ' Only a left click with Shift held replaces List1 with the result of
        ' Change_CheckedListBox.
        Call MyBase.OnMouseDown(e) : If e.Button = System.Windows.Forms.MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
    End Sub

End Class
