''' <summary>
''' Builds a filtered, grouped report of stock movement rows from Stock_F_G in a grid, with summary
''' totals in six status labels, and opens the matching document form for a chosen row. Me_Load
''' fills the lookup controls while Is_SP is False, so their change events cannot trigger a query,
''' then sets Is_SP and runs a single Flex_Ref. Flex_Ref gets its WHERE text from Reading_Record,
''' adds the filter-dialog parts TSFilter and TSHaving, groups the rows into DS, then runs a second
''' aggregate query over the same subquery to fill the totals. Get_Fields defines the grid columns
''' and must keep CodeInv last, because Open_Form reads the row's CodeInv from the last column.
''' </summary>
Public Class FrmBAE42

    ''' <summary>
    ''' i is one shared counter, used both as the loop index in Reading_Record and for the dialog
    ''' results in the lookup key handlers; DS holds the grid table "SProducts" and, for a short
    ''' time, the aggregate table "Stock_F_G".
    ''' </summary>
    Dim i As Integer = 0, DS As New DataSet, ArNoInv As New ComboBox, Is_SP As Boolean = False
    ''' <summary>
    ''' These lists run in parallel, one entry per grid column at the same index, and are handed
    ''' together to Read_Records and Flex_Size_Caption.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere is rebuilt on every refresh; TSFilter and TSHaving keep the last values accepted in
    ''' the filter dialog until it is accepted again.
    ''' </summary>
    Dim SIn, SOut, CIn, COut, SRet, SNRet As Double, TSFilter, SWhere, STable, TSHaving As String

    Private Sub C_Labels()
        ' Each label gets its caption from TWarehouses05 by a fixed index, and the same indices 15
        ' to 20 are reused by Flex_Ref for the text of the total labels.
        SetDoubleBuffered(DG)
        Text = TWarehouses05(26) & " ..."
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
        ' Some buttons show one LCommand entry as text and a different one as tooltip; the pairs
        ' are kept as written.
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(114)
        P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub

    Private Function Sql_Text(ByVal Value As String) As String
        ' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Neil
        ' becomes O''Neil.
        Return Replace(Value, "'", "''")
    End Function

    ''' <summary>
    ''' Writes the full WHERE clause into SS by reference, combining the date range, user rights and
    ''' every filter control on the form, and is the only place SWhere gets its value.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' Type 1 databases take dates between # signs; every other type gets them as quoted
        ' strings, in the same R_Date format.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' When Users_Check(34) is off, rows with SP set are left out; the boolean literal is
        ' written differently for each database type.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        If TPayE.Text <> "" Then
            SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'" : End If

        ' With Users_Check(17) off and no Filter_Parts(7) text, only rows whose TPayE is the
        ' current user's part name or blank are kept; with Users_Check(17) off and Filter_Parts(7)
        ' set, that text is appended instead; with it on, neither is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')" Else If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        ' An unchecked entry in List1 or List2 excludes that NoInvE or NoInv value, so checking
        ' every entry adds no condition here.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(CStr(List1.Items.Item(i))) & "'" : End If : Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(CStr(List2.Items.Item(i))) & "'" : End If : Next

        ' An empty text box gives the pattern '%%', which matches any non-null value, so these
        ' LIKE conditions only narrow the result once text is typed; the closing CodeInv test
        ' keeps codes up to 10, 11 to 22 except 19, and 38 to 39.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%')" & " And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%')" & " And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%' OR [Note] Like '%" & Sql_Text(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) & "%')" & " And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        ' Either end of the G_Code range may be blank: one filled box gives an open-ended bound,
        ' two give a closed range, and two blank boxes add nothing.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        If SColor.Text <> "" Then
            SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'" : End If
        If SStock.Text <> "" Then
            SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'" : End If
        If SGroup.Text <> "" Then
            SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'" : End If
        If Mensure.Text <> "" Then
            SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'" : End If
        ' Index 0 means no status filter; any later index maps to a G_NumCode one lower, e.g.
        ' index 3 gives G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then
            SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1 : End If
        If Is_SP = False Then
            SS = SS & " And [Number] = 0"
        End If

        ' Non-type-1 databases pass the finished clause through Replace_Sql once, after every part
        ' has been added.
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub

    Private Sub Get_Fields()
        On Error Resume Next
        ' Column 0 is always the hidden UUID with serial "0" and width 0, added before
        ' Read_Records so configured columns start at index 1.
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 155)
        ' Each hidden column after the configured ones takes as its serial the list count at that
        ' moment, so the numbering keeps running on from the columns Read_Records added.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("SNetTotal") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Gather") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("VAT") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Serial_List.Items.Add(Serial_List.Items.Count)
        ' CodeInv must stay the last entry, to match the last column of the SELECT in Flex_Ref and
        ' the ColumnCount - 1 lookup in Open_Form.
        Field_List.Items.Add("CodeInv") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
    End Sub

    ''' <summary>
    ''' Loads the text table, applies captions and column definitions, then sizes the form to the
    ''' main window less a 20-pixel margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(5)
        C_Labels()
        Get_Fields()
        Top = 20 : Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    ''' <summary>
    ''' The six total labels share the width of the SubTotal strip equally, e.g. an 1200-pixel strip
    ''' gives each label 200 pixels.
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
    ''' Print, Excel, row-open and report buttons depend on rights only when the grid has rows; with
    ''' no rows they stay disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162) : P09.Enabled = Users_CheckL(162)
            P11.Enabled = Users_CheckL(161) : P12.Enabled = Users_CheckL(162)
        Else
            P06.Enabled = False : P11.Enabled = False
            P08.Enabled = False : P09.Enabled = False : P12.Enabled = False
        End If
        ' P08 is set from Users_CheckL(0) after the branch above, so its state never depends on
        ' the row count.
        P08.Enabled = Users_CheckL(0)
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)
        ' Copying grid cells to the clipboard is allowed only when printing is allowed, so both
        ' follow the same right.
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Returns at once while Is_SP is False, which keeps the change events raised during Me_Load
    ''' from running queries on half-filled controls.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The old binding is removed before the new query so the grid does not show stale rows
        ' while DS is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' NetTotal is summed into SNetTotal for each distinct combination of the grouped columns,
        ' and rows are ordered by date then UUID; the optional HAVING text from the filter dialog
        ' goes after the GROUP BY.
        Read_To_DataSet("SELECT [UUID], " & STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & " Order By [Date], [UUID]", "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' The totals are reset to zero first, so an empty result, or an aggregate query that
        ' returns no row, still shows zeros instead of old values.
        Sum1.Text = TWarehouses05(15) & " : 0" : Sum2.Text = TWarehouses05(16) & " : 0"
        Sum3.Text = TWarehouses05(17) & " : 0" : Sum4.Text = TWarehouses05(18) & " : 0"
        SumRet.Text = TWarehouses05(19) & " : 0" : NH.Text = TWarehouses05(20) & " : 0"
        If DG.RowCount > 0 Then
            Dim SSNumInv = Replace_Format(STable)
            ' Four variants of the same aggregate: Users_Check(33) decides whether amounts are
            ' multiplied or divided by SolM, and the database type decides between IIf syntax and
            ' CASE WHEN.
            If Users_Check(33) And DatabaseType = 1 Then
                ' Sum1 and Sum2 keep only the listed CodeInv groups with TypeE other than 'X' and
                ' a zero quantity on the other side, while Sum3 and Sum4 test only the zero
                ' quantity, so they can be larger than Sum1 and Sum2.
                Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] * [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum2, Sum(IIf ([SQtyOut] = 0, [SNetTotal] * [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum4 From (SELECT [UUID], " & SSNumInv & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And DatabaseType = 1 Then
                Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] / [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum2, Sum(IIf ([SQtyOut] = 0, [SNetTotal] / [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum4 From (SELECT [UUID], " & SSNumInv & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) And DatabaseType <> 1 Then
                Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum4 From (SELECT [UUID], " & SSNumInv & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And DatabaseType <> 1 Then
                Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum4 From (SELECT [UUID], " & SSNumInv & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInvE], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            End If
            ' Val of the text form turns a null sum into 0, and each total is rounded to the
            ' user's number of decimal places.
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum1").ToString), Users_Digits)
                SOut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum2").ToString), Users_Digits)
                CIn = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum3").ToString), Users_Digits)
                COut = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("Sum4").ToString), Users_Digits)
                SRet = Math.Round(Val(DS.Tables("Stock_F_G").Rows(0)("SSumRet").ToString), Users_Digits)
                ' NH is returns as a percentage of Sum2 net of returns, e.g. Sum2 = 1200 and
                ' returns = 200 give 200 * 100 / 1000 = 20; a zero divisor yields 0 instead of
                ' dividing.
                If (SOut - SRet) <> 0 Then : SNRet = Math.Round(((SRet * 100) / (SOut - SRet)), 2) : Else : SNRet = 0 : End If
                Sum1.Text = TWarehouses05(15) & " : " & Format(SIn, Users_Format) : Sum2.Text = TWarehouses05(16) & " : " & Format(SOut, Users_Format) : Sum3.Text = TWarehouses05(17) & " : " & Format(CIn, Users_Format) : Sum4.Text = TWarehouses05(18) & " : " & Format(COut, Users_Format) : SumRet.Text = TWarehouses05(19) & " : " & Format(SRet, Users_Format)
                NH.Text = TWarehouses05(20) & " : " & Format(SNRet, Users_Format) & " " & "%"
            End If
            ' The aggregate table is emptied once its values are in the labels, leaving only
            ' SProducts as the grid's data in DS.
            DS.Tables("Stock_F_G").Clear()
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets row colours for the whole grid, green rows alternating with white ones.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Escape closes the form and F5 requeries with the current filters.
        If e.KeyCode = Keys.Escape Then Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Is_SP stays False until every lookup control is filled, and TSFilter starts empty so the
        ' first query has no dialog filter.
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
        ' Is_SP goes True just before the one Flex_Ref that loads the first data.
        TSHaving = "" : Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec 155 tells the filter dialog which record set to work on; it is the same number
        ' Get_Fields passes to Read_Records.
        T_NumRec = 155
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            If SHaving <> "" Then
                ' Mid from position 6 drops the first five characters of SHaving, so a value such
                ' as " And X > 1" becomes " HAVING X > 1".
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else
                TSHaving = ""
            End If
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The print header names the report and the date range, and the footer repeats the current
        ' total labels.
        Header = TWarehouses05(26) & " - " & TWarehouses05(21) & " " & FDate.Value & " " & TWarehouses05(22) & " " & TDate.Value
        Footer = Sum1.Text & "    " & Sum2.Text & "    " & Sum3.Text & "    " & Sum4.Text & "    " & SumRet.Text & "    " & NH.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range through Get_Dates with flag 0 (Me_Load uses 1), then requeries.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 155
        FrmFixedE.ShowDialog(Me)
        ' After the column setup dialog is accepted, the column lists are rebuilt before the
        ' requery, so the grid gets the new layout.
        If PassGo = True Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Passes the value in column 12 of the current row through tGroup, then opens FrmBAE45
    ''' modeless or modal depending on Users_Check(10).
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim NewMDI As New FrmBAE45
            DG.Focus()
            tGroup = DG(12, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                NewMDI.Show(Me)
            Else
                NewMDI.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        ' The report gets the date range through F_Date and T_Date and its data from DS, which
        ' holds the grid's SProducts table.
        F_Date = FDate.Value : T_Date = TDate.Value
        ClassReportE.Print_Crystal(DS, 239, True)
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' One handler serves all six filter combo boxes; each selection change requeries once loading
    ''' has finished.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, TPayE.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, SStock.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, SStock.KeyDown, SGroup.KeyDown, SColor.KeyDown, TPayE.KeyDown, FDate.KeyDown, Mensure.KeyDown
        ' Enter requeries from any of these boxes, whatever the state of Is_SP.
        If e.KeyCode = Keys.Enter Then : Flex_Ref() : End If
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens the lookup only when the user has the right; a dialog result of 1 or 6 (OK or
        ' Yes) copies column 2 of its current row into the box.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim NewMDI As New FrmALE01
            tName = SCode.Text : tCode = ""
            i = NewMDI.ShowDialog(Me)
            If i = 1 Or i = 6 Then : SCode.Text = NewMDI.DG(2, NewMDI.DG.CurrentRow.Index).Value : End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim NewMDI As New FrmALE04
            tName = CCode.Text : tCode = ""
            i = NewMDI.ShowDialog(Me)
            If i = 1 Or i = 6 Then : CCode.Text = NewMDI.DG(2, NewMDI.DG.CurrentRow.Index).Value : End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim NewMDI As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = NewMDI.ShowDialog(Me)
            ' The code range boxes take column 1 of the lookup, while BName below takes column 2.
            If i = 1 Or i = 6 Then : F_Code.Text = NewMDI.DG(1, NewMDI.DG.CurrentRow.Index).Value : End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim NewMDI As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = NewMDI.ShowDialog(Me)
            If i = 1 Or i = 6 Then : T_Code.Text = NewMDI.DG(1, NewMDI.DG.CurrentRow.Index).Value : End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub BName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim NewMDI As New FrmBLE1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = NewMDI.ShowDialog(Me)
            If i = 1 Or i = 6 Then : BName.Text = NewMDI.DG(2, NewMDI.DG.CurrentRow.Index).Value : End If
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops Enter from also moving the grid to the next row before the
            ' form opens.
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub

    ''' <summary>
    ''' Hands the current row to a document form through shared values: UUID from column 0, tNoInv
    ''' from column 13 and tCodeInv from the last column.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        T_UUID = DG(0, DG.CurrentRow.Index).Value : tNoInv = DG(13, DG.CurrentRow.Index).Value
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        ' Each group of CodeInv values opens its own form after clearing one GSearch slot and
        ' setting one New_Edit right; most cases then set tCodeInv to -1, but case 10 keeps it at
        ' 10, and a code with no matching case opens nothing.
        Select Case tCodeInv
            Case 1, 3
                Dim NewMDI As New FrmVELLANO11
                GSearch(5) = "" : tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                ' Users_Check(10) picks a modeless window; otherwise the form is modal and blocks
                ' this one until closed.
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 0, 2
                Dim NewMDI As New FrmVELLANO12
                GSearch(6) = "" : tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 4, 5, 6
                Dim NewMDI As New FrmVELLANO13
                GSearch(7) = "" : tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 7, 8
                Dim NewMDI As New FrmVELLANO20
                GSearch(11) = "" : tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 10
                Dim NewMDI As New FrmBNE3
                GSearch(12) = "" : tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 11, 12, 13, 14, 15
                Dim NewMDI As New FrmVELLANO50
                GSearch(13) = "" : tCodeInv = -1
                New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 16, 17, 18
                Dim NewMDI As New FrmVELLANO30
                GSearch(14) = "" : tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 20, 21, 22
                Dim NewMDI As New FrmVELLANO40
                GSearch(17) = "" : tCodeInv = -1
                New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
            Case 38, 39
                Dim NewMDI As New FrmVELLANO80
                GSearch(21) = "" : tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) = True Then
                    NewMDI.Show(Me)
                Else
                    NewMDI.ShowDialog(Me)
                End If
        End Select
    End Sub

    Private Sub List1_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' A left click with Shift held replaces List1 with the list returned by
            ' Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then : List1 = Change_CheckedListBox(List1) : End If
        End If
    End Sub
End Class
