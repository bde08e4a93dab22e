''' <summary>
''' Shows stock movement rows from Stock_F_G in a grid, grouped per document line and filtered by
''' the controls on the form, with six totals in the status strip below it. Me_Load fills the filter
''' controls while Is_SP is False, then sets Is_SP to True and calls Flex_Ref once. Flex_Ref asks
''' Reading_Record for the WHERE text, runs the grouped query into the "SProducts" table of DS,
''' binds DG to it, and then runs a second aggregate query over the same grouped rows to fill the
''' totals. Get_Fields builds the parallel column lists that Flex_Size_Caption uses to lay out DG,
''' and it must run before Flex_Ref. Open_Form reads the document type from the last grid column and
''' opens the matching document form.
''' </summary>
Public Class FrmBAE43
    ''' <summary>
    ''' Shared counter: the filter loops in Reading_Record use it, and so do the F4 lookups, which
    ''' store the ShowDialog result in it.
    ''' </summary>
    Dim i As Integer = 0
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Gate for automatic refresh. While it is False, Flex_Ref returns at once, so filling the
    ''' combo boxes during load does not run a query for each change.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel. The item at the same index in each one describes the same
    ''' grid column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Totals from the aggregate query in Flex_Ref, each rounded to Users_Digits. SNRet is SRet as
    ''' a percentage of SOut minus SRet.
    ''' </summary>
    Dim SIn As Double
    Dim SOut As Double
    Dim CIn As Double
    Dim COut As Double
    Dim SRet As Double
    Dim SNRet As Double
    ''' <summary>
    ''' TSFilter and TSHaving come from the filter dialog in P02. SWhere is rebuilt by
    ''' Reading_Record on each refresh. STable is the column list placed between [UUID] and
    ''' SNetTotal in the grid query.
    ''' </summary>
    Dim TSFilter As String
    Dim SWhere As String
    Dim STable As String
    Dim TSHaving As String

    ''' <summary>
    ''' Sets the form title, labels, tooltips and button captions from the TWarehouses05 and
    ''' LCommand text tables. Some buttons, such as P02, P08 and P11, get a tooltip from a different
    ''' entry than their caption.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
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

        Sum1.ToolTipText = TWarehouses05(15)
        Sum2.ToolTipText = TWarehouses05(16)
        Sum3.ToolTipText = TWarehouses05(17)
        Sum4.ToolTipText = TWarehouses05(18)
        SumRet.ToolTipText = TWarehouses05(19)
        NH.ToolTipText = TWarehouses05(20)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(115)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub

    ''' <summary>
    ''' Doubles each single quote so user text can sit inside a quoted SQL literal. For example,
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Builds the full WHERE clause into SS (passed ByRef), starting with the date range. The
    ''' caller's variable is overwritten. DatabaseType 1 uses #date# literals and bare True/False.
    ''' Other types use quoted strings and are passed through Replace_Sql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without permission 34, rows marked SP are hidden.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        End If
        ' Without permission 17, rows are limited. If Filter_Parts(7) is empty, only rows for the
        ' user's own part name or a blank part name are shown. Otherwise Filter_Parts(7) is
        ' appended as it stands. With permission 17, no part restriction is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        Else
            If Not Users_Check(17) Then
                SS = SS & Filter_Parts(7)
            End If
        End If
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked item in List1 or List2 excludes that document type. Checked items add
        ' nothing, so with all items checked there is no type restriction.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(CStr(List1.Items(i))) & "'"
            End If
        Next i
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(CStr(List2.Items(i))) & "'"
            End If
        Next i
        ' An empty search box gives LIKE '%%', which matches any non-null value. CodeInv is kept
        ' to 0–10, 11–22 except 19, and 38–39.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%' OR [Note] Like '%" & Sql_Text(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"
        ' Open-ended code range. Only From gives G_Code >= From. Only To gives G_Code <= To. Both
        ' give an inclusive range. Blank or whitespace-only boxes are ignored.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then
            SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        End If
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        End If
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        End If
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        End If
        ' Index 0 of SSend means no status filter. Any other index k filters G_NumCode = k - 1, so
        ' index 3 gives G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        End If
        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If
        If DatabaseType <> 1 Then
            SS = Replace_Sql(SS)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the column metadata to match the SELECT order in Flex_Ref: hidden UUID first, then
    ''' the columns Read_Records adds for record 156, then four hidden trailing columns. CodeInv
    ''' must stay last, because Open_Form reads it from DG.ColumnCount - 1.
    ''' </summary>
    Private Sub Get_Fields()
        'On Error Resume Next
        Serial_List.Items.Clear()
        ' UUID takes serial 0 with width 0, so it is fetched but not shown.
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 156)

        ' Count is read before the Add, so each appended column takes the next serial. If
        ' Serial_List holds 10 items, SNetTotal gets serial 10.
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
    ''' Runs once from Me_Load before the first query. It loads and applies the captions, builds the
    ''' field lists, and places the form 20 pixels inside the main window.
    ''' </summary>
    Private Sub Auto_Size()
        'On Error Resume Next
        Read_TWarehouses(5)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' Splits the status strip width equally among the six total labels. A SubTotal width of 900
    ''' gives each label 150.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Sum1.Width = SubTotal.Width / 6
        Sum3.Width = SubTotal.Width / 6
        Sum2.Width = SubTotal.Width / 6
        Sum4.Width = SubTotal.Width / 6
        SumRet.Width = SubTotal.Width / 6
        NH.Width = SubTotal.Width / 6
    End Sub

    ''' <summary>
    ''' Enables the action buttons by permission when the grid has rows and disables them when it is
    ''' empty. P08 is then reset from Users_CheckL(0) in both cases. Clipboard copying follows the
    ''' print button P06.
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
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
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Full refresh. It rebuilds the WHERE clause, reloads and rebinds the grid, resets the six
    ''' totals to zero, and recomputes them only when rows exist, so an empty result shows zeros.
    ''' </summary>
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The old binding and data source are dropped before the reload, so DG does not keep
        ' pointing at the table being refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' One grid row per UUID and grouping key, with NetTotal summed into SNetTotal. TSFilter
        ' goes straight after the WHERE clause, and TSHaving goes after GROUP BY.
        Read_To_DataSet("SELECT [UUID], " & STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & " Order By [Date], [UUID]", "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        Sum1.Text = TWarehouses05(15) & " : 0"
        Sum2.Text = TWarehouses05(16) & " : 0"
        Sum3.Text = TWarehouses05(17) & " : 0"
        Sum4.Text = TWarehouses05(18) & " : 0"
        SumRet.Text = TWarehouses05(19) & " : 0"
        NH.Text = TWarehouses05(20) & " : 0"
        If DG.RowCount > 0 Then
            ' The totals wrap the same grouped query as a subquery, using Replace_Format(STable)
            ' as its column list. Users_Check(33) decides whether amounts are multiplied or
            ' divided by SolM. DatabaseType 1 uses IIf, and the other types use CASE WHEN. In all
            ' four branches, Sum1 adds types 0, 2, 4, 10 and 38 with no outgoing quantity, Sum2
            ' adds types 1, 3, 5, 6, 7, 8 and 39 with no incoming quantity, and Sum3 and Sum4
            ' apply only the quantity tests. Rows with TypeE 'X' are left out of Sum1 and Sum2.
            Dim SField As String = Replace_Format(STable)
            If Users_Check(33) And DatabaseType = 1 Then
                Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] * [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum2, Sum(IIf ([SQtyOut] = 0, [SNetTotal] * [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum4 From (SELECT [UUID], " & SField & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And DatabaseType = 1 Then
                Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] / [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum2, Sum(IIf ([SQtyOut] = 0, [SNetTotal] / [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum4 From (SELECT [UUID], " & SField & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)

            ElseIf Users_Check(33) And DatabaseType <> 1 Then
                Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] * [SolM] " & "ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] * [SolM] " & "ELSE 0 END) AS Sum2, Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] * [SolM] " & "ELSE 0 END) AS Sum4 From (SELECT [UUID], " & SField & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And DatabaseType <> 1 Then
                Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] / [SolM] " & "ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] / [SolM] " & "ELSE 0 END) AS Sum2, Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] / [SolM] " & "ELSE 0 END) AS Sum4 From (SELECT [UUID], " & SField & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            End If
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Val on the string form turns a null sum (empty text) into 0 instead of raising
                ' an error.
                SIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum1").ToString), Users_Digits)
                SOut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum2").ToString), Users_Digits)
                CIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum3").ToString), Users_Digits)
                COut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum4").ToString), Users_Digits)
                SRet = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumRet").ToString), Users_Digits)
                ' The guard avoids division by zero. With SOut 1200 and SRet 200, SNRet =
                ' 200*100/1000 = 20, shown as "20 %".
                If SOut - SRet <> 0 Then
                    SNRet = Math.Round(SRet * 100 / (SOut - SRet), 2)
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
            ' Empties the helper table so only the grid rows remain in DS, which P12 passes to the
            ' report.
            DS.Tables("Stock_F_G").Clear()
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on every cell format event and sets the grid's default and alternating row colours.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Aquamarine
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Esc closes the form and F5 refreshes it.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters. Is_SP stays False while the dates, combos and lists are filled, so their
    ''' change events do not query. It is then set to True and one refresh runs. TSFilter and
    ''' TSHaving start empty.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""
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
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Empties every table in DS when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for record 156, the same record Get_Fields uses. If the user
    ''' confirms (PassGo), the new filter is stored and the grid refreshes.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 156
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            If SHaving <> "" Then
                ' Mid from position 6 drops the first five characters of SHaving. If SHaving were
                ' " And [Qty] > 0", the clause would become " HAVING [Qty] > 0".
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Prints the grid. The header shows the title and date range, and the footer joins the six
    ''' current total captions.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses05(27) & " - " & TWarehouses05(21) & " " & FDate.Value & " " & TWarehouses05(22) & " " & TDate.Value
        Footer = Sum1.Text & "    " & Sum2.Text & "    " & Sum3.Text & "    " & Sum4.Text & "    " & SumRet.Text & "    " & NH.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    ''' <summary>
    ''' Resets the date range with Get_Dates mode 0, while Me_Load uses mode 1, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens the column setup dialog for record 156. If confirmed, it rebuilds the field lists
    ''' before refreshing, so the new query and the captions agree.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 156
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Hands the grid to the Excel export dialog.
    ''' </summary>
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Passes column 11 of the current row to FrmBAE46 through tGroup. That index depends on the
    ''' column order set by Get_Fields. Users_Check(10) picks a modeless window over a modal one.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        'On Error Resume Next
        If DG.RowCount <= 0 Then Exit Sub
        Dim SearchF As New FrmBAE46
        Call DG.Focus()
        tGroup = DG(11, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            SearchF.Show(Me)
        Else
            SearchF.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Publishes the date range through F_Date and T_Date, then prints report 240 from DS.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        ClassReportE.Print_Crystal(DS, 240, True)
    End Sub

    ''' <summary>
    ''' Checking or unchecking a document type refreshes the grid once loading is done.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves all six filter combos and refreshes once Is_SP is True.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, SSend.SelectedIndexChanged, TPayE.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any of these text, combo or date controls refreshes, even while Is_SP is False.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, SGroup.KeyDown, SStock.KeyDown, TPayE.KeyDown, SColor.KeyDown, Mensure.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' F4 opens the item lookup if permission 1 allows it, seeded with the current text. A result
    ''' of OK (1) or Yes (6) copies column 2 of the lookup's current row. Enter refreshes the grid.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim SearchForm As New FrmALE01
            tName = SCode.Text
            tCode = ""
            i = SearchForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = SearchForm.DG(2, SearchForm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for the customer box, gated by Users_EmpChk(71), with column 2 of the customer
    ''' lookup.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim SearchForm As New FrmALE04
            tName = CCode.Text
            tCode = ""
            i = SearchForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = SearchForm.DG(2, SearchForm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F4 looks up the lower code bound and copies the code from column 1 of the lookup. tName and
    ''' tGroup are cleared so the lookup searches by code only.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim SearchForm As New FrmBLE1
            tCode = F_Code.Text
            tName = ""
            tGroup = ""
            i = SearchForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = SearchForm.DG(1, SearchForm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Same as F_Code, for the upper code bound.
    ''' </summary>
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim SearchForm As New FrmBLE1
            tCode = T_Code.Text
            tName = ""
            tGroup = ""
            i = SearchForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = SearchForm.DG(1, SearchForm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Searches by name, with code and group cleared, and copies column 2 of the lookup.
    ''' </summary>
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        'On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim SearchForm As New FrmBLE1
            tCode = ""
            tName = BName.Text
            tGroup = ""
            i = SearchForm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                BName.Text = SearchForm.DG(2, SearchForm.DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' SuppressKeyPress keeps Enter from moving DG to the next row, so the row that gets opened is
    ''' the one the user was on.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub

    ''' <summary>
    ''' Publishes the row's UUID (column 0), column 12 and CodeInv (the last column), then opens the
    ''' form for that document type. Types 0, 2 and 10 gate editing on the same permission (52) but
    ''' open different forms. Only type 10 keeps tCodeInv, and the others set it to -1. Types that
    ''' pass the filter but match no case, such as 9, open nothing.
    ''' </summary>
    Private Sub Open_Form()
        'On Error Resume Next
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        tNoinv = DG(12, DG.CurrentRow.Index).Value
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Select Case tCodeInv
            Case 1, 3
                Dim SearchForm As New FrmVELLANO11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 0, 2
                Dim SearchForm As New FrmVELLANO12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 4, 5, 6
                Dim SearchForm As New FrmVELLANO13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 7, 8
                Dim SearchForm As New FrmVELLANO20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 10
                Dim SearchForm As New FrmBNE3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15
                Dim SearchForm As New FrmVELLANO50
                GSearch(13) = ""
                tCodeInv = -1
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 16, 17, 18
                Dim SearchForm As New FrmVELLANO30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 20, 21, 22
                Dim SearchForm As New FrmVELLANO40
                GSearch(17) = ""
                tCodeInv = -1
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
            Case 38, 39
                Dim SearchForm As New FrmVELLANO80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then
                    SearchForm.Show(Me)
                Else
                    SearchForm.ShowDialog(Me)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' A left click with Shift held replaces List1 with the result of Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
