''' <summary>
''' A report form that lists grouped stock-movement rows from Stock_F_G for a date range and shows
''' six totals under the grid. The filter controls feed Reading_Record, which builds the WHERE
''' clause. Flex_Ref joins that clause with the column list STable, the dialog filter TSFilter and
''' the HAVING clause TSHaving, binds the result to DG, then runs a second aggregate query over the
''' same grouped rows to fill the totals. Is_SP stays False while Me_Load fills the filter controls,
''' so their change events skip refreshing until the first Flex_Ref. Pressing Enter on a row or
''' double-clicking it opens a detail form chosen by the row's CodeInv value.
''' </summary>
Public Class FrmBAA43
    ''' <summary>
    ''' Shared counter: the list loops in Reading_Record use it, and so do the lookup handlers,
    ''' which store the ShowDialog result in it.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Holds "SProducts", the table bound to DG, and "Stock_F_G", a scratch table for the totals
    ''' query; the whole set is also handed to the Crystal report in P12_Click.
    ''' </summary>
    Dim DS As DataSet = New DataSet

    ''' <summary>
    ''' Created here and only passed to Add_List1 together with List1 and List2.
    ''' </summary>
    Dim ArNoInv As ComboBox = New ComboBox
    ''' <summary>
    ''' Refresh gate: Flex_Ref and the filter change handlers do nothing while this is False, which
    ''' keeps Me_Load from querying once per control it fills.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' These five lists are kept index-aligned, so entry n of each describes grid column n;
    ''' Flex_Size_Caption reads them together to set captions and widths.
    ''' </summary>
    Dim Width_List As ListBox = New ListBox
    Dim Field_List As ListBox = New ListBox
    Dim Serial_List As ListBox = New ListBox
    Dim Caption1_List As ListBox = New ListBox
    Dim Caption2_List As ListBox = New ListBox

    ''' <summary>
    ''' Results of the last totals query, each rounded to Users_Digits; SNRet is a percentage built
    ''' from SOut and SRet.
    ''' </summary>
    Dim SIn As Double
    Dim SOut As Double
    Dim CIn As Double
    Dim COut As Double
    Dim SRet As Double
    Dim SNRet As Double

    ''' <summary>
    ''' TSFilter holds extra WHERE text from the filter dialog and goes right after SWhere. STable
    ''' is spliced in as the middle of the SELECT column list. TSHaving is either empty or a full "
    ''' HAVING ..." clause.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    Dim TSHaving As String

    ''' <summary>
    ''' Loads the captions and tooltips from the TWarehouses05 and LCommand text tables, so
    ''' Read_TWarehouses(5) must run first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        Module08.SetDoubleBuffered(DG)
        Text = TWarehouses05(27) & " ..."

        Label3.Text = TWarehouses05(1) & " : "
        Label4.Text = TWarehouses05(2) & " : "
        Label14.Text = TWarehouses05(3) & " : "
        Label6.Text = TWarehouses05(4) & " : "
        Label1.Text = TWarehouses05(5) & " : "
        Label11.Text = TWarehouses05(6) & " : "
        Label9.Text = TWarehouses05(7) & " : "
        Label8.Text = TWarehouses05(8) & " : "
        Label7.Text = TWarehouses05(9) & " : "
        Label15.Text = TWarehouses05(10) & " : "
        Label10.Text = TWarehouses05(11) & " : "
        Label13.Text = TWarehouses05(12) & " : "
        Label12.Text = TWarehouses05(13) & " : "
        Label5.Text = TWarehouses05(14) & " : "

        ' Indices 15 to 20 are also the prefixes Flex_Ref writes in front of each total, so
        ' tooltip and text stay matched.
        Sum1.ToolTipText = TWarehouses05(15)
        Sum2.ToolTipText = TWarehouses05(16)
        Sum3.ToolTipText = TWarehouses05(17)
        Sum4.ToolTipText = TWarehouses05(18)
        SumRet.ToolTipText = TWarehouses05(19)
        NH.ToolTipText = TWarehouses05(20)

        ' Some buttons take their tooltip from a different LCommand entry than their caption, such
        ' as P02 with 11 and 12.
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
        P11.ToolTipText = LCommand(115)
        P12.Text = LCommand(17)
        P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into SS in this order: date range, SP flag, party, user restriction,
    ''' Send flag, excluded invoice types, text searches, CodeInv whitelist, code range, exact-match
    ''' combos and product status.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 uses #-delimited dates and bare True/False; every other type gets quoted
        ' strings here and goes through Replace_Sql at the end.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' If Users_Check(34) is False, rows with SP set are left out.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        ' Every user value is quoted with single quotes doubled so the literal stays closed, e.g.
        ' ab'c becomes 'ab''c'.
        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If
        ' If Users_Check(17) is False, rows are restricted. With an empty Filter_Parts(7), only
        ' the user's own party name or a blank TPayE passes; otherwise the Filter_Parts(7) text is
        ' appended as it stands. If Users_Check(17) is True, nothing is added.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_Check(17) Then
            SS = SS & Filter_Parts(7)
        End If

        ' Checked keeps only sent rows; unchecked adds no condition, so unsent rows are not
        ' singled out.
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Only unchecked items add a condition, one "<>" per item. With three items and the second
        ' unchecked, exactly one NoInv <> clause is added, and if every item is checked, none is.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & Replace(List1.Items(i), "'", "''") & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & Replace(List2.Items(i), "'", "''") & "'"
        Next
        ' An empty box yields Like '%%', which matches every non-null value. The last part keeps
        ' CodeInv up to 10, 11 through 22 except 19, and 38 or 39.
        SS = SS _
            & " And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%')" _
            & " And ([Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' OR [Name] Like '%" & Replace(SCode.Text, "'", "''") & "%')" _
            & " And (CCode Like '%" & Replace(CCode.Text, "'", "''") & "%' OR Customer Like '%" & Replace(CCode.Text, "'", "''") & "%' OR [Note] Like '%" & Replace(CCode.Text, "'", "''") & "%' OR [Serial] Like '%" & Replace(CCode.Text, "'", "''") & "%')" _
            & " And [G_Name] Like '%" & Replace(BName.Text, "'", "''") & "%'" _
            & " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        ' Either bound may be left empty. Emptiness is judged on trimmed text, but the comparison
        ' uses the text as typed and compares strings, so '10' sorts before '9'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "' And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        End If

        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Replace(SColor.Text, "'", "''") & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Replace(Mensure.Text, "'", "''") & "'"
        ' Index 0 means no status filter; index n selects G_NumCode n-1, e.g. index 3 gives
        ' G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        If Not Is_SP Then SS = SS & " And [Number] = 0"
        ' Only the finished clause for types other than 1 is passed through Replace_Sql;
        ' Access-style text is returned untouched.
        If Not DatabaseType = 1 Then SS = Replace_Sql(SS)

    End Sub

    ''' <summary>
    ''' Rebuilds the five parallel lists. It puts UUID at index 0, adds the configured columns that
    ''' Read_Records loads for record 56 (the same number P02 and P08 pass as T_NumRec), then
    ''' appends SNetTotal, Gather, VAT and CodeInv. Those four match the trailing SELECT columns in
    ''' Flex_Ref, so CodeInv is always the last grid column, which Open_Form reads through
    ''' ColumnCount - 1.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        ' Serial "0" pairs with the UUID entry added below, keeping index 0 aligned across all
        ' five lists.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Module01.Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 56)
        ' Each serial is the list's count at that moment, so numbering continues after the
        ' configured columns: if six entries exist, the four added columns get 6, 7, 8 and 9.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("SNetTotal")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Gather")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("VAT")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub

    ''' <summary>
    ''' Text tables must load before C_Labels uses them, and the field lists are built before any
    ''' refresh. The form is then placed 20 pixels in from the main window and sized to fit inside
    ''' it.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(5)
        C_Labels()
        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Each of the six summary cells takes a sixth of SubTotal's width; the Double result is
    ''' rounded when assigned to the Integer width.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Sum1.Width = SubTotal.Width / 6
        Sum3.Width = SubTotal.Width / 6
        Sum2.Width = SubTotal.Width / 6
        Sum4.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Sets button availability from permissions, and only when the grid has rows. P08 is
    ''' reassigned after the If, so only Users_CheckL(0) decides it, whether rows exist or not.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162)
            P09.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161)
            P12.Enabled = Users_CheckL(162)
        Else
            P06.Enabled = False
            P11.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
        End If

        P08.Enabled = Users_CheckL(0)

        ' The profit total and its percentage are shown only with Users_CheckL(17).
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)

        ' Copying grid cells to the clipboard follows the print button's state.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable

    End Sub
    ''' <summary>
    ''' Requeries the grid and then the totals, using the same FROM, WHERE, GROUP BY and HAVING text
    ''' for both, so the totals cover exactly the rows shown.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub

        ' The grid is unbound before the DataSet table is refilled, so it does not keep pointing
        ' at the old rows during the query.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' Rows are grouped per UUID plus the listed fields, and NetTotal is summed into SNetTotal.
        ' Results are sorted by date and then UUID.
        Call Read_To_DataSet("SELECT [UUID], " & STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter _
                            & " Group By [UUID], [Money], [SolM], [Stock], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving _
                            & " Order By [Date], [UUID]", "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")


        Call S_Enabled()

        ' Runs after binding because it styles the columns that DataSource has just created.
        Call Module01.Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Totals start at zero, so an empty result or a skipped totals query still shows 0 in
        ' every cell.
        Sum1.Text = TWarehouses05(15) & " : 0"
        Sum2.Text = TWarehouses05(16) & " : 0"
        Sum3.Text = TWarehouses05(17) & " : 0"
        Sum4.Text = TWarehouses05(18) & " : 0"
        SumRet.Text = TWarehouses05(19) & " : 0"
        NH.Text = TWarehouses05(20) & " : 0"
        If DG.RowCount > 0 Then
            ' The outer query reads SProfit, SolM, SQtyIn, SQtyOut and TypeE from the subquery, so
            ' this column list has to supply them.
            Dim S_STable As String = Replace_Format(STable)
            ' Four variants: Users_Check(33) picks multiplying or dividing by SolM, and
            ' DatabaseType 1 uses IIf where others use CASE WHEN. Sum1 and Sum2 add only rows
            ' whose CodeInv is in a fixed set, with TypeE other than 'X' and a zero quantity on
            ' the opposite side. Sum3 and Sum4 test only the quantity.
            If Users_Check(33) And DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] * [SolM], 0))" _
                                     & " AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum2," _
                                     & " Sum(IIf ([SQtyOut] = 0, [SNetTotal] * [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum4 From (SELECT [UUID], " & S_STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter _
                                     & " Group By [UUID], [Money], [SolM], [Stock], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving _
                                     & ") AS STable", "Stock_F_G", DS)
            ElseIf Not Users_Check(33) And DatabaseType = 1 Then
                ' Same sums as above, but each value is divided by SolM.
                Call Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] / [SolM], 0))" _
                                     & " AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum2," _
                                     & " Sum(IIf ([SQtyOut] = 0, [SNetTotal] / [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum4 From (SELECT [UUID], " & S_STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter _
                                     & " Group By [UUID], [Money], [SolM], [Stock], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving _
                                     & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) And Not DatabaseType = 1 Then
                ' Same as the first variant, written with CASE and IN for the non-Access dialect.
                Call Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet," _
                                    & " Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum1," _
                                    & " Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum2," _
                                    & " Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum3," _
                                    & " Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum4 From (SELECT [UUID], " & S_STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter _
                                     & " Group By [UUID], [Money], [SolM], [Stock], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving _
                                     & ") AS STable", "Stock_F_G", DS)
            ElseIf Not Users_Check(33) And Not DatabaseType = 1 Then
                ' Division variant for the non-Access dialect.
                Call Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum1," _
                                     & " Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum2," _
                                     & " Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum3," _
                                     & " Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum4 From (SELECT [UUID], " & S_STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter _
                                     & " Group By [UUID], [Money], [SolM], [Stock], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving _
                                     & ") AS STable", "Stock_F_G", DS)
            End If
            ' Val of ToString turns a NULL sum into 0, so an empty aggregate gives zeros instead
            ' of an exception.
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum1").ToString), Users_Digits)
                SOut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum2").ToString), Users_Digits)
                CIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum3").ToString), Users_Digits)
                COut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum4").ToString), Users_Digits)
                SRet = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumRet").ToString), Users_Digits)
                ' SNRet is SRet as a percentage of SOut minus SRet, e.g. SOut 1200 and SRet 200
                ' give 200*100/1000 = 20. A zero divisor gives 0 rather than dividing.
                If SOut - SRet <> 0 Then
                    SNRet = Math.Round((SRet * 100) / (SOut - SRet), 2)
                Else
                    SNRet = 0
                End If
                Sum1.Text = TWarehouses05(15) & " : " & Format(SIn, Users_Format)
                Sum2.Text = TWarehouses05(16) & " : " & Format(SOut, Users_Format)
                Sum3.Text = TWarehouses05(17) & " : " & Format(CIn, Users_Format)
                Sum4.Text = TWarehouses05(18) & " : " & Format(COut, Users_Format)
                SumRet.Text = TWarehouses05(19) & " : " & Format(SRet, Users_Format)
                NH.Text = TWarehouses05(20) & " : " & Format(SNRet, Users_Format) & " %"
            End If
            ' The scratch table is emptied once its single row is read; only the grid's table
            ' stays filled.
            DS.Tables("Stock_F_G").Clear()
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Row colours are reapplied on each cell-format event: aquamarine for normal rows, white for
    ''' alternating rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Aquamarine
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 refreshes; the form needs KeyPreview to see keys typed in
        ' its child controls.
        If e.KeyCode = 27 Then Me.Close() Else If e.KeyCode = 116 Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Is_SP is kept False while the filter controls are filled, so their change events don't
    ''' refresh. It is set True only for the first Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""

        Call Auto_Size()
        ' Mode 1 here differs from the mode 0 that P07 uses to reset the dates.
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

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Empties every table in DS, both the grid's and the totals' table.
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the shared filter dialog for record 56; PassGo tells whether the result should be
    ''' applied.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 56
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            If SHaving <> "" Then
                ' The first five characters of SHaving are dropped before HAVING is prefixed, e.g.
                ' " And Qty > 1" becomes " HAVING Qty > 1".
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and footer are shared values read by the printer class, so they must be set
        ' before Print_DataGridView; the footer repeats the current totals text.
        Header = TWarehouses05(27) & " - " & TWarehouses05(21) & " " & FDate.Value & " " & TWarehouses05(22) & " " & TDate.Value
        Footer = Sum1.Text & "    " & Sum2.Text & "    " & Sum3.Text & "    " & Sum4.Text & "    " & SumRet.Text & "    " & NH.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range through Get_Dates and requeries at once.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' After the column-layout dialog is confirmed, Get_Fields must rebuild the lists before
        ' Flex_Ref so captions and widths line up with the new columns.
        T_NumRec = 56
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' The export dialog reads the grid through its DG property; ViewHide is set before showing
        ' it.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        Call ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Passes column 11 of the current row to FrmBAA46 through tGroup. Index 11 depends on the
    ''' column layout from Get_Fields, so changing the configured columns shifts what is passed.
    ''' Users_Check(10) decides between a modeless and a modal window.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim Frm As FrmBAA46 = New FrmBAA46()
        DG.Focus()
        tGroup = DG(11, DG.CurrentRow.Index).Value
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The report reads the date range from the F_Date and T_Date globals, so they are set
        ' first.
        F_Date = FDate.Value
        T_Date = TDate.Value
        Call ClassReportA.Print_Crystal(DS, 40, True)
    End Sub
    ''' <summary>
    ''' Checking or unchecking an invoice type refreshes once loading has finished.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves all six combos; each selection change requeries once Is_SP is True.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, TPayE.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter refreshes from any of these fields, with no Is_SP check.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, SStock.KeyDown, Mensure.KeyDown, SColor.KeyDown, TPayE.KeyDown, TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4 opens the lookup form, seeded through the tName and tCode globals, if permission 1 allows
    ''' it. A result of 1 or 6 (DialogResult OK or Yes) copies column 2 of the chosen row into the
    ''' box, and Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(1) Then
            Dim Frm As FrmALA01 = New FrmALA01
            tName = SCode.Text
            tCode = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same lookup pattern for the customer box, gated by Users_EmpChk(71); the Like filter also
    ''' searches Note and Serial with this text.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_EmpChk(71) Then
            Dim Frm As FrmALA04 = New FrmALA04
            tName = CCode.Text
            tCode = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Takes column 1 of the chosen row as the lower code bound; tGroup is cleared so the lookup is
    ''' not narrowed by an earlier group.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(11) Then
            Dim Frm As FrmBLA1 = New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same as F_Code, filling the upper code bound.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(11) Then
            Dim Frm As FrmBLA1 = New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = Frm.DG(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Seeds the lookup by name and copies back column 2, not column 1 as the code bounds do.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(11) Then
            Dim Frm As FrmBLA1 = New FrmBLA1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = Frm.DG(2, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The key press is suppressed so the grid does not move to the next row before Open_Form reads
    ''' CurrentRow.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Publishes the current row's UUID (column 0), NoInv (column 12) and CodeInv (last column)
    ''' through globals, then opens the detail form matching CodeInv. A CodeInv with no case, such
    ''' as 9, opens nothing. Users_Check(10) chooses between a modeless and a modal window.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        tNoInv = DG(12, DG.CurrentRow.Index).Value
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Select Case tCodeInv
            Case 1, 3
                Dim Frm As FrmSNA11 = New FrmSNA11()
                GSearch(5) = ""
                ' tCodeInv is reset to -1 before the form opens in every case except 10, which
                ' passes 10 on to FrmBNA3.
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 0, 2
                Dim Frm As FrmSNA12 = New FrmSNA12()
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 4, 5, 6
                Dim Frm As FrmSNA13 = New FrmSNA13()
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 7, 8
                Dim Frm As FrmSNA20 = New FrmSNA20()
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 10
                Dim Frm As FrmBNA3 = New FrmBNA3()
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 11, 12, 13, 14, 15
                Dim Frm As FrmSNA50 = New FrmSNA50()
                GSearch(13) = ""
                tCodeInv = -1
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 16, 17, 18
                Dim Frm As FrmSNA30 = New FrmSNA30()
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 20, 21, 22
                Dim Frm As FrmSNA40 = New FrmSNA40()
                GSearch(17) = ""
                tCodeInv = -1
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 38, 39
                Dim Frm As FrmSNA80 = New FrmSNA80()
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End Select
    End Sub
    ''' <summary>
    ''' A left click with Shift held passes List1 through Change_CheckedListBox and stores the
    ''' returned list back in List1.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' mouse clicked   
            If (Control.ModifierKeys And Keys.Shift) <> Nothing Then
                ' shift key pressed   
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
