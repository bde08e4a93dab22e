' Lists grouped stock-invoice lines from Stock_F_G, one row per customer, and shows sums of
' SumIn2, SumOut and Sprofit beneath the grid. The rows are filtered by date range, invoice kind,
' party, item attributes, salesman and code range. Every refresh runs through Flex_Ref:
' Reading_Record builds the WHERE clause into SWhere, the grouped query uses the column list in
' STable and the HAVING text in TSHaving, and a second query wraps the same grouped query to total
' it. Load fills the filter controls while Is_SP is False, so their change events do not query,
' then sets it True and refreshes. Toolbar buttons hand shared globals such as T_NumRec, tCode and
' T_UUID to other forms before opening them.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Public Class FrmBAA53
    ''' <summary>
    ''' Shared counter: Reading_Record uses it as a loop index, and the F4 lookup handlers use it to
    ''' hold the dialog result.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Holds the grid's "SProducts" table, the "Stock_F_G" totals table and the "ACC_B" lookup
    ''' table; P10 also passes the whole set to the report.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Passed with List1 and List2 to Add_List1 when the form loads.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Gate for automatic refresh: Flex_Ref does nothing while this is False, which Me_Load relies
    ''' on while it fills the filter controls.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Parallel lists filled by Get_Fields and read by Flex_Size_Caption; position n in each list
    ''' describes the same grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' HAVING clause built by P02 from the filter dialog; empty means no group filter.
    ''' </summary>
    Dim TSHaving As String
    ''' <summary>
    ''' WHERE clause, rebuilt by Reading_Record on every Flex_Ref.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list inserted after Count(*) in the grouped query; Get_Fields passes it to
    ''' Read_Records along with the column lists.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. it's
    ''' becomes it''s; Convert.ToString turns Nothing into an empty string.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return Replace(Convert.ToString(Value), "'", "''")
    End Function

    ''' <summary>
    ''' Fills captions and tooltips from the TWarehouses14 and LCommand arrays; Read_TWarehouses(14)
    ''' must run first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(Me.DG)
        Me.Text = TWarehouses14(20) & " ..."

        Me.Label3.Text = TWarehouses14(1) & " : " ' From
        Me.Label4.Text = TWarehouses14(2) & " : " ' Until
        Me.Label14.Text = TWarehouses14(3) & " : " ' Name
        Me.Label6.Text = TWarehouses14(4) & " : " ' Type Invoice
        Me.Label1.Text = TWarehouses14(5) & " : " ' Fixed Account 
        Me.Label11.Text = TWarehouses14(6) & " : " ' Invoice No
        Me.Label9.Text = TWarehouses14(7) & " : " ' Customer-Supplier Name
        Me.Label8.Text = TWarehouses14(8) & " : " ' Stock Name
        Me.Label7.Text = TWarehouses14(9) & " : " ' Stock Group
        Me.Label15.Text = TWarehouses14(10) & " : " '  Stock Mensure
        Me.Label10.Text = TWarehouses14(11) & " : " ' Stock Color 
        Me.Label13.Text = TWarehouses14(12) & " : " '  Stock Material
        Me.Label12.Text = TWarehouses14(13) & " : " '  Sales Man
        Me.Label5.Text = TWarehouses14(14) & " : " ' Payment Method

        Me.Maden.ToolTipText = TWarehouses14(15)
        Me.Daen.ToolTipText = TWarehouses14(16)
        Me.SumRet.ToolTipText = TWarehouses14(17)

        Me.GroupBox1.Text = " " & LCommand(24) & " "  ' Search Invoices

        Me.P01.Text = LCommand(1)
        Me.P01.ToolTipText = LCommand(1)
        Me.P02.Text = LCommand(11)
        Me.P02.ToolTipText = LCommand(12)

        Me.P04.Text = LCommand(85)
        Me.P04.ToolTipText = LCommand(86)
        Me.P06.Text = LCommand(16)
        Me.P06.ToolTipText = LCommand(16)
        Me.P07.Text = LCommand(23)
        Me.P07.ToolTipText = LCommand(23)

        Me.P08.Text = LCommand(21) : Me.P08.ToolTipText = LCommand(22)
        Me.P09.Text = LCommand(19) : Me.P09.ToolTipText = LCommand(20)
        Me.P10.Text = LCommand(17) : Me.P10.ToolTipText = LCommand(18)

        Me.P11.Text = LCommand(13) : Me.P11.ToolTipText = LCommand(31)

    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into SS by appending " And ..." terms, so it always starts with the
    ''' date range and every later term is a conjunction. Errors are ignored, so a failing step
    ''' leaves the clause as built up to that point.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 gets #date# delimiters and bare True/False values; the other database
        ' types get quoted text. ChrW(91) and ChrW(93) are the square brackets.
        If DatabaseType = 1 Then
            SS = " Where " & ChrW(91) & "Date" & ChrW(93) & " >= #" & Format(Me.FDate.Value, R_Date) & "# And " & ChrW(91) & "Date" & ChrW(93) & " <= #" & Format(Me.TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(Me.FDate.Value, R_Date) & "' And [Date] <= '" & Format(Me.TDate.Value, R_Date) & "'"
        End If
        ' Without Users_Check(34), only rows whose SP is False are shown.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' Without Users_Check(17), rows are limited to the user's own part name or to no part,
        ' unless Filter_Parts(7) supplies its own restriction text.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        ElseIf Users_Check(17) = False Then
            SS = SS & Filter_Parts(7)
        End If
        If Me.Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked entry in List1 excludes its NoInv value, and each unchecked entry in
        ' List2 excludes its NoInvE value; checking every entry adds no terms.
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

        ' An empty text box gives Like '%%', which matches any non-null value, so these terms
        ' narrow the rows only when text is entered. Rows with an empty CCode are always dropped,
        ' and only the listed CodeInv values are kept.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(Me.NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(Me.NumInv.Text) & "%')" &
                    " And ([Code] Like '%" & Sql_Text(Me.SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(Me.SCode.Text) & "%')" &
            " And (CCode Like '%" & Sql_Text(Me.CCode.Text) & "%' OR Customer Like '%" & Sql_Text(Me.CCode.Text) & "%') And [CCode] <> '' And [G_Name] Like '%" & Sql_Text(Me.BName.Text) & "%'" &
            " And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
        ' Either bound of the G_Code range may be blank. E.g. F_Code 100 with T_Code blank gives
        ' only G_Code >= '100', and both blank adds nothing. Trim is used for the test, but the
        ' untrimmed text goes into the SQL.
        If Trim(Me.F_Code.Text) <> "" And Trim(Me.T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(Me.F_Code.Text) & "'"
        ElseIf Trim(Me.F_Code.Text) = "" And Trim(Me.T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(Me.T_Code.Text) & "'"
        ElseIf Trim(Me.F_Code.Text) <> "" And Trim(Me.T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(Me.F_Code.Text) & "' And G_Code <= '" & Sql_Text(Me.T_Code.Text) & "'"
        End If

        ' Each combo filters by exact match, and only when it has text.
        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"

        If SalesMan.Text <> "" Then SS = SS & " And [SalesMan] = '" & Sql_Text(SalesMan.Text) & "'"

        If Is_SP = False Then SS = SS & " And [Number] = 0"

        ' For the other database types, the finished clause goes through Replace_Sql as a last
        ' step.
        If DatabaseType <> 1 Then
            SS = Replace_Sql(SS)
        End If
    End Sub
    ''' <summary>
    ''' Reloads the column definitions. Each list is seeded with one placeholder entry so list
    ''' positions stay in step with the grid, whose first column is the Count(*) that Flex_Ref puts
    ''' before STable.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        Field_List.Items.Add("")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 63)
    End Sub

    ''' <summary>
    ''' Must run before the first query: it loads translation group 14 for C_Labels and the column
    ''' definitions behind STable. It then sizes the form to the main window with a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Call Read_TWarehouses(14)
        Call C_Labels()
        Call Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Splits SubTotal's width evenly among the three total labels; e.g. a width of 301 gives 100
    ''' each once the division result is converted to Integer.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        SumRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Enables the record-dependent buttons from permissions only when the grid has rows.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            Me.P04.Enabled = Users_EmpChk(72)
            Me.P06.Enabled = Users_CheckL(164)
            Me.P09.Enabled = Users_CheckL(164)
            Me.P10.Enabled = Users_CheckL(164)
            Me.P11.Enabled = Users_CheckL(153)
        Else
            Me.P04.Enabled = False
            Me.P06.Enabled = False
            Me.P08.Enabled = False
            Me.P09.Enabled = False
            Me.P10.Enabled = False
            Me.P11.Enabled = False
        End If
        ' Set after the branch, so P08 depends only on Users_CheckL(0), whatever the row count.
        Me.P08.Enabled = Users_CheckL(0)
        Me.Daen.Visible = Users_CheckL(18)
        Me.Maden.Visible = Users_CheckL(17)
        Me.SumRet.Visible = Users_CheckL(17)
        ' Clipboard copying follows the print button's state.
        If Me.P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Rebinds the grid to a fresh grouped query; does nothing until Me_Load sets Is_SP.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' Unbinding first keeps the grid from holding on to the old table while DS is refilled.
        Me.DG.DataBindings.Clear()
        Me.DG.DataMember = ""
        Me.DG.ClearSelection()
        Me.DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)

        ' Returns one row per CCode/Customer pair with its line count, ordered by CCode; TSHaving
        ' filters the groups.
        Call Read_To_DataSet("SELECT Count(*), " & STable & " FROM Stock_F_G" & SWhere &
                             " Group By [CCode], [Customer]" & TSHaving & " Order By [CCode]", "SProducts", DS)

        Me.DG.DataSource = DS.Tables("SProducts")

        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Totals come from wrapping the same grouped query, so the HAVING filter applies to them
        ' just as to the grid. Replace_Format rewrites STable for use inside the subquery, and the
        ' outer query needs the columns SumIn2, SumOut and Sprofit from it.
        If DG.RowCount > 0 Then
            Dim SS2 As String = Replace_Format(STable)
            Call Read_To_DataSet("Select Sum(SumIn2) AS SSumIn2, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (" &
                                  "SELECT Count(*) AS XX, " & SS2 & " FROM Stock_F_G" & SWhere &
                             " Group By [CCode], [Customer]" & TSHaving & ") AS STable", "Stock_F_G", DS)

            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Val turns an empty (null) sum into 0. The value is rounded to Users_Digits
                ' places before Users_Format is applied, e.g. 1234.567 with 2 digits becomes
                ' 1234.57.
                Maden.Text = TWarehouses14(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn2").ToString), Users_Digits), Users_Format)
                Daen.Text = TWarehouses14(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumOut").ToString), Users_Digits), Users_Format)
                SumRet.Text = TWarehouses14(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSprofit").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TWarehouses14(15) & " : 0"
                Daen.Text = TWarehouses14(16) & " : 0"
                SumRet.Text = TWarehouses14(17) & " : 0"
            End If
            ' Emptied after reading so the totals table carries nothing into the next refresh.
            DS.Tables("Stock_F_G").Clear()
        Else
            Maden.Text = TWarehouses14(15) & " : 0"
            Daen.Text = TWarehouses14(16) & " : 0"
            SumRet.Text = TWarehouses14(17) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the two row colours on every formatting event, giving alternating green and white rows.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Esc closes the form; F5 reruns the query.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. Is_SP is held False while the date range, combos and check lists are
    ''' filled, since their change events would otherwise each run Flex_Ref; one refresh runs at the
    ''' end.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        TSHaving = ""
        Call Auto_Size()
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Call Read_Stock(SStock)
        Call Read_SGroup(SGroup)
        Call Read_PartName(TPayE, "Stock_F", "TPayE")
        Call Read_Text(Mensure, "Stock_G", "Mensure")
        Call Read_Text(SColor, "Stock_G", "Color")
        Call Add_List1(List1, List2, ArNoInv, 3)
        Call Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] >= 23")

        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for this report; when PassGo is set, the returned conditions become
    ''' a HAVING clause.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 63
        FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            ' Mid from position 6 drops a five-character leading connector, e.g. " And [X] > 0"
            ' becomes " HAVING [X] > 0". SHaving is converted only when SFilter is empty;
            ' otherwise it is appended as returned. Both globals are rewritten in place.
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            TSHaving = SFilter & SHaving
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Opens the account form for the code in column 1 of the current row, found through its UUID
    ''' in ACC_B; double-click fires this too. DG_KeyDown repeats this path for Enter, so change
    ''' both together.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        DG.Focus()

        Is_Save(1) = False
        New_Edit(1) = Me.P04.Enabled
        GSearch(3) = ""
        Dim Sel2 = "SELECT [UUID] FROM [ACC_B] Where [Code] = '" & Sql_Text(Me.DG(1, DG.CurrentRow.Index).Value) & "'"
        Call Read_To_DataSet(Sel2, "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Dim FrmANA = New FrmANA04
            T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
            ' With Users_Check(10) the form opens modeless and stays alive; otherwise it opens
            ' modal and is disposed on return.
            If Users_Check(10) = True Then
                FrmANA.Show(Me)
            Else
                FrmANA.ShowDialog(Me)
                FrmANA.Dispose()
            End If
        End If
        DS.Tables("ACC_B").Clear()
    End Sub

    ''' <summary>
    ''' Prints the grid with the title and date range in the header and the three totals in the
    ''' footer, taken from the labels as last shown.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses14(20) & " - " & TWarehouses14(18) & " " & FDate.Value & " " & TWarehouses14(19) & " " & TDate.Value
        Footer = Maden.Text & "    " & Daen.Text & "    " & SumRet.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Get_Dates resets the date range, then the grid is requeried.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' The field dialog may change the column definitions and STable, so they are reloaded before
    ''' the query.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 63
        FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = Me.DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' The report reads DS, and reads the date range through the globals F_Date and T_Date.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        Call ClassReportA.Print_Crystal(DS, 49, True)
    End Sub
    ''' <summary>
    ''' Passes the code in column 1 of the current row to FrmAAA12 through tCode.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm = New FrmAAA12
            DG.Focus()
            tCode = DG(1, DG.CurrentRow.Index).Value

            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub
    ''' <summary>
    ''' ItemCheck fires before the check state changes, so the refresh is posted with BeginInvoke;
    ''' it then runs after the new state is in place for Reading_Record to read.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        If Is_SP = True Then
            BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
        End If
    End Sub

    ''' <summary>
    ''' Any combo selection requeries once loading is done.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, SStock.SelectedIndexChanged, SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, FDate.KeyDown, TDate.KeyDown,
         SGroup.KeyDown, Mensure.KeyDown, SColor.KeyDown, SStock.KeyDown, SalesMan.KeyDown, TPayE.KeyDown
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If


    End Sub


    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' F4 opens the item lookup, seeded with the typed text in tName; a result of OK (1) or Yes (6)
    ''' copies column 2 of the chosen row back. Enter requeries.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim frm = New FrmALA01
            tName = SCode.Text
            tCode = ""
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG(2, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as SCode_KeyDown, with a different lookup form and permission.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim frm = New FrmALA04
            tName = CCode.Text
            tCode = ""
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = frm.DG(2, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F4 looks up the lower bound of the G_Code range, seeded by code; column 1 of the chosen row
    ''' is copied back.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim frm = New FrmBLA1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Upper-bound counterpart of F_Code_KeyDown.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim frm = New FrmBLA1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Looks up by name into BName, which filters G_Name with Like; column 2 of the chosen row is
    ''' copied back.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim frm = New FrmBLA1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                BName.Text = frm.DG(2, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row before the current
            ' row's code is read.
            e.SuppressKeyPress = True
            Is_Save(1) = False
            New_Edit(1) = Me.P04.Enabled
            GSearch(3) = ""
            Dim Sel2 = "SELECT [UUID] FROM [ACC_B] Where [Code] = '" & Sql_Text(Me.DG(1, DG.CurrentRow.Index).Value) & "'"
            Call Read_To_DataSet(Sel2, "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim FrmANA = New FrmANA04
                T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then
                    FrmANA.Show(Me)
                Else
                    FrmANA.ShowDialog(Me)
                    FrmANA.Dispose()
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub
    ''' <summary>
    ''' Shift+left-click hands List1 to Change_CheckedListBox and keeps the box it returns.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then 'Shift the Checked
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
