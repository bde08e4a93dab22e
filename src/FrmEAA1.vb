''' <summary>
''' Lists rows of ACC_B joined to Employee in DG, filtered by the search controls and an optional
''' extra filter, and shows a row count plus two balance totals. Me_Load builds captions and the
''' column layout through Auto_Size, fills the combo boxes while Is_SP is False, then sets Is_SP and
''' calls Flex_Ref. Flex_Ref stores the WHERE text in SWhere; the totals in P03_Click and the report
''' in P10_Click reuse SWhere and TSFilter from that last refresh. The add and edit buttons exchange
''' T_UUID, New_Edit(23) and Is_Save(23) with FrmENA1, and a save there triggers a reload here.
''' </summary>
Public Class FrmEAA1
    ''' <summary>
    ''' Reused for short queries (totals, the ACC_E check, the report) and cleared after each one,
    ''' so only the table schemas stay between calls.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Holds the rows bound to DG; Flex_Ref refills it and FormClosing empties it.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Stays False while the form loads, so change events raised by filling the combo boxes do not
    ''' query; Flex_Ref also exits at once while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' These five lists run in parallel, indexed by column position; Get_Fields puts the hidden
    ''' UUID column at index 0 with width 0.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' TSFilter is SQL from FrmFilterA appended after SWhere; STable is placed after ACC_B.UUID in
    ''' Flex_Ref's SELECT list and is passed to Read_Records with the lists.
    ''' </summary>
    Dim TSFilter, SWhere, STable As String
    '---------------------------------------------------------
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        ' Every caption comes from a fixed index into TEmployees01 or LCommand, so these indexes
        ' must match those arrays' entries.
        Text = TEmployees01(51) & " ..."
        '
        Label1.Text = TEmployees01(3) & " : " : Label2.Text = TEmployees01(4) & " : "
        Label8.Text = TEmployees01(21) & " : " : Label16.Text = TEmployees01(6) & " : "
        Label7.Text = TEmployees01(9) & " : " : Label28.Text = TEmployees01(52) & " : "
        '
        Label4.Text = TEmployees01(7) & " : "
        '
        CheckBox3.Text = TEmployees01(56) : CheckBox2.Text = TEmployees01(57)
        Option1.Text = TEmployees01(53) : Option2.Text = TEmployees01(54)
        Option3.Text = TEmployees01(55)
        '
        TQty.ToolTipText = TEmployees01(58)
        Maden.ToolTipText = TEmployees01(59) : Daen.ToolTipText = TEmployees01(60)
        '
        GroupBox1.Text = " " & LCommand(24) & " "
        '
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        ' P02 and P08 through P11 use a different entry for the tooltip than for the text; the
        ' other buttons reuse one entry for both.
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(46) : P11.ToolTipText = LCommand(47)
    End Sub
    '------------------------------------------------------------------------------------
    Private Sub Reading_Record(ByRef S1 As String)
        ' With Resume Next, a failing step leaves S1 with whatever was appended so far, and the
        ' method continues.
        On Error Resume Next
        ' Each text box is wrapped in '%…%', so an empty box becomes LIKE '%%' and matches
        ' everything; quotes are doubled. The name box matches either ACC_B.Name or
        ' Employee.NameE.
        S1 = " Where ACC_B.Code Like '%" & Replace(SCode.Text, "'", "''") & "%' And (ACC_B.Name Like '%" & Replace(SName.Text, "'", "''") & "%' Or Employee.NameE Like '%" & Replace(SName.Text, "'", "''") & "%') And Employee.JobType Like '%" & Replace(JobType.Text, "'", "''") & "%' And ACC_B.Phone1 Like '%" & Replace(Phone1.Text, "'", "''") & "%' And ACC_B.Allow = 1 And Employee.Mos = 0"
        '
        If Addr6.Text <> "" Then S1 &= " And ACC_B.Addr6 = '" & Replace(Addr6.Text, "'", "''") & "'"
        ' The part restriction applies only when Users_EmpChk(10) is False. With no
        ' Filter_Parts(1), rows must belong to Users_PartName or have a blank Addr6; otherwise
        ' Filter_Parts(1) is appended as given.
        If Filter_Parts(1) = "" And Users_EmpChk(10) = False Then
            S1 &= " And (ACC_B.Addr6 = '" & Replace(Users_PartName, "'", "''") & "' Or ACC_B.Addr6 = '')"
        ElseIf Users_EmpChk(10) = False Then
            S1 &= Filter_Parts(1)
        End If
        '
        If Option2.Checked = True Then S1 &= " And ACC_B.KindR <> ''"
        If Option3.Checked = True Then S1 &= " And ACC_B.KindR = ''"
        '
        If Mos.SelectedIndex > 0 Then S1 &= " And ACC_B.Mos = " & Mos.SelectedIndex - 1
        '
        If SP.SelectedIndex = 1 And DatabaseType <> 1 Then S1 &= " And ACC_B.SP = 'False'"
        If SP.SelectedIndex = 1 And DatabaseType = 1 Then S1 &= " And ACC_B.SP = False"
        '
        If SP.SelectedIndex = 2 And DatabaseType <> 1 Then S1 &= " And ACC_B.SP = 'True'"
        If SP.SelectedIndex = 2 And DatabaseType = 1 Then S1 &= " And ACC_B.SP = True"
        '
        If CheckBox2.Checked = True Then S1 &= " And ACC_B.Rased <> 0"
        If CheckBox3.Checked = True Then S1 &= " And ACC_B.SSelect = 'X'"
        '
        If Is_SP = False Then S1 &= " And ACC_B.Number = 0"
        '
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' Every list is reset and seeded with ACC_B.UUID (serial 0, width 0, empty captions)
        ' before Read_Records appends the configured columns. DG column 0 is therefore always the
        ' UUID that the delete, edit and click handlers read.
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '
        Field_List.Items.Add("ACC_B.UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 42)
        '
        If Users_EmpChk(6) = False Then
            For I As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "ACC_B.Maden" Or Field_List.Items(I) = "ACC_B.Daen" Or Field_List.Items(I) = "ACC_B.Rased" Or Field_List.Items(I) = "ACC_B.Frased" Or Field_List.Items(I) = "ACC_B.Srased" Then Width_List.Items(I) = 0
            Next
        End If
    End Sub
    Private Sub Auto_Size()
        On Error Resume Next
        ' Runs before C_Labels, which reads TEmployees01.
        Read_TEmployees(1)
        '
        C_Labels()
        '
        Get_Fields()
        '
        Top = 20 : Left = 20
        ' The window sits 20 px in from FrmMain's corner and is 40 px narrower than its toolbar
        ' and 40 px shorter than FrmMain.
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The three labels share SubTotal evenly; a width of 900 gives 300 each.
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
        ' Row-dependent buttons follow the permission flags only while DG has rows and are
        ' disabled otherwise.
        P05.Enabled = Users_EmpChk(3)
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(4)
            P04.Enabled = Users_EmpChk(2)
            '
            P06.Enabled = Users_EmpChk(5) : P09.Enabled = Users_EmpChk(5) : P10.Enabled = Users_EmpChk(5) : P11.Enabled = Users_EmpChk(11)
        Else
            P03.Enabled = False : P04.Enabled = False
            P06.Enabled = False : P08.Enabled = False : P09.Enabled = False : P10.Enabled = False : P11.Enabled = False
        End If
        ' Set after the branch, so P08 follows Users_CheckL(0) even on an empty list, overriding
        ' the False set above.
        P08.Enabled = Users_CheckL(0)
        '
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    '----------------------------------------------------------- Reads From Database
    Private Sub Flex_Ref()
        On Error Resume Next
        '
        If Is_SP = False Then Exit Sub
        '
        DG.DataBindings.Clear() : DG.DataMember = ""
        DG.ClearSelection() : DG.DataSource = Nothing : Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        '
        Read_To_DataTable("SELECT ACC_B.UUID, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", DT)
        '
        GSearch(22) = "SELECT ACC_B.UUID FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code"
        If DatabaseType <> 1 Then GSearch(22) = Replace_Sql(GSearch(22))
        '
        DG.DataSource = DT
        S_Enabled()
        '
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        '
        If DG.RowCount > 0 Then
            TQty.Text = TEmployees01(58) & " : " & DG.Rows.Count
            '--------------------------------- Total
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(2) & "', ACC_B.Rased, 0)) AS SMaden, Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(3) & "', ACC_B.Rased, 0)) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = False", "ACC_B", DS)
            Else
                Read_To_DataSet("Select Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(2) & "' THEN ACC_B.Rased ELSE 0 END) AS SMaden, Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(3) & "' THEN ACC_B.Rased ELSE 0 END) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = 'False'", "ACC_B", DS)
            End If
            '
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                ' A null sum turns into an empty string, which Val reads as 0; the result is
                ' rounded to Users_Digits and then formatted.
                Maden.Text = TEmployees01(59) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TEmployees01(60) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TEmployees01(59) & " : 0" : Daen.Text = TEmployees01(60) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TEmployees01(58) & " : 0"
            Maden.Text = TEmployees01(59) & " : 0"
            Daen.Text = TEmployees01(60) & " : 0"
        End If
        '
        If Users_EmpChk(6) = False Then
            Maden.Visible = False : Daen.Visible = False
        Else
            Maden.Visible = True : Daen.Visible = True
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets grid-wide colors on every formatting call, which gives alternating green and white
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            ' F5 reloads with the current filters and TSFilter.
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '
        Is_SP = False : TSFilter = ""
        '
        Auto_Size()
        '
        UpDateData("ACC_B", "[SSelect] = ''", "")
        '
        Read_PartName(Addr6, "ACC_B", "Addr6")
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 0")
        '
        Read_EmployeeStatus(SP)
        Read_SalaryType(Mos)
        '
        Is_SP = True : Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec 42 matches the number Get_Fields passes to Read_Records; on PassGo, TSFilter is
        ' replaced rather than added to.
        T_NumRec = 42 : FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter : Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        '
        If Check_Sync(True) Then Exit Sub
        '
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            ' 6 is the MsgBoxResult.Yes value, so without Users_Check(1) the prompt is skipped and
            ' the delete proceeds.
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            ' One Open_Net covers every delete in the loop, and Close_Net follows it.
            Cursor = Cursors.WaitCursor : Open_Net()
            For Each Row As DataGridViewRow In DG.SelectedRows
                PassGo = True
                ' Column 27 feeds the part check; rows that fail are skipped with a message.
                If Check_For_PartName(DG(27, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    '
                    If PassGo Then
                        '----------------------------------------------------------------------------- ACC_E
                        Read_To_DataSet("SELECT [E_UUID] FROM ACC_E Where [CCode] = '" & Replace(Convert.ToString(DG(1, Row.Index).Value), "'", "''") & "'", "ACC_E", DS)
                        ' Any ACC_E row whose CCode equals this row's code (column 1) blocks the
                        ' delete.
                        If DS.Tables("ACC_E").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                    End If
                    '
                    If PassGo = True Then
                        ' ACC_B, Employee and Stock_I rows are removed by UUID (column 0), and
                        ' Emp_A rows by code. Column 2 is passed to History_Check with the code.
                        Last_UUID_History = DG(0, Row.Index).Value
                        '
                        History_Check(148, DG(1, Row.Index).Value, "", DG(2, Row.Index).Value)
                        '
                        DataDelete("ACC_B", " Where [UUID] = '" & Replace(Convert.ToString(DG(0, Row.Index).Value), "'", "''") & "'", DG(1, Row.Index).Value, "", 0, False)
                        '
                        DataDelete("Employee", " Where [UUID] = '" & Replace(Convert.ToString(DG(0, Row.Index).Value), "'", "''") & "'", DG(1, Row.Index).Value, "", 0, False)
                        '
                        DataDelete("Emp_A", " Where [CCode] = '" & Replace(Convert.ToString(DG(1, Row.Index).Value), "'", "''") & "'", "", "", 0, False)
                        '
                        DataDelete("Stock_I", " Where I_UUID = '" & Replace(Convert.ToString(DG(0, Row.Index).Value), "'", "''") & "'", DG(1, Row.Index).Value, "", 0, False)
                        '
                        DG.Rows.RemoveAt(Row.Index)
                        Close_History()
                    Else
                        MsgBox(LMessage(113), MsgBoxStyle.Exclamation, STitle)
                    End If
                    ' Lets the UI repaint between rows of a long selection.
                    Application.DoEvents()
                End If
            Next
            Cursor = Cursors.Default : S_Enabled()
            '---------------------------------------------------------------------------
            Close_Net()
            '
            If DG.RowCount > 0 Then
                TQty.Text = TEmployees01(58) & " : " & DG.Rows.Count
                '--------------------------------- Total
                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(2) & "', ACC_B.Rased, 0)) AS SMaden, Sum(IIf (ACC_B.SRasedE = '" & BalanceType2(3) & "', ACC_B.Rased, 0)) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = False", "ACC_B", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(2) & "' THEN ACC_B.Rased ELSE 0 END) AS SMaden, Sum(CASE ACC_B.SRasedE WHEN '" & BalanceType2(3) & "' THEN ACC_B.Rased ELSE 0 END) AS SDaen From ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " And ACC_B.NoName = 'False'", "ACC_B", DS)
                End If
                '
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    Maden.Text = TEmployees01(59) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TEmployees01(60) & " : " & Format(Math.Round(Val(DS.Tables("ACC_B").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TEmployees01(59) & " : 0" : Daen.Text = TEmployees01(60) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TEmployees01(58) & " : 0"
                Maden.Text = TEmployees01(59) & " : 0"
                Daen.Text = TEmployees01(60) & " : 0"
            End If
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        '
        If DG.RowCount = 0 Then Exit Sub
        '
        Dim F03 As New FrmENA1
        ' Tells FrmENA1 whether editing is allowed; a double-click on DG runs this same handler.
        New_Edit(23) = P04.Enabled
        '
        DG.Focus()
        Is_Save(23) = False : T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Show returns at once, so the Is_Save(23) check below sees the False set here; only the
        ' modal path can trigger a reload.
        If Users_Check(10) = True Then
            F03.Show(Me)
        Else
            F03.ShowDialog(Me)
        End If
        If Is_Save(23) = True Then Flex_Ref()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F03 As New FrmENA1
        '
        Is_Save(23) = False : T_UUID = "" : New_Edit(23) = True
        If Users_Check(10) = True Then
            F03.Show(Me)
        Else
            F03.ShowDialog(Me)
        End If
        If Is_Save(23) = True Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and footer reuse the current count and total labels.
        Header = "* " & TEmployees01(51) & " *" : Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        Flex_Ref()
    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        T_NumRec = 42 : FrmFixedA.ShowDialog(Me)
        If PassGo Then
            ' Get_Fields reloads the column lists first, so the refresh applies the new layout.
            Get_Fields() : Flex_Ref()
        End If
    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelA.DG = DG : ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' Reuses the last refresh's filter. E_Code and E_Nationality alias Employee columns whose
        ' names also appear in ACC_B; 191 selects the report passed to Print_Crystal.
        Read_To_DataSet("SELECT *, Employee.Code AS E_Code, Employee.Nationality AS E_Nationality FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & SWhere & TSFilter & " Order By ACC_B.Code", "Employees", DS)
        ClassReportA.Print_Crystal(DS, 191, True) : DS.Clear()
    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim F04 As New FrmEAA2
            ' FrmEAA2 receives the current row's code (column 1) through tCode.
            DG.Focus() : tCode = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                F04.Show(Me)
            Else
                F04.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Phone1.KeyDown, Mos.KeyDown, SP.KeyDown, JobType.KeyDown, Addr6.KeyDown
        ' Text boxes refresh only on Enter, not on every change.
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub
    Private Sub JobType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles JobType.SelectedIndexChanged, Mos.SelectedIndexChanged, SP.SelectedIndexChanged, Addr6.SelectedIndexChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, Option2.CheckedChanged, Option1.CheckedChanged, Option3.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing Enter stops DG from moving to the next row, so the row that is opened is
            ' the current one.
            e.SuppressKeyPress = True
            Dim F03 As New FrmENA1
            New_Edit(23) = P04.Enabled
            '
            Is_Save(23) = False : T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                F03.Show(Me)
            Else
                F03.ShowDialog(Me)
            End If
            If Is_Save(23) = True Then Flex_Ref()
        End If
    End Sub
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' The last column is treated as the SSelect value; each click toggles it between "" and
        ' "X" in ACC_B and in the cell, which CheckBox3's filter then reads.
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_B", "[SSelect] = 'X'", " Where UUID = '" & Replace(Convert.ToString(DG(0, DG.CurrentRow.Index).Value), "'", "''") & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_B", "[SSelect] = ''", " Where UUID = '" & Replace(Convert.ToString(DG(0, DG.CurrentRow.Index).Value), "'", "''") & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
