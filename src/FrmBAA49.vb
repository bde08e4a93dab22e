''' <summary>
''' Shows a stock summary grid grouped by [Stock] from Stock_F_G, filtered by the dates, combos,
''' text boxes and check lists on the form, with six total labels underneath. Me_Load fills the
''' filter controls while Is_SP is False, so their change events do not query, then sets Is_SP and
''' calls Flex_Ref. Flex_Ref has Reading_Record build SWhere, adds the dialog-supplied TSFilter and
''' TSHaving, binds the result to DG, and wraps the same query in an outer Sum query to fill the
''' totals. Get_Fields loads the column layout for record 59 into parallel list boxes.
''' Flex_Size_Caption and the column-hiding rules read those lists. The P buttons print, export,
''' reset dates, change filters or columns, or open a detail form for the selected row.
''' </summary>
Public Class FrmBAA49
    ''' <summary>
    ''' One form-level counter shared by Reading_Record's loops and by the F4 handlers, which store
    ''' the dialog result in it.
    ''' </summary>
    Dim i As Integer = 0
    '============================================================
    Dim DS As New DataSet
    ''' <summary>
    ''' Passed to Add_List1 with List1 and List2 when the form loads.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel column-layout lists kept in step by index. Index 0 is a placeholder entry (serial
    ''' "0", empty field, width 0) added before Read_Records appends the stored entries.
    ''' </summary>
    Dim Width_List, Field_List, Serial_List, Caption1_List, Caption2_List As New ListBox
    ''' <summary>
    ''' S1 keeps the grouped query without its Order By, because Flex_Ref nests it inside the totals
    ''' query.
    ''' </summary>
    Dim S1, S2, S3 As String
    ''' <summary>
    ''' Either empty or " HAVING ...". P02 builds it, and Flex_Ref places it after the Group By.
    ''' </summary>
    Dim TSHaving As String
    ''' <summary>
    ''' Text from the filter dialog, appended directly after SWhere. Because SWhere already starts
    ''' with " Where", this text has to begin with its own connector.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' SWhere is rebuilt by Reading_Record on every refresh. STable is passed to Read_Records and
    ''' then used as the column list of the SELECT.
    ''' </summary>
    Dim SWhere As String, STable As String
    '============================================================
    Private Sub C_Labels()
        '============================================================
        SetDoubleBuffered(DG)
        '============================================================
        Me.Text = TWarehouses09(24) & " ..."
        ' The captions come from TWarehouses09, which Auto_Size loads with Read_TWarehouses(9)
        ' before calling this.
        Label3.Text = TWarehouses09(1) & " : "
        Label4.Text = TWarehouses09(2) & " : "
        Label14.Text = TWarehouses09(3) & " : "
        Label6.Text = TWarehouses09(4) & " : "
        Label1.Text = TWarehouses09(5) & " : "
        Label11.Text = TWarehouses09(6) & " : "
        Label9.Text = TWarehouses09(7) & " : "
        Label8.Text = TWarehouses09(8) & " : "
        Label7.Text = TWarehouses09(9) & " : "
        Label15.Text = TWarehouses09(10) & " : "
        Label10.Text = TWarehouses09(11) & " : "
        Label13.Text = TWarehouses09(12) & " : "
        Label12.Text = TWarehouses09(13) & " : "
        Label5.Text = TWarehouses09(14) & " : "
        ' Entries 15 to 20 are also used by Flex_Ref as the prefixes of the totals text, so the
        ' tooltip and the label text stay matched.
        SFQty.ToolTipText = TWarehouses09(15)
        SumIn1.ToolTipText = TWarehouses09(16)
        SumIn2.ToolTipText = TWarehouses09(17)
        SumOut.ToolTipText = TWarehouses09(18)
        SumIn3.ToolTipText = TWarehouses09(19)
        Profit.ToolTipText = TWarehouses09(20)
        '============================================================
        GroupBox1.Text = " " & LCommand(24) & " "
        '============================================================
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        ' Some buttons take their tooltip from a different LCommand entry than their caption.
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
        '============================================================
    End Sub
    '=============================================================
    Private Function Sql_Text(ByVal Value As String) As String
        ' Doubles every single quote, so text placed between quotes in the SQL does not end the
        ' literal early; for example A'B becomes A''B.
        Return Replace(Value, "'", "''")
    End Function
    '=============================================================
    Private Sub Reading_Record(ByRef SS As String)
        ' With Resume Next, a failing step is skipped and SS keeps whatever was built before it.
        On Error Resume Next
        ' DatabaseType 1 gets #date# literals and bare True/False. Other types get quoted values
        ' and are passed through Replace_Sql at the end. Both bounds are inclusive and formatted
        ' with R_Date.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" _
                & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" _
                & Format(TDate.Value, R_Date) & "'"
        End If
        '=================================================================
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                ' Applied only when Users_Check(34) is False, so rows whose [SP] is set are
                ' hidden.
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        '=================================================================
        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"

        ' If Filter_Parts(7) is empty and Users_Check(17) is False, rows are limited to the
        ' current Users_PartName or a blank TPayE. If Filter_Parts(7) has text, that text is
        ' appended as it stands instead. When Users_Check(17) is True, neither is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If
        '=================================================================
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        '=================================================================
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & Sql_Text(List1.Items(i).ToString) & "'"
        Next
        '================================================================
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & Sql_Text(List2.Items(i).ToString) & "'"
        Next
        '================================================================
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%')" _
                & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%')" _
                & " And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%' OR [Note] Like '%" _
                & Sql_Text(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) _
                & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        '===============================================================
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        '===================================================================
        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        '=================================================================
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        '=================================================================
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        '=================================================================
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        '=================================================================
        '==============================================================================
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        '===============================================================================
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        '=================================================================================
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
        '=================================================================================
    End Sub
    '===============================================================================
    Private Sub Get_Fields()
        On Error Resume Next
        ' Every list is reset and given its placeholder at index 0 before reading, so a repeated
        ' call from P08 does not append onto the old layout.
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '============================================================
        Field_List.Items.Add("")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        '============================================================
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 59)
        '============================================================
        For n As Integer = 0 To Field_List.Items.Count - 1
            If Users_CheckL(17) = False And Field_List.Items(n) = "SFQty" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn1" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn2" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn3" Then Width_List.Items(n) = 0
            If Users_CheckL(18) = False And Field_List.Items(n) = "SumOut" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "Sprofit" Then Width_List.Items(n) = 0
        Next
        '======================================================================
    End Sub
    '======================================================================
    Private Sub Auto_Size()
        On Error Resume Next
        ' Must run before C_Labels, which reads TWarehouses09, and before Get_Fields and the first
        ' Flex_Ref.
        Read_TWarehouses(9)
        '=====================================================================
        C_Labels()
        '=====================================================================
        Get_Fields()
        '=====================================================================
        Me.Top = 20
        Me.Left = 20
        ' Leaves a 20-pixel margin on each side of the main window's tool strip, and 20 at the top
        ' and bottom.
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '=====================================================================
    End Sub
    '=========================================================================================
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        '=====================================================================================
        SFQty.Width = CInt(SubTotal.Width / 6)
        SumIn1.Width = CInt(SubTotal.Width / 6)
        SumIn2.Width = CInt(SubTotal.Width / 6)
        SumIn3.Width = CInt(SubTotal.Width / 6)
        SumOut.Width = CInt(SubTotal.Width / 6)
        Profit.Width = CInt(SubTotal.Width / 6)
        '=====================================================================================
    End Sub
    '===============================================================================
    Private Sub S_Enabled()
        On Error Resume Next
        ' Print, export and report need right 162 and the detail button needs right 161, but all
        ' four are enabled only when DG has rows.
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
        '==================================================================
        P08.Enabled = Users_CheckL(0)
        '==================================================================
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        Profit.Visible = Users_CheckL(17)
        '==================================================================
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    '===============================================================================
    Private Sub Flex_Ref()
        ' Any error jumps to ErrHandler, which restores the cursor and shows the message.
        On Error GoTo ErrHandler
        ' Is_SP is False while Me_Load fills the combos, so the change events they raise do not
        ' run a query.
        If Is_SP = False Then Exit Sub
        ' Detaches the grid from the previous table before DS is reloaded.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        '==================================================
        Me.Cursor = Cursors.WaitCursor
        '=================================================
        Reading_Record(SWhere)
        '======================================================
        S2 = " Group By [Stock]"
        S3 = " Order By [Stock]"
        '=========================================================
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & _
             SWhere & TSFilter & S2 & TSHaving
        '=========================================================================
        Read_To_DataSet(S1 & S3, "SProducts", DS)
        '=======================================================================
        DG.DataSource = DS.Tables("SProducts")
        '=========================================================================
        S_Enabled()
        '========================================================================
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '===========================================================================
        If DG.RowCount > 0 Then
            Dim SS As String = Replace_Format(S1)
            '===================================================================
            Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, " _
                & "Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" & SS & ") AS STable", "Stock_F_G", DS)
            '========================================================================
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' A null sum becomes "" and Val gives 0. The value is rounded to Users_Digits
                ' before formatting; for example, 1234.567 with 2 digits becomes 1234.57.
                SFQty.Text = TWarehouses09(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSFQty").ToString), Users_Digits), Users_Format)
                SumIn1.Text = TWarehouses09(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn1").ToString), Users_Digits), Users_Format)
                SumIn2.Text = TWarehouses09(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn2").ToString), Users_Digits), Users_Format)
                SumOut.Text = TWarehouses09(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumOut").ToString), Users_Digits), Users_Format)
                SumIn3.Text = TWarehouses09(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumIn3").ToString), Users_Digits), Users_Format)
                Profit.Text = TWarehouses09(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSprofit").ToString), Users_Digits), Users_Format)
            Else
                SFQty.Text = TWarehouses09(15) & " : 0"
                SumIn1.Text = TWarehouses09(16) & " : 0"
                SumIn2.Text = TWarehouses09(17) & " : 0"
                SumOut.Text = TWarehouses09(18) & " : 0"
                SumIn3.Text = TWarehouses09(19) & " : 0"
                Profit.Text = TWarehouses09(20) & " : 0"
            End If
            ' Empties the totals table after its single row has been read.
            DS.Tables("Stock_F_G").Clear()
        Else
            SFQty.Text = TWarehouses09(15) & " : 0"
            SumIn1.Text = TWarehouses09(16) & " : 0"
            SumIn2.Text = TWarehouses09(17) & " : 0"
            SumOut.Text = TWarehouses09(18) & " : 0"
            SumIn3.Text = TWarehouses09(19) & " : 0"
            Profit.Text = TWarehouses09(20) & " : 0"
        End If
        '============================================================================
        Me.Cursor = Cursors.Default
        Exit Sub
ErrHandler:
        ' Restores the cursor on failure as well, and the grid stays unbound after the reset
        ' above.
        Me.Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        '==============================================================================
    End Sub
    '===================================================================================
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell formatting event and sets the same two colours, giving aquamarine
        ' rows alternating with white ones.
        DG.DefaultCellStyle.BackColor = Color.Aquamarine
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    '===================================================================================
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '======================================================================================
        If e.KeyCode = Keys.Escape Then
            ' Escape closes the form and F5 repeats the query with the current filters.
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
        '===============================================================================
    End Sub
    '===================================================================================
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '==========================================================================
        Is_SP = False
        ' Starts with no dialog filter; Auto_Size loads captions and column layout before any
        ' query runs.
        TSFilter = ""
        Auto_Size()
        '================================================================================
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        '================================================================================
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color")
        Add_List1(List1, List2, ArNoInv, 2)
        Read_ProductStatus(SSend, True)
        '===========================================================================
        TSHaving = ""
        ' From here on, combo and check changes refresh the grid immediately.
        Is_SP = True
        Flex_Ref()
        '================================================================================
    End Sub
    '===============================================================================
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Empties every table in DS when the form closes.
        DS.Clear()
    End Sub
    '==============================================================================
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    '===============================================================================
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        '=======================================================================
        T_NumRec = 59
        '===============================================================================
        FrmFilterA.ShowDialog(Me)
        '===============================================================================
        If PassGo Then
            If SHaving <> "" Then
                ' Drops the first five characters of SHaving. A value such as " And Sum(SFQty) >
                ' 0" becomes "Sum(SFQty) > 0" after " HAVING ".
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            ' Copied as it stands; Flex_Ref places it directly after SWhere.
            TSFilter = SFilter
            '==========================================================================
            Flex_Ref()
            '=========================================================================
        End If
        '========================================================================================
    End Sub
    '===============================================================================
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        '======================================================================================
        Header = TWarehouses09(24) & " - " & TWarehouses09(21) & " " & FDate.Value & " " & TWarehouses09(22) & " " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        '========================================================================================================================
        ClassPrinterA.Print_DataGridView(DG)
        '========================================================================================
    End Sub
    '===================================================================================
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        '=============================================================
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
        '=============================================================
    End Sub
    '===================================================================================
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        '=============================================================================
        T_NumRec = 59
        FrmFixedA.ShowDialog(Me)
        '=============================================================================
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
        '==============================================================================
    End Sub
    '===================================================================================
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        '=============================================================================
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
        '==================================================================================
    End Sub
    '==============================================================================
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        ' With Resume Next, a missing current row skips the failing steps instead of raising an
        ' error.
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Fm As New FrmBAA46

            DG.Focus()
            tColor = ""
            tMensure = ""
            ' Column 1 is the first STable column, because column 0 is the XX count. Colour and
            ' measure are cleared, so only the group value is passed to FrmBAA46.
            tGroup = DG(1, DG.CurrentRow.Index).Value
            '==================================================
            If Users_Check(10) = True Then
                Fm.Show(Me)
            Else
                Fm.ShowDialog(Me)
            End If
            '===============================================
        End If
    End Sub
    '==============================================================================
    Private Sub P12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P12.Click

        ' The report reads the date range from these shared fields and its data from the whole DS.
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportA.Print_Crystal(DS, 46, True)
    End Sub
    '==============================================================================

    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedValueChanged
        '===============================================================================
        If Is_SP = True Then Flex_Ref()
        '===============================================================================
    End Sub

    ''' <summary>
    ''' One handler serves all six filter combos, and it is idle while Is_SP is False.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPayE.SelectedIndexChanged, SStock.SelectedIndexChanged, SSend.SelectedIndexChanged, SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter runs the query without checking Is_SP. Flex_Ref itself still exits while Is_SP is
    ''' False.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SGroup.KeyDown, SStock.KeyDown, Mensure.KeyDown, SColor.KeyDown, TPayE.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown
        '=========================================================================================
        If e.KeyCode = Keys.Enter Then Flex_Ref()
        '========================================================================================
    End Sub

    ''' <summary>
    ''' Toggling Send refreshes only after loading has finished.
    ''' </summary>
    Private Sub Send_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' With right 1, F4 opens the lookup seeded with the typed text. A result of OK (1) or Yes (6)
    ''' copies column 2 of the chosen row. Picking a value does not refresh; Enter does.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        '===========================================================================================
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Fm As New FrmALA01
            '============================================================================
            tName = SCode.Text
            tCode = ""
            i = Fm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = Fm.DG(2, Fm.DG.CurrentRow.Index).Value
            End If
            Fm.Dispose()
            '======================================================================================
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
        '===================================================================================
    End Sub

    ''' <summary>
    ''' Same lookup flow with FrmALA04, gated by Users_EmpChk(71) instead of a list right.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        '===========================================================================================
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim Fm As New FrmALA04
            '============================================================================
            tName = CCode.Text
            tCode = ""
            i = Fm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = Fm.DG(2, Fm.DG.CurrentRow.Index).Value
            End If
            Fm.Dispose()
            '======================================================================================
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
        '===================================================================================
    End Sub

    ''' <summary>
    ''' F4 seeds the shared lookup by tCode and copies back column 1 of the chosen row. BName uses
    ''' column 2 instead.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        '===========================================================================================
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FMO As New FrmBLA1
            '============================================================================
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            '=======================================================================
            i = FMO.ShowDialog(Me)
            '===================================================================================
            If i = 1 Or i = 6 Then F_Code.Text = FMO.DG(1, FMO.DG.CurrentRow.Index).Value
            FMO.Dispose()
            '============================================================================
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
        '=============================================================================================
    End Sub
    '==================================================================================
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        '================================================================================
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FMO As New FrmBLA1
            '============================================================================
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            '==============================================================
            i = FMO.ShowDialog(Me)
            '==============================================================================
            If i = 1 Or i = 6 Then T_Code.Text = FMO.DG(1, FMO.DG.CurrentRow.Index).Value
            FMO.Dispose()
            '=======================================================
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
        '===================================================================================
    End Sub
    '===================================================================================
    Private Sub BName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown
        '=========================================================================================
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim FMO As New FrmBLA1
            '======================================================================
            tCode = ""
            tName = BName.Text
            tGroup = ""
            '=========================================================================
            i = FMO.ShowDialog(Me)
            '=============================================
            If i = 1 Or i = 6 Then BName.Text = FMO.DG(2, FMO.DG.CurrentRow.Index).Value
            FMO.Dispose()
            '===============================================================================
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
        '====================================================================================
    End Sub
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        ' Raises the form's own MouseDown with the list's event data before handling Shift+left
        ' click.
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' With Shift held, List1 is passed to Change_CheckedListBox and replaced by the list
            ' it returns.
            If ModifierKeys And Keys.Shift Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub

End Class
