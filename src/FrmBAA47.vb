' Shows a grouped stock summary from Stock_F_G over a date range, with one row per group, item
' code and type, optionally split further by stock, measure, color and product status.
' Reading_Record turns the filter controls into a WHERE clause. Get_Fields loads the column layout
' for record 57 and builds the status expression. Flex_Ref rewrites the select list and GROUP
' BY/ORDER BY, fills the grid, then runs a second query over the first to total six amount
' columns. Is_SP gates every refresh, so Me_Load can fill its combos without each change event
' querying the database.
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Text.Encoding
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic

Public Class FrmBAA47
    ''' <summary>
    ''' Shared by the filter loops in Reading_Record and by the F4 handlers, which store the lookup
    ''' dialog result here.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    ''' <summary>
    ''' Only passed to Add_List1 together with List1 and List2 when the form loads.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' False while Me_Load fills the controls, so Flex_Ref and the change handlers do nothing;
    ''' Me_Load sets it True just before its final refresh.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Five parallel lists: index n in each describes the same grid column. A width of 0 hides that
    ''' column.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter and TSHaving come from the filter dialog and go after the WHERE and GROUP BY parts.
    ''' STable is the select-list text that Flex_Ref rewrites in place, and SG_NumCode is the status
    ''' expression from Get_Fields.
    ''' </summary>
    Dim TSFilter, SWhere, STable, S1, S2, S3, SG_NumCode, TSHaving As String

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a '...' literal, e.g. O'Neil becomes
    ''' O''Neil; concatenating with "" turns Nothing into an empty string.
    ''' </summary>
    Private Function SqlText(ByVal Value As Object) As String
        Return Replace("" & Value, "'", "''")
    End Function

    ''' <summary>
    ''' Entries 0 to 14 of TWarehouses09 become captions; Label8, Label7, Label15 and Label12 are
    ''' check boxes and get no " : " suffix. Auto_Size calls Read_TWarehouses(9) first so the
    ''' entries are filled.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses09(0) & " ..."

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
    ''' Builds the whole WHERE clause into SS, and every condition is joined with And. DatabaseType
    ''' 1 uses #date# and bare True/False literals. Other types use quoted text and pass through
    ''' Replace_Sql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without right 34, rows with SP set are left out.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & SqlText(TPayE.Text) & "'"
        ' Without right 17, rows are limited: to the user's own part name or a blank TPayE when
        ' Filter_Parts(7) is empty, otherwise to the Filter_Parts(7) fragment. With right 17 no
        ' part restriction is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & SqlText(Users_PartName) & "' Or TPayE = '')"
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

        ' An unchecked list item excludes that invoice type; checked items add nothing, so all
        ' checked means no restriction.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & SqlText(List1.Items(i)) & "'"
        Next

        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & SqlText(List2.Items(i)) & "'"
        Next

        ' These Like tests are always added; an empty box gives Like '%%', which matches any
        ' non-null value. The CodeInv test keeps codes up to 10, 11 to 22 except 19, and 38 to 39,
        ' so 19 and 23 are dropped while 39 is kept.
        SS = SS & " And ([NumInv] Like '%" & SqlText(NumInv.Text) & "%' Or [NumOrder] Like '%" & SqlText(NumInv.Text) & "%') And ([Code] Like '%" & SqlText(SCode.Text) & "%' OR [Name] Like '%" & SqlText(SCode.Text) & "%') And (CCode Like '%" & SqlText(CCode.Text) & "%' OR Customer Like '%" & SqlText(CCode.Text) & "%' OR [Note] Like '%" & SqlText(CCode.Text) & "%' OR [Serial] Like '%" & SqlText(CCode.Text) & "%') And [G_Name] Like '%" & SqlText(BName.Text) & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        ' Either end of the code range may be left open; only F_Code "A100" gives G_Code >=
        ' 'A100'. The comparison is on text, not numbers.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & SqlText(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & SqlText(F_Code.Text) & "' And G_Code <= '" & SqlText(T_Code.Text) & "'"
        End If

        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & SqlText(SColor.Text) & "'"

        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & SqlText(SStock.Text) & "'"

        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & SqlText(SGroup.Text) & "'"

        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & SqlText(Mensure.Text) & "'"

        ' Index 0 means no status filter; index k filters on G_NumCode = k - 1, so index 3 selects
        ' status 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If

        If Is_SP = False Then SS = SS & " And [Number] = 0"

        If DatabaseType = 1 Then
        Else
            SS = Replace_Sql(SS)
        End If

    End Sub

    ''' <summary>
    ''' Index 0 of each list is seeded with a blank zero-width entry before Read_Records appends the
    ''' stored layout for record 57. This matches the Count(*) AS XX column that Flex_Ref always
    ''' puts first.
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 57)

        ' Amount columns get width 0 when the user lacks right 17, or right 18 for SumOut. A
        ' grouping column gets width 0 when its check box is clear, because Flex_Ref then shows
        ' only Max() of it.
        For n As Integer = 0 To Field_List.Items.Count - 1

            If Users_CheckL(17) = False And Field_List.Items(n) = "SFQty" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn1" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn2" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "SumIn3" Then Width_List.Items(n) = 0
            If Users_CheckL(18) = False And Field_List.Items(n) = "SumOut" Then Width_List.Items(n) = 0
            If Users_CheckL(17) = False And Field_List.Items(n) = "Sprofit" Then Width_List.Items(n) = 0

            If Label8.Checked = False And Field_List.Items(n) = "Stock" Then Width_List.Items(n) = 0
            If Label7.Checked = False And Field_List.Items(n) = "Mensure" Then Width_List.Items(n) = 0
            If Label15.Checked = False And Field_List.Items(n) = "Color" Then Width_List.Items(n) = 0
            If Label12.Checked = False And Field_List.Items(n) = "G_NumCode" Then Width_List.Items(n) = 0
        Next

        ' Maps G_NumCode 0 to 3 onto ProductStatus1 entries 0 to 3, and any other value onto entry
        ' 4. Nested IIf is used for DatabaseType 1, CASE otherwise. Flex_Ref searches STable for
        ' this exact text, so it must stay in step.
        If DatabaseType = 1 Then
            SG_NumCode = "IIf ([G_NumCode] = 0, '" & ProductStatus1(0) & "', IIf([G_NumCode] = 1, '" & ProductStatus1(1) & "', IIf([G_NumCode] = 2, '" & ProductStatus1(2) & "', IIf([G_NumCode] = 3, '" & ProductStatus1(3) & "', '" & ProductStatus1(4) & "'))))"
        Else
            SG_NumCode = "CASE [G_NumCode] WHEN 0 THEN '" & ProductStatus1(0) & "' WHEN 1 THEN '" & ProductStatus1(1) & "' WHEN 2 THEN '" & ProductStatus1(2) & "' WHEN 3 THEN '" & ProductStatus1(3) & "' ELSE '" & ProductStatus1(4) & "' END"
        End If
    End Sub

    ''' <summary>
    ''' Order matters: captions need Read_TWarehouses(9), and Get_Fields must fill SG_NumCode and
    ''' the lists before the first Flex_Ref.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(9)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the six total labels gets a sixth of the SubTotal strip.
        SFQty.Width = SubTotal.Width / 6
        SumIn1.Width = SubTotal.Width / 6
        SumIn2.Width = SubTotal.Width / 6
        SumIn3.Width = SubTotal.Width / 6
        SumOut.Width = SubTotal.Width / 6
        Profit.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' Row-dependent buttons are enabled only when the grid has rows and the user has the matching
    ''' right. P08 is set after the If, so it follows Users_CheckL(0) even on an empty grid.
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
            P11.Enabled = False
            P12.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        SFQty.Visible = Users_CheckL(17)
        SumIn1.Visible = Users_CheckL(17)
        SumIn2.Visible = Users_CheckL(17)
        SumIn3.Visible = Users_CheckL(17)
        SumOut.Visible = Users_CheckL(18)
        Profit.Visible = Users_CheckL(17)
        ' Copying rows to the clipboard is allowed only while printing (P06) is allowed.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Unbinds the grid, rebuilds the WHERE, adjusts grouping to the four check boxes, requeries,
    ''' rebinds, then recomputes the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' With Stock unchecked, rows group only by SGroup, G_Code and Type, and Stock shows the
        ' Max per group. When checked, Stock becomes another grouping key.
        If Not Label8.Checked Then
            S2 = " Group By [SGroup], [G_Code], [Type]"
            S3 = " Order By [SGroup], [G_Code], [Type]"

            ' Works only if STable holds the exact text "[Stock], ". After the first wrap the text
            ' no longer matches, so later refreshes do not wrap it again.
            STable = Replace(STable, "[Stock], ", "Max([Stock]) AS [Stock] , ")
        Else
            S2 = " Group By [SGroup], [G_Code], [Type], [Stock]"
            S3 = " Order By [SGroup], [G_Code], [Type], [Stock]"
        End If

        If Not Label7.Checked Then STable = Replace(STable, "[Mensure], ", "Max([Mensure]) AS [Mensure] , ") Else S2 = S2 & ", [Mensure]" : S3 = S3 & ", [Mensure]"

        If Not Label15.Checked Then STable = Replace(STable, "[Color], ", "Max([Color]) AS [Color] , ") Else S2 = S2 & ", [Color]" : S3 = S3 & ", [Color]"

        ' Unwraps G_NumCode from either earlier form back to the bare name before wrapping it
        ' again. Without this, repeated refreshes would nest the expression inside itself.
        STable = Replace(STable, SG_NumCode & " AS G_NumCode", "G_NumCode")
        STable = Replace(STable, "Max(" & SG_NumCode & ") AS G_NumCode", "G_NumCode")
        If Not Label12.Checked Then
            STable = Replace(STable, "G_NumCode", "Max(" & SG_NumCode & ") AS G_NumCode")
        Else
            S2 = S2 & ", " & SG_NumCode
            S3 = S3 & ", " & SG_NumCode
            STable = Replace(STable, "G_NumCode", SG_NumCode & " AS G_NumCode")
        End If

        ' Grid query layout: a count column, the select list, WHERE, dialog filter, GROUP BY and
        ' HAVING. ORDER BY (S3) is added only for the grid read, not for the totals query.
        S1 = "SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & TSFilter & S2 & TSHaving

        Read_To_DataSet(S1 & S3, "SProducts", DS)

        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' Totals are taken by wrapping the grouped query (after Replace_Format) as a derived
            ' table, so they honour every filter and the HAVING clause.
            Dim X As String = Replace_Format(S1)
            Read_To_DataSet("Select Sum(SFQty) AS SSFQty, Sum(SumIn1) AS SSumIn1, Sum(SumIn2) AS SSumIn2, Sum(SumIn3) AS SSumIn3, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" & X & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Val on the text form gives 0 for an empty or null sum; the result is rounded to
                ' Users_Digits and formatted with Users_Format.
                SFQty.Text = TWarehouses09(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)!SSFQty.ToString), Users_Digits), Users_Format)
                SumIn1.Text = TWarehouses09(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)!SSumIn1.ToString), Users_Digits), Users_Format)
                SumIn2.Text = TWarehouses09(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)!SSumIn2.ToString), Users_Digits), Users_Format)
                SumOut.Text = TWarehouses09(18) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)!SSumOut.ToString), Users_Digits), Users_Format)
                SumIn3.Text = TWarehouses09(19) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)!SSumIn3.ToString), Users_Digits), Users_Format)
                Profit.Text = TWarehouses09(20) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)!SSprofit.ToString), Users_Digits), Users_Format)
            Else
                SFQty.Text = TWarehouses09(15) & " : 0"
                SumIn1.Text = TWarehouses09(16) & " : 0"
                SumIn2.Text = TWarehouses09(17) & " : 0"
                SumOut.Text = TWarehouses09(18) & " : 0"
                SumIn3.Text = TWarehouses09(19) & " : 0"
                Profit.Text = TWarehouses09(20) & " : 0"
            End If
            ' Emptied so the next refresh reads fresh totals into the same table name.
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

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Violet rows alternate with white rows.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Esc closes the form; F5 requeries with the current filters.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Is_SP stays False while the combos and lists are filled, so their change events skip
        ' Flex_Ref; TSFilter and TSHaving start empty.
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        ' Fills both date pickers from Stock_F; P07 calls the same routine with 0 instead of 1.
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
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Record number 57 tells the shared filter dialog which layout to filter.
        T_NumRec = 57
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            ' Drops the first five characters of SHaving, so " And Sum(Qty) > 0" becomes " HAVING
            ' Sum(Qty) > 0". An empty SHaving clears any earlier HAVING.
            If SHaving <> "" Then TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving)) Else TSHaving = ""
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        ' Column 3 of the current row holds the item code. Shared edit flags are reset before the
        ' item screen opens, and the item's UUID is passed through T_UUID.
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()
        Is_Save(3) = False
        New_Edit(3) = P04.Enabled
        GSearch(4) = ""
        ' Only the first matching UUID is used; if no Stock_A row has the code, nothing opens.
        Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            Dim QQ As New FrmBNA1
            T_UUID = DS.Tables("Stock_A").Rows(0)!UUID.ToString
            ' With option 10 set, the item screen opens modeless; otherwise the call blocks until
            ' it closes.
            If Users_Check(10) Then QQ.Show(Me) Else QQ.ShowDialog(Me)
        End If
        ' Cleared so the next lookup into the same table starts empty.
        DS.Tables("Stock_A").Clear()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing, so the printout shows the date range and the
        ' current totals.
        Header = TWarehouses09(0) & " - " & TWarehouses09(21) & " " & FDate.Value & " " & TWarehouses09(22) & " " & TDate.Value
        Footer = SFQty.Text & "    " & SumIn1.Text & "    " & SumIn2.Text & "    " & SumOut.Text & "    " & SumIn3.Text & "    " & Profit.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' Opens the column layout dialog for record 57; on confirm, the layout is reloaded before
        ' requerying.
        T_NumRec = 57
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ' Hands the grid itself to the Excel export dialog.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim QQ As New FrmBAA44
            DG.Focus()
            tColor = ""
            tGroup = ""
            ' Passes the current row's code through tCode, with color and group filters cleared.
            tCode = DG(3, DG.CurrentRow.Index).Value
            If Users_Check(10) Then QQ.Show(Me) Else QQ.ShowDialog(Me)
        End If
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The report reads the date range from F_Date and T_Date and its data from DS.
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportA.Print_Crystal(DS, 44, True)
    End Sub
    ''' <summary>
    ''' Shared by the four grouping check boxes; Get_Fields runs first so column widths match the
    ''' new grouping.
    ''' </summary>
    Private Sub Label8_CheckedChanged(sender As Object, e As EventArgs) Handles Label8.CheckedChanged, Label7.CheckedChanged, Label15.CheckedChanged, Label12.CheckedChanged
        If Is_SP Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        ' Refreshes after List1 changes, but only once loading has finished.
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPayE.SelectedIndexChanged, SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, SSend.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, SStock.KeyDown, SColor.KeyDown, Mensure.KeyDown, TPayE.KeyDown, TDate.KeyDown, FDate.KeyDown
        ' Enter refreshes without checking Is_SP.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens the lookup seeded with the typed text. A result of 1 or 6 (OK or Yes) copies
        ' column 2 of the chosen row back.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim QQ As New FrmALA01
            tName = SCode.Text
            tCode = ""
            i = QQ.ShowDialog(Me)
            If i = 1 Or i = 6 Then SCode.Text = QQ.DG(2, QQ.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        ' Same lookup pattern, gated by Users_EmpChk(71) rather than a Users_CheckL right.
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim QQ As New FrmALA04
            tName = CCode.Text
            tCode = ""
            i = QQ.ShowDialog(Me)
            If i = 1 Or i = 6 Then CCode.Text = QQ.DG(2, QQ.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' Copies column 1 of the chosen row (the code), while BName copies column 2.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim QQ As New FrmBLA1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = QQ.ShowDialog(Me)
            If i = 1 Or i = 6 Then F_Code.Text = QQ.DG(1, QQ.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim QQ As New FrmBLA1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = QQ.ShowDialog(Me)
            If i = 1 Or i = 6 Then T_Code.Text = QQ.DG(1, QQ.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim QQ As New FrmBLA1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = QQ.ShowDialog(Me)
            If i = 1 Or i = 6 Then BName.Text = QQ.DG(2, QQ.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Repeats the P04 open-item sequence, but without the P04 enabled check.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True 'To avoid "beep" when enter key is down
            Is_Save(3) = False
            New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim QQ As New FrmBNA1
                T_UUID = DS.Tables("Stock_A").Rows(0)!UUID.ToString
                If Users_Check(10) Then QQ.Show(Me) Else QQ.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-click runs the same open-item sequence as Enter.
        If DG.RowCount > 0 Then
            Is_Save(3) = False
            New_Edit(3) = P04.Enabled
            GSearch(4) = ""
            Read_To_DataSet("SELECT [UUID] FROM [Stock_A] Where [Code] = '" & SqlText(DG(3, DG.CurrentRow.Index).Value) & "'", "Stock_A", DS)
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                Dim QQ As New FrmBNA1
                T_UUID = DS.Tables("Stock_A").Rows(0)!UUID.ToString
                If Users_Check(10) Then QQ.Show(Me) Else QQ.ShowDialog(Me)
            End If
            DS.Tables("Stock_A").Clear()
        End If
    End Sub
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        ' A Shift+left-click passes List1 through Change_CheckedListBox and stores the returned
        ' list back.
        If e.Button = Windows.Forms.MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
    End Sub
End Class
