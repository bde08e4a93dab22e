' Shows per-product totals from Stock_F_G for a date range, narrowed by parties, invoice numbers,
' product and customer text, code range, combo filters and an optional HAVING clause, and shows
' three grand totals under the grid. Me_Load fills the filter controls while Is_SP is False, so
' the change handlers do not requery. It then sets Is_SP and calls Flex_Ref. Flex_Ref asks
' Reading_Record for the WHERE text in SWhere and combines it with the STable column list and
' TSHaving. It binds the grouped result to DG and then sums that result again for the totals.
' Buttons and keys open detail, print, export and layout dialogs, which share DS and the
' form-level fields.
Imports System.Windows.Forms.ListBox.ObjectCollection
Public Class FrmBAE52
    ''' <summary>
    ''' Needs Read_TWarehouses(14) to have run first, because every caption and the three total
    ''' tooltips come from TWarehouses14 entries 0 to 17.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses14(0) + " ..."

        Label3.Text = TWarehouses14(1) + " : "
        Label4.Text = TWarehouses14(2) + " : "
        Label14.Text = TWarehouses14(3) + " : "
        Label6.Text = TWarehouses14(4) + " : "
        Label1.Text = TWarehouses14(5) + " : "
        Label11.Text = TWarehouses14(6) + " : "
        Label9.Text = TWarehouses14(7) + " : "
        Label8.Text = TWarehouses14(8) + " : "
        Label7.Text = TWarehouses14(9) + " : "
        Label15.Text = TWarehouses14(10) + " : "
        Label10.Text = TWarehouses14(11) + " : "
        Label13.Text = TWarehouses14(12) + " : "
        Label12.Text = TWarehouses14(13) + " : "
        Label5.Text = TWarehouses14(14) + " : "
        Maden.ToolTipText = TWarehouses14(15)
        Daen.ToolTipText = TWarehouses14(16)
        SumRet.ToolTipText = TWarehouses14(17)

        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(73) : P04.ToolTipText = LCommand(74)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(14)
    End Sub
    ''' <summary>
    ''' Concatenating with an empty string turns Nothing into "". Doubling each single quote keeps
    ''' the value inside a quoted SQL literal, so it's becomes it''s.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Dim S As String = Value & ""
        Return S.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Rebuilds SS from scratch on each call. DatabaseType 1 gets #date# and bare True/False
    ''' literals, and every other type gets quoted strings and is then passed through Replace_Sql at
    ''' the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without right 34, only rows whose SP flag is False are listed.
        If Users_Check(34) = False Then If DatabaseType = 1 Then SS = SS + " And [SP] = False" Else SS = SS + " And [SP] = 'False'"
        If TPayE.Text <> "" Then SS = SS + " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' Without right 17 and with no stored part filter, rows are limited to the user's own part
        ' name or a blank one. With a stored filter, that clause is appended instead, and right 17
        ' lifts both limits.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS + " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS + Filter_Parts(7)
        End If
        If Send.Checked = True Then If DatabaseType = 1 Then SS = SS + " And [Send] = True" Else SS = SS + " And [Send] = 'True'"
        ' Only unchecked entries add exclusions, so with every entry checked the invoice-type
        ' lists filter nothing.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & Sql_Text(List1.Items(i)) & "'"
        Next i
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & Sql_Text(List2.Items(i)) & "'"
        Next i
        ' An empty text box leaves the pattern '%%'. CodeInv is always limited to the twelve
        ' listed codes.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') " +
            "And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') " +
            "And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%') " +
            "And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or " +
            "[CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
        ' The bounds are inclusive and compared as text. F_Code "100" with an empty T_Code adds
        ' only G_Code >= '100'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS + " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS + " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS + " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        If SColor.Text <> "" Then SS = SS + " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS + " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS + " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS + " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        If SalesMan.Text <> "" Then SS = SS + " And [SalesMan] = '" & Sql_Text(SalesMan.Text) & "'"
        If Is_SP = False Then SS = SS + " And [Number] = 0"
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Each list gets a placeholder at index 0, so the entries added by Read_Records for record 162
    ''' start at index 1. Flex_Size_Caption reads these lists in parallel.
    ''' </summary>
    Private Sub Get_Fields()
        'On Error Resume Next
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 162)

    End Sub
    ''' <summary>
    ''' The order matters: the captions read TWarehouses14, and the column lists must exist before
    ''' the first Flex_Ref. The form then fills the main window, less a 20-pixel margin on each
    ''' side.
    ''' </summary>
    Private Sub Auto_Size()
        'On Error Resume Next
        Read_TWarehouses(14)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The widths are Double quotients assigned to Integer, so VB rounds them: a SubTotal width
        ' of 301 gives 100 for each.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        SumRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' With rows, the buttons follow the user's rights. With an empty grid, they are all disabled.
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P10.Enabled = Users_CheckL(164)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the branch, so P08 always follows right 0 whether or not the grid has rows.
        P08.Enabled = Users_CheckL(0)
        Daen.Visible = Users_CheckL(18)
        Maden.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)
        ' Copying the grid to the clipboard is allowed only when printing (P06) is enabled.
        If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before the DataSet table is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        Reading_Record(SWhere)

        ' Counts rows per Code and Name as XX next to the configured STable columns. TSHaving is
        ' empty unless P02 set it.
        Read_To_DataSet("SELECT Count(*) AS XX, " + STable + " FROM Stock_F_G" + SWhere + " Group By [Code], [Name]" + TSHaving + " Order By [Code]", "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            Dim STableR As String = Replace_Format(STable)
            ' Wraps the same grouped query as a subquery, with the column list run through
            ' Replace_Format, so the three sums run over the grouped rows.
            Read_To_DataSet("Select Sum(SumIn2) AS SSumIn2, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From " +
                            "(SELECT Count(*) AS XX, " + STableR + " FROM Stock_F_G" + SWhere + " Group By [Code], [Name]" + TSHaving + ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Convert.ToString with InvariantCulture gives "." decimals, which Val reads, and
                ' a null sum becomes "" and so 0. With Users_Digits 2, 1234.567 rounds to 1234.57
                ' before Users_Format is applied.
                Maden.Text = TWarehouses14(15) + " : " + Format(Math.Round(Val(Convert.ToString(DS.Tables("Stock_F_G").Rows(0)("SSumIn2"), System.Globalization.CultureInfo.InvariantCulture)), Users_Digits), Users_Format)
                Daen.Text = TWarehouses14(16) + " : " + Format(Math.Round(Val(Convert.ToString(DS.Tables("Stock_F_G").Rows(0)("SSumOut"), System.Globalization.CultureInfo.InvariantCulture)), Users_Digits), Users_Format)
                SumRet.Text = TWarehouses14(17) + " : " + Format(Math.Round(Val(Convert.ToString(DS.Tables("Stock_F_G").Rows(0)("SSprofit"), System.Globalization.CultureInfo.InvariantCulture)), Users_Digits), Users_Format)
            Else
                Maden.Text = TWarehouses14(15) + " : 0"
                Daen.Text = TWarehouses14(16) + " : 0"
                SumRet.Text = TWarehouses14(17) + " : 0"
            End If
            ' The totals table is emptied once its single row has been read.
            DS.Tables("Stock_F_G").Clear()
        Else
            Maden.Text = TWarehouses14(15) + " : 0"
            Daen.Text = TWarehouses14(16) + " : 0"
            SumRet.Text = TWarehouses14(17) + " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the styles for the whole grid on every cell event: yellow rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 requeries with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Shared loop counter that also holds the result of the lookup dialogs.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Holds the SProducts grid table, the Stock_F_G totals table and the ACC_A lookup table.
    ''' </summary>
    Dim DS As New DataSet()
    ''' <summary>
    ''' Never shown; passed to Add_List1 along with the two checked lists.
    ''' </summary>
    Private ArNoInv As New ComboBox
    ''' <summary>
    ''' False until Me_Load has filled every filter. While False, Flex_Ref and the change handlers
    ''' do nothing.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Hidden lists used as parallel arrays for the column serials, fields, captions and widths.
    ''' </summary>
    Private Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' Either empty or a clause that starts with " HAVING ", built in P02.
    ''' </summary>
    Dim TSHaving As String
    Dim SWhere As String
    Dim STable As String
    ''' <summary>
    ''' Is_SP stays False while the combos are filled, so their SelectedIndexChanged handlers do not
    ''' run a query for each fill.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSHaving = ""
        Auto_Size()
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color")
        Add_List1(List1, List2, ArNoInv, 3)
        ' Salesman choices come only from invoices whose CodeInv is at most 8 or at least 23.
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] >= 23")
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears every table in DS.
        DS.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' Record 162 is the same layout number Get_Fields reads.
        T_NumRec = 162
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            ' Mid from character 6 drops the first five characters of SFilter. For example, " And
            ' Sum(X)>0" becomes " HAVING Sum(X)>0".
            If SFilter <> "" Then SFilter = " HAVING " + Mid(SFilter, 6, Len(SFilter))
            ' SHaving gets the HAVING prefix only when SFilter is empty. Otherwise it is appended
            ' unchanged after SFilter.
            If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " + Mid(SHaving, 6, Len(SHaving))
            TSHaving = SFilter + SHaving
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a double-click in the grid.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        'On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(0) = False
        ' The detail form is opened in edit mode only if the user may use P04.
        New_Edit(0) = P04.Enabled
        GSearch(0) = ""
        ' Column 1 of the current row holds the code used to look up the account UUID.
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim Frm As New FrmANE01
            T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            ' Right 10 opens the detail form without blocking. Otherwise it opens modally.
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
        DS.Tables("ACC_A").Clear()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The print header holds the title and the date range, and the footer repeats the three
        ' totals.
        Header = TWarehouses14(0) + " - " + TWarehouses14(18) + " " + FDate.Value + " " + TWarehouses14(19) + " " + TDate.Value
        Footer = Maden.Text + "    " + Daen.Text + "    " + SumRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 162
        FrmFixedE.ShowDialog(Me)
        ' After the layout dialog, the column lists are reread before the requery.
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' Exports whatever the grid currently shows.
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' The report gets its dates through F_Date and T_Date, which are set before the print
        ' call.
        F_Date = FDate.Value : T_Date = TDate.Value
        ClassReportE.Print_Crystal(DS, 248, True)
    End Sub
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        'On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmAAE11
            DG.Focus()
            ' The code in column 1 is handed to FrmAAE11 through tCode.
            tCode = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the check state changes, so BeginInvoke defers Flex_Ref until the new
    ''' state is in place.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        If Is_SP = True Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown, SGroup.KeyDown, SStock.KeyDown, SalesMan.KeyDown, TPayE.KeyDown, SColor.KeyDown, Mensure.KeyDown
        ' Enter in any of these filter fields requeries at once.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim F_Items As New FrmALE01
            tName = SCode.Text : tCode = ""
            i = F_Items.ShowDialog(Me)
            ' DialogResult 1 is OK and 6 is Yes. Either one copies column 2 of the chosen row into
            ' the box.
            If i = 1 Or i = 6 Then SCode.Text = F_Items.DG(2, F_Items.DG.CurrentRow.Index).Value
            ' Disposed by hand, because a form shown with ShowDialog is not disposed when it
            ' closes.
            F_Items.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim F_Items As New FrmALE04
            tName = CCode.Text : tCode = ""
            i = F_Items.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = F_Items.DG(2, F_Items.DG.CurrentRow.Index).Value
            F_Items.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim F_Items As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = F_Items.ShowDialog(Me)
            ' The code boxes take column 1 of the lookup row, while BName below takes column 2.
            If i = 1 Or i = 6 Then F_Code.Text = F_Items.DG(1, F_Items.DG.CurrentRow.Index).Value
            F_Items.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim F_Items As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = F_Items.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = F_Items.DG(1, F_Items.DG.CurrentRow.Index).Value
            F_Items.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim F_Items As New FrmBLE1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = F_Items.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = F_Items.DG(2, F_Items.DG.CurrentRow.Index).Value
            F_Items.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Keeps Enter from moving the grid to the next row. The rest matches P04_Click.
            e.SuppressKeyPress = True
            Is_Save(0) = False
            New_Edit(0) = P04.Enabled
            GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Sql_Text(DG(1, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim Frm As New FrmANE01
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                If Users_Check(10) = True Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A left click with Shift held replaces List1 with what Change_CheckedListBox returns.
            If (ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
