' Lists stock movement lines from Stock_F_G, grouped per document, for a date range and a set of
' user filters, shows them in DG and puts totals, a return figure and its percentage in the status
' labels. Me_Load fills the filter controls while Is_SP is False, then sets it True and calls
' Flex_Ref once. After that, filter changes, Enter keys, F5 and the toolbar buttons all call
' Flex_Ref. Flex_Ref gets its WHERE clause from Reading_Record and its column list from STable. It
' binds the grouped rows, then runs a second query over the same grouped rows as a subquery to get
' the totals. The parallel lists filled by Get_Fields set the grid's column layout, and Open_Form
' relies on CodeInv being the last column.
Imports System.Math

Public Class FrmBAA42
    ''' <summary>
    ''' Form-level counter, shared by the filter loops in Reading_Record and by the F4 handlers,
    ''' which store the ShowDialog result in it.
    ''' </summary>
    Dim i As Integer = Nothing
    ''' <summary>
    ''' Holds "SProducts", the table bound to DG, and "Stock_F_G", the one-row totals table that
    ''' Flex_Ref empties after each use. P12 passes the whole DataSet to the report.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Combo box that is never placed on the form; it only goes to Add_List1 together with List1
    ''' and List2.
    ''' </summary>
    Dim ArNoInv As New ComboBox

    ''' <summary>
    ''' Sets the form caption, labels, total tooltips and button texts from the TWarehouses05 and
    ''' LCommand text arrays. Auto_Size calls this right after Read_TWarehouses(5).
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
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
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1) : P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12) : P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16) : P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23) : P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22) : P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20) : P11.Text = LCommand(13) : P11.ToolTipText = LCommand(114) : P12.Text = LCommand(17) : P12.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Gates refreshes. It is False while Me_Load fills the combos and lists, so their change
    ''' events do not query, and Flex_Ref returns at once while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Doubles each single quote so typed text stays inside a quoted SQL literal; for example it's
    ''' becomes it''s.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the whole WHERE clause into SS by appending And-conditions one by one. Because of On
    ''' Error Resume Next, a step that fails is skipped and the remaining conditions are still
    ''' appended.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next

        ' DatabaseType 1 takes dates in #...# and bare True/False; other types get quoted strings
        ' and go through Replace_Sql at the end.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without permission 34, only rows whose SP flag is false are listed.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If Not TPayE.Text = "" Then SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' With no Filter_Parts(7) and no permission 17, rows are limited to the user's own TPayE
        ' or a blank TPayE. With Filter_Parts(7) set, that text is appended instead. With
        ' permission 17, neither is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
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

        ' Each unchecked entry excludes its NoInv value, and List2 does the same for NoInvE. When
        ' every entry is checked, no condition is added.
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & Sql_Text(CStr(List1.Items(i))) & "'"
        Next
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & Sql_Text(CStr(List2.Items(i))) & "'"
        Next
        ' Every text box adds its Like test even when empty, with the pattern '%%'. The CodeInv
        ' test keeps codes 0 to 10, 11 to 22 except 19, and 38 to 39; for example 19 and 23 to 37
        ' are dropped.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%' OR [Note] Like '%" & Sql_Text(CCode.Text) & "%' OR [Serial] Like '%" & Sql_Text(CCode.Text) & "%') And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] <= 10 OR ([CodeInv] >= 11 And [CodeInv] <= 22 And [CodeInv] <> 19) Or ([CodeInv] >= 38 And [CodeInv] <= 39))"

        ' Blank checks use Trim, but the compared text is untrimmed. Only From gives G_Code >=
        ' From, only To gives <= To, and both give an inclusive range. The comparison is on
        ' strings, so '9' sorts after '100'.
        If Len(Trim(F_Code.Text)) <> 0 And Len(Trim(T_Code.Text)) = 0 Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Len(Trim(F_Code.Text)) = 0 And Len(Trim(T_Code.Text)) <> 0 Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Len(Trim(F_Code.Text)) <> 0 And Len(Trim(T_Code.Text)) <> 0 Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If

        If Not SColor.Text = "" Then SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        If Not SStock.Text = "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If Not SGroup.Text = "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Not Mensure.Text = "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        ' Index 0 means no status filter; index n selects G_NumCode n-1, so index 3 gives
        ' G_NumCode = 2.
        If SSend.SelectedIndex > 0 Then SS = SS & " And G_NumCode = " & SSend.SelectedIndex - 1
        If Not Is_SP Then SS = SS & " And [Number] = 0"

        If Not DatabaseType = 1 Then SS = Replace_Sql(SS)
    End Sub
    ''' <summary>
    ''' Parallel lists: the entries at one index give a grid column's serial, field name, width and
    ''' two captions. Flex_Size_Caption reads them after each bind.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox

    ''' <summary>
    ''' Rebuilds the column lists in the same order as the SELECT in Flex_Ref. UUID comes first,
    ''' then the columns added by Read_Records for record set 55, then SNetTotal, Gather, VAT and
    ''' CodeInv with width 0. Each appended serial is the current count, so after eight entries
    ''' SNetTotal gets 8.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()

        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 55)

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
    ''' Loads texts, labels and column lists, then fits the form 20 pixels inside the main window's
    ''' toolstrip width and height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(5)
        Call C_Labels()
        Call Get_Fields()

        Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
    End Sub
    ''' <summary>
    ''' Splits SubTotal's width evenly among the six total labels; a width of 900 gives 150 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Sum1.Width = SubTotal.Width / 6 : Sum3.Width = SubTotal.Width / 6 : Sum2.Width = SubTotal.Width / 6 : Sum4.Width = SubTotal.Width / 6 : SumRet.Width = SubTotal.Width / 6 : NH.Width = SubTotal.Width / 6
    End Sub
    ''' <summary>
    ''' With rows present, print, export, report and open follow their permissions; with an empty
    ''' grid they are disabled. P08 follows permission 0 in both cases.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(162) : P09.Enabled = Users_CheckL(162) : P11.Enabled = Users_CheckL(161) : P12.Enabled = Users_CheckL(162)
        Else
            P06.Enabled = False : P11.Enabled = False : P08.Enabled = False : P09.Enabled = False : P12.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)


        ' The return total and its percentage show only with permission 17.
        NH.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)

        ' Copying the grid to the clipboard is allowed only when printing is.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' The totals from the last refresh, and the query parts: SWhere comes from Reading_Record,
    ''' TSFilter and TSHaving come from the filter dialog, and STable is the column list placed in
    ''' the SELECT.
    ''' </summary>
    Dim SIn, SOut, CIn, COut, SRet, SNRet As Double
    Dim TSFilter, SWhere, STable, TSHaving As String
    ''' <summary>
    ''' Main refresh: unbinds DG, rebuilds SWhere, reloads "SProducts", rebinds and lays out the
    ''' columns, then recomputes the six totals. It does nothing until Me_Load has set Is_SP.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' Groups per UUID and the descriptive columns, summing NetTotal into SNetTotal. TSHaving
        ' is placed after GROUP BY, and rows are ordered by date and then UUID.
        Call Read_To_DataSet("SELECT [UUID], " & STable & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & " Order By [Date], [UUID]", "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Resets every total to 0 first, so an empty result or a failed totals query still shows
        ' zeros.
        Sum1.Text = TWarehouses05(15) & " : 0"
        Sum2.Text = TWarehouses05(16) & " : 0"
        Sum3.Text = TWarehouses05(17) & " : 0"
        Sum4.Text = TWarehouses05(18) & " : 0"
        SumRet.Text = TWarehouses05(19) & " : 0"
        NH.Text = TWarehouses05(20) & " : 0"

        If DG.RowCount > 0 Then
            ' The totals query wraps the same grouped query as a derived table, with the column
            ' list passed through Replace_Format. The outer query reads SProfit, SQtyIn and
            ' SQtyOut, so that list must supply them.
            Dim S As String = Replace_Format(STable)
            ' Four variants: permission 33 chooses multiplying or dividing by SolM, and
            ' DatabaseType 1 uses IIf while others use CASE. Sum1 adds codes 0, 2, 4, 10 and 38
            ' that are not type X and have no quantity out. Sum2 adds codes 1, 3, 5 to 8 and 39
            ' that are not type X and have no quantity in. Sum3 and Sum4 test only the quantity. A
            ' change must go into all four.
            If Users_Check(33) = True And DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] * [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum2, Sum(IIf ([SQtyOut] = 0, [SNetTotal] * [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] * [SolM], 0)) AS Sum4 From (SELECT [UUID], " & S & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(IIf (([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 4 Or [CodeInv] = 10 Or [CodeInv] = 38) And [TypeE] <> 'X' And [SQtyOut] = 0, [SNetTotal] / [SolM], 0)) AS Sum1, Sum(IIf (([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 39) And [TypeE] <> 'X' And [SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum2, Sum(IIf ([SQtyOut] = 0, [SNetTotal] / [SolM], 0)) AS Sum3, Sum(IIf ([SQtyIn] = 0, [SNetTotal] / [SolM], 0)) AS Sum4 From (SELECT [UUID], " & S & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) = True And Not DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([SProfit] * [SolM]) AS SSumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] * [SolM] ELSE 0 END) AS Sum4 From (SELECT [UUID], " & S & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            ElseIf Users_Check(33) = False And Not DatabaseType = 1 Then
                Call Read_To_DataSet("Select Sum([SProfit] / [SolM]) AS SSumRet, Sum(CASE WHEN [CodeInv] IN (0, 2, 4, 10, 38) And [TypeE] <> 'X' And [SQtyOut] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum1, Sum(CASE WHEN [CodeInv] IN (1, 3, 5, 6, 7, 8, 39) And [TypeE] <> 'X' And [SQtyIn] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum2, Sum(CASE WHEN [SQtyOut] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum3, Sum(CASE WHEN [SQtyIn] = 0 THEN [SNetTotal] / [SolM] ELSE 0 END) AS Sum4 From (SELECT [UUID], " & S & ", Sum([NetTotal]) AS SNetTotal, [Gather], [VAT], [CodeInv] FROM Stock_F_G" & SWhere & TSFilter & " Group By [UUID], [Money], [SolM], [Stock], [SGroup], [NoInv], [NumInv], [NumOrder], [Date], [Code], [Name], [Ccode], [Customer], [TPayE], [Send], [TypeE], [Gather], [VAT], [CodeInv]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            End If


            ' Val of ToString turns a null sum (an empty string) into 0 before rounding to
            ' Users_Digits.
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                SIn = Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum1").ToString), Users_Digits)
                SOut = Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum2").ToString), Users_Digits)
                CIn = Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum3").ToString), Users_Digits)
                COut = Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("Sum4").ToString), Users_Digits)
                SRet = Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumRet").ToString), Users_Digits)
                ' The percentage is SRet over SOut minus SRet: SOut 1200 and SRet 200 give
                ' 200*100/1000 = 20. A zero divisor gives 0.
                If Not SOut - SRet = 0 Then
                    SNRet = Round((SRet * 100) / (SOut - SRet), 2)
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
            DS.Tables("Stock_F_G").Clear()
        End If

        ' Because of On Error Resume Next, this is reached even when a query step failed.
        Cursor = Cursors.Default


    End Sub
    ''' <summary>
    ''' Reapplies the grid-wide colours on every cell format: light green rows alternating with
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then

            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Clears the filter and HAVING parts and fills every filter control before setting Is_SP. This
    ''' way the single Flex_Ref at the end is the first query.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Call Auto_Size()

        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Call Read_Stock(SStock) : Call Read_SGroup(SGroup) : Call Read_PartName(TPayE, "Stock_F", "TPayE") : Call Read_Text(Mensure, "Stock_G", "Mensure") : Call Read_Text(SColor, "Stock_G", "Color")
        Call Add_List1(List1, List2, ArNoInv, 2) : Call Read_ProductStatus(SSend, True) : TSHaving = ""
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for record set 55. Only when PassGo is set is the result applied:
    ''' TSHaving takes SHaving minus its first five characters, so " And SNetTotal &gt; 0" becomes "
    ''' HAVING SNetTotal &gt; 0".
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click

        T_NumRec = 55 : FrmFilterA.ShowDialog(Me)
        If PassGo Then

            If Not SHaving = "" Then
                TSHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            Else : TSHaving = ""
            End If
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The print header carries the date range and the footer repeats the six total labels.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TWarehouses05(26) & " - " & TWarehouses05(21) & " " & FDate.Value & " " & TWarehouses05(22) & " " & TDate.Value
        Footer = Sum1.Text & "    " & Sum2.Text & "    " & Sum3.Text & "    " & Sum4.Text & "    " & SumRet.Text & "    " & NH.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Resets the date range through Get_Dates with flag 0, where Me_Load passes 1, then refreshes.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the column setup for record set 55. After PassGo the column lists are rebuilt before
    ''' the refresh, so the new layout is used.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 55 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields() : Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Passes column 12 of the current row through tGroup. Permission 10 opens the detail form
    ''' modeless, otherwise it opens modal.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmBAA45
            DG.Focus() : tGroup = DG.Item(12, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints report 39 from the current DataSet with the on-screen date range.
    ''' </summary>
    Private Sub P12_Click(sender As Object, e As EventArgs) Handles P12.Click
        F_Date = FDate.Value : T_Date = TDate.Value : ClassReportA.Print_Crystal(DS, 39, True)
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' One handler for the six filter combos, gated by Is_SP like the list and check box handlers.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SStock.SelectedIndexChanged, SGroup.SelectedIndexChanged, SColor.SelectedIndexChanged, Mensure.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter refreshes from these controls with no Is_SP check.
    ''' </summary>
    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, FDate.KeyDown, SGroup.KeyDown, SColor.KeyDown, Mensure.KeyDown, TPayE.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' F4, with permission 1, opens a lookup seeded through tName. An OK (1) or Yes result copies
    ''' column 2 of the chosen row. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Frm As New FrmALA01
            tName = SCode.Text : tCode = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = DialogResult.Yes Then SCode.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Same lookup pattern for the customer box, gated by employee permission 71.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim Frm As New FrmALA04
            tName = CCode.Text : tCode = ""
            i = Frm.ShowDialog(Me) : If i = 1 Or i = DialogResult.Yes Then CCode.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The code-range lookups copy column 1 of the chosen row, while BName copies column 2.
    ''' </summary>
    Private Sub F_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Frm As New FrmBLA1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = DialogResult.Yes Then F_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub T_Code_KeyDown(sender As Object, e As KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Frm As New FrmBLA1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = DialogResult.Yes Then T_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub BName_KeyDown(sender As Object, e As KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Frm As New FrmBLA1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = Frm.ShowDialog(Me)
            If i = 1 Or i = DialogResult.Yes Then BName.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops the grid's own Enter handling before the document opens.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : Call Open_Form()
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub
    ''' <summary>
    ''' Reads the UUID from column 0, tNoInv from column 13 and tCodeInv from the last column, then
    ''' opens the document form for that code. Each case clears its GSearch slot and sets an edit
    ''' permission. Every case except 10 resets tCodeInv to -1, and permission 10 chooses modeless.
    ''' A code with no Case, such as 9, opens nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : tNoInv = DG.Item(13, DG.CurrentRow.Index).Value : tCodeInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Select Case tCodeInv
            Case 1, 3
                Dim Frm As New FrmSNA11
                GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 0, 2
                Dim Frm As New FrmSNA12
                GSearch(6) = "" : tCodeInv = -1 : New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 4, 5, 6
                Dim Frm As New FrmSNA13
                GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 7, 8
                Dim Frm As New FrmSNA20
                GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 10
                Dim Frm As New FrmBNA3
                GSearch(12) = "" : tCodeInv = 10 : New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 11, 12, 13, 14, 15
                Dim Frm As New FrmSNA50
                GSearch(13) = "" : tCodeInv = -1 : New_Edit(17) = Users_CheckL(112)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 16, 17, 18
                Dim Frm As New FrmSNA30
                GSearch(14) = "" : tCodeInv = -1 : New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 20, 21, 22
                Dim Frm As New FrmSNA40
                GSearch(17) = "" : tCodeInv = -1 : New_Edit(16) = Users_CheckL(92)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
            Case 38, 39
                Dim Frm As New FrmSNA80
                GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End Select
    End Sub
    ''' <summary>
    ''' Shift with a left click replaces List1 with the list returned by Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
    End Sub
End Class
