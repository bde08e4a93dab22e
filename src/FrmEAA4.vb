''' <summary>
''' Lists Emp_B entries matching the chosen date range, part, salary type, year, month, week and
''' NumCode1 filters in DG, shows a separately summed SSum total, and lets the user add, edit,
''' delete or print entries. Me_Load fills the filter lists while Is_SP is False, so their change
''' events do not refresh, and then turns Is_SP on and calls Flex_Ref. Flex_Ref has Reading_Record
''' build the WHERE clause into SWhere, which the total query and the total after deletion both
''' reuse. FrmENA4 gets its input through shared globals (T_UUID, New_Edit(26), tCode and the like)
''' and reports a save through Is_Save(26), which triggers a refresh.
''' </summary>
Public Class FrmEAA4
    ''' <summary>
    ''' WHERE clause built by the last Flex_Ref; P03_Click reuses it to recompute the total, so it
    ''' follows the filters in force at that refresh.
    ''' </summary>
    Private SWhere As String
    ''' <summary>
    ''' Scratch dataset for one-off queries (sum, per-row lookups); it is cleared after each use.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Grid source, refilled by Flex_Ref and cleared when the form closes.
    ''' </summary>
    Private DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once, so events raised while the filter lists are being
    ''' filled do not query the database.
    ''' </summary>
    Private Is_SP As Boolean = False

    ''' <summary>
    ''' Captions come from TEmployees04 and LCommand, so Read_TEmployees(4) must run first, as
    ''' Me_Load does.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TEmployees04(0) + " ..."
        Label3.Text = TEmployees04(1) + " : "
        Label4.Text = TEmployees04(2) + " : "
        Label1.Text = TEmployees04(3) + " : "
        Label6.Text = TEmployees04(4) + " : "
        Label7.Text = TEmployees04(5) + " : "
        Label16.Text = TEmployees04(6) + " : "
        Label5.Text = TEmployees04(7) + " : "
        Label2.Text = TEmployees04(8) + " : "
        TSum.ToolTipText = TEmployees04(9)

        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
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
    End Sub

    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        ' DatabaseType 1 takes #-delimited date literals; other types take quoted dates and get
        ' the finished clause rewritten by Replace_Sql at the end. Both forms always keep only
        ' rows with NumRec1 = 0.
        If DatabaseType = 1 Then
            S1 = " Where [Date] Between #" + Format(FDate.Value, R_Date) + "# And #" + Format(TDate.Value, R_Date) + "# And [NumRec1] = 0"
        Else
            S1 = " Where [Date] Between '" + Format(FDate.Value, R_Date) + "' And '" + Format(TDate.Value, R_Date) + "' And [NumRec1] = 0"
        End If
        '
        If NoInv.Text <> "" Then S1 = S1 & " And [NoInv] = '" & NoInv.Text.Replace("'", "''") & "'"
        ' Part scope applies only when Users_EmpChk(29) is False. With no Filter_Parts(10) the
        ' user sees their own part plus rows with a blank part; otherwise that prebuilt filter is
        ' appended.
        If Filter_Parts(10) = "" And Users_EmpChk(29) = False Then
            S1 = S1 & " And ([NoInv] = '" & Replace(Users_PartName, "'", "''") & "' Or [NoInv] = '')"
        Else
            If Users_EmpChk(29) = False Then S1 = S1 & Filter_Parts(10)
        End If
        ' Index 0 is the blank entry, so index i stores i-1: choosing the second salary type
        ' (index 2) gives [NumCode2] = 1. An empty box adds no condition, as with the filters
        ' below.
        If NumCode2.Text <> "" Then S1 = S1 & " And [NumCode2] = " & NumCode2.SelectedIndex - 1
        If SYear.Text <> "" Then S1 = S1 & " And [SYear] = " & SYear.Text
        If SWeek.Text <> "" Then S1 = S1 & " And [SWeek] = " & SWeek.Text
        If SMonth.Text <> "" Then S1 = S1 & " And [SMonth] = " & SMonth.Text
        If NumCode1.Text <> "" Then S1 = S1 & " And [NumCode1] = " & NumCode1.Text
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Add needs permission 33 and a chosen salary type, because P05 passes SelectedIndex-1 as the
    ''' type. Delete, edit and print also need at least one row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(33)
        '
        If DG.RowCount > 0 Then
            P03.Enabled = Users_EmpChk(34)
            P04.Enabled = Users_EmpChk(32)
            P06.Enabled = Users_EmpChk(35)
            '
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
        End If
        '
        If NumCode2.SelectedIndex < 1 Then P05.Enabled = False
        '
        If P06.Enabled = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' The grid is unbound before DT is refilled and bound again afterward. Column indexes below
    ''' follow the SELECT order: 0 UUID (hidden), 5 SSum (number format), 8 Note (fills the
    ''' remaining width).
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        '
        Call Reading_Record(SWhere)
        Read_To_DataTable("SELECT [UUID], [SYear], [SMonth], [SWeek], [NumCode1], [SSum], [Date], [NoInv], [Note] FROM Emp_B" + SWhere + " Order By [SYear], [SMonth], [SWeek], [NumCode1]", DT)
        ' A UUID-only query with the same filter and order as the grid, kept in GSearch(24).
        GSearch(24) = "SELECT [UUID] FROM [Emp_B]" & SWhere & " Order By [SYear], [SMonth], [SWeek], [NumCode1]"
        If DatabaseType <> 1 Then GSearch(24) = Replace_Sql(GSearch(24))
        DG.DataSource = DT
        '
        S_Enabled()
        '
        DG.Columns(1).HeaderText = TEmployees04(11)
        DG.Columns(2).HeaderText = TEmployees04(6)
        DG.Columns(3).HeaderText = TEmployees04(5)
        DG.Columns(4).HeaderText = TEmployees04(7)
        DG.Columns(5).HeaderText = TEmployees04(10)
        DG.Columns(6).HeaderText = TEmployees04(12)
        DG.Columns(7).HeaderText = TEmployees04(4)
        DG.Columns(8).HeaderText = TEmployees04(13)
        '
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 60
        DG.Columns(2).Width = 60
        DG.Columns(3).Width = 60
        DG.Columns(4).Width = 60
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 90
        DG.Columns(7).Width = 100
        '
        DG.Columns(5).DefaultCellStyle.Format = Users_Format
        DG.Columns(8).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '
        If DG.RowCount > 0 Then
            Read_To_DataSet("Select Sum([SSum]) AS SMaden From [Emp_B]" + SWhere, "Emp_B", DS)
            '
            If DS.Tables("Emp_B").Rows.Count > 0 Then
                TSum.Text = TEmployees04(9) + " : " + Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
            Else
                TSum.Text = TEmployees04(9) + " : 0"
            End If
            DS.Clear()
        Else
            TSum.Text = TEmployees04(9) + " : 0"
        End If
        '
        TSum.Width = SubTotal.Width / 3

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on every cell format and sets the grid-wide colors: cyan rows alternating with white.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Cyan
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_TEmployees(4)
        Call C_Labels()
        Is_SP = False
        Call Read_Text(SYear, "Emp_B", "SYear")
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Call Read_PartName(NoInv, "Emp_B", "NoInv")
        ' Each list starts with a blank item meaning "no filter". Months run 1–12, weeks 1–53 and
        ' NumCode1 1–366.
        NumCode1.Items.Add("")
        SWeek.Items.Add("")
        NumCode2.Items.Add("")
        SMonth.Items.Add("")
        For i = 1 To 12
            SMonth.Items.Add(i)
        Next
        For i = 1 To 53
            SWeek.Items.Add(i)
        Next
        For i = 1 To 366
            NumCode1.Items.Add(i)
        Next
        ' The three salary types sit at indexes 1–3 and are stored as 0–2.
        NumCode2.Items.Add(SalaryType1(1))
        NumCode2.Items.Add(SalaryType1(2))
        NumCode2.Items.Add(SalaryType1(3))
        ' Turned on only after all lists are filled, so the grid loads once, here.
        Is_SP = True
        Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' Aborts when Check_Sync reports True. A confirmation is asked only when Users_Check(1) is
        ' set; otherwise deletion goes ahead.
        On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        '
        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            '
            For Each cell As DataGridViewRow In DG.SelectedRows
                ' A row is skipped, with a message, when Check_For_Quarter flags its date or its
                ' part fails Check_For_PartName. It is also skipped silently when its Emp_B or
                ' ACC_D record is missing.
                If Check_For_Quarter(DG.Item(6, cell.Index).Value) = True Then
                    MsgBox(LMessage(235), vbExclamation, STitle)
                    Continue For
                End If
                If Check_For_PartName(DG.Item(7, cell.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                    Continue For
                End If
                T_UUID = DG.Item(0, cell.Index).Value
                Last_UUID_History = DG.Item(0, cell.Index).Value
                '
                Read_To_DataSet("SELECT * FROM Emp_B Where UUID = '" & T_UUID & "'", "Emp_B", DS)
                Read_To_DataSet("SELECT * FROM ACC_D Where UUID = '" & T_UUID & "'", "ACC_D", DS)
                If DS.Tables("Emp_B").Rows.Count = 0 Or DS.Tables("ACC_D").Rows.Count = 0 Then
                    DS.Clear()
                    Continue For
                End If
                ' tTPay and tNoInv serve as history labels for History_Check and DataDelete.
                ' tNoInv is switched to Name3 and then Name2 for the later steps.
                tTPay = DS.Tables("Emp_B").Rows(0)("Name1").ToString
                tNoInv = DS.Tables("ACC_D").Rows(0)("NoInv").ToString
                Call History_Check(157, tTPay, tNoInv, DS.Tables("ACC_D").Rows(0)("Maden").ToString + " " + DS.Tables("ACC_D").Rows(0)("Money").ToString)
                '
                Call RemoveVouchersAccountsBalance(T_UUID, 0, "") ' Emp_B And ACCB(Emp_B)
                '
                Call DataDelete("ACC_D", " Where [UUID] = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_D", " Where NumInv = '" + T_UUID + "'", tTPay, tNoInv, 0, False)

                tNoInv = DS.Tables("Emp_B").Rows(0)("Name3").ToString
                ' Second pass: the same balance and detail deletions, keyed by the linked record
                ' in NumRec2.
                T_UUID = DS.Tables("Emp_B").Rows(0)("NumRec2").ToString

                Call RemoveVouchersAccountsBalance(T_UUID, 0, "") ' Emp_C And ACCB(Emp_C)
                '
                Call DataDelete("ACC_D", " Where [UUID] = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_D", " Where NumInv = '" + T_UUID + "'", tTPay, tNoInv, 0, False)

                ' T_UUID was overwritten by NumRec2, so the entry's own UUID is restored before
                ' its Emp_B row and the Emp_C and Stock_I rows tied to it are deleted.
                T_UUID = DS.Tables("Emp_B").Rows(0)("UUID").ToString
                tNoInv = DS.Tables("Emp_B").Rows(0)("Name2").ToString
                Call DataDelete("Emp_B", " Where [UUID] = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Emp_C", " Where C_UUID = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_I", " Where I_UUID = '" + T_UUID + "'", tTPay, tNoInv, 0, False)
                '
                Application.DoEvents()
                '
                DG.Rows.RemoveAt(cell.Index)
                Call Close_History()
                DS.Clear()
            Next
            Cursor = Cursors.Default
            '
            Call S_Enabled()
            Call Close_Net()
            '
            If DG.RowCount > 0 Then
                Read_To_DataSet("Select Sum([SSum]) AS SMaden From [Emp_B]" + SWhere, "Emp_B", DS)
                '
                If DS.Tables("Emp_B").Rows.Count > 0 Then
                    TSum.Text = TEmployees04(9) + " : " + Format(Math.Round(Val(DS.Tables("Emp_B").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                Else
                    TSum.Text = TEmployees04(9) + " : 0"
                End If
                DS.Clear()
            Else
                TSum.Text = TEmployees04(9) + " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also fires on grid double-click. New_Edit(26) passes edit permission to FrmENA4, and
    ''' Is_Save(26) is reset so a new save can be detected. ShowDialog blocks until the child
    ''' closes, so the check below sees its result; Show returns at once.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim MyChild As New FrmENA4
        DG.Focus()
        New_Edit(26) = P04.Enabled
        Is_Save(26) = False
        '
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        '
        If Users_Check(10) = True Then
            MyChild.Show(Me)
        Else
            MyChild.ShowDialog(Me)
        End If
        '
        If Is_Save(26) = True Then Call Flex_Ref()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim MyChild As New FrmENA4
        ' An empty T_UUID marks a new entry. The current filter values are passed as defaults, and
        ' the salary type uses the same index-1 mapping as the filter.
        T_UUID = ""
        New_Edit(26) = True
        tCode = SYear.Text
        tCodeR = SWeek.Text
        Is_Save(26) = False
        '
        tNoInv = SMonth.Text
        tName = NumCode1.Text
        tTPay = NumCode2.SelectedIndex - 1
        '
        If Users_Check(10) = True Then
            MyChild.Show(Me)
        Else
            MyChild.ShowDialog(Me)
        End If
        '
        If Is_Save(26) = True Then Call Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer are globals read by the printer class; the footer carries the current
        ' total.
        Header = "* " + TEmployees04(0) + " *"
        Footer = TSum.Text
        Call ClassPrinterA.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Resets the date range through Get_Dates_As_Name and then reloads.
        Call Get_Dates_As_Name(FDate.Value, TDate.Value, "Emp_B", "Date", "")
        Call Flex_Ref()
    End Sub

    Private Sub SYear_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SYear.SelectedIndexChanged, SWeek.SelectedIndexChanged, SMonth.SelectedIndexChanged, NoInv.SelectedIndexChanged, NumCode2.SelectedIndexChanged, NumCode1.SelectedIndexChanged
        ' One handler serves every filter list; the Is_SP guard blocks refreshes during loading.
        If Is_SP = True Then Call Flex_Ref()
    End Sub

    Private Sub NoInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NoInv.KeyDown, FDate.KeyDown, TDate.KeyDown
        ' Enter in the part box or either date picker applies the filters.
        If e.KeyCode = Keys.Enter Then
            Call Flex_Ref()
        End If
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key keeps the grid from moving to the next row before the current
            ' row's UUID is read. The rest matches P04_Click.
            e.SuppressKeyPress = True
            Dim MyChild As New FrmENA4
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            New_Edit(26) = P04.Enabled
            Is_Save(26) = False
            If Users_Check(10) = True Then
                MyChild.Show(Me)
            Else
                MyChild.ShowDialog(Me)
            End If
            '
            If Is_Save(26) = True Then Call Flex_Ref()
        End If
    End Sub
End Class
