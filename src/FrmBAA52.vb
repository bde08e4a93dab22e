''' <summary>
''' Shows stock movement rows from Stock_F_G grouped by Code and Name, narrowed by a date range and
''' the filter controls on the form. Reading_Record turns the controls into a WHERE clause.
''' Get_Fields loads the column layout, and Flex_Ref joins these with the optional HAVING text to
''' fill the grid, then runs the same query again as a subquery to total three columns. Me_Load
''' keeps Is_SP False while the lists and combos are filled, then sets it True and refreshes once.
''' The command buttons open related forms, print, export or report on the current grid, and
''' S_Enabled sets their rights.
''' </summary>
Public Class FrmBAA52
    ''' <summary>
    ''' i is shared by the filter loops and the lookup dialogs as their result. DS holds the
    ''' SProducts grid table, the Stock_F_G totals table and the ACC_A lookup table. Is_SP must be
    ''' True before Flex_Ref will query.
    ''' </summary>
    Dim i As Integer = 0, DS As New DataSet, ArNoInv As New ComboBox, Is_SP As Boolean = False
    ''' <summary>
    ''' TSHaving is the HAVING text built in P02_Click. SWhere is the last WHERE clause
    ''' Reading_Record built. STable is the column list that Flex_Ref selects, and it is also passed
    ''' to Read_Records.
    ''' </summary>
    Dim TSHaving, SWhere, STable As String
    ''' <summary>
    ''' These five lists are kept in step by index and describe the grid columns: serial, field,
    ''' first caption, second caption and width.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Caption1_List As New ListBox, Caption2_List As New ListBox
    ''' <summary>
    ''' The captions index into TWarehouses14, so Read_TWarehouses(14) must run first, as it does in
    ''' Auto_Size.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Me.Text = TWarehouses14(0) & " ..."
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


        ' Entries 15 to 17 also prefix the totals text that Flex_Ref writes into these labels.
        Maden.ToolTipText = TWarehouses14(15)
        Daen.ToolTipText = TWarehouses14(16)
        SumRet.ToolTipText = TWarehouses14(17)

        '....................................................... Commands Buttons

        Me.GroupBox1.Text = " " & LCommand(24) & " "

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
    ''' Builds the full WHERE clause into SS from the form's controls. Every text value goes through
    ''' Replace(..., "'", "''") so that a quote stays inside its literal; for example a'b becomes
    ''' a''b.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        On Error Resume Next
        ' DatabaseType 1 takes #...# date literals and bare True/False. Other databases get quoted
        ' strings, and the whole clause is then passed through Replace_Sql at the end.
        If DatabaseType = 1 Then
            SS = " Where [Date] >= #" & Format(FDate.Value, R_Date) & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            SS = " Where [Date] >= '" & Format(FDate.Value, R_Date) & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Without right 34, rows whose SP flag is set are left out.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = '" & False & "'"
            End If
        End If

        If TPayE.Text <> "" Then SS = SS & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        ' Without right 17, rows are limited by Filter_Parts(7) when it has text. If it is blank,
        ' rows are limited to the user's own part name or a blank TPayE. With right 17 neither
        ' limit is added.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            SS = SS & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
        Else
            If Users_Check(17) = False Then SS = SS & Filter_Parts(7)
        End If
        If Send.Checked = True Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = '" & True & "'"
            End If
        End If

        '............................................................................ List1
        For i = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then SS = SS & " And [NoInv] <> '" & Replace(Convert.ToString(List1.Items(i)), "'", "''") & "'"
        Next
        '............................................................................ List2
        For i = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then SS = SS & " And [NoInvE] <> '" & Replace(Convert.ToString(List2.Items(i)), "'", "''") & "'"
        Next

        ' The four boxes are always applied as contains-matches, each against a pair of columns
        ' (or against G_Name alone). Only the twelve listed CodeInv values are ever reported.
        SS = SS & " And ([NumInv] Like '%" & Replace(NumInv.Text, "'", "''") & "%' Or [NumOrder] Like '%" & Replace(NumInv.Text, "'", "''") & "%') And ([Code] Like '%" & _
                   Replace(SCode.Text, "'", "''") & "%' OR [Name] Like '%" & Replace(SCode.Text, "'", "''") & "%') And (CCode Like '%" & _
                   Replace(CCode.Text, "'", "''") & "%' OR Customer Like '%" & Replace(CCode.Text, "'", "''") & "%') And [G_Name] Like '%" & _
                   Replace(BName.Text, "'", "''") & "%' And ([CodeInv] = 1 OR [CodeInv] = 3 Or [CodeInv] = 5 Or [CodeInv] = 6 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"

        ' Three cases: a From code alone gives G_Code >= From, a To code alone gives G_Code <= To,
        ' and both give the closed range. With both boxes blank no code limit is added.
        If Trim(F_Code.Text) <> "" And Trim(T_Code.Text) = "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) = "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        ElseIf Trim(F_Code.Text) <> "" And Trim(T_Code.Text) <> "" Then
            SS = SS & " And G_Code >= '" & Replace(F_Code.Text, "'", "''") & "' And G_Code <= '" & Replace(T_Code.Text, "'", "''") & "'"
        End If

        ' Each of these combo filters adds an exact-match clause only when it holds text.
        If SColor.Text <> "" Then SS = SS & " And [Color] = '" & Replace(SColor.Text, "'", "''") & "'"
        If SStock.Text <> "" Then SS = SS & " And [Stock] = '" & Replace(SStock.Text, "'", "''") & "'"
        If SGroup.Text <> "" Then SS = SS & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        If Mensure.Text <> "" Then SS = SS & " And [Mensure] = '" & Replace(Mensure.Text, "'", "''") & "'"
        If SalesMan.Text <> "" Then SS = SS & " And [SalesMan] = '" & Replace(SalesMan.Text, "'", "''") & "'"
        If Is_SP = False Then SS = SS & " And [Number] = 0"
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)
    End Sub

    ''' <summary>
    ''' Each list is seeded with one placeholder entry at index 0 before Read_Records adds the
    ''' entries for record 62. Flex_Ref selects STable, so this must run before the first refresh
    ''' and again after the column layout changes.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear() : Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("") : Width_List.Items.Add("0") : Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 62)
    End Sub

    ''' <summary>
    ''' Positions the form 20 pixels inside the main window; a main toolstrip 1200 wide gives a form
    ''' width of 1160. Labels and field layout are loaded here, so Me_Load calls this before
    ''' anything else.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(14) : Call C_Labels() : Call Get_Fields()
        Me.Top = 20 : Me.Left = 20
        Me.Width = My.Forms.FrmMain.ToolStrip1.Width - 40
        Me.Height = My.Forms.FrmMain.Height - 40
    End Sub

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' The three totals labels share SubTotal's width equally; a width of 900 gives 300 each.
        Maden.Width = SubTotal.Width / 3 : Daen.Width = SubTotal.Width / 3 : SumRet.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' When the grid has rows, the view, print, export, report and detail buttons follow the user's
    ''' rights; with no rows they are all disabled.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        If DG.RowCount > 0 Then
            P04.Enabled = Users_CheckL(2) : P06.Enabled = Users_CheckL(164) : P09.Enabled = Users_CheckL(164) : P10.Enabled = Users_CheckL(164) : P11.Enabled = Users_CheckL(153)
        Else
            P04.Enabled = False : P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If
        ' P08 is set after the branch, so the column-layout button depends only on right 0, even
        ' when the grid is empty.
        P08.Enabled = Users_CheckL(0)
        Daen.Visible = Users_CheckL(18)
        Maden.Visible = Users_CheckL(17)
        SumRet.Visible = Users_CheckL(17)

        ' Copying from the grid is allowed exactly when printing is.
        If P06.Enabled = True Then
            Me.DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            Me.DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the grid and totals from the current filters. Because of On Error Resume Next, a
    ''' failed query does not stop the later lines, so the cursor is still reset at the end.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before the SProducts table is refilled, so it never shows a table
        ' that is being changed.
        Me.DG.DataBindings.Clear()
        Me.DG.DataMember = ""

        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor
        Call Reading_Record(SWhere)
        ' The HAVING text goes after Group By, so the filters from FrmFilterA act on the grouped
        ' rows.
        Read_To_DataSet("SELECT Count(*) AS XX, " & STable & " FROM Stock_F_G" & SWhere & " Group By [Code], [Name]" & TSHaving & " Order By [Code]", "SProducts", DS)
        Me.DG.DataSource = DS.Tables("SProducts")
        Call S_Enabled()
        Call Flex_Size_Caption(Me.DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            Dim SS As String = Replace_Format(STable)
            ' The same grouped query is wrapped as a subquery and its rows are summed. The column
            ' list must therefore produce SumIn2, SumOut and Sprofit.
            Read_To_DataSet("Select Sum(SumIn2) AS SSumIn2, Sum(SumOut) AS SSumOut, Sum(Sprofit) AS SSprofit From (SELECT Count(*) AS XX, " & SS & " FROM Stock_F_G" & SWhere & " Group By [Code], [Name]" & TSHaving & ") AS STable", "Stock_F_G", DS)
            If DS.Tables("Stock_F_G").Rows.Count > 0 Then
                ' Each value is turned into text with InvariantCulture so that Val, which reads a
                ' point as the decimal mark, parses it. It is then rounded to Users_Digits; for
                ' example 1234.567 with 2 digits shows as 1234.57 in Users_Format.
                Maden.Text = TWarehouses14(15) & " : " & Format(Math.Round(Val(Convert.ToString(DS.Tables("Stock_F_G").Rows(0).Item("SSumIn2"), System.Globalization.CultureInfo.InvariantCulture)), Users_Digits), Users_Format)
                Daen.Text = TWarehouses14(16) & " : " & Format(Math.Round(Val(Convert.ToString(DS.Tables("Stock_F_G").Rows(0).Item("SSumOut"), System.Globalization.CultureInfo.InvariantCulture)), Users_Digits), Users_Format)
                SumRet.Text = TWarehouses14(17) & " : " & Format(Math.Round(Val(Convert.ToString(DS.Tables("Stock_F_G").Rows(0).Item("SSprofit"), System.Globalization.CultureInfo.InvariantCulture)), Users_Digits), Users_Format)
            Else
                Maden.Text = TWarehouses14(15) & " : 0"
                Daen.Text = TWarehouses14(16) & " : 0"
                SumRet.Text = TWarehouses14(17) & " : 0"
            End If
            ' The totals row is emptied once shown, so DS keeps no totals until the next refresh.
            DS.Tables("Stock_F_G").Clear()
        Else
            Maden.Text = TWarehouses14(15) & " : 0"
            Daen.Text = TWarehouses14(16) & " : 0"
            SumRet.Text = TWarehouses14(17) & " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Gives the grid alternating yellow and white rows.
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The population calls below fire SelectedIndexChanged and ItemCheck, and Is_SP stays False
    ''' through them so that each one does not start a query. A single refresh runs at the end.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        TSHaving = ""
        Call Auto_Size()
        ' Mode 1 here, where P07_Click later uses mode 0, to fill the date pickers.
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Call Read_Stock(SStock)
        Call Read_SGroup(SGroup)
        Call Read_PartName(TPayE, "Stock_F", "TPayE") : Call Read_Text(Mensure, "Stock_G", "Mensure")
        Call Read_Text(SColor, "Stock_G", "Color")
        ' ArNoInv is filled alongside the two checked lists that Reading_Record turns into
        ' exclusions.
        Call Add_List1(List1, List2, ArNoInv, 3)
        ' Only salesmen on rows with CodeInv up to 8 or from 23 upward are listed.
        Call Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where [CodeInv] <= 8 Or [CodeInv] >= 23")
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DS.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for record 62. When the dialog returns PassGo, the first five
    ''' characters are dropped and " HAVING " is put in front; for example " And Sum(x) &gt; 5"
    ''' becomes " HAVING Sum(x) &gt; 5".
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 62
        My.Forms.FrmFilterA.ShowDialog(Me)
        If PassGo = True Then
            If SFilter <> "" Then SFilter = " HAVING " & Mid(SFilter, 6, Len(SFilter))
            ' SHaving gets its own HAVING only when SFilter is empty; otherwise it is appended as
            ' it stands and must begin with its own joiner.
            If SFilter = "" And SHaving <> "" Then SHaving = " HAVING " & Mid(SHaving, 6, Len(SHaving))
            TSHaving = SFilter & SHaving
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Looks up the account UUID for the Code in grid column 1 and opens FrmANA01 through the
    ''' global T_UUID. Right 10 picks a modeless window over a modal one, and New_Edit(0) passes on
    ''' whether viewing is allowed.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Me.DG.Focus()
        Is_Save(0) = False : New_Edit(0) = P04.Enabled : GSearch(0) = ""
        Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG.Item(1, DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            Dim Frm As New FrmANA01
            T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
        DS.Tables("ACC_A").Clear()
    End Sub

    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' The printed header carries the date range, and the footer carries the three totals as
        ' currently displayed.
        Header = TWarehouses14(0) & " - " & TWarehouses14(18) & " " & FDate.Value & " " & TWarehouses14(19) & " " & TDate.Value
        Footer = Maden.Text & "    " & Daen.Text & "    " & SumRet.Text
        Call ClassPrinterA.Print_DataGridView(Me.DG)
    End Sub

    ''' <summary>
    ''' Resets the dates with mode 0 and reloads the grid.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        Call Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' After the column layout for record 62 is changed, the field lists are reloaded before the
    ''' grid is rebuilt.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 62
        My.Forms.FrmFixedA.ShowDialog(Me)
        If PassGo = True Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ' The exporter reads from this form's grid directly.
        My.Forms.ExpExcelA.DG = DG : My.Forms.ExpExcelA.ViewHide = True
        My.Forms.ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P10.Click
        ' The date range is handed to report 48 through the globals F_Date and T_Date.
        F_Date = FDate.Value : T_Date = TDate.Value
        Call ClassReportA.Print_Crystal(DS, 48, True)
    End Sub

    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As New FrmAAA11
            ' The detail form receives the Code in grid column 1 through the global tCode.
            DG.Focus() : tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the new state is stored, so the refresh is queued to run after it.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        If Is_SP = True Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub

    ''' <summary>
    ''' Once loading is done, any change to one of these combos refreshes at once.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SGroup.SelectedIndexChanged, Mensure.SelectedIndexChanged, SalesMan.SelectedIndexChanged, TPayE.SelectedIndexChanged, SStock.SelectedIndexChanged, SColor.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter refreshes from any of these boxes; Flex_Ref's own Is_SP check still applies.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumInv.KeyDown, TDate.KeyDown, FDate.KeyDown, SalesMan.KeyDown, TPayE.KeyDown, SColor.KeyDown, Mensure.KeyDown, SGroup.KeyDown, SStock.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' With right 1, F4 opens a lookup seeded from the box's text. A result of 1 (OK) or 6 (Yes)
    ''' copies column 2 of the chosen row into the box. Enter refreshes.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(1) = True Then
            Dim Frm As New FrmALA01

            tName = SCode.Text : tCode = ""
            i = Frm.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                SCode.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
            End If
            ' ShowDialog does not dispose the lookup form, so it is disposed here after its grid
            ' has been read.
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Works like SCode_KeyDown but for customers, gated by employee right 71, and copies column 2
    ''' of the chosen row.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_EmpChk(71) = True Then
            Dim Frm As New FrmALA04

            tName = CCode.Text : tCode = ""
            i = Frm.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                CCode.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
            End If
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' F4 opens FrmBLA1 seeded with this box as the code. Column 1 of the chosen row becomes the
    ''' lower bound of the G_Code range.
    ''' </summary>
    Private Sub F_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles F_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLA1

            tCode = F_Code.Text : tName = "" : tGroup = ""
            i = Frm.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                F_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Same as F_Code_KeyDown, but it sets the upper bound of the G_Code range.
    ''' </summary>
    Private Sub T_Code_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles T_Code.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLA1

            tCode = T_Code.Text : tName = "" : tGroup = ""
            i = Frm.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                T_Code.Text = Frm.DG.Item(1, Frm.DG.CurrentRow.Index).Value
            End If
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same lookup, but it is seeded by name and copies column 2 into the G_Name filter.
    ''' </summary>
    Private Sub BName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.F4 And Users_CheckL(11) = True Then
            Dim Frm As New FrmBLA1

            tCode = "" : tName = BName.Text : tGroup = ""
            i = Frm.ShowDialog(Me)

            If i = 1 Or i = 6 Then
                BName.Text = Frm.DG.Item(2, Frm.DG.CurrentRow.Index).Value
            End If
            Frm.Dispose()
        ElseIf e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Enter opens the same account form as P04_Click. SuppressKeyPress keeps Enter from moving the
    ''' grid to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Is_Save(0) = False : New_Edit(0) = P04.Enabled : GSearch(0) = ""
            Read_To_DataSet("SELECT [UUID] FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG.Item(1, DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                Dim Frm As New FrmANA01
                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If
            DS.Tables("ACC_A").Clear()
        End If
    End Sub

    ''' <summary>
    ''' A left click with Shift held hands List1 to Change_CheckedListBox and keeps the list it
    ''' returns.
    ''' </summary>
    Private Sub List1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (Control.ModifierKeys And Keys.Shift) <> 0 Then List1 = Change_CheckedListBox(List1)
        End If
    End Sub
End Class
