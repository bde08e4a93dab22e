' Lists stock invoice lines from Stock_F, joined to ACC_A by Code and to ACC_B by CCode, within a
' date range and the form's filters, and shows a row count, signed totals and VAT in the footer.
' Load fills the pick lists while Is_SP is False, then sets it True and calls Flex_Ref. Flex_Ref
' builds the WHERE clause into SWhere through Reading_Record, appends TSFilter, binds the result
' to DG and runs a second aggregate query for the totals. Get_Fields fixes the grid layout with
' UUID first and CodeInv last, and Open_Form reads those two positions to open a record.
Imports Microsoft.SqlServer
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient


Public Class FrmBAA81
    ''' <summary>
    ''' DT is the grid's data source. DS is shared by the totals query and the report and is cleared
    ''' after each use.
    ''' </summary>
    Dim DS As New DataSet : Dim DT As New DataTable
    ''' <summary>
    ''' Passed to Add_List1 with the two check lists when the form loads.
    ''' </summary>
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' While False, Flex_Ref returns at once, so the control events raised during Load run no
    ''' queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel, one entry per grid column in the same order, and
    ''' Flex_Size_Caption reads them together to size and caption DG.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL from the filter dialog, appended after SWhere in every query.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' The WHERE clause from the last refresh; P10 reuses it so the report matches the grid as last
    ''' refreshed.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Spliced into the SELECT as the column list between UUID and CodeInv.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Captions come from TWarehouses13 and LCommand, so Read_TWarehouses(13) must run first.
    ''' Selecting NoInv index 0 raises its change event, but Is_SP is still False at that point.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses13(0) & " ..." : Label8.Text = TWarehouses13(1) & " : " : Label7.Text = TWarehouses13(2) & " : "
        Label6.Text = TWarehouses13(3) & " : " : Label4.Text = TWarehouses13(4) & " : " : Label5.Text = TWarehouses13(5) & " : "
        Label3.Text = TWarehouses13(6) & " : " : Label9.Text = TWarehouses13(7) & " : " : Label2.Text = TWarehouses13(8) & " : "
        Label1.Text = TWarehouses13(9) & " : " : TQty.ToolTipText = TWarehouses13(10) : STotal1.ToolTipText = TWarehouses13(11)
        STotal2.ToolTipText = TWarehouses13(15)
        MVAT.ToolTipText = TWarehouses13(12) : NoInv.Items.Add(TWarehouses13(13)) : NoInv.Items.Add(TWarehouses13(14))
        GroupBox1.Text = " " & LCommand(24) & " " : P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1) : P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12) : P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16) : P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23) : P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22) : P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20) : P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18) : NoInv.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Doubles single quotes so the text can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the full WHERE clause into S1. Under On Error Resume Next a failing step is skipped
    ''' and the rest is still appended.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        ' Database type 1 takes # around dates and bare True/False; other types take quoted
        ' values.
        If DatabaseType = 1 Then
            S1 = " Where Stock_F.Date >= #" & Format(FDate.Value, R_Date) & "# And Stock_F.Date <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where Stock_F.Date >= '" & Format(FDate.Value, R_Date) & "' And Stock_F.Date <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without permission 34, rows with SP set are hidden.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                S1 = S1 & " And Stock_F.SP = False"
            Else
                S1 = S1 & " And Stock_F.SP = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then
            S1 = S1 & " And Stock_F.TPayE = '" & Sql_Text(TPayE.Text) & "'"
        End If
        ' With no part filter and without permission 17, only the user's own part or a blank one
        ' is shown. When a part filter exists it is appended only for users without permission 17.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            S1 = S1 & " And (Stock_F.TPayE = '" & Sql_Text(Users_PartName) & "' Or Stock_F.TPayE = '')"
        Else
            If Users_Check(17) = False Then
                S1 = S1 & Filter_Parts(7)
            End If
        End If
        ' Qualifies the bare [TPayE] from the appended fragment so it refers to Stock_F in the
        ' joined query.
        S1 = Replace(S1, "[TPayE]", "Stock_F.TPayE")
        If Send.Checked = True Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [Send] = True"
            Else
                S1 = S1 & " And [Send] = 'True'"
            End If
        End If
        ' Each unchecked item adds one exclusion, and checked items add nothing. Five items with
        ' two unchecked give two NoInv <> clauses, and all checked means no restriction.
        For I As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                S1 = S1 & " And [NoInv] <> '" & Sql_Text(CStr(List1.Items(I))) & "'"
            End If
        Next
        For I As Integer = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then
                S1 = S1 & " And [NoInvE] <> '" & Sql_Text(CStr(List2.Items(I))) & "'"
            End If
        Next
        ' An empty box gives Like '%%', which matches every non-null value. The NumInv box
        ' searches both NumInv and NumOrder. Rows with zero MVAT are always left out.
        S1 = S1 & " And Stock_F.Code Like '%" & Sql_Text(SCode.Text) & "%' And Stock_F.Name Like '%" & Sql_Text(SName.Text) & "%' And Stock_F.Note Like '%" & Sql_Text(Note.Text) & "%'" &
            " And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And Stock_F.SalesMan Like '%" & Sql_Text(SalesMan.Text) & "%'" &
            " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And [MVAT] <> 0"
        ' The NoInv choice picks one of two CodeInv sets: index 0 the first, any other index the
        ' second.
        If NoInv.SelectedIndex = 0 Then
            S1 = S1 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8" &
                " Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37" &
                " Or [CodeInv] = 39 Or [CodeInv] = 41)"
        Else
            S1 = S1 & " And ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25" &
                " Or [CodeInv] = 33 Or [CodeInv] = 34 Or [CodeInv] = 36 Or [CodeInv] = 38 Or [CodeInv] = 40)"
        End If
        If Is_SP = False Then S1 = S1 & " And Stock_F.Number = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column lists for record set 70: a hidden UUID column with width 0, the
    ''' configured columns from Read_Records, then a hidden CodeInv column. If Read_Records adds
    ''' five entries, Serial_List holds six before CodeInv is added, so CodeInv gets serial 6.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0") : Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear() : Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("") : Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 70)
        Serial_List.Items.Add(Serial_List.Items.Count) : Field_List.Items.Add("CodeInv") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
    End Sub
    ''' <summary>
    ''' Loads text table 13 before C_Labels reads it, then fits the form inside the main window with
    ''' a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(13) : C_Labels() : Get_Fields() : Me.Top = 20 : Me.Left = 20 : Me.Width = FrmMain.ToolStrip1.Width - 40 : Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The four footer labels share SubTotal's width equally, e.g. 800 gives 200 each.
        TQty.Width = SubTotal.Width / 4 : STotal1.Width = SubTotal.Width / 4 : STotal2.Width = SubTotal.Width / 4 : MVAT.Width = SubTotal.Width / 4
    End Sub
    ''' <summary>
    ''' Print, export and report need rows and Users_EmpChk(16). P08 depends only on
    ''' Users_CheckL(0), which overrides the False set when the grid is empty. Clipboard copy
    ''' follows the print button's state.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_EmpChk(16) : P09.Enabled = Users_EmpChk(16) : P10.Enabled = Users_EmpChk(16)
        Else
            P10.Enabled = False : P06.Enabled = False : P09.Enabled = False : P08.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0) : If P06.Enabled = True Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    ''' <summary>
    ''' Main refresh, called by every filter event and button that changes the data.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before DT is refilled and bound again.
        DG.DataBindings.Clear() : DG.DataMember = "" : DG.ClearSelection() : DG.DataSource = Nothing : Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere) : Read_To_DataTable("SELECT Stock_F.UUID, " & STable & ", [CodeInv] FROM Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter & " Order By Stock_F.Date, [NumB]", DT) : DG.DataSource = DT : S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        ' The totals use the same FROM and WHERE as the grid, so they cover exactly the listed
        ' rows.
        If DG.RowCount > 0 Then
            TQty.Text = TWarehouses13(10) & " : " & DG.Rows.Count
            ' Rows whose CodeInv is in the listed set count negative. Permission 33 multiplies by
            ' SolM, otherwise the code divides by it. SolNet 100, SolM 2 and CodeInv 2 give -200
            ' or -50.
            If DatabaseType = 1 Then
                If Users_Check(33) = True Then
                    Read_To_DataSet("Select Sum(([SolNet] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13" &
                                    " Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS STotal," &
                                    " Sum(([MVAT] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13" &
                                    " Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS SMVAT" &
                                    " From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum(([SolNet] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13" &
                                    " Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS STotal," &
                                    " Sum(([MVAT] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13" &
                                    " Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS SMVAT" &
                                    " From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                End If
            Else
                ' Same sums written with CASE instead of IIf for other database types.
                If Users_Check(33) = True Then
                    Read_To_DataSet("Select Sum(([SolNet] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS STotal," &
                                    " Sum(([MVAT] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS SMVAT" &
                                    " From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum(([SolNet] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS STotal," &
                                    " Sum(([MVAT] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS SMVAT" &
                                    " From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                End If
            End If
            ' STotal2 is STotal less SMVAT, e.g. 1150 and 150 give 1000. Each figure is rounded to
            ' Users_Digits and shaped by Users_Format.
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal1.Text = TWarehouses13(11) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                STotal2.Text = TWarehouses13(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits), Users_Format)
                MVAT.Text = TWarehouses13(12) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits), Users_Format)
            Else
                STotal1.Text = TWarehouses13(11) & " : 0" : STotal2.Text = TWarehouses13(15) & " : 0" : MVAT.Text = TWarehouses13(12) & " : 0"
            End If
            ' Emptied so the next totals query or report does not add to these rows.
            DS.Clear()
        Else
            TQty.Text = TWarehouses13(10) & " : 0" : STotal1.Text = TWarehouses13(11) & " : 0"
            STotal2.Text = TWarehouses13(15) & " : 0" : MVAT.Text = TWarehouses13(12) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Resets the row colours on every formatted cell.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan : DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while the date range, part list, check lists and salesman list are filled.
    ''' Then one refresh runs.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : TSFilter = "" : Auto_Size() : Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_PartName(TPayE, "Stock_F", "TPayE") : Add_List1(List1, List2, ArNoInv, 4)
        ' The salesman list only offers names from invoices with these CodeInv ranges.
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where ([CodeInv] >= 0 And [CodeInv] <= 3)" &
                        " Or ([CodeInv] >= 7 And [CodeInv] <= 8) Or ([CodeInv] >= 23 And [CodeInv] <= 26)" &
                        " Or ([CodeInv] >= 33 And [CodeInv] <= 37) Or ([CodeInv] >= 38 And [CodeInv] <= 41)")
        TSFilter = "" : Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog for record set 70. In this single-line If both the assignment and
    ''' the refresh run only when PassGo is True.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 70 : FrmFilterA.ShowDialog(Me)
        If PassGo = True Then TSFilter = SFilter : Flex_Ref()
    End Sub
    ''' <summary>
    ''' The printed footer shows the count, STotal1 and VAT, but not STotal2.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TWarehouses13(0) & " *" : Footer = TQty.Text & "    " & STotal1.Text & "    " & MVAT.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the dates through Get_Dates with mode 0, unlike the 1 used at load, then
        ' refreshes.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0) : Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' Opens the column setup for record set 70. On success the column lists are rebuilt before
        ' the refresh so the grid uses the new layout.
        T_NumRec = 70 : FrmFixedA.ShowDialog(Me)
        If PassGo = True Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True : ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Uses SWhere and TSFilter from the last refresh, so filter boxes changed since then without a
    ''' refresh do not affect the report. ACC_A and ACC_B are loaded whole alongside the filtered
    ''' Stock_F rows.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        F_Date = FDate.Value : T_Date = TDate.Value
        Read_To_DataSet("SELECT * FROM ACC_A", "ACC_A", DS) : Read_To_DataSet("SELECT * FROM ACC_B", "ACC_B", DS)
        Read_To_DataSet("SELECT * FROM Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter & " Order By Stock_F.Date, [NumB]", "Stock_F", DS)
        ClassReportA.Print_Crystal(DS, 59, True) : DS.Clear()
    End Sub
    ''' <summary>
    ''' ItemCheck fires before the new state is stored, so the refresh is queued to run after it.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        If Is_SP = True Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    ''' <summary>
    ''' Selection changes refresh at once. Typed filters wait for Enter, handled below.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPayE.SelectedIndexChanged, NoInv.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown,
        NumInv.KeyDown, Note.KeyDown, TDate.KeyDown, CCode.KeyDown, FDate.KeyDown, SalesMan.KeyDown, Customer.KeyDown, TPayE.KeyDown
        ' Enter refreshes even before Load has set Is_SP, but Flex_Ref itself still returns while
        ' Is_SP is False.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' Suppressing the key stops the grid's own Enter handling, so the row opened is the
        ' current one. Both actions sit inside the single-line If.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : Open_Form()
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Open_Form()
    End Sub
    Private Sub Open_Form()
        On Error Resume Next
        ' Column 0 is the hidden UUID and the last column is the hidden CodeInv added by
        ' Get_Fields. Column 3 depends on the order of the configured columns.
        tNoInv = DG.Item(3, DG.CurrentRow.Index).Value : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        tCodeInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        ' CodeInv picks the form to open. tCodeInv is set to -1 once the form is chosen, and
        ' Users_Check(10) chooses a modeless over a modal window. The last case, like any code not
        ' listed, opens nothing.
        Select Case tCodeInv
            Case 1, 3
                Dim p12 As New FrmSNA11 : GSearch(5) = "" : tCodeInv = -1
                New_Edit(9) = Users_CheckL(62) : If Users_Check(10) = True Then p12.Show(Me) Else p12.ShowDialog(Me)
            Case 0, 2
                Dim p12 As New FrmSNA12 : GSearch(6) = "" : tCodeInv = -1
                New_Edit(8) = Users_CheckL(52) : If Users_Check(10) = True Then p12.Show(Me) Else p12.ShowDialog(Me)
            Case 7, 8
                Dim p12 As New FrmSNA20 : GSearch(11) = "" : tCodeInv = -1
                New_Edit(18) = Users_CheckL(102) : If Users_Check(10) = True Then p12.Show(Me) Else p12.ShowDialog(Me)
            Case 23, 24, 25, 26
                Dim p12 As New FrmSNA61 : GSearch(18) = "" : tCodeInv = -1
                New_Edit(13) = Users_CheckL(122) : If Users_Check(10) = True Then p12.Show(Me) Else p12.ShowDialog(Me)
            Case 33, 34, 35, 36, 37
                Dim p12 As New FrmSNA70 : GSearch(20) = "" : tCodeInv = -1
                New_Edit(31) = Users_CheckL(122) : If Users_Check(10) = True Then p12.Show(Me) Else p12.ShowDialog(Me)
            Case 38, 39, 40, 41
                Dim p12 As New FrmSNA80 : GSearch(21) = "" : tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82) : If Users_Check(10) = True Then p12.Show(Me) Else p12.ShowDialog(Me)
            Case 4, 5, 6, 27, 28, 29, 30, 31, 32
        End Select
    End Sub
    ''' <summary>
    ''' Only List1 has this handler. A Shift+left click replaces List1 with the list returned by
    ''' Change_CheckedListBox.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
