''' <summary>
''' A search and report form over the ACC_D_E lines left-joined to their Stock_D rows with CodeA
''' 'AA', shown in grid DG with a line count and totals of E_Maden and E_Daen. Me_Load fills the
''' date range, combos and the NoInv checklists, builds the column lists in Get_Fields, then sets
''' Is_SP and calls Flex_Ref. Flex_Ref has Reading_Record write the filter into SWhere, appends
''' TSFilter, binds the result to DG and runs a second query for the totals. P10 reuses that stored
''' SWhere. Open_Form reads the grid's last column to pick which entry form to open, passing the row
''' through shared globals.
''' </summary>
Public Class FrmQAA4
    ''' <summary>
    ''' DT stays bound to the grid between refreshes. DS serves the totals, lookup and report
    ''' queries and is cleared after each one. ArNoInv is only handed to Add_List1 together with the
    ''' two checklists.
    ''' </summary>
    Dim DS As New DataSet, DT As New DataTable, ArNoInv As New ComboBox
    ''' <summary>
    ''' Acts as a load gate: Flex_Ref returns at once while it is False, and the List1, SMoney,
    ''' NameD and Send change handlers also test it. This stops controls being filled during Me_Load
    ''' from firing queries.
    ''' </summary>
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' These lists, with the two caption lists, are index-aligned. Entry i in each describes grid
    ''' column i, and Flex_Size_Caption consumes them together.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter holds extra conditions from the filter dialog. SWhere holds the last WHERE clause
    ''' built. STable is spliced into the SELECT as the column list between UUID and Num.
    ''' </summary>
    Dim TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Fills captions and tooltips from TVoucher08 and LCommand by fixed index. TVoucher08(13)-(15)
    ''' are reused as prefixes of the count and total texts in Flex_Ref.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)

        Me.Text = TVoucher08(0) & " ..."

        Label3.Text = TVoucher08(1) & " : "
        Label4.Text = TVoucher08(2) & " : "
        Label2.Text = TVoucher08(3) & " : "

        Label6.Text = TVoucher08(4) & " : "
        Label1.Text = TVoucher08(5) & " : "
        Label11.Text = TVoucher08(6) & " : "
        Label12.Text = TVoucher08(7) & " : "
        Label5.Text = TVoucher08(8) & " : "
        Label9.Text = TVoucher08(9) & " : "
        Label10.Text = TVoucher08(10) & " : "
        Label8.Text = TVoucher08(11) & " : "
        Label7.Text = TVoucher08(12) & " : "

        TQty.ToolTipText = TVoucher08(13)
        Maden.ToolTipText = TVoucher08(14)
        Daen.ToolTipText = TVoucher08(15)

        GroupBox1.Text = " " & LCommand(24) & " "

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
    ''' Doubles every single quote so text can sit inside a quoted SQL literal, and turns Nothing
    ''' into "". For example, it's becomes it''s.
    ''' </summary>
    Private Function Sql_Str(ByVal S As Object) As String
        If S Is Nothing Then Return ""
        Return S.ToString.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Builds the WHERE clause into the ByRef argument. With On Error Resume Next, a failing step
    ''' is skipped and the remaining conditions are still appended.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 takes #-delimited date literals and bare True/False; the other branch
        ' quotes dates and booleans as strings.
        If DatabaseType = 1 Then
            SS = " Where E_Date Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where E_Date Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Only unchecked items add a condition, so checking an item keeps its NoInv rows and
        ' unchecking excludes them; with all items checked, NoInv is not filtered.
        For I As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(I) = False Then
                SS &= " And [NoInv] <> '" & Sql_Str(List1.Items(I)) & "'"
            End If
        Next

        For I As Integer = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(I) = False Then
                SS &= " And [NoInvE] <> '" & Sql_Str(List2.Items(I)) & "'"
            End If
        Next

        ' An empty box produces Like '%%', which matches any non-null value. The final term drops
        ' lines whose E_Maden plus E_Daen is zero.
        SS &= " And ([NumRec] Like '%" & Sql_Str(SNumRec.Text) & "%' Or [NumB] Like '%" & Sql_Str(SNumRec.Text) & "%') And (E_Code Like '%" & Sql_Str(SName.Text) & "%' Or [Name] Like '%" & Sql_Str(SName.Text) & "%' Or [CodeD] Like '%" & Sql_Str(SName.Text) & "%') And ([CCode] Like '%" & Sql_Str(Customer.Text) & "%' Or [Customer] Like '%" & Sql_Str(Customer.Text) & "%') And E_Note Like '%" & Sql_Str(E_Note.Text) & "%' And [Note] Like '%" & Sql_Str(Note.Text) & "%' And [SNumDoc] Like '%" & Sql_Str(SNumDoc.Text) & "%' And (E_Maden + E_Daen) <> 0"

        If SMoney.Text <> "" Then SS &= " And E_Money = '" & Sql_Str(SMoney.Text) & "'"
        If NameD.Text <> "" Then SS &= " And [NameD] = '" & Sql_Str(NameD.Text) & "'"

        ' If Users_Check(17) is True, no part restriction is added. Otherwise, Filter_Parts(2) is
        ' appended when it is set; when it is empty, rows are limited to the user's own NameD or a
        ' blank NameD.
        If Filter_Parts(2) = "" And Users_Check(17) = False Then
            SS &= " And (NameD = '" & Sql_Str(Users_PartName) & "' Or NameD = '')"
        Else
            If Users_Check(17) = False Then
                SS &= Filter_Parts(2)
            End If
        End If

        If D_CodeB.Text <> "" Then SS &= " And Stock_D.CodeB Like '%" & Sql_Str(D_CodeB.Text) & "%'"
        If D_Money.Text <> "" Then SS &= " And Stock_D.Money Like '%" & Sql_Str(D_Money.Text) & "%'"
        ' Unless Users_Check(36) is set, only rows with SP false are listed.
        If Users_Check(36) = False Then
            If DatabaseType = 1 Then
                SS &= " And [SP] = False"
            Else
                SS &= " And [SP] = 'False'"
            End If
        End If

        If Send.Checked Then
            If DatabaseType = 1 Then
                SS &= " And [Send] = True"
            Else
                SS &= " And [Send] = 'True'"
            End If
        End If

        If Is_SP = False Then SS &= " And [Number] = 0"
        ' Replace_Sql runs last, on the complete clause, for the non-1 database types only.
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists in grid order: UUID, then the columns Read_Records supplies for
    ''' report 49, then Num and Code. The Code column is therefore always last, matching the SELECT
    ''' order in Flex_Ref that Open_Form relies on.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")

        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()

        ' UUID, Num and Code get width 0 and empty captions; they are fetched for Open_Form rather
        ' than for display.
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 49)

        ' The serial added is the list's count before the Add, so it equals the new item's index.
        ' If Serial_List holds 6 items after Read_Records, Num gets 6 and Code gets 7.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Num")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("Code")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
    End Sub

    ''' <summary>
    ''' Read_TVoucher(8) is called before C_Labels, which reads TVoucher08. The form is then sized
    ''' 20 pixels in from FrmMain on each side.
    ''' </summary>
    Private Sub Auto_Size()
        Call Read_TVoucher(8)
        Call C_Labels()

        Call Get_Fields()

        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the three status items gets a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' With rows present, the view, print, export, report and P11 buttons follow the user's
    ''' permission flags; with an empty grid they are disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2)

            P06.Enabled = Users_CheckL(152)
            P09.Enabled = Users_CheckL(152)
            P10.Enabled = Users_CheckL(152)
            P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If

        ' P08 is set after the branch, so it depends only on Users_CheckL(0), even when the grid
        ' is empty.
        P08.Enabled = Users_CheckL(0)
        ' Copying grid cells to the clipboard is allowed only when printing (P06) is allowed.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub

        ' The old binding is cleared before requerying so DG holds no reference to DT while it is
        ' refilled.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        ' SWhere is overwritten here and reused by the totals query below and by P10, so they all
        ' use the same filter.
        Call Reading_Record(SWhere)

        Call Read_To_DataTable("SELECT [UUID], " & STable & ", [Num], [Code] FROM ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA') " & SWhere & TSFilter & " Order By [E_Date], [NumB], [Number], [Num]", DT)

        DG.DataSource = DT

        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' Totals are only queried when the grid has rows; otherwise all three texts are reset to
        ' 0.
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher08(13) & " : " & DG.Rows.Count

            If DatabaseType = 1 Then
                If Users_Check(33) Then
                    ' For Code 1 to 5 each total also takes the opposite column. Example: E_Maden
                    ' 100, E_Daen 0, E_SolM 2, Code 3 gives SMaden 200 and SDaen 200; with Code 0
                    ' it gives 200 and 0. Users_Check(33) picks multiplying by E_SolM instead of
                    ' dividing.
                    Call Read_To_DataSet("Select Sum(([E_Maden] * [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Daen, 0) * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Maden, 0) * [E_SolM])) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" & SWhere & TSFilter, "ACC_D", DS)
                Else
                    Call Read_To_DataSet("Select Sum(([E_Maden] / [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Daen, 0) / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Maden, 0) / [E_SolM])) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" & SWhere & TSFilter, "ACC_D", DS)
                End If
            Else
                ' Same four sums as above, with CASE WHEN in place of IIf for the non-1 database
                ' types.
                If Users_Check(33) Then
                    Call Read_To_DataSet("Select Sum(([E_Maden] * [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Daen ELSE 0 END * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Maden ELSE 0 END * [E_SolM])) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" & SWhere & TSFilter, "ACC_D", DS)
                Else
                    Call Read_To_DataSet("Select Sum(([E_Maden] / [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Daen ELSE 0 END / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Maden ELSE 0 END / [E_SolM])) AS SDaen From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" & SWhere & TSFilter, "ACC_D", DS)
                End If
            End If

            If DS.Tables("ACC_D").Rows.Count > 0 Then
                ' A NULL sum turns into "" via ToString, and Val("") is 0, so an empty sum shows
                ' as 0 after Round and Format.
                Maden.Text = TVoucher08(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TVoucher08(15) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TVoucher08(14) & " : 0"
                Daen.Text = TVoucher08(15) & " : 0"
            End If
            ' Clearing DS empties the ACC_D rows so the next refresh starts from an empty table.
            DS.Clear()
        Else
            TQty.Text = TVoucher08(13) & " : 0"
            Maden.Text = TVoucher08(14) & " : 0"
            Daen.Text = TVoucher08(15) & " : 0"
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives grid rows alternating yellow and white backgrounds.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP is False while dates, combos and checklists are filled, so their change events do not
    ''' query; it is then set True and one Flex_Ref loads the grid.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_E", 1)

        Call Read_Text(SMoney, "ACC_E", "Money")
        ' The blank item lets the user clear the E_Money condition, since Reading_Record skips an
        ' empty SMoney.
        SMoney.Items.Add("")
        Call Read_PartName(NameD, "ACC_D", "NameD")

        TSFilter = ""
        Call Add_List1(List1, List2, ArNoInv, 1)
        Call Auto_Size()

        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Empties the grid's table when the form closes.
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' 49 is the same report number Get_Fields passes to Read_Records. SFilter is taken only
        ' when the dialog sets PassGo.
        T_NumRec = 49
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the ACC_A row whose Code equals grid column 5 of the current row and opens FrmANA01
    ''' for its UUID. If no row matches, Rows(0) raises, On Error Resume Next leaves T_UUID as "",
    ''' and the method returns.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        DG.Focus()
        New_Edit(0) = P04.Enabled

        tCodeR = ""

        T_UUID = ""
        Call Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Sql_Str(DG(5, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
        T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
        DS.Clear()
        If T_UUID = "" Then Exit Sub

        Is_Save(0) = False
        GSearch(0) = ""

        ' Users_Check(10) chooses a modeless window over a modal dialog here and in every other
        ' form opened from this grid.
        If T_NumRec <> 0 Then
            Dim FRS As New FrmANA01
            If Users_Check(10) Then
                FRS.Show(Me)
            Else
                FRS.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer copies the current count and total
        ' texts.
        Header = TVoucher08(0) & " - " & TVoucher08(16) & " " & FDate.Value & " " & TVoucher08(17) & " " & TDate.Value
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text

        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Resets the date range with Get_Dates, passing 0 where Me_Load passes 1, then reloads.
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Call Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 49
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            ' The column setup may have changed, so the field lists are rebuilt before the grid is
            ' reloaded.
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        F_Date = FDate.Value
        T_Date = TDate.Value
        ' Uses the SWhere stored by the last Flex_Ref, so the report matches the last loaded
        ' filter, not any unapplied edits in the filter boxes.
        Call Read_To_DataSet("SELECT *, Stock_D.NumInv AS D_NumInv, Stock_D.CodeA, Stock_D.CodeB, Stock_D.Date AS D_Date, Stock_D.UPrice AS D_UPrice, Stock_D.Money AS D_Money, Stock_D.SolM AS D_SolM, Stock_D.Type AS D_Type FROM ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA') " & SWhere & TSFilter & " Order By [E_Date], [NumB], [Number], [Num]", "ACC_D_E_Stock_D", DS)
        Call ClassReportA.Print_Crystal(DS, 16, True)
        DS.Clear()
    End Sub

    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim FRS As New FrmAAA11
            DG.Focus()
            ' Grid column 5 of the current row is handed to FrmAAA11 through tCode, the same
            ' column P04 looks up.
            tCode = DG(5, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                FRS.Show(Me)
            Else
                FRS.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged, NameD.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter in any filter box reloads. Flex_Ref's own Is_SP check still applies, so no test is
    ''' needed here.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, D_Money.KeyDown,
        SNumRec.KeyDown, Note.KeyDown, E_Note.KeyDown, Customer.KeyDown, D_CodeB.KeyDown, NameD.KeyDown, SNumDoc.KeyDown,
        TDate.KeyDown, FDate.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid moving to the next row, so Open_Form reads the
            ' row the user pressed Enter on.
            e.SuppressKeyPress = True
            Call Open_Form()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then Call Open_Form()
    End Sub

    ''' <summary>
    ''' Reads the current row's UUID (column 0), column 15 into tNoInv, and the last column (Code)
    ''' into tCodeInv, then opens the form for that code. Codes with no case, such as 9, open
    ''' nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next

        T_UUID = DG(0, DG.CurrentRow.Index).Value
        tNoInv = DG(15, DG.CurrentRow.Index).Value
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value

        Select Case tCodeInv
            Case 0
                Dim FRS As New FrmQNA1
                New_Edit(10) = Users_CheckL(22)
                GSearch(8) = ""
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 1, 2, 3
                Dim FRS As New FrmQNA2
                New_Edit(11) = Users_CheckL(32)
                GSearch(11) = ""
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 4, 5
                Dim FRS As New FrmQNA3
                New_Edit(12) = Users_CheckL(32)
                GSearch(12) = ""
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 6
                Dim FRS As New FrmQNA5
                GSearch(15) = ""
                ' tCodeInv is reset to -1 after it chose the form here and in most later cases;
                ' case 19 sets it to 10 instead.
                tCodeInv = -1
                New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 7
                Dim FRS As New FrmQNA6
                GSearch(16) = ""
                tCodeInv = -1
                New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 8
                Dim FRS As New FrmSNA80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)

                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 10
                Dim FRS As New FrmENA4
                GSearch(24) = ""
                ' Cases 10 and 12 also zero tName, tTPay, tCode, tCodeR and tNoInv before opening.
                tName = 0
                tTPay = 0
                tCode = 0
                tCodeR = 0
                tNoInv = 0
                New_Edit(26) = Users_EmpChk(32)

                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 11
                Dim FRS As New FrmENA5
                GSearch(25) = ""
                New_Edit(27) = Users_EmpChk(37)
                ' Case 11 is the only one that hands the UUID to the form through a property
                ' rather than only through T_UUID.
                FRS.Q_UUID = T_UUID

                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 12
                Dim FRS As New FrmENA6
                GSearch(26) = ""
                tName = 0
                tTPay = 0
                tCode = 0
                tCodeR = 0
                tNoInv = 0
                New_Edit(28) = Users_EmpChk(42)

                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 13
                Dim FRS As New FrmSNA70
                GSearch(20) = ""
                tCodeInv = -1
                New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 14
                Dim FRS As New FrmSNA61
                GSearch(18) = ""
                tCodeInv = -1
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 15
                Dim FRS As New FrmSNA11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 16
                Dim FRS As New FrmSNA12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 17
                Dim FRS As New FrmSNA13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 18
                Dim FRS As New FrmSNA20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 19
                Dim FRS As New FrmBNA3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If

            Case 20
                Dim FRS As New FrmSNA30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    FRS.Show(Me)
                Else
                    FRS.ShowDialog(Me)
                End If
        End Select
    End Sub

    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' A Shift+left click hands List1 to Change_CheckedListBox, and List1 is replaced by
            ' what it returns.
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub

End Class
