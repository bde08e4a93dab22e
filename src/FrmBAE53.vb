''' <summary>
''' Shows a report grid of stock rows grouped per customer code and name, filtered by dates,
''' permissions, text boxes, combo boxes and two checked lists, with three summed totals shown below
''' the grid. Flex_Ref drives each refresh: Reading_Record builds the WHERE text into SWhere,
''' TSHaving adds any HAVING text from the filter dialog, and STable (handed to Read_Records by
''' Get_Fields) is spliced in as the selected column list. Is_SP is the gate: Flex_Ref does nothing
''' while it is False, so Me_Load keeps it False while filling the controls and then runs one
''' refresh. The buttons and the grid's Enter key and double-click open related forms, printing and
''' export for the current row or grid.
''' </summary>
Public Class FrmBAE53
    ''' <summary>
    ''' Shared by the list loops in Reading_Record and as the holder of the dialog result in the F4
    ''' lookup handlers.
    ''' </summary>
    Dim i As Integer = 0
    ''' <summary>
    ''' Holds the tables SProducts (grid rows), Stock_F_G (totals) and ACC_B (the UUID lookup); each
    ''' refresh or lookup reloads them by name.
    ''' </summary>
    Dim DS As New DataSet
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' Refresh gate; while False, Flex_Ref exits and the change handlers skip refreshing.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five hidden lists run in parallel; Get_Fields puts a placeholder at index 0 in each
    ''' before Read_Records appends the configured columns.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSHaving is the HAVING text from the filter dialog, SWhere is the WHERE text from
    ''' Reading_Record, and STable is the column list used in both SELECTs of Flex_Ref.
    ''' </summary>
    Dim TSHaving As String, SWhere As String, STable As String

    ''' <summary>
    ''' Prefixing "" turns Nothing into an empty string, and each single quote is doubled so the
    ''' value fits inside a quoted SQL literal, e.g. it's becomes it''s.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As Object) As String
        Return ("" & Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Only sets captions and tooltips from the TWarehouses14 and LCommand text arrays, so
    ''' Read_TWarehouses(14) has to run first, as Auto_Size does.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses14(20) & " ..."
        Label3.Text = TWarehouses14(1) & " : "
        Label4.Text = TWarehouses14(2) & " : "
        Label14.Text = TWarehouses14(3) & " : "
        Label6.Text = TWarehouses14(4) & " : "
        Label1.Text = TWarehouses14(5) & " : "
        Label11.Text = TWarehouses14(6) & " : "
        Label9.Text = TWarehouses14(7) & " : "
        Label8.Text = TWarehouses14(8) & " : "
        Label7.Text = TWarehouses14(9) & " : "
        Label15.Text = TWarehouses14(10) & " : "
        Label10.Text = TWarehouses14(11) & " : "
        Label13.Text = TWarehouses14(12) & " : "
        Label12.Text = TWarehouses14(13) & " : "
        Label5.Text = TWarehouses14(14) & " : "
        Maden.ToolTipText = TWarehouses14(15)
        Daen.ToolTipText = TWarehouses14(16)
        SumRet.ToolTipText = TWarehouses14(17)

        GroupBox1.Text = " " & LCommand(24) & " "
        '--------------------------------------------- تكوين ثوابت منطقة الأزرار
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)

        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)

        P04.Text = LCommand(85)
        P04.ToolTipText = LCommand(86)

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

        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(31)
    End Sub

    ''' <summary>
    ''' Writes the whole WHERE clause into SS; Flex_Ref passes SWhere, so the result is kept there
    ''' for the totals query too.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            ' DatabaseType 1 wraps dates in # and compares booleans with bare True/False; other
            ' types use quoted strings and are later passed through Replace_Sql.
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        If Not Users_Check(34) Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If
        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & Sql_Text(TPayE.Text) & "'"
        ' Without permission 17, rows are limited either to the user's own part name or a blank
        ' TPayE (when Filter_Parts(7) is empty) or to whatever condition Filter_Parts(7) holds.
        If Filter_Parts(7) = "" And Not Users_Check(17) Then
            SS = SS & " And (TPayE = '" & Sql_Text(Users_PartName) & "' Or TPayE = '')"
        ElseIf Not Users_Check(17) Then
            SS = SS & Filter_Parts(7)
        End If
        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If
        ' Every unchecked item adds an exclusion, so with all items checked no condition is added
        ' for that list.
        For i = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(i) Then
                SS = SS & " And [NoInvE] <> '" & Sql_Text(List1.Items(i)) & "'"
            End If
        Next
        For i = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(i) Then
                SS = SS & " And [NoInv] <> '" & Sql_Text(List2.Items(i)) & "'"
            End If
        Next
        ' Empty search boxes give Like '%%', which still drops rows where the column is NULL; rows
        ' with an empty CCode and any CodeInv outside the listed twelve values are always
        ' excluded.
        SS = SS & " And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And ([Code] Like '%" & Sql_Text(SCode.Text) & "%' OR [Name] Like '%" & Sql_Text(SCode.Text) & "%') And (CCode Like '%" & Sql_Text(CCode.Text) & "%' OR Customer Like '%" & Sql_Text(CCode.Text) & "%') And [CCode] <> '' And [G_Name] Like '%" & Sql_Text(BName.Text) & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
        ' Any blank end of the range leaves that side open; codes compare as text, so with a start
        ' of 100 a code of 9 still passes, since '9' sorts after '100'.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Sql_Text(F_Code.Text) & "' And G_Code <= '" & Sql_Text(T_Code.Text) & "'"
        End If
        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Sql_Text(SColor.Text) & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Sql_Text(SStock.Text) & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Sql_Text(SGroup.Text) & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Sql_Text(Mensure.Text) & "'"
        If SalesMan.Text <> "" Then SS = SS & " And [SalesMan] = '" & Sql_Text(SalesMan.Text) & "'"
        ' Adds Number = 0 only when Is_SP is False; Flex_Ref returns early in that state, so
        ' refreshes through Flex_Ref never include it.
        If Not Is_SP Then SS = SS & " And [Number] = 0"
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub

    ''' <summary>
    ''' Resets the column settings to their index-0 placeholders and lets Read_Records refill them
    ''' for report 163, the same number P02 and P08 pass through T_NumRec.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 163)
    End Sub

    ''' <summary>
    ''' Order matters: the text array is loaded before the labels use it, and the fields are loaded
    ''' before the first refresh needs STable; the form then fills the main window's width minus a
    ''' 20-pixel margin on each side.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(14)
        C_Labels()
        Get_Fields()
        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Splits the width of the SubTotal area into three equal parts, e.g. 600 gives 200 for
        ' each total.
        Maden.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        SumRet.Width = SubTotal.Width / 3
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        ' Most actions need at least one row; P08 ends up following Users_CheckL(0) either way,
        ' because its assignment after the If runs in both cases.
        If DG.RowCount > 0 Then
            P04.Enabled = Users_EmpChk(72) '--- تعديل العملية اليومية
            P06.Enabled = Users_CheckL(164)
            P09.Enabled = Users_CheckL(164) '--- عرض على برنامج الإكسل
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
        P08.Enabled = Users_CheckL(0) '--- تغيير الشكل المطلوب
        Daen.Visible = Users_CheckL(18)
        Maden.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)
        ' Copying grid cells to the clipboard follows the state of P06.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' Unbinds the grid before the SProducts table is reloaded, so the grid does not follow the
        ' table while its rows change.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        ' One row per CCode and Customer pair, with Count(*) as its first column and TSHaving
        ' filtering the groups.
        Read_To_DataSet("SELECT Count(*), " & STable & " FROM Stock_F_G" & SWhere & " Group By [CCode], [Customer]" & TSHaving & " Order By [CCode]", "SProducts", DS)
        DG.DataSource = DS.Tables("SProducts")
        S_Enabled()
        ' The grid is already bound here, so its generated columns can take their captions and
        ' widths from the parallel lists.
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            Dim StrRep As String = Replace_Format(STable)
            ' Runs the same grouped query as a derived table and sums three of its columns; the
            ' Count(*) gets the name XX so every column of the derived table is named.
            Read_To_DataSet("Select Sum(SumIn2) AS SSumIn2, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (SELECT Count(*) AS XX, " & StrRep & " FROM Stock_F_G" & SWhere & " Group By [CCode], [Customer]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Each total is rounded to Users_Digits places and then formatted with
                ' Users_Format; Val treats a NULL sum (empty string) as 0.
                Maden.Text = TWarehouses14(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn2").ToString), Users_Digits), Users_Format)
                Daen.Text = TWarehouses14(16) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSumOut").ToString), Users_Digits), Users_Format)
                SumRet.Text = TWarehouses14(17) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F_G").Rows(0).Item("SSprofit").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TWarehouses14(15) & " : " & 0
                Daen.Text = TWarehouses14(16) & " : " & 0
                SumRet.Text = TWarehouses14(17) & " : " & 0
            End If
            ' Empties the totals table so the next refresh starts without old rows.
            DS.Tables("Stock_F_G").Clear()
        Else
            Maden.Text = TWarehouses14(15) & " : " & 0
            Daen.Text = TWarehouses14(16) & " : " & 0
            SumRet.Text = TWarehouses14(17) & " : " & 0
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps Is_SP False while the combo boxes and lists are filled, so their change events do
        ' not run queries; the single refresh runs at the end of Me_Load.
        Is_SP = False : TSHaving = ""
        Auto_Size()
        ' The final argument is 1 here and 0 in P07, which resets the dates and refreshes.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_Stock(SStock)
        Read_SGroup(SGroup)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_Text(Mensure, "Stock_G", "Mensure")
        Read_Text(SColor, "Stock_G", "Color")
        Add_List1(List1, List2, ArNoInv, 3)
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] >= 23")
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P01.Click
        Close()
    End Sub

    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 163
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            ' Mid from position 6 drops the first five characters, e.g. " And [X] > 0" becomes "
            ' HAVING [X] > 0"; SHaving only gets the HAVING prefix when SFilter is empty,
            ' otherwise it is appended as it comes.
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            TSHaving = SFilter & SHaving
            Flex_Ref()
        End If
    End Sub

    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Column 1 of the current row holds the code that is looked up in ACC_B; the shared flags
        ' are set before FrmANE04 is created.
        DG.Focus() : Is_Save(1) = False : New_Edit(1) = P04.Enabled : GSearch(3) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_B] Where [Code] = '" & Sql_Text(DG(1, DG.CurrentRow.Index).Value) & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            Dim M As New FrmANE04
            T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
            ' Permission 10 opens the form modeless; otherwise it is shown modal and disposed once
            ' it closes.
            If Users_Check(10) Then
                M.Show(Me)
            Else
                M.ShowDialog(Me)
                M.Dispose()
            End If
        End If
        DS.Tables("ACC_B").Clear()
    End Sub

    Private Sub P06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Report title plus the date range, with the current totals as the page footer.
        Header = TWarehouses14(20) & " - " & TWarehouses14(18) & " " & FDate.Value & " " & TWarehouses14(19) & " " & TDate.Value
        Footer = Maden.Text & "    " & Daen.Text & "    " & SumRet.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 163
        ' After the layout dialog confirms through PassGo, the columns are reloaded before the
        ' refresh, so the new captions and widths are used.
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        ' Hands over the whole DataSet with the date range set in F_Date and T_Date.
        ClassReportE.Print_Crystal(DS, 249, True)
    End Sub

    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim M As New FrmAAE12
        ' Passes the code from column 1 of the current row to FrmAAE12 through tCode.
        DG.Focus() : tCode = DG(1, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            M.Show(Me)
        Else
            M.ShowDialog(Me)
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        ' ItemCheck fires before the check state changes, so the refresh is posted with
        ' BeginInvoke to run after the new state applies; otherwise Reading_Record would read the
        ' old state.
        If Is_SP Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub

    Private Sub SGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged, SStock.SelectedIndexChanged, TPayE.SelectedIndexChanged, Mensure.SelectedIndexChanged, SColor.SelectedIndexChanged, SalesMan.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, TPayE.KeyDown, FDate.KeyDown, SColor.KeyDown, Mensure.KeyDown, SStock.KeyDown, SGroup.KeyDown, SalesMan.KeyDown
        ' Typing in these boxes does nothing on its own; Enter refreshes, while changes picked
        ' from a combo box list refresh through SGroup_SelectedIndexChanged.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        ' F4 opens a lookup seeded with the typed name; a result of OK (1) or Yes (6) copies
        ' column 2 of the chosen row back into the box.
        If e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim Fr As New FrmALE01
            tName = SCode.Text : tCode = ""
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = Fr.DG(2, Fr.DG.CurrentRow.Index).Value
            End If
            Fr.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) Then
            Dim Fr As New FrmALE04
            tName = CCode.Text : tCode = ""
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = Fr.DG(2, Fr.DG.CurrentRow.Index).Value
            End If
            Fr.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        ' The code lookup is seeded with the typed code and returns column 1 (the code), while
        ' BName_KeyDown seeds a name and takes column 2.
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Fr As New FrmBLE1
            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                F_Code.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
            End If
            Fr.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Fr As New FrmBLE1
            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                T_Code.Text = Fr.DG(1, Fr.DG.CurrentRow.Index).Value
            End If
            Fr.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub BName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) Then
            Dim Fr As New FrmBLE1
            tCode = "" : tName = BName.Text : tGroup = ""
            i = Fr.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                BName.Text = Fr.DG(2, Fr.DG.CurrentRow.Index).Value
            End If
            Fr.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Stops Enter from moving to the next row, so the current row stays the one the lookup
            ' opens.
            e.SuppressKeyPress = True
            Is_Save(1) = False : New_Edit(1) = P04.Enabled : GSearch(3) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_B] Where [Code] = '" & Sql_Text(DG(1, DG.CurrentRow.Index).Value) & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Dim M As New FrmANE04
                T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                If Users_Check(10) Then
                    M.Show(Me)
                Else
                    M.ShowDialog(Me)
                    M.Dispose()
                End If
            End If
            DS.Tables("ACC_B").Clear()
        End If
    End Sub

    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' A left click with Shift held replaces List1 with the result of
            ' Change_CheckedListBox.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub

End Class
