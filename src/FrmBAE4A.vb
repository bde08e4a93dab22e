''' <summary>
''' Shows a stock summary report: rows from Stock_F_G are filtered by the date range, lists, combos
''' and text boxes, grouped per item, and shown in the grid with six totals beneath it. Me_Load
''' fills the lookup controls while Is_SP is False, so their change events do not trigger a refresh.
''' It then sets Is_SP and calls Flex_Ref. Flex_Ref builds the WHERE text through Reading_Record and
''' rewrites the shared column list STable into grouped or Max() form to match the four column
''' checkboxes. It then runs the main query and a sum query over it. Get_Fields must run before
''' Flex_Ref because it builds SG_NumCode, which Flex_Ref splices into STable.
''' </summary>
Public Class FrmBAE4A
    ''' <summary>
    ''' Shared counter: it is the loop index in Reading_Record and also holds the dialog result in
    ''' the lookup key handlers.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    Dim Is_SP As Boolean = False
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is extra WHERE text from the filter dialog. SWhere is rebuilt by Reading_Record on
    ''' each refresh. STable is the select-column list rewritten by Flex_Ref. S1 is the query
    ''' without ORDER BY, S2 the GROUP BY text and S3 the ORDER BY text.
    ''' </summary>
    Dim TSFilter, SWhere, STable, S1, S2, S3 As String
    Dim SG_NumCode As String
    Dim TSHaving As String

    ''' <summary>
    ''' Doubles each apostrophe so typed text stays inside a quoted SQL literal; for example, O'Hara
    ''' becomes O''Hara. Nothing is returned as Nothing: Convert.ToString gives an empty string for
    ''' a null value.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub C_Labels()
        ' Every caption comes from the TWarehouses09 and LCommand text tables, so the indexes here
        ' must stay in step with those tables.
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses09(25) & " ..."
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
        '=====================================================================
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
    ''' Builds the WHERE clause in SS, adding one condition after another with And. When
    ''' DatabaseType is 1 it uses #-delimited dates and bare True/False. Any other type gets quoted
    ''' strings, and the result is passed through Replace_Sql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Unless Users_Check(34) is set, only rows whose SP flag is false are included.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & SqlText(TPayE.Text) & "'"
        End If

        ' Without Users_Check(17), rows are limited to the user's own TPayE (or a blank one). If
        ' Filter_Parts(7) has text, that stored clause is appended as-is instead. With the right
        ' set, no TPayE limit is added here.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & SqlText(Users_PartName) & "' Or TPayE = '')"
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

        ' Every unchecked entry in List1 or List2 excludes that NoInvE or NoInv value. With
        ' nothing unchecked, no condition is added.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & SqlText(List1.Items(i)) & "'"
            End If
        Next

        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & SqlText(List2.Items(i)) & "'"
            End If
        Next

        ' The text boxes use Like '%...%', so an empty box matches every non-null value. CCode is
        ' searched across customer code, customer, note and serial. Only CodeInv values up to 10,
        ' 11 to 22 except 19, or 38 to 39 pass; for example, 19 and 25 are excluded.
        SS = SS & " And ([NumInv] Like '%" & SqlText(NumInv.Text) & "%' Or [NumOrder] Like '%" & SqlText(NumInv.Text) & "%')" &
                  " And ([Code] Like '%" & SqlText(SCode.Text) & "%' OR [Name] Like '%" & SqlText(SCode.Text) & "%')" &
                  " And (CCode Like '%" & SqlText(CCode.Text) & "%' OR Customer Like '%" & SqlText(CCode.Text) & "%' OR [Note] Like '%" & SqlText(CCode.Text) & "%'" &
                  " OR [Serial] Like '%" & SqlText(CCode.Text) & "%') And [G_Name] Like '%" & SqlText(BName.Text) & "%'" &
                  " And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        ' The blank test uses trimmed text but the condition uses the text as typed. The
        ' comparison is a string range: From = "A10" alone gives G_Code >= 'A10', and both filled
        ' gives a closed range.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & SqlText(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"
        End If

        If SColor.Text <> "" Then
            SS = SS & " And [Color] = '" & SqlText(SColor.Text) & "'"
        End If

        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & SqlText(SStock.Text) & "'"
        End If

        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & SqlText(SGroup.Text) & "'"
        End If

        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & SqlText(Mensure.Text) & "'"
        End If

        ' Index 0 adds no condition; any later index maps to status code index-1, so index 3
        ' selects G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If

        ''=========================================================================================================================================================================
        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If
        If DatabaseType <> 1 Then
            SS = Replace_Sql(SS)
        End If
    End Sub

    ''' <summary>
    ''' Reloads the column layout for report 160 into five parallel lists. Each list first gets a
    ''' placeholder at position 0 so that their entries stay aligned with one another.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        ''================================================================================================================================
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 160)
        ''================================================================================================================================
        For k As Integer = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items(k) = "SFQty" Then Width_List.Items(k) = 0
            If Users_CheckL(17) = False And Field_List.Items(k) = "SumIn1" Then Width_List.Items(k) = 0
            If Users_CheckL(17) = False And Field_List.Items(k) = "SumIn2" Then Width_List.Items(k) = 0
            If Users_CheckL(17) = False And Field_List.Items(k) = "SumIn3" Then Width_List.Items(k) = 0
            If Users_CheckL(18) = False And Field_List.Items(k) = "SumOut" Then Width_List.Items(k) = 0
            If Users_CheckL(17) = False And Field_List.Items(k) = "Sprofit" Then Width_List.Items(k) = 0
            If Label8.Checked = False And Field_List.Items(k) = "Stock" Then Width_List.Items(k) = 0
            If Label7.Checked = False And Field_List.Items(k) = "Mensure" Then Width_List.Items(k) = 0
            If Label15.Checked = False And Field_List.Items(k) = "Color" Then Width_List.Items(k) = 0
            If Label12.Checked = False And Field_List.Items(k) = "G_NumCode" Then Width_List.Items(k) = 0
        Next
        ' Turns the numeric status into its text inside SQL. Values 0 to 3 map to
        ' ProductStatus2(0) to ProductStatus2(3), and any other value falls to ProductStatus2(4);
        ' for example, 7 shows ProductStatus2(4). The texts are inserted without SqlText.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus2(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus2(1) &
                "', IIf([G_NumCode] = 2, '" & ProductStatus2(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus2(3) &
                "', '" & ProductStatus2(4) & "'))))"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus2(0) & "' WHEN 1 THEN '" & ProductStatus2(1) &
                "' WHEN 2 THEN '" & ProductStatus2(2) & "' WHEN 3 THEN '" & ProductStatus2(3) &
                "' ELSE '" & ProductStatus2(4) & "' END"
        End If
    End Sub
    ''' <summary>
    ''' Loads captions and the column layout, then places the form 20 pixels from the top-left. For
    ''' a 1280-wide main toolstrip, the form is 1240 wide.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(9)
        Call C_Labels()
        Call Get_Fields()
        ''===================================================================================
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the six total labels takes a sixth of the strip. Width is an Integer, so 1000 /
        ' 6 = 166.67 is rounded to 167.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        Profit.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' Commands that act on rows are enabled only when the grid has rows, and then only by their
    ''' permission flags. Clipboard copy follows P06, so a user who cannot print cannot copy cells
    ''' either.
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
        ' Assigned after the If, so P08 follows Users_CheckL(0) alone, whether or not the grid has
        ' rows.
        P08.Enabled = Users_CheckL(0)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        Profit.Visible = Users_CheckL(17)
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Returns at once while Is_SP is False, which stops refreshes during Me_Load. The grid is
    ''' unbound first so that it is not bound to the table while the table is refilled.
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
        ' Each unchecked column is folded into its group with Max() and left out of GROUP BY; each
        ' checked column is added to both GROUP BY and ORDER BY. With Label8 off, Label7 on and
        ' Label15 off, the grouping is [SGroup], [G_Code], [Type], [Mensure].
        If Label8.Checked = False Then
            S2 = " Group By [SGroup], [G_Code], [Type]"
            S3 = " Order By [SGroup], [G_Code], [Type]"
            ' The replacement ends in " , " with a space before the comma, so a later refresh does
            ' not match "[Stock], " again and wrap it twice.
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
        ' First restores the bare G_NumCode column from either earlier form, then wraps it again
        ' as the grouped expression or as Max() of it. The result therefore matches the current
        ' Label12 state, whatever the previous refresh did.
        STable = Replace(STable, SG_NumCode & " AS G_NumCode", "G_NumCode")
        STable = Replace(STable, "Max(" & SG_NumCode & ") AS G_NumCode", "G_NumCode")
        If Label12.Checked = False Then
            STable = Replace(STable, "G_NumCode", "Max(" & SG_NumCode & ") AS G_NumCode")
        Else
            S2 = S2 & ", " & SG_NumCode
            S3 = S3 & ", " & SG_NumCode
            STable = Replace(STable, "G_NumCode", SG_NumCode & " AS G_NumCode")
        End If
        ' Built on each refresh from Text1, followed by any Having text from P02. Val of an empty
        ' Text1 is 0, giving Count <= 0.
        Dim THaving As String = " Having Count([Number]) <= " & Val(Text1.Text) & TSHaving
        ' XX counts the source rows in each group. TSFilter goes right after the built WHERE text
        ' and before GROUP BY, and HAVING comes last.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 & THaving
        Call Read_To_DataSet(S1 & S3, "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ''=========================================================================================================================================================================
        If DG.RowCount > 0 Then
            ' The totals query wraps S1, which has no ORDER BY, as a derived table and sums its
            ' columns. It is run only when the grid shows rows; otherwise all six totals are
            ' written as 0.
            Dim SS As String = Replace_Format(S1)
            Call Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, " &
                                 "Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit " &
                                 "From (" & SS & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' A null sum gives an empty string, which Val turns into 0. The value is rounded
                ' to Users_Digits places before Users_Format is applied.
                SFQty.Text = TWarehouses09(15) & " : " & Format(Math.Round(CDbl(Val(DS.Tables("Stock_F_G").Rows(0)("SSFQty").ToString)), Users_Digits), Users_Format)
                SumIn1.Text = TWarehouses09(16) & " : " & Format(Math.Round(CDbl(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn1").ToString)), Users_Digits), Users_Format)
                SumIn2.Text = TWarehouses09(17) & " : " & Format(Math.Round(CDbl(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn2").ToString)), Users_Digits), Users_Format)
                SumOut.Text = TWarehouses09(18) & " : " & Format(Math.Round(CDbl(Val(DS.Tables("Stock_F_G").Rows(0)("SSumOut").ToString)), Users_Digits), Users_Format)
                SumIn3.Text = TWarehouses09(19) & " : " & Format(Math.Round(CDbl(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn3").ToString)), Users_Digits), Users_Format)
                Profit.Text = TWarehouses09(20) & " : " & Format(Math.Round(CDbl(Val(DS.Tables("Stock_F_G").Rows(0)("SSprofit").ToString)), Users_Digits), Users_Format)
            Else
                SFQty.Text = TWarehouses09(15) & " : 0"
                SumIn1.Text = TWarehouses09(16) & " : 0"
                SumIn2.Text = TWarehouses09(17) & " : 0"
                SumOut.Text = TWarehouses09(18) & " : 0"
                SumIn3.Text = TWarehouses09(19) & " : 0"
                Profit.Text = TWarehouses09(20) & " : 0"
            End If
            DS.Tables("Stock_F_G").Clear()
        Else
            SFQty.Text = TWarehouses09(15) & " : 0"
            SumIn1.Text = TWarehouses09(16) & " : 0"
            SumIn2.Text = TWarehouses09(17) & " : 0"
            SumOut.Text = TWarehouses09(18) & " : 0"
            SumIn3.Text = TWarehouses09(19) & " : 0"
            Profit.Text = TWarehouses09(20) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Re-sets the grid defaults on every formatting event: violet rows alternating with white
        ' ones.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Key code 27 is Escape and 116 is F5.
        If e.KeyCode = 27 Then
            Me.Close()
        ElseIf e.KeyCode = 116 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Is_SP stays False while the combos and lists are filled, so their change handlers do not
        ' query. It becomes True just before the first refresh.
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

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Empties all tables in DS when the form closes.
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 160 identifies this report to the filter dialog and matches the id passed to
        ' Read_Records.
        T_NumRec = 160
        FrmFilterE.ShowDialog(Me)
        ' PassGo set by the dialog means the user confirmed it; the filter is replaced only then,
        ' and the grid is refreshed.
        If PassGo = True Then
            ' The filter's HAVING part is kept in TSHaving; Flex_Ref appends it after the row-count
            ' limit.
            If SHaving <> "" Then
                TSHaving = SHaving
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the item by the code in grid column 3 of the current row. It opens its card
    ''' non-modally when Users_Check(10) is set, and modally otherwise. New_Edit(3) passes on
    ''' whether editing is allowed.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim MyForm As New FrmBNE1
            T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
            If Users_Check(10) = True Then
                MyForm.Show(Me)
            Else
                MyForm.ShowDialog(Me)
            End If
        End If
        DS.Tables("Stock_A").Clear()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer repeats the six totals currently
        ' shown.
        Header = TWarehouses09(25) & " - " & TWarehouses09(21) & " " & FDate.Value & " " & TWarehouses09(22) & " " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Same call as in Me_Load but with 0 as the last argument; the refresh then uses the dates
        ' it leaves in FDate and TDate.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 160
        FrmFixedE.ShowDialog(Me)
        ' Get_Fields runs first so that the layout saved by the dialog is read back before the
        ' query and column sizing.
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim MyForm2 As New FrmBAE44
        DG.Focus()
        tColor = ""
        tGroup = ""
        ' Opens FrmBAE44 for the item code in grid column 3 of the current row, with colour and
        ' group cleared.
        tCode = DG.Item(3, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            MyForm2.Show(Me)
        Else
            MyForm2.ShowDialog(Me)
        End If
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The report reads the date range from F_Date and T_Date and its data from DS, including
        ' the last SProducts result.
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportE.Print_Crystal(DS, 251, True)
    End Sub

    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged,
                                                                                Label7.CheckedChanged,
                                                                                Label15.CheckedChanged,
                                                                                Label12.CheckedChanged
        ' Get_Fields runs before Flex_Ref so that a column switched back on gets its width back.
        ' Without it, the column would keep the width of 0 set while its box was unchecked.
        If Is_SP = True Then
            Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged, TPayE.SelectedIndexChanged, SColor.SelectedIndexChanged, SStock.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, Text1.KeyDown, SGroup.KeyDown, SColor.KeyDown, Mensure.KeyDown, FDate.KeyDown, TDate.KeyDown, SStock.KeyDown, TPayE.KeyDown
        ' Enter (13) refreshes from any of these fields, with no Is_SP check.
        If e.KeyCode = 13 Then Call Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 (115) opens the item picker when Users_CheckL(1) is set. A dialog result of 1 (OK) or
        ' 6 (Yes) copies column 2 of the picked row into the box; Enter refreshes the report.
        If e.KeyCode = 115 And Users_CheckL(1) = True Then
            Dim MyForm As New FrmALE01
            tName = SCode.Text
            tCode = ""
            i = MyForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = MyForm.DG.Item(2, MyForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Same pattern as SCode, but the customer picker is gated by Users_EmpChk(71).
        If e.KeyCode = 115 And Users_EmpChk(71) = True Then
            Dim MyForm As New FrmALE04
            tName = CCode.Text
            tCode = ""
            i = MyForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = MyForm.DG.Item(2, MyForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' F_Code, T_Code and BName share the picker gated by Users_CheckL(11). The code fields
        ' take column 1 of the picked row and BName takes column 2.
        If e.KeyCode = 115 And Users_CheckL(11) = True Then
            Dim MyForm As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = MyForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = MyForm.DG.Item(1, MyForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(11) = True Then
            Dim MyForm As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = MyForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = MyForm.DG.Item(1, MyForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = 115 And Users_CheckL(11) = True Then
            Dim MyForm As New FrmBLE1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = MyForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = MyForm.DG.Item(2, MyForm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = 13 Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Enter opens the same item card as P04. Marking the key press suppressed keeps the grid
        ' from also handling it.
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(3) = False
            New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim MyForm As New FrmBNE1
                T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
                If Users_Check(10) = True Then
                    MyForm.Show(Me)
                Else
                    MyForm.ShowDialog(Me)
                End If
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub

    ''' <summary>
    ''' A double click anywhere in a non-empty grid opens the card of the current row.
    ''' </summary>
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Is_Save(3) = False
            New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Call Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG.Item(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim MyForm As New FrmBNE1
                T_UUID = DS.Tables("Stock_A").Rows(0)("UUID").ToString
                If Users_Check(10) = True Then
                    MyForm.Show(Me)
                Else
                    MyForm.ShowDialog(Me)
                End If
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub

    ''' <summary>
    ''' A left click with Shift held passes List1 to Change_CheckedListBox and stores the list it
    ''' returns back in List1.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
