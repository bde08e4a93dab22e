''' <summary>
''' Searches the ACC_A table with the form's text boxes, combos and check boxes, and lists the
''' matches in the grid DG with a row count and two balance sums. Me_Load fills the lookups while
''' Is_SP is False, so their change events do not query. It then sets Is_SP to True and calls
''' Flex_Ref. Flex_Ref has Reading_Record build SWhere, appends TSFilter, caps the rows with Limit,
''' binds DT to the grid and recomputes the totals. SWhere, TSFilter and Limit persist between calls
''' and are reused by the delete and report buttons. The edit and new buttons talk to FrmANA02 only
''' through shared globals (T_UUID, tCodeR, New_Edit(4), Is_Save(4)) and refresh when Is_Save(4)
''' comes back True.
''' </summary>
Public Class FrmAAA02
    ''' <summary>
    ''' Scratch DataSet for the summary, reference and CodeR queries; each use ends with DS.Clear()
    ''' so the next read starts with empty tables.
    ''' </summary>
    Private DS As New DataSet
    Private DT As New DataTable
    ''' <summary>
    ''' Stays False while Me_Load fills the combos, so the SelectedIndexChanged and CheckedChanged
    ''' handlers skip Flex_Ref; Flex_Ref itself also returns at once while it is False.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists are kept index-aligned, one entry per grid column; Get_Fields reserves index
    ''' 0 for the UUID column with width 0 and empty captions.
    ''' </summary>
    Private Width_List As New ListBox
    Private Field_List As New ListBox
    Private Serial_List As New ListBox
    ''' <summary>
    ''' Row cap inserted right after SELECT; P07 empties it to load every match, and Flex_Ref then
    ''' turns the empty value into " Top 20000000", which stays for later refreshes.
    ''' </summary>
    Private Limit As String = " Top 200"
    Private Caption1_List As New ListBox
    Private Caption2_List As New ListBox
    ''' <summary>
    ''' SWhere holds the clause last built by Reading_Record, TSFilter the extra condition from the
    ''' filter dialog, appended after SWhere, and STable the column list that follows [UUID] in the
    ''' grid query.
    ''' </summary>
    Private TSFilter, SWhere, STable As String

    ''' <summary>
    ''' Doubles each single quote so user text can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b.
    ''' </summary>
    Private Function Sql_Text(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Reads captions from TAccounts03 and LCommand, so Auto_Size must call Read_TAccounts(3)
    ''' first; some buttons take a tooltip from a different index than their text.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts03(39) & " ..."
        Label1.Text = TAccounts03(1) & " : "
        Label2.Text = TAccounts03(2) & " : "
        Label8.Text = TAccounts03(3) & " : "
        Label24.Text = TAccounts03(40) & " : "
        CheckBox1.Text = TAccounts03(41)
        CheckBox3.Text = TAccounts03(42)
        CheckBox2.Text = TAccounts03(43)
        Label18.Text = TAccounts03(15) & " : "
        Label9.Text = TAccounts03(17) & " : "
        Label7.Text = TAccounts03(44) & " : "
        Label26.Text = TAccounts03(18) & " : "
        Label4.Text = TAccounts03(4) & " : "
        Label3.Text = TAccounts03(6) & " : "
        Label6.Text = TAccounts03(7) & " : "
        Label29.Text = TAccounts03(28) & " : "

        TQty.ToolTipText = TAccounts03(45)
        Maden.ToolTipText = TAccounts03(46)
        Daen.ToolTipText = TAccounts03(47)

        'Buttons
        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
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
        P11.ToolTipText = LCommand(33)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into S1. Every text box adds a Like '%text%' test, so an empty box
    ''' becomes '%%' and does not narrow the result. Address may match any of three address columns
    ''' and Phones any of four phone and fax columns. Under On Error Resume Next a failing step is
    ''' skipped and S1 keeps what was built so far.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = " Where [Code] Like '%" & Sql_Text(SCode.Text) & "%' " &
             "And [Name] Like '%" & Sql_Text(SName.Text) & "%' " &
             "And [Addr6] Like '%" & Sql_Text(Addr6.Text) & "%' " &
             "And [KindR] Like '%" & Sql_Text(KindR.Text) & "%' " &
             "And ([Addr1] Like '%" & Sql_Text(Address.Text) & "%' " &
             "Or [Addr2] Like '%" & Sql_Text(Address.Text) & "%' " &
             "Or [Addr3] Like '%" & Sql_Text(Address.Text) & "%') " &
             "And [NameKhE] Like '%" & Sql_Text(NameKhE.Text) & "%' " &
             "And ([Phone1] Like '%" & Sql_Text(Phones.Text) & "%' " &
             "Or [Phone2] Like '%" & Sql_Text(Phones.Text) & "%' " &
             "Or [Phone3] Like '%" & Sql_Text(Phones.Text) & "%' " &
             "Or [Fax] Like '%" & Sql_Text(Phones.Text) & "%') " &
             "And [Identity] Like '%" & Sql_Text(Identity.Text) & "%' " &
             "And [NameKh] Like '%" & Sql_Text(NameKh.Text) & "%' " &
             "And [Addr4] Like '%" & Sql_Text(Addr4.Text) & "%' " &
             "And [SNoNameE] = '1'" &
             SSP(14)
        If Kind.Text <> "" Then S1 += " And [Kind] = '" & Sql_Text(Kind.Text) & "'"
        ' Index 0 adds no condition; any other index n is stored as n-1, e.g. index 3 matches
        ' [RMoney] = '2'.
        If RMoney.SelectedIndex > 0 Then S1 += " And [RMoney] = '" & RMoney.SelectedIndex - 1 & "'"
        ' Users without permission 60 are restricted: with no Filter_Parts(0) text they see only
        ' rows of their own part name or a blank Kind, otherwise Filter_Parts(0) is appended.
        ' Permission 60 removes this restriction.
        If Filter_Parts(0) = "" And Not Users_EmpChk(60) Then
            S1 += " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Not Users_EmpChk(60) Then S1 += Filter_Parts(0)
        End If
        ' DatabaseType 1 compares with a bare True, other databases with the quoted string 'True'.
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 += " And [SP] = True"
        End If
        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 += " And [SP] = 'True'"
        End If
        If CheckBox2.Checked Then S1 += " And [Rased] <> 0"
        If CheckBox3.Checked Then S1 += " And [SSelect] = 'X'"
        If Not Is_SP Then S1 += " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the column metadata: the UUID entry first, then what Read_Records adds for STable.
    ''' Without permission 56 the balance columns get width 0, so they exist but stay hidden.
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
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 2)
        If Not Users_EmpChk(56) Then
            For I As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Or Field_List.Items(I) = "Bak" Or Field_List.Items(I) = "Rased" Or Field_List.Items(I) = "Srased" Then
                    Width_List.Items(I) = 0
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' The order matters: the text arrays load before C_Labels uses them, and the field lists
    ''' before the first Flex_Ref needs them.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TAccounts(3)
        C_Labels()
        Get_Fields()
        ' Places the form inside the main window with a 20-pixel margin on each side.
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        CheckBox1.Visible = Users_EmpChk(57)
    End Sub
    ''' <summary>
    ''' Splits the SubTotal strip into three equal parts for the count and the two sums.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Turns on the row-dependent buttons only when the grid has rows and the matching permission
    ''' is held.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(53)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(54)
            P04.Enabled = Users_EmpChk(52)
            P06.Enabled = Users_EmpChk(55)
            P09.Enabled = Users_EmpChk(55)
            P10.Enabled = Users_EmpChk(55)
            P12.Enabled = Users_EmpChk(55)
            P11.Enabled = Users_CheckL(153)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
            P12.Enabled = False
        End If
        ' Set after the branch, so Users_CheckL(0) decides P08 even when the grid is empty.
        P08.Enabled = Users_CheckL(0)
        ' Clipboard copy follows the print button's state, so users who may not print cannot copy
        ' rows either.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Unbinds the grid before reloading so the binding does not act on the old table while DT is
    ''' refilled. It rebuilds SWhere, then loads the capped rows. It stores the same query with only
    ''' [UUID] in GSearch(1), applies the captions and widths, and then runs a second aggregate
    ''' query for the two sums.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        ' [UUID] is selected first, so grid column 0 is the UUID that later handlers read with
        ' DG.Item(0, ...), matching index 0 of the field lists.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM [ACC_A]" & SWhere & TSFilter & " Order By [Code]", DT)
        GSearch(1) = "SELECT" & Limit & " [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(1) = Replace_Sql(GSearch(1))
        DG.DataSource = DT
        S_Enabled()

        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        ' The count is the number of loaded rows, so it is capped by Limit. The sums use the same
        ' filter and cap plus [NoName] = False. They total [Rased] into SMaden when [SRasedE]
        ' equals BalanceType2(2) and into SDaen when it equals BalanceType2(3).
        If DG.RowCount > 0 Then
            If Limit = "" Then Limit = " Top 20000000"
            TQty.Text = TAccounts03(45) & " : " & DG.Rows.Count
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val turns an empty result into 0; the value is rounded to Users_Digits places
                ' and shown with Users_Format.
                Maden.Text = TAccounts03(46) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts03(47) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts03(46) & " : 0"
                Daen.Text = TAccounts03(47) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TAccounts03(45) & " : 0"
            Maden.Text = TAccounts03(46) & " : 0"
            Daen.Text = TAccounts03(47) & " : 0"
        End If

        ' Shows the sums only with permission 56, the same permission that keeps the balance
        ' columns visible in Get_Fields.
        If Users_EmpChk(56) Then
            Maden.Visible = True
            Daen.Visible = True
        Else
            Maden.Visible = False
            Daen.Visible = False
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Clears every [SSelect] mark in ACC_A, so the selection column and CheckBox3 start from
    ''' nothing. Then it resets TSFilter and enables refreshing for the first load.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Is_SP = False
        Auto_Size()
        Read_Text(Addr4, "ACC_A", "Addr4")
        Read_Text(NameKh, "ACC_A", "NameKh")
        Read_PartName(Kind, "ACC_A", "Kind")
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Read_CustomerType(RMoney, True)
        TSFilter = ""
        Read_Ras(KindR, 0)
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec = 2 tells the shared filter dialog which context it serves. PassGo reports whether
    ''' it was confirmed, and SFilter holds the chosen condition.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        T_NumRec = 2
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows one by one. It stops at once if Check_Sync(True) is True. When
    ''' Users_Check(1) is set the user must confirm; 6 is the MsgBox Yes result. Without that
    ''' setting the delete goes ahead unasked.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Me.Cursor = Cursors.WaitCursor
            Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                PassGo = True
                ' A row is skipped with a message when its part name in column 34 fails
                ' Check_For_PartName.
                If Not Check_For_PartName(DG.Item(34, row.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    If PassGo Then
                        ' A row whose column-1 value appears in ACC_D_E as CodeD or E_Code is kept
                        ' and LMessage(67) is shown.
                        Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" & Sql_Text(Convert.ToString(DG.Item(1, row.Index).Value)) & "' OR E_Code = '" & Sql_Text(Convert.ToString(DG.Item(1, row.Index).Value)) & "'", "ACC_D_E", DS)
                        If DS.Tables("ACC_D_E").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                    End If
                    If PassGo Then
                        Last_UUID_History = DG.Item(0, row.Index).Value
                        History_Check(6, DG.Item(1, row.Index).Value, "", DG.Item(2, row.Index).Value)
                        ' Clearing Err first means Err.Number afterwards reflects only this
                        ' delete; the related Stock_D and Stock_I rows are removed only if the
                        ' ACC_A delete raised no error.
                        Err.Clear()
                        DataDelete("ACC_A", " Where [UUID] = '" & Sql_Text(Convert.ToString(DG.Item(0, row.Index).Value)) & "'", DG.Item(1, row.Index).Value, "", 0, False)
                        If Err.Number <> 0 Then
                            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                            Err.Clear()
                        Else
                            DataDelete("Stock_D", " Where [CodeA] = '" & Sql_Text(Convert.ToString(DG.Item(1, row.Index).Value)) & "'", "", "", 0, False)
                            DataDelete("Stock_I", " Where I_UUID = '" & Sql_Text(Convert.ToString(DG.Item(0, row.Index).Value)) & "'", DG.Item(1, row.Index).Value, "", 0, False)
                            DG.Rows.RemoveAt(row.Index)
                        End If
                        Close_History()
                    Else
                        MsgBox(LMessage(67), MsgBoxStyle.Exclamation, STitle)
                    End If
                    Application.DoEvents()
                End If
            Next
            Me.Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' Recomputes the count and sums with the stored SWhere and TSFilter without reloading
            ' the grid. The sums query hits the database again, so the deleted rows drop out of
            ' both totals.
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000"
                TQty.Text = TAccounts03(45) & " : " & DG.Rows.Count
                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Maden.Text = TAccounts03(46) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TAccounts03(47) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TAccounts03(46) & " : 0"
                    Daen.Text = TAccounts03(47) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TAccounts03(45) & " : 0"
                Maden.Text = TAccounts03(46) & " : 0"
                Daen.Text = TAccounts03(47) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also handles double-click on the grid. New_Edit(4) passes whether editing is allowed, and
    ''' T_UUID passes the current row's UUID. Only ShowDialog waits for the editor to close before
    ''' Is_Save(4) is checked; Show returns at once.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Fac2 As New FrmANA02
        tCodeR = Users_CCustomer
        DG.Focus()
        New_Edit(4) = P04.Enabled
        Is_Save(4) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            Fac2.Show(Me)
        Else
            Fac2.ShowDialog(Me)
        End If
        If Is_Save(4) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the editor for a new record: T_UUID is empty and New_Edit(4) is True. tCodeR defaults
    ''' to Users_CCustomer but takes the current row's CodeR when a row exists.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Fac2 As New FrmANA02
        tCodeR = Users_CCustomer
        T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus()
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Sql_Text(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value)) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            End If
            DS.Clear()
        End If
        Is_Save(4) = False
        New_Edit(4) = True
        If Users_Check(10) Then
            Fac2.Show(Me)
        Else
            Fac2.ShowDialog(Me)
        End If
        If Is_Save(4) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' The printout's footer repeats the current count and sums as shown in the strip.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* " & TAccounts03(39) & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ''' <summary>
    ''' Clears the cap so the next load returns every matching row.
    ''' </summary>
    Private Sub P07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P07.Click
        Limit = ""
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' After the column chooser is confirmed, the field lists are rebuilt before the reload so
    ''' captions and widths match the new columns.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P08.Click
        T_NumRec = 2
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Reports every row matching SWhere and TSFilter, ignoring Limit. The local DS hides the
    ''' form's DS field.
    ''' </summary>
    Private Sub P10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P10.Click
        Dim DS As New DataSet
        Read_To_DataSet("SELECT * FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", DS)
        ClassReportA.Print_Crystal(DS, 2, True)
        DS.Clear()
    End Sub
    Private Sub P11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim Fac2 As New FrmAAA11
            DG.Focus()
            tCode = DG.Item(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Fac2.Show(Me)
            Else
                Fac2.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Joins the non-empty column-21 values of the selected rows with commas, e.g. "a", "" and "b"
    ''' give "a,b". NumbersTo gets the split array and the WhatsAppA dialog gets the joined text.
    ''' </summary>
    Private Sub P12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles P12.Click
        On Error Resume Next
        Dim Str As String = ""
        For Each row As DataGridViewRow In DG.SelectedRows
            If DG.Item(21, row.Index).Value <> "" And Str = "" Then
                Str = DG.Item(21, row.Index).Value
            ElseIf DG.Item(21, row.Index).Value <> "" And Str <> "" Then
                Str &= "," & DG.Item(21, row.Index).Value
            End If
        Next
        NumbersTo = Str.Split(",")
        Dim ObjWhatsAppA = New WhatsAppA
        ObjWhatsAppA.Numbers.Text = Str
        ObjWhatsAppA.FileName.Text = ""
        ObjWhatsAppA.Body.Text = ""
        ObjWhatsAppA.ShowDialog()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any search field reruns the search.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, KindR.KeyDown, NameKhE.KeyDown, Kind.KeyDown, NameKh.KeyDown, Phones.KeyDown, Address.KeyDown, Addr4.KeyDown, Addr6.KeyDown, Identity.KeyDown, RMoney.KeyDown, SName.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Combo changes refresh only after loading, when Is_SP is True.
    ''' </summary>
    Private Sub KindR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NameKh.SelectedIndexChanged, KindR.SelectedIndexChanged, Kind.SelectedIndexChanged, RMoney.SelectedIndexChanged, Addr4.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the editor like P04 but with tCodeR emptied; SuppressKeyPress keeps the grid from
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim Fac2 As New FrmANA02
            Is_Save(4) = False
            tCodeR = ""
            New_Edit(4) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                Fac2.Show(Me)
            Else
                Fac2.ShowDialog(Me)
            End If
            If Is_Save(4) Then Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' A click on a data cell toggles the mark between "X" and empty, both in [SSelect] for that
    ''' UUID and in the last grid column. Header and blank-area clicks are ignored, and CheckBox3
    ''' filters on this mark.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = '" & "X" & "'", " Where UUID = '" & Sql_Text(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value)) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & Sql_Text(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value)) & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
