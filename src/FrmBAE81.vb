''' <summary>
''' Lists Stock_F rows joined to ACC_A and ACC_B in a grid, limited to a date range, the text boxes,
''' the two check lists, the invoice-group combo and rows with nonzero MVAT, with a row count and
''' summed totals below. Me_Load keeps Is_SP False while it fills the labels, column lists and
''' filter controls, so their change events run no queries, then sets it True and calls Flex_Ref.
''' Flex_Ref has Reading_Record build the WHERE clause into SWhere and appends TSFilter from the
''' filter dialog. It then loads DT into DG and runs a matching aggregate query for the totals. P10
''' reuses the last SWhere for its report. Opening a row picks an editing form from the hidden
''' CodeInv in the grid's last column.
''' </summary>
Public Class FrmBAE81
    ''' <summary>
    ''' Shared by the totals query in Flex_Ref and the report tables in P10; both clear it when
    ''' done.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim ArNoInv As New ComboBox
    ''' <summary>
    ''' False while the form loads, so change and check events fired during filling do not query;
    ''' Flex_Ref also exits at once while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    '***** Check List Box
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    '***** Dim Query
    Dim TSFilter As String
    ''' <summary>
    ''' Rebuilt on each Flex_Ref; P10 reuses whatever the last refresh left here.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column text inserted between Stock_F.UUID and [CodeInv] in the SELECT, and passed to
    ''' Read_Records with the column lists.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Auto_Size calls Read_TWarehouses(13) before this, because every caption is read from
    ''' TWarehouses13. Setting NoInv.SelectedIndex fires its change event, but Is_SP is still False
    ''' then.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses13(0) & " ..."
        Label8.Text = TWarehouses13(1) & " : "
        Label7.Text = TWarehouses13(2) & " : "
        Label6.Text = TWarehouses13(3) & " : "
        Label4.Text = TWarehouses13(4) & " : "
        Label5.Text = TWarehouses13(5) & " : "
        Label3.Text = TWarehouses13(6) & " : "
        Label9.Text = TWarehouses13(7) & " : "
        Label2.Text = TWarehouses13(8) & " : "
        Label1.Text = TWarehouses13(9) & " : "
        TQty.ToolTipText = TWarehouses13(10)
        STotal1.ToolTipText = TWarehouses13(11)
        STotal2.ToolTipText = TWarehouses13(15)
        MVAT.ToolTipText = TWarehouses13(12)
        ' NoInv gets exactly two entries; Reading_Record treats index 0 as one CodeInv group and
        ' any other index as the second.
        NoInv.Items.Add(TWarehouses13(13))
        NoInv.Items.Add(TWarehouses13(14))
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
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

        NoInv.SelectedIndex = 0
    End Sub
    '******************************************
    Private Function Sql_Text(ByVal S As String) As String
        ' Doubles single quotes so text can sit inside a SQL string literal; O'Neil becomes
        ' O''Neil.
        Return Replace(S, "'", "''")
    End Function

    ''' <summary>
    ''' Writes the WHERE clause into S1, which Flex_Ref passes as SWhere. DatabaseType 1 gets #date#
    ''' and bare True/False literals. Other types get quoted dates and booleans, and the finished
    ''' text goes through Replace_Sql.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            ' Both date bounds are inclusive and formatted with R_Date.
            S1 = " Where Stock_F.Date >= #" & Format(FDate.Value, R_Date) & "# And Stock_F.Date <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where Stock_F.Date >= '" & Format(FDate.Value, R_Date) & "' And Stock_F.Date <= '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' Without Users_Check(34), rows flagged SP are left out.
        If Users_Check(34) = False Then
            If DatabaseType = 1 Then
                S1 = S1 & " And Stock_F.SP = False"
            Else
                S1 = S1 & " And Stock_F.SP = 'False'"
            End If
        End If

        If TPayE.Text <> "" Then S1 = S1 & " And Stock_F.TPayE = '" & Sql_Text(TPayE.Text) & "'"
        ' With no part filter in Filter_Parts(7) and no Users_Check(17), rows are limited to the
        ' user's own part name or a blank one. Otherwise the stored part filter is appended,
        ' unless Users_Check(17) is set.
        If Filter_Parts(7) = "" And Users_Check(17) = False Then
            S1 = S1 & " And (Stock_F.TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or Stock_F.TPayE = '')"
        Else
            If Users_Check(17) = False Then S1 = S1 & Filter_Parts(7)
        End If

        ' Rewrites any bare [TPayE], such as one from Filter_Parts(7), to name Stock_F's column in
        ' the joined query.
        S1 = Replace(S1, "[TPayE]", "Stock_F.TPayE")
        If Send.Checked = True Then
            If DatabaseType = 1 Then
                S1 = S1 & " And [Send] = True"
            Else
                S1 = S1 & " And [Send] = 'True'"
            End If
        End If

        ' Each unchecked item adds one exclusion; with every item checked no condition is added.
        For i As Integer = 0 To List1.Items.Count - 1
            If List1.GetItemChecked(i) = False Then
                S1 = S1 & " And [NoInvE] <> '" & List1.Items(i) & "'"
            End If
        Next
        For i As Integer = 0 To List2.Items.Count - 1
            If List2.GetItemChecked(i) = False Then
                S1 = S1 & " And [NoInv] <> '" & List2.Items(i) & "'"
            End If
        Next

        ' An empty box yields Like '%%', which matches any non-null value. NumInv text is matched
        ' against either the invoice or the order number.
        S1 = S1 & " And Stock_F.Code Like '%" & Sql_Text(SCode.Text) & "%' And Stock_F.Name Like '%" & Sql_Text(SName.Text) & "%' And Stock_F.Note Like '%" & Sql_Text(Note.Text) & "%' And [CCode] Like '%" & Sql_Text(CCode.Text) & "%' And [Customer] Like '%" & Sql_Text(Customer.Text) & "%' And Stock_F.SalesMan Like '%" & Sql_Text(SalesMan.Text) & "%' And ([NumInv] Like '%" & Sql_Text(NumInv.Text) & "%' Or [NumOrder] Like '%" & Sql_Text(NumInv.Text) & "%') And [MVAT] <> 0"
        ' Index 0 keeps CodeInv 1, 3, 7, 8, 24, 26, 35, 37, 39 or 41; any other index keeps 0, 2,
        ' 23, 25, 33, 34, 36, 38 or 40.
        If NoInv.SelectedIndex = 0 Then
            S1 = S1 & " And ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37 Or [CodeInv] = 39 Or [CodeInv] = 41)"
        Else
            S1 = S1 & " And ([CodeInv] = 0 Or [CodeInv] = 2 Or [CodeInv] = 23 Or [CodeInv] = 25 Or [CodeInv] = 33 Or [CodeInv] = 34 Or [CodeInv] = 36 Or [CodeInv] = 38 Or [CodeInv] = 40)"
        End If

        If Is_SP = False Then S1 = S1 & " And Stock_F.Number = 0"

        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the column lists. A width-0 UUID entry comes first, then Read_Records adds the
    ''' configured columns for record 170, then a width-0 CodeInv entry. This matches the SELECT
    ''' order in Flex_Ref and the columns Open_Form reads.
    ''' </summary>
    Private Sub Get_Fields()
        '------------------------------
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 170)
        ' The CodeInv serial is the count at this point; if Serial_List holds "0" plus five
        ' entries, it gets 6.
        Serial_List.Items.Add(Serial_List.Items.Count)
        Field_List.Items.Add("CodeInv")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

    End Sub
    ''' <summary>
    ''' Positions the form 20 pixels inside the main window, as wide as the main toolbar less 40.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TWarehouses(13)
        C_Labels()
        Get_Fields()


        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40


    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Each of the four summary labels takes a quarter of SubTotal; an 800-pixel strip gives
        ' 200 each.
        TQty.Width = (SubTotal.Width) / 4
        STotal1.Width = (SubTotal.Width) / 4
        STotal2.Width = (SubTotal.Width) / 4
        MVAT.Width = (SubTotal.Width) / 4
    End Sub

    ''' <summary>
    ''' Print, export and report need at least one row plus Users_EmpChk(16). P08 then takes
    ''' Users_CheckL(0) whatever the row count. Clipboard copying follows P06.
    ''' </summary>
    Private Sub S_Enabled()
        '------------------------------
        On Error Resume Next
        If DG.RowCount > 0 Then
            P06.Enabled = Users_EmpChk(16)
            P09.Enabled = Users_EmpChk(16)
            P10.Enabled = Users_EmpChk(16)

        Else
            P10.Enabled = False
            P06.Enabled = False
            P09.Enabled = False
            P08.Enabled = False
        End If
        P08.Enabled = Users_CheckL(0)
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' Detaches the grid from DT before Read_To_DataTable refills it.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' Column order UUID, STable columns, CodeInv is what Get_Fields and Open_Form assume.
        Read_To_DataTable("SELECT Stock_F.UUID, " & STable & ", [CodeInv] FROM Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter & " Order By Stock_F.Date, [NumB]", DT)
        DG.DataSource = DT
        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            TQty.Text = TWarehouses13(10) & " : " & DG.Rows.Count
            ' Total in the Grid
            If DatabaseType = 1 Then
                ' Users_Check(33) chooses whether SolNet and MVAT are multiplied or divided by
                ' SolM, and the listed CodeInv values count negatively. For SolNet 100, SolM 2,
                ' CodeInv 2: multiply gives -200, divide gives -50.
                If Users_Check(33) = True Then
                    Read_To_DataSet("Select Sum(([SolNet] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS STotal, Sum(([MVAT] * [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS SMVAT From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum(([SolNet] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS STotal, Sum(([MVAT] / [SolM]) * IIf([CodeInv] = 2 Or [CodeInv] = 3 Or [CodeInv] = 6 Or [CodeInv] = 8 Or [CodeInv] = 13 Or [CodeInv] = 25 Or [CodeInv] = 26 Or [CodeInv] = 29 Or [CodeInv] = 36 Or [CodeInv] = 37, -1, 1)) AS SMVAT From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                End If

            Else
                If Users_Check(33) = True Then
                    ' Same totals for other database types, using CASE WHEN ... IN in place of
                    ' IIf.
                    Read_To_DataSet("Select Sum(([SolNet] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS STotal, Sum(([MVAT] * [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS SMVAT From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                Else
                    Read_To_DataSet("Select Sum(([SolNet] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS STotal, Sum(([MVAT] / [SolM]) * CASE WHEN [CodeInv] IN (2, 3, 6, 8, 13, 25, 26, 29, 36, 37) THEN -1 ELSE 1 END) AS SMVAT From Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter, "Stock_F", DS)
                End If

            End If
            ' Val turns an empty or null sum into 0. STotal2 is STotal minus SMVAT; STotal 1150
            ' and SMVAT 150 show 1000, each rounded to Users_Digits and formatted with
            ' Users_Format.
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal1.Text = TWarehouses13(11) & " : " & Format((Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits)), Users_Format)
                STotal2.Text = TWarehouses13(15) & " : " & Format((Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString) - Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits)), Users_Format)
                MVAT.Text = TWarehouses13(12) & " : " & Format((Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("SMVAT").ToString), Users_Digits)), Users_Format)
            Else
                STotal1.Text = TWarehouses13(11) & " : 0"
                STotal2.Text = TWarehouses13(15) & " : 0"
                MVAT.Text = TWarehouses13(12) & " : 0"
            End If
            ' Empties DS so P10 or the next refresh does not find these rows.
            DS.Clear()
        Else
            TQty.Text = TWarehouses13(10) & " : 0"
            STotal1.Text = TWarehouses13(11) & " : 0"
            STotal2.Text = TWarehouses13(15) & " : 0"
            MVAT.Text = TWarehouses13(12) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' 27 is Escape (close) and 116 is F5 (refresh).
        If e.KeyCode = 27 Then Close()
        If e.KeyCode = 116 Then Flex_Ref()
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""
        Auto_Size()
        ' Sets the date range before any query is built.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Add_List1(List1, List2, ArNoInv, 4)
        ' Fills the salesman choices from the same CodeInv values used by both NoInv groups.
        Read_Text_Where(SalesMan, "Stock_F", "SalesMan", " Where ([CodeInv] >= 0 And [CodeInv] <= 3) Or ([CodeInv] >= 7 And [CodeInv] <= 8) Or ([CodeInv] >= 23 And [CodeInv] <= 26) Or ([CodeInv] >= 33 And [CodeInv] <= 37) Or ([CodeInv] >= 38 And [CodeInv] <= 41)")
        TSFilter = ""
        ' Queries are allowed only after every filter control is filled.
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
        ' 170 is the same record number Get_Fields passes to Read_Records.
        T_NumRec = 170
        FrmFilterE.ShowDialog(Me)
        ' PassGo and SFilter are set by the dialog; the grid reloads only when it reports success.
        If PassGo = True Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Header = "* " & TWarehouses13(0) & " *"
        ' The footer carries count, total and tax, but not STotal2.
        Footer = TQty.Text & "    " & STotal1.Text & "    " & MVAT.Text
        ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets FDate and TDate through Get_Dates, this time with 0, then reloads.
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 170
        FrmFixedE.ShowDialog(Me)
        If PassGo = True Then
            ' Column settings may have changed, so the lists are rebuilt before the grid reloads.
            Get_Fields()
            Flex_Ref()
        End If
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' F_Date, T_Date and DS carry the range and data to report 259.
        F_Date = FDate.Value
        T_Date = TDate.Value
        Read_To_DataSet("SELECT * FROM ACC_A", "ACC_A", DS)
        Read_To_DataSet("SELECT * FROM ACC_B", "ACC_B", DS)
        ' Uses SWhere and TSFilter from the last refresh, not the filter controls' present values.
        Read_To_DataSet("SELECT * FROM Stock_F INNER JOIN ACC_A ON Stock_F.Code = ACC_A.Code LEFT OUTER JOIN ACC_B ON Stock_F.CCode = ACC_B.Code" & SWhere & TSFilter & " Order By Stock_F.Date, [NumB]", "Stock_F", DS)
        ClassReportE.Print_Crystal(DS, 259, True)
        DS.Clear()
    End Sub

    Private Sub List1_SelectedValueChanged(sender As Object, e As EventArgs) Handles List1.ItemCheck, List2.ItemCheck
        ' ItemCheck fires before the check state changes, so BeginInvoke runs Flex_Ref after the
        ' new state is in place; a direct call would read the old state.
        If Is_SP = True Then BeginInvoke(New MethodInvoker(AddressOf Flex_Ref))
    End Sub
    Private Sub SalesMan_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SalesMan.SelectedIndexChanged,
    TPayE.SelectedIndexChanged, NoInv.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any of these refreshes the grid; typing alone does not.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SalesMan.KeyDown, TPayE.KeyDown,
    SName.KeyDown, SCode.KeyDown, Note.KeyDown, CCode.KeyDown, Customer.KeyDown, FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown

        If e.KeyCode = 13 Then Flex_Ref()
    End Sub

    Private Sub Send_CheckedChanged(sender As Object, e As EventArgs) Handles Send.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            ' Stops Enter from moving to the next row, so CurrentRow is still the chosen one.
            e.SuppressKeyPress = True
            Open_Form()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.RowCount > 0 Then
            Open_Form()
        End If
    End Sub

    ''' <summary>
    ''' Reads column 3 into tNoInv, the hidden UUID from column 0 and CodeInv from the last column,
    ''' then picks an editing form by CodeInv. Each branch clears its GSearch slot, sets tCodeInv to
    ''' -1 and sets New_Edit from a permission. Users_Check(10) chooses modeless Show or modal
    ''' ShowDialog. Codes 4 to 6 and 27 to 32 open nothing.
    ''' </summary>
    Private Sub Open_Form()
        On Error Resume Next
        tNoInv = DG(3, DG.CurrentRow.Index).Value
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        tCodeInv = DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value
        Select Case tCodeInv
            Case 1, 3
                Dim FrmVELLANO11 As New FrmVELLANO11
                GSearch(5) = ""
                tCodeInv = -1
                New_Edit(9) = Users_CheckL(62)
                If Users_Check(10) = True Then
                    FrmVELLANO11.Show(Me)
                Else
                    FrmVELLANO11.ShowDialog(Me)
                End If
            Case 0, 2
                Dim FrmVELLANO12 As New FrmVELLANO12
                GSearch(6) = ""
                tCodeInv = -1
                New_Edit(8) = Users_CheckL(52)
                If Users_Check(10) = True Then
                    FrmVELLANO12.Show(Me)
                Else
                    FrmVELLANO12.ShowDialog(Me)
                End If
            Case 7, 8
                Dim FrmVELLANO20 As New FrmVELLANO20
                GSearch(11) = ""
                tCodeInv = -1
                New_Edit(18) = Users_CheckL(102)
                If Users_Check(10) = True Then
                    FrmVELLANO20.Show(Me)
                Else
                    FrmVELLANO20.ShowDialog(Me)
                End If
            Case 23, 24, 25, 26
                Dim FrmVELLANO61 As New FrmVELLANO61
                GSearch(18) = ""
                tCodeInv = -1
                New_Edit(13) = Users_CheckL(122)
                If Users_Check(10) = True Then
                    FrmVELLANO61.Show(Me)
                Else
                    FrmVELLANO61.ShowDialog(Me)
                End If
            Case 33, 34, 35, 36, 37
                Dim FrmVELLANO70 As New FrmVELLANO70
                GSearch(20) = ""
                tCodeInv = -1
                New_Edit(31) = Users_CheckL(122)
                If Users_Check(10) = True Then
                    FrmVELLANO70.Show(Me)
                Else
                    FrmVELLANO70.ShowDialog(Me)
                End If
            Case 38, 39, 40, 41
                Dim FrmVELLANO80 As New FrmVELLANO80
                GSearch(21) = ""
                tCodeInv = -1
                New_Edit(33) = Users_EmpChk(82)
                If Users_Check(10) = True Then
                    FrmVELLANO80.Show(Me)
                Else
                    FrmVELLANO80.ShowDialog(Me)
                End If
            Case 4
            Case 5
            Case 6
            Case 27
            Case 28
            Case 29
            Case 30
            Case 31
            Case 32
        End Select
    End Sub

    Private Sub List1_MouseDown(sender As Object, e As MouseEventArgs) Handles List1.MouseDown
        MyBase.OnMouseDown(e)
        If e.Button = MouseButtons.Left Then
            ' A Shift+left click hands List1 to Change_CheckedListBox and assigns the returned
            ' list back.
            If (ModifierKeys And Keys.Shift) <> Keys.None Then
                List1 = Change_CheckedListBox(List1)
            End If
        End If
    End Sub
End Class
