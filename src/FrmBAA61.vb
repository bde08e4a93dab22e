''' <summary>
''' Shows sales-type stock movements grouped by salesman and date, with filter controls and a row of
''' totals under the grid. Me_Load fills the filter lists while Is_SP is False, then sets it True
''' and calls Flex_Ref once. Flex_Ref takes the WHERE clause from Reading_Record and the column list
''' and dialect expressions from Get_Fields, builds GROUP BY and ORDER BY from the Option1 and
''' Label1 check states, and loads the grid into DS. It then runs an aggregate query over the same
''' SQL to fill the totals labels. The filter controls and option boxes re-run Flex_Ref through
''' event handlers, and those handlers check Is_SP so they do nothing while loading.
''' </summary>
Public Class FrmBAA61
    ''' <summary>
    ''' Shared counter: Reading_Record uses it for its loops, and the F4 lookup handlers store the
    ''' dialog result in it.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Stays False during Me_Load so that filling the combo boxes does not fire a refresh for each
    ''' item; Flex_Ref and the change handlers do nothing until it is True.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel: index n in each one describes the same grid column.
    ''' Get_Fields puts a placeholder at index 0 and a hidden SNoName column at the end.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' STable is spliced into the SELECT list. S1 is the query without ordering, S2 the GROUP BY
    ''' and S3 the ORDER BY. Type1 to Type3 and IsPaid hold dialect-specific SQL expressions.
    ''' TSFilter and TSHaving come from the filter dialog.
    ''' </summary>
    Dim Type1, Type2, Type3, TSFilter, SWhere, STable, S1, S2, S3, IsPaid, TSHaving As String
    ''' <summary>
    ''' Fills captions and tooltips by index from the TWarehouses11 and LCommand arrays, so
    ''' Read_TWarehouses(11) has to run first, as Auto_Size does. It also turns on double buffering
    ''' for the grid.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        '== Labels =========================================================================================================================
        Text = TWarehouses11(0) & " ..."
        Label3.Text = TWarehouses11(1) & " : "
        Label4.Text = TWarehouses11(2) & " : "
        Label14.Text = TWarehouses11(3) & " : "
        Label6.Text = TWarehouses11(4) & " : "
        Label1.Text = TWarehouses11(5)
        Label11.Text = TWarehouses11(6) & " : "
        Label9.Text = TWarehouses11(7) & " : "
        Label8.Text = TWarehouses11(8) & " : "
        Label2.Text = TWarehouses11(9)
        Option1.Text = TWarehouses11(10)
        Label10.Text = TWarehouses11(11) & " : "
        Label13.Text = TWarehouses11(12) & " : "
        Label12.Text = TWarehouses11(13) & " : "
        Label5.Text = TWarehouses11(14) & " : "
        Option2.Text = TWarehouses11(15)
        SQtyOut1.ToolTipText = TWarehouses11(16)
        SQtyOut2.ToolTipText = TWarehouses11(17)
        SQtyOut3.ToolTipText = TWarehouses11(18)
        SSumOut.ToolTipText = TWarehouses11(19)
        SSumPaid.ToolTipText = TWarehouses11(20)
        SSolRet.ToolTipText = TWarehouses11(21)
        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(73)
        P03.ToolTipText = LCommand(74)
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
    ''' Builds the WHERE clause into SS from every filter control. For DatabaseType 1, date literals
    ''' are wrapped in # and booleans are compared as True/False; for other types they are quoted
    ''' strings and the finished clause goes through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= " & "#" & Format(FDate.Value, R_Date) & "#" & " And " & "[Date] <= " & "#" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= " & "'" & Format(FDate.Value, R_Date) & "'" & " And " & "[Date] <= " & "'" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Unless user right 34 is set, rows whose SP flag is true are left out.
        If Users_Check(34) = False Then SS = SS & If(DatabaseType = 1, " And Stock_F_G.SP = False", " And Stock_F_G.SP = '" & False & "'")
        If Not TPayE.Text = "" Then SS = SS & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        ' With no part filter in Filter_Parts(7) and without right 17, only rows for the user's
        ' own part name or a blank TPayE are shown. Otherwise the stored part filter is added, but
        ' only for users without right 17.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Not Users_Check(17) = True Then SS = SS & Filter_Parts(7)
        End If
        If Send.Checked Then SS = SS & If(DatabaseType = 1, " And [Send] = True", " And [Send] = '" & "True" & "'")
        ' Each unchecked entry becomes an exclusion on NoInv, so if all entries are checked
        ' nothing is added. List2 does the same for NoInvE.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & List1.Items.Item(i) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & List2.Items.Item(i) & "'"
            End If
        Next
        ' Each text box becomes a LIKE '%text%' match, so an empty box gives '%%', which matches
        ' any non-null value. Rows are also limited to CodeInv 1, 3, 5, 6, 7, 8 or 39, a non-empty
        ' KindR and a TypeE other than 'X'.
        SS = SS & " And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & " Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%'" & ")" & " And " & "(Stock_F_G.Code Like '%" & Replace(SCode.Text, "'", "''") & "%' OR Stock_F_G.Name Like '%" & Replace(SCode.Text, "'", "''") & "%'" & ")" & " And " & "(CCode Like '%" & Replace(CCode.Text, "'", "''") & "%' OR Customer Like '%" & Replace(CCode.Text, "'", "''") & "%'" & ")" & " And [G_Name] Like '%" & Replace(BName.Text, "'", "''") & "%'" & " And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39)" & " And [KindR] <> ''" & " And [TypeE] <> 'X'"
        ' The item-code range is open at either end. For example, F_Code "A100" with T_Code empty
        ' gives only G_Code >= 'A100'; with both filled, both bounds are added.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "' And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        End If
        If Not SStock.Text = "" Then SS = SS & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        If Not SGroup.Text = "" Then SS = SS & " And Stock_F_G.SGroup = '" & Replace(SGroup.Text, "'", "''") & "'"
        If Not SalesMan.Text = "" Then SS = SS & " And [SalesMan] = '" & Replace(SalesMan.Text, "'", "''") & "'"


        If Not Is_SP Then SS = SS & " And Stock_F_G.Number = 0"
        ' DatabaseType 1 returns here, so only the other database types have Replace_Sql applied
        ' to the finished clause.
        If DatabaseType = 1 Then Exit Sub
        SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Rebuilds the column layout. It clears the five parallel lists, adds a placeholder row at
    ''' index 0, and lets Read_Records fill them for layout number 69. It then appends a hidden
    ''' SNoName column and sets widths to zero for columns hidden by the current options or user
    ''' rights.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 69)
        ' The count is read before the add, so the new serial is the next index. For example, with
        ' 10 entries (0 to 9) it adds 10.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("SNoName")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' The columns zeroed here for Option1 and Label1 match the ones Flex_Ref wraps in Max() in
        ' those modes, so hidden columns do not split groups. A width of 0 is what
        ' Flex_Size_Caption receives.
        For n As Integer = 0 To Field_List.Items.Count - 1
            If Option1.Checked = True And Field_List.Items.Item(n) = "Stock" Then Width_List.Items.Item(n) = 0
            If Option1.Checked = True And Field_List.Items.Item(n) = "Sgroup" Then Width_List.Items.Item(n) = 0
            If Option1.Checked = True And Field_List.Items.Item(n) = "G_Code" Then Width_List.Items.Item(n) = 0
            If Option1.Checked = True And Field_List.Items.Item(n) = "MaxName" Then Width_List.Items.Item(n) = 0
            If Label1.Checked = False And Field_List.Items.Item(n) = "Code" Then Width_List.Items.Item(n) = 0
            If Label1.Checked = False And Field_List.Items.Item(n) = "Name" Then Width_List.Items.Item(n) = 0
            ' Without user right 9, the quantity-now, type, tax, discount, other-charges, cost and
            ' order-number columns are hidden.
            If Users_Check(9) = False Then
                If Field_List.Items.Item(n) = "QtyNow" Or Field_List.Items.Item(n) = "TypeE" Or Field_List.Items.Item(n) = "SSVAT" Or Field_List.Items.Item(n) = "Sothers" Or Field_List.Items.Item(n) = "Ssdiscount" Or Field_List.Items.Item(n) = "VAT" Or Field_List.Items.Item(n) = "Scost" Or Field_List.Items.Item(n) = "NumOrder" Then
                    Width_List.Items.Item(n) = 0
                End If
            End If
        Next
        ' Type1 to Type3 give the Stock_A value only when it equals the row's Type, and an empty
        ' string otherwise. IsPaid gives DocumentStatus1(0) when SolNet equals SolPay. Flex_Ref
        ' places these expressions in GROUP BY.
        If DatabaseType = 1 Then
            Type1 = "IIf(Stock_A.Type1 = Stock_F_G.Type, Stock_A.Type1, '')"
            Type2 = "IIf(Stock_A.Type2 = Stock_F_G.Type, Stock_A.Type2, '')"
            Type3 = "IIf(Stock_A.GCode = Stock_F_G.Type, Stock_A.GCode, '')"
            IsPaid = "IIf(Stock_F_G.SolNet = Stock_F_G.SolPay, '" & DocumentStatus1(0) & "', '')"
        Else
            Type1 = "CASE WHEN Stock_A.Type1 = Stock_F_G.Type THEN Stock_A.Type1 ELSE '' END"
            Type2 = "CASE WHEN Stock_A.Type2 = Stock_F_G.Type THEN Stock_A.Type2 ELSE '' END"
            Type3 = "CASE WHEN Stock_A.GCode = Stock_F_G.Type THEN Stock_A.GCode ELSE '' END"
            IsPaid = "CASE WHEN Stock_F_G.SolNet = Stock_F_G.SolPay THEN '" & DocumentStatus1(0) & "' ELSE '' END"
        End If
    End Sub
    ''' <summary>
    ''' The order matters: captions are loaded before C_Labels reads them, and the layout and SQL
    ''' expressions must exist before the first Flex_Ref. The form is then placed 20 pixels inside
    ''' the main window.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(11)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Each of the six totals labels takes a sixth of SubTotal's width; for example, 600 gives 100
    ''' each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SQtyOut1.Width = SubTotal.Width / 6
        SQtyOut3.Width = SubTotal.Width / 6
        SQtyOut2.Width = SubTotal.Width / 6
        SSumOut.Width = SubTotal.Width / 6
        SSumPaid.Width = SubTotal.Width / 6
        SSolRet.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Buttons that act on a row are enabled, each according to its own user right, only when the
    ''' grid has rows. P08 and the visibility of the totals depend only on rights.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(2)
            P04.Enabled = Users_CheckL(12)
            P06.Enabled = Users_CheckL(166)
            P09.Enabled = Users_CheckL(166)
            P12.Enabled = Users_CheckL(166)
            P11.Enabled = Users_CheckL(161)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P03.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
            P11.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SQtyOut1.Visible = Users_CheckL(16)
        SQtyOut2.Visible = Users_CheckL(16)
        SQtyOut3.Visible = Users_CheckL(16)
        SSumOut.Visible = Users_CheckL(18)
        ' Clipboard copy from the grid follows the same right as printing (P06).
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Re-queries the grid and the totals. It first unbinds the grid so the old SProducts table can
    ''' be replaced, then builds S1, S2 and S3 and loads the grid.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        Label2.Text = TWarehouses11(9)
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' Salesman and date are always grouping and ordering keys. When Option1 is checked, stock,
        ' group and item code are collapsed with Max() so they do not split groups; otherwise they
        ' become extra keys.
        S3 = " Order By [SalesMan], [Date]"
        S2 = " Group By [SalesMan], [Date]"
        If Option1.Checked = True Then
            ' These replacements match exact fragments of STable, including the trailing ", ". If
            ' the column list is worded differently, nothing is replaced.
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS Stock, ")
            STable = Replace(STable, "Stock_F_G.SGroup AS Sgroup, ", "Max(Stock_F_G.SGroup) AS Sgroup, ")
            STable = Replace(STable, "[G_Code] AS G_Code, ", "Max([G_Code]) AS G_Code, ")
        Else
            S2 = S2 & ", [Stock]"
            S3 = S3 & ", [Stock]"
            S2 = S2 & ", Stock_F_G.SGroup"
            S3 = S3 & ", Stock_F_G.SGroup"
            S2 = S2 & ", [G_Code]"
            S3 = S3 & ", [G_Code]"
        End If

        ' The same choice is made for item code and name, driven by Label1: unchecked aggregates
        ' them, checked groups by them.
        If Label1.Checked = False Then
            STable = Replace(STable, "Stock_F_G.Code AS Code, ", "Max(Stock_F_G.Code) AS Code, ")
            STable = Replace(STable, "Stock_F_G.Name AS Name, ", "Max(Stock_F_G.Name) AS Name, ")
        Else
            S2 = S2 & ", Stock_F_G.Code"
            S3 = S3 & ", Stock_F_G.Code"
            S2 = S2 & ", Stock_F_G.Name"
            S3 = S3 & ", Stock_F_G.Name"
        End If
        ' The computed Type and IsPaid expressions and the Nationality, Fax and SNoName columns
        ' are always grouping keys, since the select list uses them without an aggregate.
        S2 = S2 & ", " & Type1 & ", " & Type2 & ", " & Type3 & ", " & IsPaid & ", [Nationality], [Fax], [SNoName]"
        ' XX counts the source rows in each group. TSFilter follows the WHERE clause and TSHaving
        ' follows GROUP BY. S3 is added only for the grid query, because S1 is reused below as a
        ' subquery.
        S1 = "SELECT Count(*) AS XX, " & STable & ", [SNoName] AS SendS FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_B ON Stock_F_G.SalesMan = ACC_B.Name" & SWhere & TSFilter & S2 & TSHaving
        Read_To_DataSet(S1 & S3, "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' The grid query, passed through Replace_Format, becomes the derived table STable, and
            ' its columns are summed into one row of totals.
            Dim Str As String = Replace_Format(S1)
            Read_To_DataSet("Select Sum(Fqty) AS SSQtyOut1, Sum(QtyNow) AS SSQtyOut2, Sum(SSVAT) AS SSQtyOut3, Sum(SQtyIn) AS SSQtyROut1, Sum(Ssdiscount) AS SSQtyROut2, Sum(Sothers) AS SSQtyROut3, Sum(SQtyOut) AS SSQtyEOut1, Sum(VAT) AS SSQtyEOut2, Sum(Scost) AS SSQtyEOut3, Sum(Sstotal) AS SSSumOut, Sum(SNetTotal) AS SSumPaid From (" & Str & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Each label shows its first sum and adds " / value" for the second and third only
                ' when they are non-zero. For example, sums of 12.3456, 0 and 5 give ": 12.346 /
                ' 5".
                SQtyOut1.Text = TWarehouses11(16) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyOut1").ToString), 3)
                If Not Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyOut2").ToString) = 0 Then SQtyOut1.Text = SQtyOut1.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyOut2").ToString), 3)
                If Not Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyOut3").ToString) = 0 Then SQtyOut1.Text = SQtyOut1.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyOut3").ToString), 3)
                SQtyOut2.Text = TWarehouses11(17) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyROut1").ToString), 3)
                If Not Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyROut2").ToString) = 0 Then SQtyOut2.Text = SQtyOut2.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyROut2").ToString), 3)
                If Not Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyROut3").ToString) = 0 Then SQtyOut2.Text = SQtyOut2.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyROut3").ToString), 3)
                SQtyOut3.Text = TWarehouses11(18) & " : " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyEOut1").ToString), 3)
                If Not Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyEOut2").ToString) = 0 Then SQtyOut3.Text = SQtyOut3.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyEOut2").ToString), 3)
                If Not Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyEOut3").ToString) = 0 Then SQtyOut3.Text = SQtyOut3.Text & " / " & Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSQtyEOut3").ToString), 3)
                SSumOut.Text = TWarehouses11(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSSumOut").ToString), Users_Digits), Users_Format)
                SSumPaid.Text = TWarehouses11(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumPaid").ToString), Users_Digits), Users_Format)
                ' When a salesman is chosen, the last three grid columns of the first row are read
                ' as a threshold, a percentage and a flag. Label2 shows the threshold and
                ' percentage, plus one of two captions depending on whether the flag is empty.
                If Not SalesMan.Text = "" Then
                    Label2.Text = TWarehouses11(24) & " : " & Val(DG.Item(DG.ColumnCount - 3, 0).Value) & " - " & TWarehouses11(25) & " : " & Val(DG.Item(DG.ColumnCount - 2, 0).Value) & " % - " & If(DG.Item(DG.ColumnCount - 1, 0).Value = "", TWarehouses11(26), TWarehouses11(27))
                    ' An empty flag bases the figure on SSSumOut, otherwise on SSumPaid. Only the
                    ' amount above the threshold counts. For example, a base of 15000, a threshold
                    ' of 10000 and 2 % give (5000 * 2) / 100 = 100. At or below the threshold the
                    ' result is 0.
                    If DG.Item(DG.ColumnCount - 1, 0).Value = "" And Val(DS.Tables("Stock_F_G").Rows(0)("SSSumOut").ToString) > Val(DG.Item(DG.ColumnCount - 3, 0).Value) Then
                        SSolRet.Text = TWarehouses11(21) & " : " & Math.Round(((Val(DS.Tables("Stock_F_G").Rows(0)("SSSumOut").ToString) - Val(DG.Item(DG.ColumnCount - 3, 0).Value)) * Val(DG.Item(DG.ColumnCount - 2, 0).Value)) / 100, Users_Digits)
                    ElseIf DG.Item(DG.ColumnCount - 1, 0).Value <> "" And Val(DS.Tables("Stock_F_G").Rows(0)("SSumPaid").ToString) > Val(DG.Item(DG.ColumnCount - 3, 0).Value) Then
                        SSolRet.Text = TWarehouses11(21) & " : " & Math.Round(((Val(DS.Tables("Stock_F_G").Rows(0)("SSumPaid").ToString) - Val(DG.Item(DG.ColumnCount - 3, 0).Value)) * Val(DG.Item(DG.ColumnCount - 2, 0).Value)) / 100, Users_Digits)
                    Else
                        SSolRet.Text = TWarehouses11(21) & " : 0"
                    End If
                Else
                    SSolRet.Text = TWarehouses11(21) & " : 0"
                End If
            Else
                SQtyOut1.Text = TWarehouses11(16) & " : 0"
                SQtyOut2.Text = TWarehouses11(17) & " : 0"
                SQtyOut3.Text = TWarehouses11(18) & " : 0"
                SSumOut.Text = TWarehouses11(19) & " : 0"
                SSumPaid.Text = TWarehouses11(20) & " : 0"
                SSolRet.Text = TWarehouses11(21) & " : 0"
            End If
            ' Empties the totals table so the next refresh starts from no rows; the grid's
            ' SProducts table stays bound.
            DS.Tables("Stock_F_G").Clear()
        Else
            SQtyOut1.Text = TWarehouses11(16) & " : 0"
            SQtyOut2.Text = TWarehouses11(17) & " : 0"
            SQtyOut3.Text = TWarehouses11(18) & " : 0"
            SSumOut.Text = TWarehouses11(19) & " : 0"
            SSumPaid.Text = TWarehouses11(20) & " : 0"
            SSolRet.Text = TWarehouses11(21) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell-formatting event and sets the same two back colors each time.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form and F5 re-runs the query.
        If e.KeyCode = Keys.Escape Then Me.Close()
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The combo boxes are filled while Is_SP is False so their change events do not refresh.
        ' Only after TSHaving is reset and Is_SP is set True is the single first refresh run.
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Add_List1(List1, List2, ArNoInv, 4)
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] = 39")
        TSHaving = ""
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for layout 69. Mid from position 6 drops the first five characters
    ''' of SHaving; for example, " And Sum(Fqty) &gt; 5" becomes " HAVING Sum(Fqty) &gt; 5". An
    ''' empty SHaving clears the HAVING clause.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 69
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSHaving = If(Not SHaving = "", " HAVING " & Mid(SHaving, 6, Len(SHaving)), "")
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Looks up the UUID in ACC_A using the code in grid column 20 of the current row and opens the
    ''' account form. Right 10 chooses a modeless window over a modal one. The lookup table is
    ''' cleared afterwards so DS does not keep old rows.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(0) = False
        New_Edit(0) = P03.Enabled
        GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(20, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim XFrm As New FrmANA01
            T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then XFrm.Show(Me) Else XFrm.ShowDialog(Me)
        End If
        DS.Tables("ACC_A").Clear()
    End Sub
    ''' <summary>
    ''' Looks up the item in grid column 5 in Stock_A and opens the item form, using slot 3 of
    ''' Is_Save and New_Edit.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Replace(DG.Item(5, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim XFrm As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then XFrm.Show(Me) Else XFrm.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' The print routine reads the global Header and Footer, so they are set to the title, date
    ''' range and current totals before printing.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses11(0) & " - " & TWarehouses11(22) & " " & FDate.Value & " " & TWarehouses11(23) & " " & TDate.Value
        Footer = SQtyOut1.Text & "    " & SQtyOut2.Text & "    " & SQtyOut3.Text & "    " & SSumOut.Text & "    " & SSumPaid.Text & "    " & SSolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Reloads the default date range, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column-setup dialog confirms, the layout is reread before the query, because
    ''' Flex_Ref depends on STable and the width lists.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 69
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Hands the grid to the export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Report 57 is used in Option1 mode and 58 otherwise. The date range goes through the globals
    ''' F_Date and T_Date, and the whole DataSet is passed.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        If Option1.Checked = True Then ClassReportA.Print_Crystal(DS, 57, True) Else ClassReportA.Print_Crystal(DS, 58, True)
    End Sub
    ''' <summary>
    ''' Opens FrmBAA44 for the item code in grid column 5, with the color and group filters cleared.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim XFrm As New FrmBAA44
        DG.Focus()
        tColor = ""
        tGroup = ""
        tCode = DG.Item(5, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then XFrm.Show(Me) Else XFrm.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Any of the three option boxes changes which columns are shown and grouped, so the layout is
    ''' rebuilt before the query.
    ''' </summary>
    Private Sub Label1_CheckedChanged(sender As Object, e As EventArgs) Handles Label1.CheckedChanged, Option1.CheckedChanged, Option2.CheckedChanged
        If Is_SP = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the checked state changes, so the refresh is deferred with
    ''' BeginInvoke; by then Reading_Record sees the new state.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        If Is_SP = True Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    ''' <summary>
    ''' A change in any of these combo boxes re-runs the query, but only after loading is finished.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged, SalesMan.SelectedIndexChanged, SGroup.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in these fields refreshes the grid without waiting for another event.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, SStock.KeyDown, TPayE.KeyDown, SGroup.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' With the lookup right, F4 opens a search seeded with the typed text. A result of OK (1) or
    ''' Yes (6) copies column 2 of the chosen row into SCode. Enter refreshes the grid.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim XFrm As New FrmALA01
            tName = SCode.Text
            tCode = ""
            i = XFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = XFrm.DG.Item(2, XFrm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same F4 lookup for the customer field, controlled by employee right 71.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim XFrm As New FrmALA04
            tName = CCode.Text
            tCode = ""
            i = XFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = XFrm.DG.Item(2, XFrm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Item lookup for the lower code bound, seeded with the typed code; column 1 of the chosen row
    ''' is copied back.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim XFrm As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = XFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = XFrm.DG.Item(1, XFrm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup for the upper code bound.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim XFrm As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = XFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = XFrm.DG.Item(1, XFrm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Item lookup seeded by name; column 2 of the chosen row goes into BName.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim XFrm As New FrmBLA1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = XFrm.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = XFrm.DG.Item(2, XFrm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter would normally move to the next row. Suppressing that keeps the current row, whose
    ''' item in column 5 is then opened as P04 does.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode <> Keys.Enter Or Not DG.RowCount > 0 Then Exit Sub
        e.SuppressKeyPress = True
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Replace(DG.Item(5, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim XFrm As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then XFrm.Show(Me) Else XFrm.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' Double-click opens the same item form but clears GSearch(1) rather than GSearch(4).
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If Not DG.RowCount > 0 Then Exit Sub
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(1) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Replace(DG.Item(5, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim XFrm As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then XFrm.Show(Me) Else XFrm.ShowDialog(Me)
        End If
        DS.Tables("Stock_A").Clear()
    End Sub
    ''' <summary>
    ''' Shift plus left-click passes List1 through Change_CheckedListBox and assigns the result back
    ''' to List1. The event is also forwarded to the form's own OnMouseDown.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
