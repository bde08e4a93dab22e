''' <summary>
''' Shows a filterable grid of ACC_D_E rows left-joined to Stock_D, with a row count and two summed
''' totals, and opens a matching detail form for the chosen row. Me_Load fills the filter controls,
''' runs Auto_Size to set captions and build the column lists, then sets Is_SP and calls Flex_Ref.
''' Flex_Ref has Reading_Record build the WHERE clause into SWhere, appends TSFilter, binds the
''' result to DG and recomputes the totals. The lists from Get_Fields and the STable text must
''' describe the same columns the SELECT returns, because grid sizing and Open_Form read columns by
''' position. Printing and the report reuse SWhere and TSFilter from the last refresh rather than
''' rebuilding them.
''' </summary>
Public Class FrmQAE4
    ''' <summary>
    ''' DS holds short-lived result tables (ACC_A, ACC_D, ACC_D_E_Stock_D), and each caller clears
    ''' it after reading. DT is the table bound to DG.
    ''' </summary>
    Dim DS As DataSet = New DataSet
    Dim DT As DataTable = New DataTable
    Dim EnNoInv As New ComboBox
    ''' <summary>
    ''' Gates refreshes. It stays False while Me_Load fills the combos and lists, so change events
    ''' raised during filling do not run Flex_Ref before the captions and column lists exist.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists are index-aligned: entry i in each describes the same grid column.
    ''' Get_Fields therefore always adds to all of them together.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is extra filter text from the filter dialog. SWhere is the last clause built by
    ''' Reading_Record. STable is placed as the middle part of the SELECT column list.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Doubles single quotes so typed text can sit inside a quoted SQL literal. For example, O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Function Sql_Text(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' TVoucher08 indexes 13 to 15 are used here as tooltips and again as the text prefixes of the
    ''' totals in Flex_Ref.
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG)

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

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)

        P04.Text = LCommand(73)
        P04.ToolTipText = LCommand(74)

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
        P11.ToolTipText = LCommand(14)

    End Sub
    ''' <summary>
    ''' SS is ByRef, so the caller's SWhere is replaced. Every clause is joined with And, so each
    ''' extra filter can only narrow the rows.
    ''' </summary>
    Private Sub Reading_Record(ByRef SS As String)
        ' Any failing statement is skipped, so SS keeps whatever clauses were appended before the
        ' failure.
        On Error Resume Next

        ' DatabaseType 1 wraps dates in # delimiters, and other databases use quoted strings. Both
        ' sides are formatted with R_Date, and Between includes both ends.
        If DatabaseType = 1 Then
            SS = " Where E_Date Between #" + Format(FDate.Value, R_Date) + "# And #" + Format(TDate.Value, R_Date) + "#"
        Else
            SS = " Where E_Date Between '" + Format(FDate.Value, R_Date) + "' And '" + Format(TDate.Value, R_Date) + "'"
        End If

        Dim I As Integer
        ' Checked items add nothing, and each unchecked item adds one exclusion. For example, if
        ' three items are listed and only the second is unchecked, the only clause added is " And
        ' [NoInvE] <> '<second item>'".
        For I = 0 To List1.Items.Count - 1
            If Not List1.GetItemChecked(I) Then SS = SS & " And [NoInvE] <> '" & List1.Items(I) & "'"
        Next I

        For I = 0 To List2.Items.Count - 1
            If Not List2.GetItemChecked(I) Then SS = SS & " And [NoInv] <> '" & List2.Items(I) & "'"
        Next I

        ' Each search box is tested against its columns with Or inside parentheses, so a match on
        ' any one column is enough. A box left empty gives a pattern of two wildcards, which
        ' matches any non-null value. The last clause drops rows whose E_Maden plus E_Daen is
        ' zero.
        SS = SS & " And ([NumRec] Like '%" & Sql_Text(SNumRec.Text) & "%' Or [NumB] Like '%" & Sql_Text(SNumRec.Text) & "%')" &
            " And (E_Code Like '%" & Sql_Text(SName.Text) & "%' Or [Name] Like '%" & Sql_Text(SName.Text) & "%' Or [CodeD] Like '%" & Sql_Text(SName.Text) & "%')" &
            " And ([CCode] Like '%" & Sql_Text(Customer.Text) & "%' Or [Customer] Like '%" & Sql_Text(Customer.Text) & "%')" &
            " And E_Note Like '%" & Sql_Text(E_Note.Text) & "%' And [Note] Like '%" & Sql_Text(Note.Text) & "%'" &
            " And [SNumDoc] Like '%" & Sql_Text(SNumDoc.Text) & "%'" &
            " And (E_Maden + E_Daen) <> 0"

        ' Unlike the text boxes, SMoney and NameD require an exact match, and they apply only when
        ' not empty. The blank item added to SMoney in Me_Load is how the user turns this filter
        ' off.
        If SMoney.Text <> "" Then SS = SS & " And E_Money = '" & Sql_Text(SMoney.Text) & "'"

        If NameD.Text <> "" Then SS = SS & " And [NameD] = '" & Sql_Text(NameD.Text) & "'"

        ' This only applies when Users_Check(17) is False. If Filter_Parts(2) is empty, rows are
        ' limited to Users_PartName or a blank NameD. Otherwise Filter_Parts(2) is appended
        ' unchanged, so it must begin with its own connector.
        If Filter_Parts(2) = "" And Not Users_Check(17) Then
            SS = SS & " And (NameD = '" & Sql_Text(Users_PartName) & "' Or NameD = '')"
        Else
            If Not Users_Check(17) Then SS = SS & Filter_Parts(2)
        End If

        ' Stock_D columns come from the LEFT JOIN. Rows with no matching stock line have nulls
        ' there, so once either box is filled, those rows drop out.
        If D_CodeB.Text <> "" Then SS = SS & " And Stock_D.CodeB Like '%" & Sql_Text(D_CodeB.Text) & "%'"

        If D_Money.Text <> "" Then SS = SS & " And Stock_D.Money Like '%" & Sql_Text(D_Money.Text) & "%'"

        ' The boolean literal differs by database: a bare False for type 1 and a quoted 'False'
        ' for others. The same applies to the Send test below.
        If Not Users_Check(36) Then
            If DatabaseType = 1 Then
                SS = SS & " And [SP] = False"
            Else
                SS = SS & " And [SP] = 'False'"
            End If
        End If

        If Send.Checked Then
            If DatabaseType = 1 Then
                SS = SS & " And [Send] = True"
            Else
                SS = SS & " And [Send] = 'True'"
            End If
        End If

        If Not Is_SP Then SS = SS & " And [Number] = 0"

        ' Replace_Sql runs last, on the finished clause, so whatever it rewrites covers every
        ' clause added above.
        If DatabaseType <> 1 Then SS = Replace_Sql(SS)

    End Sub
    ''' <summary>
    ''' Builds the column lists in the order UUID, the columns Read_Records returns for 149, then
    ''' Num and Code. Each fixed column gets width 0 and blank captions. This order must match
    ''' "[UUID], STable, [Num], [Code]" in Flex_Ref, and Open_Form relies on UUID being column 0 and
    ''' Code being the last column.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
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

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 149)

        ' Each added serial equals the list count at that moment. For example, if Serial_List
        ' holds 10 entries, Num gets serial 10 and Code gets 11.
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
    ''' Must run before the first Flex_Ref. Read_TVoucher(8) loads the text C_Labels reads, and
    ''' Get_Fields builds the lists the grid sizing needs.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TVoucher(8)
        C_Labels()       ' Read Form Caption
        Get_Fields()     ' Read Flex Caption


        ' Places the form 20 pixels from the top-left corner and makes it 40 pixels smaller than
        ' the main toolbar's width and the main window's height.
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

    End Sub
    ''' <summary>
    ''' Splits SubTotal's width equally among the three status labels. For example, a width of 900
    ''' gives 300 each.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3

    End Sub
    ''' <summary>
    ''' With an empty grid every command is first disabled. Otherwise each is enabled by its
    ''' permission check. P08 is then set from Users_CheckL(0) in both cases, so it does not depend
    ''' on the row count.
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

        P08.Enabled = Users_CheckL(0)

        ' Clipboard copying from the grid follows P06's state, so users who cannot print cannot
        ' copy either.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Exits while Is_SP is False. Otherwise it unbinds the grid, rebuilds SWhere, reloads DT,
    ''' rebinds, resizes the columns and recomputes the count and totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Not Is_SP Then Exit Sub

        ' Detaches DG from DT before DT is refilled; it is bound again after the read.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' Only Stock_D lines with CodeA 'AA' join, and ACC_D_E rows without one still appear.
        ' TSFilter is appended straight after SWhere, which always starts with " Where", so any
        ' TSFilter text must begin with its own And.
        Read_To_DataTable("SELECT [UUID], " & STable & ", [Num], [Code]" &
            " FROM ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA') " &
            SWhere & TSFilter &
            " Order By [E_Date], [NumB], [Number], [Num]", DT)

        DG.DataSource = DT

        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TVoucher08(13) & " : " & DG.Rows.Count
            ' There are four query variants: IIf for DatabaseType 1 and CASE WHEN otherwise, each
            ' either multiplying or dividing by E_SolM depending on Users_Check(33). For Code 1 to
            ' 5, the opposite column is added into each sum. For example, Code 3 with E_Maden 100,
            ' E_Daen 0 and E_SolM 2 gives SMaden 200 and SDaen 200 when multiplying, or 50 and 50
            ' when dividing. With Code 0, the results are 200 and 0.
            If DatabaseType = 1 Then
                If Users_Check(33) Then
                    Read_To_DataSet("Select Sum(([E_Maden] * [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Daen, 0) * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Maden, 0) * [E_SolM])) AS SDaen" &
                        " From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" &
                        SWhere & TSFilter, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum(([E_Maden] / [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Daen, 0) / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (IIf ([Code] >= 1 And [Code] <= 5, E_Maden, 0) / [E_SolM])) AS SDaen" &
                        " From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" &
                        SWhere & TSFilter, "ACC_D", DS)
                End If
            Else
                If Users_Check(33) Then
                    Read_To_DataSet("Select Sum(([E_Maden] * [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Daen ELSE 0 END * [E_SolM])) AS SMaden, Sum(([E_Daen] * [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Maden ELSE 0 END * [E_SolM])) AS SDaen" &
                        " From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" &
                        SWhere & TSFilter, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum(([E_Maden] / [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Daen ELSE 0 END / [E_SolM])) AS SMaden, Sum(([E_Daen] / [E_SolM]) + (CASE WHEN [Code] >= 1 And [Code] <= 5 THEN E_Maden ELSE 0 END / [E_SolM])) AS SDaen" &
                        " From ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA')" &
                        SWhere & TSFilter, "ACC_D", DS)
                End If
            End If

            ' Val turns a null sum, which arrives as an empty string, into 0. The value is then
            ' rounded to Users_Digits and shown with Users_Format.
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                Maden.Text = TVoucher08(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TVoucher08(15) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TVoucher08(14) & " : 0"
                Daen.Text = TVoucher08(15) & " : 0"
            End If
            ' Empties ACC_D so the next refresh does not read old sums.
            DS.Clear()
        Else
            TQty.Text = TVoucher08(13) & " : 0"
            Maden.Text = TVoucher08(14) & " : 0"
            Daen.Text = TVoucher08(15) & " : 0"
        End If

        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Runs on every cell formatting event and gives alternating rows yellow and white backgrounds.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then ' F5
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP is held False while the date range, SMoney, NameD and both lists are filled, so their
    ''' events do not refresh early. Auto_Size then prepares captions and columns, and only after
    ''' that is one explicit refresh made.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 1)
        Read_Text(SMoney, "ACC_E", "Money")
        SMoney.Items.Add("")

        Read_PartName(NameD, "ACC_D", "NameD")
        TSFilter = ""
        Add_List1(List1, List2, EnNoInv, 1)
        Auto_Size()
        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec is set to 149, the same number Get_Fields passes to Read_Records, before the dialog
    ''' opens. When the dialog sets PassGo, its SFilter becomes TSFilter for every later refresh,
    ''' print and report.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 149
        FrmFilterE.ShowDialog(Me)
        If PassGo Then

            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Column 5 of the current row is used to look up ACC_A by Code, and its UUID goes to T_UUID.
    ''' If nothing matches, reading Rows(0) fails and is skipped, so T_UUID stays empty and the
    ''' method exits. Users_Check(10) chooses between a modeless and a modal form.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        DG.Focus()
        ' Read Records
        New_Edit(0) = P04.Enabled
        tCodeR = ""
        T_UUID = ""
        Read_To_DataSet("SELECT * FROM ACC_A Where [Code] = '" & Sql_Text(DG.Item(5, DG.CurrentRow.Index).Value.ToString) & "'", "ACC_A", DS)
        T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
        DS.Clear()
        If T_UUID = "" Then Exit Sub
        Is_Save(0) = False
        GSearch(0) = ""
        If T_NumRec <> 0 Then
            Dim Frm As FrmANE01 = New FrmANE01
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub
    ''' <summary>
    ''' The print header carries the date range, and the footer repeats the three status texts from
    ''' the last refresh.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = TVoucher08(0) & " - " & TVoucher08(16) & " " & FDate.Value & " " & TVoucher08(17) & " " & TDate.Value
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Get_Dates is called with 0 here, where Me_Load passed 1, and the grid is then reloaded for
    ''' the new range.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_E", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Get_Fields must run before Flex_Ref so the lists match the columns the dialog may have
    ''' changed.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click

        T_NumRec = 149
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)

    End Sub
    ''' <summary>
    ''' The report reuses SWhere and TSFilter from the last Flex_Ref, so its rows follow the last
    ''' refresh. It selects all columns plus the aliased Stock_D fields.
    ''' </summary>
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click

        F_Date = FDate.Value
        T_Date = TDate.Value

        Read_To_DataSet("SELECT *, Stock_D.NumInv AS D_NumInv, Stock_D.CodeA, Stock_D.CodeB, Stock_D.Date AS D_Date, Stock_D.UPrice AS D_UPrice, Stock_D.Money AS D_Money, Stock_D.SolM AS D_SolM, Stock_D.Type AS D_Type" &
           " FROM ACC_D_E LEFT JOIN Stock_D ON (ACC_D_E.UUID = Stock_D.NumInv And Stock_D.CodeA = 'AA') " & SWhere & TSFilter & " Order By [E_Date], [NumB], [Number], [Num]", "ACC_D_E_Stock_D", DS)

        ClassReportE.Print_Crystal(DS, 216, True)
        DS.Clear()

    End Sub
    ''' <summary>
    ''' Passes the same column 5 value that P04 looks up into tCode before opening FrmAAE11.
    ''' </summary>
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Frm As FrmAAE11 = New FrmAAE11
            DG.Focus()
            tCode = DG.Item(5, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' This and the handlers below refresh only after loading has finished. The Enter-key handler
    ''' relies on Flex_Ref's own Is_SP check instead.
    ''' </summary>
    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.SelectedValueChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged, NameD.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, FDate.KeyDown, TDate.KeyDown, E_Note.KeyDown, Note.KeyDown, SNumRec.KeyDown, SNumDoc.KeyDown, Customer.KeyDown, D_Money.KeyDown, D_CodeB.KeyDown, NameD.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops the grid's own Enter handling, which would otherwise move to the next
    ''' row before the form opens.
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
    ''' Reads UUID from column 0, tNoInv from column 15 and the Code from the last column, which
    ''' Get_Fields places there. The Code picks the form to open, and codes not listed, such as 9 or
    ''' 21, open nothing. Several cases then overwrite tCodeInv with -1 or 10, and cases 10 and 12
    ''' reset tNoInv and related globals to 0 after they are read.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        tNoInv = DG.Item(15, DG.CurrentRow.Index).Value
        tCodeInv = DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Select Case tCodeInv

            Case 0
                Dim Frm As FrmQNE1 = New FrmQNE1
                New_Edit(10) = Users_CheckL(22)
                GSearch(8) = ""
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 1, 2, 3
                Dim Frm As FrmQNE2 = New FrmQNE2
                New_Edit(11) = Users_CheckL(32)
                GSearch(11) = ""
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 4, 5
                Dim Frm As FrmQNE3 = New FrmQNE3
                New_Edit(12) = Users_CheckL(32)
                GSearch(12) = ""
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 6
                Dim Frm As FrmQNE5 = New FrmQNE5
                GSearch(15) = ""
                tCodeInv = -1
                New_Edit(14) = Users_CheckL(42)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 7
                Dim Frm As FrmQNE6 = New FrmQNE6
                GSearch(16) = ""
                tCodeInv = -1
                New_Edit(21) = Users_CheckL(42)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 8
                Dim Frm As FrmVELLANO80 = New FrmVELLANO80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 10
                Dim Frm As FrmENE4 = New FrmENE4
                GSearch(24) = ""
                tName = 0
                tTPay = 0
                tCode = 0
                tCodeR = 0
                tNoInv = 0
                New_Edit(26) = Users_EmpChk(32)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 11
                Dim Frm As FrmENE5 = New FrmENE5
                GSearch(25) = ""
                New_Edit(27) = Users_EmpChk(37)
                ' Case 11 also hands the UUID to the form directly through Q_UUID, in addition to
                ' the global T_UUID.
                Frm.Q_UUID = T_UUID
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 12
                Dim Frm As FrmENE6 = New FrmENE6
                GSearch(26) = ""
                tName = 0
                tTPay = 0
                tCode = 0
                tCodeR = 0
                tNoInv = 0
                New_Edit(28) = Users_EmpChk(42)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 13
                Dim Frm As FrmVELLANO70 = New FrmVELLANO70
                GSearch(20) = ""
                tCodeInv = -1
                New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 14
                Dim Frm As FrmVELLANO61 = New FrmVELLANO61
                GSearch(18) = ""
                tCodeInv = -1
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If


            Case 15
                Dim Frm As FrmVELLANO11 = New FrmVELLANO11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 16
                Dim Frm As FrmVELLANO12 = New FrmVELLANO12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 17
                Dim Frm As FrmVELLANO13 = New FrmVELLANO13
                GSearch(7) = ""
                tCodeInv = -1
                New_Edit(7) = Users_CheckL(72)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 18
                Dim Frm As FrmVELLANO20 = New FrmVELLANO20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If

            Case 19
                Dim Frm As FrmBNE3 = New FrmBNE3
                GSearch(12) = ""
                tCodeInv = 10
                New_Edit(2) = Users_CheckL(52)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If


            Case 20
                Dim Frm As FrmVELLANO30 = New FrmVELLANO30
                GSearch(14) = ""
                tCodeInv = -1
                New_Edit(15) = Users_CheckL(82)
                If Users_Check(10) Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Case Else
        End Select


    End Sub
    ''' <summary>
    ''' A Shift plus left click passes List1 to Change_CheckedListBox and assigns the returned list
    ''' back to List1.
    ''' </summary>
    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If (System.Windows.Forms.Control.ModifierKeys And System.Windows.Forms.Keys.Shift) <> 0 Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If


    End Sub

End Class
