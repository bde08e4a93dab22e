''' <summary>
''' Lists Stock_F rows for a fixed set of CodeInv values within a date range, narrowed by text
''' boxes, checked lists, combos and check boxes, and shows a row count plus two summed totals.
''' Me_Load fills the filter controls while Is_SP is False, so their change events skip querying,
''' then sets Is_SP True and loads once. Flex_Ref has Reading_Record build the WHERE clause into
''' SWhere, appends TSFilter from the filter dialog, and fills DT using the column layout from
''' Get_Fields: UUID first, the configured fields, CodeInv last. Open_Form relies on that order to
''' pick the row's UUID and CodeInv, and the report reuses SWhere and TSFilter.
''' </summary>
Public Class FrmBAA54
    ''' <summary>
    ''' DT backs the grid; DS receives the one-row sum query and the report data and is cleared
    ''' after each use; ArNoInv is only passed to Add_List1.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable, ArNoInv As New ComboBox
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses15(0) & " ..."
        Label8.Text = TWarehouses15(1) & " : "
        Label7.Text = TWarehouses15(2) & " : "
        Label6.Text = TWarehouses15(3) & " : "
        Label4.Text = TWarehouses15(4) & " : "
        Label5.Text = TWarehouses15(5) & " : "
        Label3.Text = TWarehouses15(6) & " : "
        Label9.Text = TWarehouses15(7) & " : "
        Label2.Text = TWarehouses15(8) & " : "
        Label1.Text = TWarehouses15(9) & " : "
        CheckBox1.Text = TWarehouses15(10)
        CheckBox2.Text = TWarehouses15(11)
        CheckBox6.Text = TWarehouses15(12)
        CheckBox5.Text = TWarehouses15(13)
        TQty.ToolTipText = TWarehouses15(14)
        STotal.ToolTipText = TWarehouses15(15)
        SolRet.ToolTipText = TWarehouses15(16)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17)
        P10.ToolTipText = LCommand(18)
    End Sub
    ''' <summary>
    ''' Gates Flex_Ref and the change handlers, so filling the combos and lists during Me_Load does
    ''' not run a query before every filter is ready.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Doubles single quotes so text can sit inside a quoted SQL literal; O'Neil becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' Builds the WHERE clause into S1, which callers pass as SWhere. DatabaseType 1 gets # date
    ''' delimiters and bare True/False; other types get quoted values and a final pass through
    ''' Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        'On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' Without right 34, rows with SP set are left out.
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [SP] = False"
            Else
                S1 = S1 & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' Without right 17, rows are limited to the user's own TPayE or a blank one, or, if
        ' Filter_Parts(7) holds a fragment, to that fragment instead; with the right there is no
        ' limit.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        ElseIf Not Users_Check(17) Then
            S1 = S1 & Filter_Parts(7)
        End If
        ' Each unchecked entry excludes its NoInv value; with every entry checked nothing is
        ' excluded. List2 does the same for NoInvE.
        For n As Integer = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(n) Then S1 &= " And [NoInv] <> '" & Sql_Text(CStr(List1.Items(n))) & "'"
        Next
        For n As Integer = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(n) Then S1 &= " And [NoInvE] <> '" & Sql_Text(CStr(List2.Items(n))) & "'"
        Next
        ' An empty box gives Like '%%', which matches any non-null value. NumInv text is matched
        ' against NumInv or NumOrder. CodeInv is kept to twelve values, the same ones Open_Form
        ' handles in pairs.
        S1 = S1 & " And [Code] Like '%" & Sql_Text(SCode.Text) & "%'" &
                  " And [Name] Like '%" & Sql_Text(SName.Text) & "%'" &
                  " And [Note] Like '%" & Sql_Text(Note.Text) & "%'" &
                  " And [CCode] Like '%" & Sql_Text(CCode.Text) & "%'" &
                  " And [Customer] Like '%" & Sql_Text(Customer.Text) & "%'" &
                  " And [SalesMan] Like '%" & Sql_Text(SalesMan.Text) & "%'" &
                  " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%')" &
                  " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8" &
                  " Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
        ' Index 0 means no filter; index n compares SSend with n - 1 as text, so index 2 gives
        ' '1'.
        If SSend.SelectedIndex > 0 Then S1 = S1 & " And [SSend] = '" & SSend.SelectedIndex - 1 & "'"
        If TPayE.Text <> "" Then S1 = S1 & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' These Send conditions stack: lacking right 67 requires Send false, lacking 68 requires
        ' Send true. If both rights are missing, or CheckBox1 and CheckBox2 are both checked, the
        ' clauses contradict and no rows come back.
        If Not Users_CheckL(67) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Not Users_CheckL(67) And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If Not Users_CheckL(68) And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Not Users_CheckL(68) And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        ' CheckBox6 keeps only rows whose SolNet differs from SolPay.
        If CheckBox6.Checked Then S1 &= " And [SolNet] <> [SolPay]"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the five parallel lists that describe grid columns. UUID goes first with serial 0
    ''' and width 0, Read_Records appends the configured fields for record 64, and CodeInv goes last
    ''' at width 0. The SELECT in Flex_Ref and the column reads in Open_Form depend on this first
    ''' and last position.
    ''' </summary>
    Private Sub Get_Fields()
        'On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 64)
        ' The serial is the current count, so it follows whatever Read_Records added; with three
        ' fields it becomes 4.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub
    ''' <summary>
    ''' Order matters: the labels need the texts loaded by Read_TWarehouses(15), and the fields must
    ''' exist before Flex_Ref builds its SELECT. The form fills the main window less a 20-pixel
    ''' margin, and any earlier dialog filter is dropped.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TWarehouses(15)
        C_Labels()
        Get_Fields()
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        TSFilter = ""
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the three status fields gets a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
        STotal.Width = SubTotal.Width / 3
        SolRet.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Index i across these lists describes one grid column.
    ''' </summary>
    dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' STable is the column list of the SELECT; SWhere keeps the last built clause for the report;
    ''' TSFilter holds the filter dialog's extra clause, appended after SWhere.
    ''' </summary>
    Private STable As String, SWhere As String, TSFilter As String

    ''' <summary>
    ''' Enables commands by user rights. With an empty grid P04, P06, P08, P09 and P10 are turned
    ''' off, but P08 is then set from right 0 whatever the row count. Clipboard copy follows P06.
    ''' </summary>
    Private Sub S_Enabled()
        'On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164)
            P04.Enabled = Users_CheckL(62) Or Users_CheckL(72) Or Users_CheckL(102) Or Users_CheckL(122) Or Users_CheckL(122) Or Users_EmpChk(82)
            P10.Enabled = Users_CheckL(65)
        Else
            P04.Enabled = False
            P09.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P10.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        'On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' Detaches the grid before DT is refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' UUID first and CodeInv last around STable, matching Get_Fields.
        Read_To_DataTable("SELECT [UUID], " & STable & ", [CodeInv] FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TWarehouses15(14) & " : " & DG.Rows.Count
            ' Right 33 decides whether SolM multiplies or divides; SolNet 100 with SolM 2 adds 200
            ' or 50 to the total.
            If Users_Check(33) Then
                Read_To_DataSet("Select Sum([SolNet] * [SolM]) AS STotal, Sum([SolRet] * [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([SolNet] / [SolM]) AS STotal, Sum([SolRet] / [SolM]) AS SSolRet From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val of the text turns an empty sum into 0; the result is rounded to Users_Digits
                ' before formatting.
                STotal.Text = TWarehouses15(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
                SolRet.Text = TWarehouses15(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SSolRet").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TWarehouses15(15) & " : 0"
                SolRet.Text = TWarehouses15(16) & " : 0"
            End If
            ' Empties DS so no rows are left for its next use.
            DS.Clear()
        Else
            TQty.Text = TWarehouses15(14) & " : 0"
            STotal.Text = TWarehouses15(15) & " : 0"
            SolRet.Text = TWarehouses15(16) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives rows alternating cyan and white backgrounds.
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form; F5 reloads with the current filters.
        If e.KeyCode = Keys.Escape Then Close() Else If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Dates come from Get_Dates in mode 1; the single load happens at the end, after Is_SP is set.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Auto_Size()
        ' Salesman choices are limited to CodeInv 8 or below or 23 and above.
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] >= 23")
        Add_List1(List1, List2, ArNoInv, 3)
        Read_ProductStatus(SSend, True)
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec 64 is set for the dialog; only when PassGo is set is SFilter copied into
        ' TSFilter and the grid reloaded.
        T_NumRec = 64
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click; opens the current row.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DG.Focus()
            Open_Form()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before Print_DataGridView is called.
        Header = TWarehouses15(0) & " - " & TWarehouses15(17) & " " & FDate.Value & " " & TWarehouses15(18) & " " & TDate.Value
        Footer = TQty.Text & "    " & STotal.Text & "    " & SolRet.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Get_Dates in mode 0 resets the date range before reloading.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 64
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            ' The column layout is read again before reloading, as the dialog may have changed it.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' Uses SWhere from the last Flex_Ref, so the report follows the last load, not filter
        ' edits made since.
        F_Date = FDate.Value : T_Date = TDate.Value
        Read_To_DataSet("SELECT * FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", "Stock_F", DS)
        ClassReportA.Print_Crystal(DS, 50, True)
        DS.Clear()
    End Sub
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        ' ItemCheck fires before the check state changes, so BeginInvoke delays Flex_Ref until
        ' after it; a direct call would read the old states.
        If Is_SP Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged, SSend.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles TPayE.KeyDown, Customer.KeyDown, CCode.KeyDown, SSend.KeyDown, NumInv.KeyDown, Note.KeyDown, FDate.KeyDown, TDate.KeyDown, SalesMan.KeyDown, SName.KeyDown, SCode.KeyDown
        ' Text filters apply only when Enter is pressed.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox6.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress stops the grid from moving to the next row on Enter.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub
    ''' <summary>
    ''' Takes the number from column 3, the UUID from column 0 and CodeInv from the last column;
    ''' each pair of CodeInv values opens its own form, with tCodeInv reset to -1 first. Right 10
    ''' chooses a modeless form over a modal one, and any other CodeInv opens nothing.
    ''' </summary>
    Private Sub Open_Form()
        'On Error Resume Next
        tNoInv = DG(3, DG.CurrentRow.Index).Value
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Select Case tCodeInv
            Case 1, 3 : Dim FrmSNA11 As New FrmSNA11
                GSearch(5) = "" : tCodeInv = -1 : New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then FrmSNA11.Show(Me) Else FrmSNA11.ShowDialog(Me)
            Case 5, 6 : Dim FrmSNA13 As New FrmSNA13
                GSearch(7) = "" : tCodeInv = -1 : New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then FrmSNA13.Show(Me) Else FrmSNA13.ShowDialog(Me)
            Case 7, 8 : Dim FrmSNA20 As New FrmSNA20
                GSearch(11) = "" : tCodeInv = -1 : New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then FrmSNA20.Show(Me) Else FrmSNA20.ShowDialog(Me)
            Case 24, 26 : Dim FrmSNA61 As New FrmSNA61
                GSearch(18) = "" : tCodeInv = -1 : New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then FrmSNA61.Show(Me) Else FrmSNA61.ShowDialog(Me)
            Case 35, 37 : Dim FrmSNA70 As New FrmSNA70
                GSearch(20) = "" : tCodeInv = -1 : New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) Then FrmSNA70.Show(Me) Else FrmSNA70.ShowDialog(Me)
            Case 39, 41 : Dim FrmSNA80 As New FrmSNA80
                GSearch(21) = "" : tCodeInv = -1 : New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then FrmSNA80.Show(Me) Else FrmSNA80.ShowDialog(Me)
        End Select
    End Sub
    ''' <summary>
    ''' A left click with Shift held passes List1 to Change_CheckedListBox and stores the result
    ''' back in List1.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            If (ModifierKeys And (Keys.Shift)) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
