''' <summary>
''' Builds a grouped stock query over Stock_F_G from the filter controls, shows the result in DG,
''' and sums six total columns into the footer labels. Me_Load fills captions and the column layout
''' through Auto_Size and Get_Fields, fills the filter lists, then sets Is_SP and calls Flex_Ref.
''' Flex_Ref takes its WHERE text from Reading_Record and rewrites the shared STable column list
''' into grouped or Max() columns according to the four check boxes. It then loads the grid and runs
''' a second query that sums the same grouped SELECT. Handlers re-run Flex_Ref only while Is_SP is
''' True, so filling controls during load sends no queries.
''' </summary>
Public Class FrmBAE4B
    ''' <summary>
    ''' Captions come from TWarehouses09 and LCommand; P02, P04, P08, P09, P11 and P12 take their
    ''' tooltip from a different index than their caption, while P01, P06 and P07 reuse the caption.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        ' Index 26 is also the first part of the print header built in P06_Click.
        Text = TWarehouses09(26) & " ..."
        Label3.Text = TWarehouses09(1) & " : "
        Label4.Text = TWarehouses09(2) & " : "
        Label14.Text = TWarehouses09(3) & " : "
        Label6.Text = TWarehouses09(4) & " : " 'الى فاتورة رقم 
        Label1.Text = TWarehouses09(5) & " : " 'تختار العملاء والموردين
        Label11.Text = TWarehouses09(6) & " : "
        Label9.Text = TWarehouses09(7) & " : "
        Label8.Text = TWarehouses09(8) 'إظهار الرصيد المخزني والفئة
        Label7.Text = TWarehouses09(9)
        Label15.Text = TWarehouses09(10)
        Label10.Text = TWarehouses09(11) & " : "
        Label13.Text = TWarehouses09(12) & " : "
        Label12.Text = TWarehouses09(13)
        Label5.Text = TWarehouses09(14) & " : "
        Label05.Text = TWarehouses09(27) & " : "

        SFQty.ToolTipText = TWarehouses09(15) 'عدد الاجناس
        SumIn1.ToolTipText = TWarehouses09(16)
        SumIn2.ToolTipText = TWarehouses09(17)
        SumOut.ToolTipText = TWarehouses09(18) 'اجمالي المباعات
        SumIn3.ToolTipText = TWarehouses09(19) 'قيمة رأس المال
        Profit.ToolTipText = TWarehouses09(20) 'الربح او الخسارة

        GroupBox1.Text = " " & LCommand(24) & " " 'أوامر الاستفسار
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
    ''' Builds the WHERE clause into SS, which Flex_Ref passes as SWhere. The date range comes first
    ''' because it opens the clause with " Where", and every later condition is appended with "
    ''' And". All user text has its single quotes doubled to keep the string literals intact.
    ''' DatabaseType 1 uses # date delimiters and bare True/False, while other databases use quoted
    ''' values. Replace_Sql runs once at the end over the whole text.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        ' A failing step is skipped, and SS keeps whatever was built up to that point.
        On Error Resume Next

        'التأكد من الاصناف ضمن ما بين الفترتين
        If DatabaseType = 1 Then
            ' Both bounds are inclusive, and both dates are written with the R_Date format.
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        '----------------------------------------------------------------------------------
        If Users_Check(34) = False Then
            ' When Users_Check(34) is False, rows whose SP is set are left out.
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then 'المورد او دليل
            SS = SS & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If
        '----------------------------------------------------------------------------------

        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            ' With no Filter_Parts(7) text and Users_Check(17) False, rows are limited to the
            ' user's Users_PartName or to a blank TPayE. With Filter_Parts(7) text, that text is
            ' appended as is. When Users_Check(17) is True, neither branch adds anything.
            SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If

        'تحديد الصادرة لمن
        If Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If

        'التأكد من الفواتير الداخلة
        For i = 0 To List1.Items.Count - 1
            ' Each unchecked List1 entry adds one NoInvE exclusion, and checked entries add
            ' nothing. For example, three entries with one unchecked give a single "<>" condition,
            ' and all checked exclude nothing.
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & Replace(Convert.ToString(List1.Items(i)), "'", "''") & "'"
            End If
        Next i

        'ظهور فواتير الصرف ام لا
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                ' Same rule as List1, applied to List2 against the NoInv column.
                SS = SS & " And [NoInv] <> '" & Replace(Convert.ToString(List2.Items(i)), "'", "''") & "'"
            End If
        Next i

        'In the specified order number
        SS = SS & " And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%')" & _
                  " And ([Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' OR [Name] Like '%" & Replace(SCode.Text, "'", "''") & "%')" & _
                  " And (CCode Like '%" & Replace(CCode.Text, "'", "''") & "%' OR Customer Like '%" & Replace(CCode.Text, "'", "''") & "%' OR [Note] Like '%" & Replace(CCode.Text, "'", "''") & "%' OR [Serial] Like '%" & Replace(CCode.Text, "'", "''") & "%')" & _
                  " And [G_Name] Like '%" & Replace(BName.Text, "'", "''") & "%'" & _
                  " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        'From the account number
        'To the account number
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            ' The search boxes above wrap their text in % wildcards, so an empty box gives Like
            ' '%%'. CodeInv is kept to at most 10, 11 to 22 except 19, or 38 to 39. For the
            ' account codes, only From gives >=, only To gives <=, and both give an inclusive
            ' range. Trim is used only to test for emptiness, and the untrimmed text goes into the
            ' query. The codes compare as strings, so '10' sorts before '9'.
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "' And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        End If

        'In the specified color
        If SColor.Text <> "" Then
            ' Color, Stock, SGroup and Mensure each add an exact match only when their box has
            ' text.
            SS = SS & " And [Color] = '" & Replace(SColor.Text, "'", "''") & "'"
        End If

        'In the specified stock
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        End If

        'In the specified group
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        End If

        'بوحدة قياس
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Replace(Mensure.Text, "'", "''") & "'"
        End If

        'هل منتج صادر او غير صادر مرفق داخل فاتورة مشتريات
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1

        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If

        ' Before this point, an SSend index above zero adds G_NumCode = index - 1 (index 2 gives
        ' 1), and index 0 adds no condition.
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub

    ''' <summary>
    ''' Resets five parallel lists and fills them, together with STable, through Read_Records for
    ''' record 160. Flex_Ref later uses STable as its SELECT column list. Each list starts with one
    ''' leading entry (serial "0", empty field, width 0), which sits in the position of the Count(*)
    ''' AS XX column that Flex_Ref places first.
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
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 160)

        ' Amount columns get zero width without Users_CheckL(17), or Users_CheckL(18) for SumOut.
        ' Stock, Mensure, Color and G_NumCode get zero width when their check box is off, which is
        ' when Flex_Ref folds them into Max() instead of grouping by them.
        For j As Integer = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items(j) = "SFQty" Then Width_List.Items(j) = 0
            If Users_CheckL(17) = False And Field_List.Items(j) = "SumIn1" Then Width_List.Items(j) = 0
            If Users_CheckL(17) = False And Field_List.Items(j) = "SumIn2" Then Width_List.Items(j) = 0
            If Users_CheckL(17) = False And Field_List.Items(j) = "SumIn3" Then Width_List.Items(j) = 0
            If Users_CheckL(18) = False And Field_List.Items(j) = "SumOut" Then Width_List.Items(j) = 0
            If Users_CheckL(17) = False And Field_List.Items(j) = "Sprofit" Then Width_List.Items(j) = 0
            If Label8.Checked = False And Field_List.Items(j) = "Stock" Then Width_List.Items(j) = 0
            If Label7.Checked = False And Field_List.Items(j) = "Mensure" Then Width_List.Items(j) = 0
            If Label15.Checked = False And Field_List.Items(j) = "Color" Then Width_List.Items(j) = 0
            If Label12.Checked = False And Field_List.Items(j) = "G_NumCode" Then Width_List.Items(j) = 0
        Next j

        ' SG_NumCode maps G_NumCode 0 to 3 to ProductStatus2(0) to (3), and any other value to
        ' ProductStatus2(4). For example, 2 gives ProductStatus2(2) and 7 gives ProductStatus2(4).
        ' Type 1 uses nested IIf and other databases use CASE. Flex_Ref finds and replaces this
        ' exact text inside STable, so it must already be built when Flex_Ref runs.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus2(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus2(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus2(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus2(3) & "', '" & ProductStatus2(4) & "'))))"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus2(0) & "' WHEN 1 THEN '" & ProductStatus2(1) & "' WHEN 2 THEN '" & ProductStatus2(2) & "' WHEN 3 THEN '" & ProductStatus2(3) & "' ELSE '" & ProductStatus2(4) & "' END"
        End If
    End Sub

    ''' <summary>
    ''' Read_TWarehouses(9) runs first, ahead of the caption and column setup. The window is then
    ''' placed 20 pixels from the top-left corner and sized to FrmMain's tool strip width and
    ''' FrmMain's height, each less 40.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(9)
        C_Labels()
        Get_Fields()
        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' The six summary labels split SubTotal's width evenly. For example, a 900-pixel SubTotal
    ''' gives each label 150.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        Profit.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' P04, P06, P09, P11 and P12 follow their permission flags only while the grid has rows, and
    ''' with no rows they are all disabled. The summary labels follow the same Users_CheckL(17) and
    ''' (18) flags that Get_Fields uses for column widths.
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
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P12.Enabled = False
            P11.Enabled = False
        End If

        ' This is set after the If block, so P08 follows Users_CheckL(0) even when the grid is
        ' empty, overriding the False set above.
        P08.Enabled = Users_CheckL(0)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17) : SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        Profit.Visible = Users_CheckL(17)

        ' Clipboard copy follows P06, the print command, so copying is allowed exactly when
        ' printing is.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid and the totals from the current filters. It returns at once while Is_SP is
    ''' False, which is what keeps Me_Load's control filling from sending queries.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub

        ' The grid is fully unbound before the SProducts table in DS is refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Call Reading_Record(SWhere)

        ' The base grouping is SGroup, G_Code and Type, and each checked box adds its column to
        ' GROUP BY and ORDER BY. An unchecked box wraps the column in Max() so it stays in the
        ' select list without splitting groups. For example, with only Label8 checked, rows group
        ' by stock, and Mensure and Color come from Max.
        If Label8.Checked = False Then
            S2 = " Group By [SGroup], [G_Code], [Type]" : S3 = " Order By [SGroup], [G_Code], [Type]"
            ' The replacement ends in " , " with a space, so "[Stock], " no longer matches on a
            ' later call and the column is not wrapped twice. Only Get_Fields brings back the
            ' plain column.
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS [Stock] , ")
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

        'هل منتج صادر او غير صادر مرفق داخل فاتورة مشتريات
        STable = Replace(STable, SG_NumCode & " AS G_NumCode", "G_NumCode")
        ' Together with the line before, this turns either earlier G_NumCode rewrite back into
        ' bare G_NumCode. The choice below therefore starts from the same text whether or not
        ' Get_Fields has just reloaded STable.
        STable = Replace(STable, "Max(" & SG_NumCode & ") AS G_NumCode", "G_NumCode")

        ' When unchecked, the status label is taken as Max of the expression. When checked, the
        ' grid groups and orders by the IIf or CASE expression itself and selects it under the
        ' G_NumCode alias.
        If Label12.Checked = False Then
            STable = Replace(STable, "G_NumCode", "Max(" & SG_NumCode & ") AS G_NumCode")
        Else
            S2 = S2 & ", " & SG_NumCode : S3 = S3 & ", " & SG_NumCode
            STable = Replace(STable, "G_NumCode", SG_NumCode & " AS G_NumCode")
        End If

        ' A HAVING clause set by a filter dialog takes priority. Otherwise groups are kept when
        ' Count([Number]) exceeds Text1's value. Val gives 0 for empty or non-numeric text, so the
        ' default keeps groups with at least one non-null Number.
        Dim SHav As String = TSHaving
        If SHav = "" Then SHav = " Having Count([Number]) > " & Val(Text1.Text)

        ' S1 leaves out ORDER BY because it is reused below as a derived table. S3 is added only
        ' to the grid query.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 & SHav
        Read_To_DataSet(S1 & S3, "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' Totals are summed over the grouped rows by wrapping S1 as a subquery, so they always
            ' match the rows shown in the grid.
            Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" & Replace_Format(S1) & ") AS STable", "Stock_F_G", DS)

            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Each sum is rounded to Users_Digits and then formatted with Users_Format; a null
                ' sum gives an empty string, which Val turns into 0. For example, 1234.5678 with 2
                ' digits becomes 1234.57 before formatting.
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

            ' The totals table is emptied so the next call does not read stale rows from the
            ' shared DS.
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
    ''' Reassigns the same two row colors every time a cell is formatted, and the alternating style
    ''' makes every other row white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        'تغيير لون خلفية الصفوف
        DG.DefaultCellStyle.BackColor = Color.PaleGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape (27) closes the form and F5 (116) refreshes it.
        If e.KeyCode = 27 Then
            Close()
        ElseIf e.KeyCode = 116 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is cleared before the lists and combos below are filled, because their change events
    ''' call Flex_Ref. The dialog filters start empty, and the first query runs only after Is_SP is
    ''' set.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False : TSFilter = ""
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
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Empties every table held in the shared DS when the form closes.
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close() 'خروج
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec 160 matches the record that Get_Fields reads. The dialog's result comes back
        ' through PassGo, SHaving and SFilter.
        T_NumRec = 160 : FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            ' The dialog's HAVING text follows the Text1 count clause; its row conditions go to
            ' TSFilter. An empty SHaving clears TSHaving so Flex_Ref builds the default.
            If SHaving <> "" Then TSHaving = " Having Count([Number]) > " & Val(Text1.Text) & SHaving Else TSHaving = ""
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBNE1 for the current row. The grid's column 3 is read as the product code and
    ''' looked up in Stock_A to get the UUID passed in T_UUID. Users_Check(10) chooses between a
    ''' modeless and a modal window, and New_Edit(3) copies P04's enabled state.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub

        DG.Focus()
        Is_Save(3) = False : New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(DG.Item(3, DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim T As New FrmBNE1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then T.Show(Me) Else T.ShowDialog(Me)
        End If
        ' The lookup table is emptied so the next lookup starts from no rows.
        DS.Tables("Stock_A").Clear()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The header carries the date range, and the footer joins the six total labels as they
        ' currently read.
        Header = TWarehouses09(26) & " - " & TWarehouses09(21) & " " & FDate.Value & " " & TWarehouses09(22) & " " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Get_Dates is called with mode 0 here, while Me_Load uses mode 1, before refreshing.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 160 : FrmFixedE.ShowDialog(Me)
        ' Handles the result the same way as P02_Click, but the filters come from FrmFixedE.
        If PassGo = True Then
            If SHaving <> "" Then
                TSHaving = " Having Count([Number]) > " & Val(Text1.Text) & SHaving
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid to the export dialog.
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next

        ' Opens FrmBAE44 for the current row's code from grid column 3, with tColor and tGroup
        ' cleared.
        If DG.RowCount > 0 Then
            Dim T As New FrmBAE44 : DG.Focus()
            tColor = "" : tGroup = ""
            tCode = DG.Item(3, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then T.Show(Me) Else T.ShowDialog(Me)
        End If
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The date range goes through F_Date and T_Date, and the report reads the tables already
        ' loaded in DS.
        F_Date = FDate.Value : T_Date = TDate.Value
        Call ClassReportE.Print_Crystal(DS, 252, True)
    End Sub

    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged, Label7.CheckedChanged, Label15.CheckedChanged, Label12.CheckedChanged
        ' Get_Fields runs first so that STable is reloaded free of earlier Max() rewrites and the
        ' column widths match the new grouping.
        If Is_SP = True Then Call Get_Fields() : Call Flex_Ref()
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged, TPayE.SelectedIndexChanged, SStock.SelectedIndexChanged, SColor.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, Text1.KeyDown, TPayE.KeyDown, SColor.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        ' Enter (13) refreshes the grid; it is not gated here, but Flex_Ref checks Is_SP itself.
        If e.KeyCode = 13 Then Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next

        ' F4 (115) opens the picker when permitted. On DialogResult OK (1) or Yes (6), the
        ' picker's column 2 fills SCode without refreshing; Enter then runs the query.
        If e.KeyCode = 115 And Users_CheckL(1) = True Then
            Dim A As New FrmALE01 : tName = SCode.Text : tCode = ""
            i = A.ShowDialog(Me) : If i = 1 Or i = 6 Then SCode.Text = A.DG.Item(2, A.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next

        ' Works like the SCode picker, but it is gated by Users_EmpChk(71) and uses FrmALE04.
        If e.KeyCode = 115 And Users_EmpChk(71) = True Then
            Dim A As New FrmALE04 : tName = CCode.Text : tCode = ""
            i = A.ShowDialog(Me) : If i = 1 Or i = 6 Then CCode.Text = A.DG.Item(2, A.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next

        ' The account picker's column 1 fills the From bound; T_Code below does the same for the
        ' To bound.
        If e.KeyCode = 115 And Users_CheckL(11) = True Then
            Dim A As New FrmBLE1 : tCode = F_Code.Text : tName = "" : tGroup = ""
            i = A.ShowDialog(Me) : If i = 1 Or i = 6 Then F_Code.Text = A.DG.Item(1, A.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next

        If e.KeyCode = 115 And Users_CheckL(11) = True Then
            Dim A As New FrmBLE1 : tCode = T_Code.Text : tName = "" : tGroup = ""
            i = A.ShowDialog(Me) : If i = 1 Or i = 6 Then T_Code.Text = A.DG.Item(1, A.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next

        ' BName takes column 2 from the same account picker, starting from the typed name.
        If e.KeyCode = 115 And Users_CheckL(11) = True Then
            Dim A As New FrmBLE1 : tCode = "" : tName = BName.Text : tGroup = ""
            i = A.ShowDialog(Me) : If i = 1 Or i = 6 Then BName.Text = A.DG.Item(2, A.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            ' Suppressing the key stops Enter from also moving the grid to the next row before the
            ' product form opens.
            e.SuppressKeyPress = True
            Is_Save(3) = False : New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(DG.Item(3, DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim T As New FrmBNE1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then T.Show(Me) Else T.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Same product lookup as P04_Click, started by a double-click.
        If DG.RowCount > 0 Then
            Is_Save(3) = False : New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & Replace(Convert.ToString(DG.Item(3, DG.CurrentRow.Index).Value), "'", "''") & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim T As New FrmBNE1 : T_UUID = DS.Tables("Stock_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then T.Show(Me) Else T.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' Shift with a left click replaces List1 with whatever Change_CheckedListBox returns.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub

    ''' <summary>
    ''' i is shared by the loops and the dialog results. DS holds the SProducts, Stock_F_G and
    ''' Stock_A tables. Is_SP gates every refresh.
    ''' </summary>
    Dim i As Integer = 0, DS As New DataSet, ArNoInv As New ComboBox, Is_SP As Boolean = False
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox _
      , Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' STable is rewritten in place by Flex_Ref. TSFilter is spliced in right after the WHERE text.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String
    ''' <summary>
    ''' S1 is the grouped query without ordering, S2 holds GROUP BY and S3 holds ORDER BY.
    ''' SG_NumCode holds the status expression text.
    ''' </summary>
    Dim S1 As String, S2 As String, S3 As String, SG_NumCode As String
    ''' <summary>
    ''' Empty means Flex_Ref builds the default Count([Number]) condition.
    ''' </summary>
    Dim TSHaving As String
End Class
