' Lists ACC_B accounts joined to their Employee rows in DG and lets the user filter, edit, add,
' delete, print, export and mark them. Me_Load fills the filter boxes while Is_SP is False and
' then sets it True, so the change handlers start reloading only after that. Every reload goes
' through Flex_Ref, which rebuilds SWhere with Reading_Record, reads rows into DT and recomputes
' the count and two balance totals. The column layout is kept in five parallel lists filled by
' Get_Fields. SWhere and TSFilter are reused later by the print and report actions.
Imports System.Windows.Forms

Public Class FrmEAE1
    ''' <summary>
    ''' Scratch DataSet shared by the totals query, the delete check and the report query; each user
    ''' clears it after reading so the next query starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the rows bound to DG; Flex_Ref reloads it and FormClosing clears it.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for reloads: while False, Flex_Ref exits at once and the selection handlers do nothing,
    ''' so filling the combo boxes in Me_Load fires no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists are read by position together: entry i of each describes the same column,
    ''' and entry 0 is the hidden ACC_B.UUID column that Get_Fields adds.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra SQL condition text from FrmFilterE, appended after SWhere in every query; it is empty
    ''' until P02 sets it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause last built by Reading_Record; P03 and P10 reuse it without rebuilding it.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Spliced into the main SELECT after ACC_B.UUID as its column list.
    ''' </summary>
    Dim STable As String

    ''' <summary>
    ''' Doubles single quotes so user text stays inside a quoted SQL literal, e.g. it's becomes
    ''' it''s.
    ''' </summary>
    Private Function Sql_Str(ByVal S As String) As String
        Return Replace(S, "'", "''")
    End Function
    ''' <summary>
    ''' Sets the caption, labels, tooltips and command texts from the TEmployees01 and LCommand
    ''' lookup arrays.
    ''' </summary>
    Private Sub C_Labels()
        '============================
        Call SetDoubleBuffered(DG)
        Text = TEmployees01(51) & " ..."
        Label1.Text = TEmployees01(3) & " : "
        Label2.Text = TEmployees01(4) & " : "
        Label8.Text = TEmployees01(21) & " : "
        Label16.Text = TEmployees01(6) & " : "
        Label7.Text = TEmployees01(9) & " : "
        Label28.Text = TEmployees01(52) & " : "
        Label4.Text = TEmployees01(7) & " : "
        CheckBox3.Text = TEmployees01(56)
        CheckBox2.Text = TEmployees01(57)
        Option1.Text = TEmployees01(53)
        Option2.Text = TEmployees01(54)
        Option3.Text = TEmployees01(55)
        TQty.ToolTipText = TEmployees01(58)
        Maden.ToolTipText = TEmployees01(59)
        Daen.ToolTipText = TEmployees01(60)
        '===========================
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P02.Text = LCommand(11)

        P03.Text = LCommand(4)
        P04.Text = LCommand(15)
        P05.Text = LCommand(2)

        P06.Text = LCommand(16)
        P07.Text = LCommand(23)
        P08.Text = LCommand(21)
        P09.Text = LCommand(19)
        P10.Text = LCommand(17)
        P11.Text = LCommand(46)
        '=====================================
        P01.ToolTipText = LCommand(1)
        P02.ToolTipText = LCommand(12)

        P03.ToolTipText = LCommand(4)
        P04.ToolTipText = LCommand(15)
        P05.ToolTipText = LCommand(2)

        P06.ToolTipText = LCommand(16)
        P07.ToolTipText = LCommand(23)
        P08.ToolTipText = LCommand(22)
        P09.ToolTipText = LCommand(20)
        P10.ToolTipText = LCommand(18)
        P11.ToolTipText = LCommand(47)
        '====================================================
    End Sub
    ''' <summary>
    ''' Overwrites S1 with the full WHERE clause built from the filter controls. With On Error
    ''' Resume Next, a failing step is skipped and S1 keeps what was built so far.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        '====================
        S1 = " Where ACC_B.Code Like '%" & Sql_Str(SCode.Text) & "%' And (ACC_B.Name Like '%" & Sql_Str(SName.Text) & "%' Or Employee.NameE Like '%" & Sql_Str(SName.Text) & "%') And Employee.JobType Like '%" & Sql_Str(JobType.Text) & "%' And ACC_B.Phone1 Like '%" & Sql_Str(Phone1.Text) & "%' And ACC_B.Allow = 1 And Employee.Mos = 0"
        ' The Addr6 match is exact and is applied only when a value is chosen.
        If Addr6.Text <> "" Then S1 = S1 & " And ACC_B.Addr6 = '" & Sql_Str(Addr6.Text) & "'"
        '===================================================================================
        If Filter_Parts(1) = "" And Not Users_EmpChk(10) Then
            S1 = S1 & " And (ACC_B.Addr6 = '" & Replace(Users_PartName, "'", "''") & "' Or ACC_B.Addr6 = '')"
        Else
            If Not Users_EmpChk(10) Then
                S1 = S1 & Filter_Parts(1)
            End If
        End If
        '============================================================
        If Option2.Checked = True Then S1 = S1 & " And ACC_B.KindR <> ''"
        If Option3.Checked = True Then S1 = S1 & " And ACC_B.KindR = ''"
        ' Index 0 means all. Otherwise the stored value is one less than the index, e.g. index 2
        ' filters Mos = 1.
        If Mos.SelectedIndex > 0 Then S1 = S1 & " And ACC_B.Mos = " & Mos.SelectedIndex - 1
        ' SP index 1 filters False and index 2 filters True. DatabaseType 1 takes a bare boolean
        ' and the other types take a quoted string.
        If SP.SelectedIndex = 1 And Not DatabaseType = 1 Then S1 = S1 & " And ACC_B.SP = 'False'"
        If SP.SelectedIndex = 1 And DatabaseType = 1 Then S1 = S1 & " And ACC_B.SP = False"
        If SP.SelectedIndex = 2 And Not DatabaseType = 1 Then S1 = S1 & " And ACC_B.SP = 'True'"
        If SP.SelectedIndex = 2 And DatabaseType = 1 Then S1 = S1 & " And ACC_B.SP = True"
        If CheckBox2.Checked = True Then S1 = S1 & " And ACC_B.Rased <> 0"
        If CheckBox3.Checked = True Then S1 = S1 & " And ACC_B.SSelect = 'X'"
        If Is_SP = False Then S1 = S1 & " And ACC_B.Number = 0"
        ' For database types other than 1, the finished clause is also passed through Replace_Sql.
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the parallel column lists. Serial_List starts with "0" and the others start with
    ''' the UUID column at width 0, before Read_Records appends the layout stored under 142.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        '=====================================
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '===============================================
        Field_List.Items.Add("ACC_B.UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        '================================
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 142)
        ' Without right 6, the balance columns get width 0; this matches Flex_Ref hiding the Maden
        ' and Daen totals for the same right.
        If Not Users_EmpChk(6) Then
            For I = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "ACC_B.Maden" Or Field_List.Items(I) = "ACC_B.Daen" Or Field_List.Items(I) = "ACC_B.Rased" Or Field_List.Items(I) = "ACC_B.Frased" Or Field_List.Items(I) = "ACC_B.SrasedE" Then Width_List.Items(I) = 0
            Next
        End If
    End Sub
    ''' <summary>
    ''' C_Labels reads TEmployees01, so Read_TEmployees(1) is called first. The form is then placed
    ''' 20 px inside FrmMain's toolbar width and height.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        '======================================
        Call Read_TEmployees(1)
        Call C_Labels()
        Call Get_Fields()
        '==========================
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The three status items share SubTotal's width in equal thirds.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' P05 depends only on right 3. The row-based commands are enabled by their rights only when DG
    ''' has rows, and forced off otherwise.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        '=====================
        P05.Enabled = Users_EmpChk(3)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(4)
            P04.Enabled = Users_EmpChk(2)
            P06.Enabled = Users_EmpChk(5)
            P09.Enabled = Users_EmpChk(5)
            P10.Enabled = Users_EmpChk(5)
            P11.Enabled = Users_EmpChk(11)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        '==================================
        P08.Enabled = Users_CheckL(0)
        ' Copying from DG to the clipboard is allowed only when P06 is enabled.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Full reload. It unbinds DG, rebuilds SWhere, reads the rows into DT, refreshes the button
    ''' states and column captions, and then recomputes the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        '===============================================================================
        Call Reading_Record(SWhere)
        Call Read_To_DataTable("SELECT ACC_B.UUID, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", DT)
        ' Stores a UUID-only form of the same query in GSearch(22), with the same filter and order
        ' as the rows shown.
        GSearch(22) = "SELECT ACC_B.UUID FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code"
        If Not DatabaseType = 1 Then GSearch(22) = Replace_Sql(GSearch(22))
        DG.DataSource = DT
        '========================
        Call S_Enabled()
        Call Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '================================================================================

        If DG.RowCount > 0 Then
            TQty.Text = TEmployees01(58) & " : " & DG.Rows.Count
            If DatabaseType = 1 Then
                ' SMaden sums Rased where SRasedE equals BalanceType2(2), and SDaen sums Rased
                ' where it equals BalanceType2(3). Rows with NoName set are left out. For example,
                ' Rased 100 and 50 of the first kind plus 30 of the second give SMaden 150 and
                ' SDaen 30. DatabaseType 1 uses IIf; other types use CASE.
                Read_To_DataSet("Select Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(2) & "', ACC_B.Rased, 0)) AS SMaden, Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(3) & "', ACC_B.Rased, 0)) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = False", "ACC_B", DS)
            Else
                Read_To_DataSet("Select Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(2) & "' THEN ACC_B.Rased ELSE 0 END) AS SMaden, Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(3) & "' THEN ACC_B.Rased ELSE 0 END) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' Val reads the ToString of the sum, so a null sum becomes 0. The value is rounded
                ' to Users_Digits and then formatted with Users_Format.
                Maden.Text = TEmployees01(59) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TEmployees01(60) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TEmployees01(59) & " : " & "0"
                Daen.Text = TEmployees01(60) & " : " & "0"
            End If
            DS.Clear()
        Else
            TQty.Text = TEmployees01(58) & " : " & "0"
            Maden.Text = TEmployees01(59) & " : " & "0"
            Daen.Text = TEmployees01(60) & " : " & "0"
        End If

        ' The totals stay visible only for users with right 6, the same right that keeps the
        ' balance columns visible in Get_Fields.
        If Not Users_EmpChk(6) Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If

        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Resets the plain and alternating row colours on every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Esc closes the form and F5 reloads it.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, E As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters here. Is_SP stays False while every ACC_B mark is cleared and the filter lists
    ''' are filled, then is set True for a single initial load.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False
        TSFilter = ""
        Call Auto_Size()
        ' An empty condition is passed, so the SSelect marks are reset before any rows are shown.
        Call UpDateData("ACC_B", "[SSelect] = ''", "")
        Call Read_PartName(Addr6, "ACC_B", "Addr6")
        Call Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 0")
        Call Read_EmployeeStatus(SP)
        Call Read_SalaryType(Mos)
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, E As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' T_NumRec 142 tells FrmFilterE which layout to use. PassGo and SFilter are read after the
    ''' dialog closes, and the list is reloaded only when PassGo is set.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 142
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected rows. Check_Sync(True) returning True stops everything before any
    ''' prompt.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        '====================================
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            '===============================
            Dim HRow As DataGridViewRow
            For Each HRow In DG.SelectedRows
                PassGo = True
                ' Column 27 is checked with Check_For_PartName; a row that fails is reported and
                ' skipped.
                If Not Check_For_PartName(DG(27, HRow.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    '====================================
                    If PassGo Then
                        ' An account whose code has any ACC_E row is kept and reported with
                        ' LMessage(113).
                        Read_To_DataSet("SELECT [E_UUID] FROM ACC_E Where [CCode] = '" & Sql_Str(DG(1, HRow.Index).Value & "") & "'", "ACC_E", DS)
                        If DS.Tables("ACC_E").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                    End If
                    If PassGo Then
                        ' Last_UUID_History is set before History_Check, and Close_History runs
                        ' after the deletes. Then the ACC_B, Employee, Emp_A and Stock_I rows for
                        ' the UUID or code are removed, and the row is dropped from DG without a
                        ' reload.
                        Last_UUID_History = DG(0, HRow.Index).Value
                        Call History_Check(148, DG(1, HRow.Index).Value, "", DG(2, HRow.Index).Value)
                        Call DataDelete("ACC_B", " Where [UUID] = '" & DG(0, HRow.Index).Value & "'", DG(1, HRow.Index).Value, "", 0, False)
                        Call DataDelete("Employee", " Where [UUID] = '" & DG(0, HRow.Index).Value & "'", DG(1, HRow.Index).Value, "", 0, False)
                        Call DataDelete("Emp_A", " Where [CCode] = '" & Sql_Str(DG(1, HRow.Index).Value & "") & "'", "", "", 0, False)
                        Call DataDelete("Stock_I", " Where I_UUID = '" & DG(0, HRow.Index).Value & "'", DG(1, HRow.Index).Value, "", 0, False)
                        '=======================================================
                        DG.Rows.RemoveAt(HRow.Index)
                        Call Close_History()
                    Else
                        Call MsgBox(LMessage(113), vbExclamation, STitle)
                    End If
                    Application.DoEvents()
                End If
            Next
            Cursor = Cursors.Default
            Call S_Enabled()
            '==============================
            Call Close_Net()
            '==================================================
            If DG.RowCount > 0 Then
                TQty.Text = TEmployees01(58) & " : " & DG.Rows.Count
                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(2) & "', ACC_B.Rased, 0)) AS SMaden, Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(3) & "', ACC_B.Rased, 0)) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = False", "ACC_B", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(2) & "' THEN ACC_B.Rased ELSE 0 END) AS SMaden, Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(3) & "' THEN ACC_B.Rased ELSE 0 END) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = 'False'", "ACC_B", DS)
                End If

                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    Maden.Text = TEmployees01(59) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TEmployees01(60) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TEmployees01(59) & " : " & "0"
                    Daen.Text = TEmployees01(60) & " : " & "0"
                End If
                DS.Clear()
            Else
                TQty.Text = TEmployees01(58) & " : " & "0"
                Maden.Text = TEmployees01(59) & " : " & "0"
                Daen.Text = TEmployees01(60) & " : " & "0"
            End If
            '=============================================================================
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a double-click. The edit form gets the current row's UUID from column 0 and
    ''' opens writable only if P04 is enabled.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim ObjForm As New FrmENE1
        '========================================
        New_Edit(23) = P04.Enabled
        DG.Focus()
        Is_Save(23) = False
        '=============================
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Users_Check(10) opens the form modelessly. Show returns at once, so Is_Save(23) is read
        ' right away in that case; with ShowDialog it is read after the form closes.
        If Users_Check(10) Then
            ObjForm.Show(Me)
        Else
            ObjForm.ShowDialog(Me)
        End If
        If Is_Save(23) Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' An empty T_UUID with New_Edit(23) True opens FrmENE1 for a new record. The list is reloaded
    ''' only when Is_Save(23) comes back True.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim ObjForm As New FrmENE1
        '========================
        Is_Save(23) = False
        T_UUID = ""
        New_Edit(23) = True
        If Users_Check(10) Then
            ObjForm.Show(Me)
        Else
            ObjForm.ShowDialog(Me)
        End If
        If Is_Save(23) Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are set before printing; the footer copies the current count and
        ' totals text.
        Header = "* " & TEmployees01(51) & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' After FrmFixedE succeeds, the column lists are rebuilt before reloading so the new layout is
    ''' used.
    ''' </summary>
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 142
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Call Get_Fields()
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = True
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The Employee columns aliased E_Code and E_Nationality keep them apart from the ACC_B
        ' columns of the same name that SELECT * returns from the join. The rows are read into the
        ' shared DS, passed to report 391 and then cleared.
        Call Read_To_DataSet("SELECT *, Employee.Code AS E_Code, Employee.Nationality AS E_Nationality FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", "Employees", DS)
        Call ClassReportE.Print_Crystal(DS, 391, True)
        DS.Clear()
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If Not DG.RowCount > 0 Then Exit Sub
        Dim ObjForm As New FrmEAE2
        '===============================
        DG.Focus()
        ' tCode takes the code from column 1 of the current row before FrmEAE2 opens.
        tCode = DG(1, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            ObjForm.Show(Me)
        Else
            ObjForm.ShowDialog(Me)
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, JobType.KeyDown, Phone1.KeyDown, Addr6.KeyDown, SP.KeyDown, Mos.KeyDown
        ' Enter in any filter box reloads; typing alone does not.
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' These handlers reload on every selection or option change once Is_SP is True.
    ''' </summary>
    Private Sub JobType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles JobType.SelectedIndexChanged, SP.SelectedIndexChanged, Mos.SelectedIndexChanged, Addr6.SelectedIndexChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, Option1.CheckedChanged, Option2.CheckedChanged, Option3.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from handling Enter itself. The current row's
            ' UUID is then read and the edit form opened the same way as P04.
            e.SuppressKeyPress = True
            Dim ObjForm As New FrmENE1
            '===========================================================
            New_Edit(23) = P04.Enabled
            Is_Save(23) = False
            '=======================================
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                ObjForm.Show(Me)
            Else
                ObjForm.ShowDialog(Me)
            End If
            If Is_Save(23) Then
                Call Flex_Ref()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Toggles the mark on the current row. The last grid column is flipped between "" and "X"
    ''' together with ACC_B.SSelect, which CheckBox3 filters on and Me_Load resets.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        '================================================================
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Call UpDateData("ACC_B", "[SSelect] = 'X'", " Where UUID = '" & DG(0, DG.CurrentRow.Index).Value & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call UpDateData("ACC_B", "[SSelect] = ''", " Where UUID = '" & DG(0, DG.CurrentRow.Index).Value & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
