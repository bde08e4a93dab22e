''' <summary>
''' A lookup form that lists employee accounts from ACC_B joined with Employee in the grid DG and
''' re-runs the search whenever a filter control changes. Me_Load fills the lookup controls while
''' Is_SP is False, so their change events run no query, then sets Is_SP True and calls Flex_Ref.
''' Flex_Ref has Reading_Record build the Where clause in S1, adds TSFilter from the filter dialog
''' and binds the result. Users_Check(10) is saved in Ek on load, forced False, and put back on
''' closing. Closing reports the choice: Yes from P03, OK from Enter or a double-click, Cancel from
''' Escape or P01.
''' </summary>
Public Class FrmELE1
    Dim Ni As String
    Dim Ek As Boolean
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Text placed straight after SELECT, so a search returns at most 200 rows until P06 sets it to
    ''' "" for the rest of the form's life.
    ''' </summary>
    Dim Limit As String = " Top 200"
    Dim TSFilter As String
    Dim STable As String
    Dim S1 As String
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = TEmployees01(51) & " ..."
        Label1.Text = TEmployees01(3) & " : "
        Label2.Text = TEmployees01(4) & " : "
        Label16.Text = TEmployees01(6) & " : "
        Label7.Text = TEmployees01(9) & " : "
        Label28.Text = TEmployees01(52) & " : "
        Label3.Text = TEmployees01(7) & " : "
        Option1.Text = TEmployees01(53)
        Option2.Text = TEmployees01(54)
        Option3.Text = TEmployees01(55)
        TQty.ToolTipText = TEmployees01(58)
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30)
        P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)
    End Sub
    Private Sub Write_DG()
        On Error Resume Next
        ' Re-reads the one account whose UUID is Ni and writes its fields into the current grid
        ' row, so an edit shows without re-running the search. Columns 1 to 9 must follow the
        ' order of STable in Flex_Ref. If there is no current row, On Error Resume Next skips the
        ' writes.
        Read_To_DataSet("SELECT * FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code Where ACC_B.UUID = '" & Replace(Ni, "'", "''") & "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("ACC_B.Code").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("JobType").ToString
            ' Val makes Rased numeric so the number format set on column 4 applies, e.g. "12.5"
            ' gives 12.5 and an empty value gives 0.
            DG.Item(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_B").Rows(0).Item("Rased").ToString)
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Employee.Nationality").ToString
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("SSelect").ToString
        End If
        ' Emptying DS means the next call starts with no rows left from this one.
        DS.Clear()
    End Sub
    Private Sub S_Enabled()
        On Error Resume Next
        ' Adding depends on Users_EmpChk(3), and editing on Users_EmpChk(2) but only when rows
        ' exist. Choosing is allowed whenever the grid has rows.
        P05.Enabled = Users_EmpChk(3)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(2)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        ' Copying grid cells to the clipboard is switched on only for users with Users_EmpChk(5).
        If Users_EmpChk(5) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Reading_Record()
        On Error Resume Next
        ' S1 begins with " Where" and every later filter is added with " And", with single quotes
        ' doubled. A blank box gives Like '%%', which matches any non-null value. Me.Tag is
        ' appended as it stands, so it must be empty or start with " And".
        S1 = " Where ACC_B.Code Like '%" & Replace(SCode.Text, "'", "''") & "%' And (ACC_B.Name Like '%" & Replace(SName.Text, "'", "''") & "%' Or Employee.NameE Like '%" & Replace(SName.Text, "'", "''") & "%') And Employee.JobType Like '%" & Replace(JobType.Text, "'", "''") & "%' And ACC_B.Allow = 1 And Employee.Mos = 0" & Me.Tag
        If Addr6.Text <> "" Then S1 = S1 & " And ACC_B.Addr6 = '" & Replace(Addr6.Text, "'", "''") & "'"
        ' Unless Users_EmpChk(10) is set, rows are limited: to the user's own part or a blank
        ' Addr6 when Filter_Parts(1) is empty, or else by the Filter_Parts(1) clause.
        If Filter_Parts(1) = "" And Users_EmpChk(10) = False Then
            S1 = S1 & " And (ACC_B.Addr6 = '" & Replace(Users_PartName, "'", "''") & "' Or ACC_B.Addr6 = '')"
        Else
            If Users_EmpChk(10) = False Then S1 = S1 & Filter_Parts(1)
        End If
        If Option2.Checked = True Then S1 = S1 & " And ACC_B.KindR <> ''"
        If Option3.Checked = True Then S1 = S1 & " And ACC_B.KindR = ''"
        ' Index 0 means no salary-type filter, and index n selects ACC_B.Mos = n - 1; for example,
        ' index 2 gives Mos = 1.
        If Mos.SelectedIndex > 0 Then
            S1 = S1 & " And ACC_B.Mos = " & Mos.SelectedIndex - 1
        End If
        ' Status index 1 keeps SP false and index 2 keeps SP true. DatabaseType 1 takes a bare
        ' True/False, and the other types take a quoted string.
        If SP.SelectedIndex = 1 And DatabaseType <> 1 Then S1 = S1 & " And ACC_B.SP = 'False'"
        If SP.SelectedIndex = 1 And DatabaseType = 1 Then S1 = S1 & " And ACC_B.SP = False"
        If SP.SelectedIndex = 2 And DatabaseType <> 1 Then S1 = S1 & " And ACC_B.SP = 'True'"
        If SP.SelectedIndex = 2 And DatabaseType = 1 Then S1 = S1 & " And ACC_B.SP = True"
        If Is_SP = False Then S1 = S1 & " And ACC_B.Number = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    Private Sub Flex_Ref()
        On Error Resume Next
        ' Guard for Me_Load: setting SCode, SName, SP, Mos and the other lists fires handlers that
        ' call this method, and it must not query until the controls are ready.
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before DT is refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Call Reading_Record()
        ' UUID is put in front of this list, so it becomes hidden column 0. The column indexes
        ' used below, in Write_DG and in DG_Click depend on this order.
        STable = "ACC_B.Code, ACC_B.Name, Employee.JobType, ACC_B.Rased, ACC_B.SrasedE, ACC_B.Money, Employee.Nationality, ACC_B.Addr6, ACC_B.Sselect"
        Read_To_DataTable("SELECT" & Limit & " ACC_B.UUID, " & STable & " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & S1 & TSFilter & " Order By ACC_B.Code", DT)
        ' The same filter and order, but returning only UUID, is kept in GSearch(22).
        GSearch(22) = "SELECT" & Limit & " ACC_B.UUID FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" & S1 & TSFilter & " Order By ACC_B.Code"
        If DatabaseType <> 1 Then GSearch(22) = Replace_Sql(GSearch(22))
        DG.DataSource = DT
        Call S_Enabled()
        DG.Columns(1).HeaderText = TEmployees01(3)
        DG.Columns(2).HeaderText = TEmployees01(4)
        DG.Columns(3).HeaderText = TEmployees01(6)
        DG.Columns(4).HeaderText = TEmployees01(18)
        DG.Columns(5).HeaderText = TEmployees01(19)
        DG.Columns(6).HeaderText = TEmployees01(8)
        DG.Columns(7).HeaderText = TEmployees01(20)
        DG.Columns(8).HeaderText = TEmployees01(7)
        DG.Columns(9).HeaderText = "#"
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 75
        DG.Columns(3).Width = 100
        DG.Columns(4).Width = 110
        DG.Columns(5).Width = 50
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 100
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 20
        ' Columns 4 and 5 (Rased and SrasedE) are shown only when Users_CheckL(6) allows it.
        DG.Columns(4).Visible = Users_CheckL(6)
        DG.Columns(5).Visible = Users_CheckL(6)
        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' The row count shown in TQty is the number of rows loaded, which is at most 200 while
        ' Limit is in force.
        If DG.RowCount > 0 Then
            TQty.Text = TEmployees01(58) & " : " & DG.Rows.Count
        Else
            TQty.Text = TEmployees01(58) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Runs on every cell-format event and resets the grid-wide colours: light green rows
        ' alternating with white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' TQty takes a third of SubTotal's width, e.g. 600 gives 200.
        TQty.Width = SubTotal.Width / 3
    End Sub
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_TEmployees(1)
        Call C_Labels()
        Is_SP = False
        TSFilter = ""
        Ek = Users_Check(10)
        ' Clears SSelect with an empty condition, unlike DG_Click, which limits its update to one
        ' UUID, so marks from an earlier visit don't carry over.
        Call UpDateData("ACC_B", "[SSelect] = ''", "")
        Call Read_PartName(Addr6, "ACC_B", "Addr6")
        Call Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 0")
        Users_Check(10) = False
        Call Read_EmployeeStatus(SP)
        Call Read_SalaryType(Mos)
        ' The code and name passed in through tCode and tName become the first search. Is_SP is
        ' still False here, so no query runs yet.
        SCode.Text = tCode
        SName.Text = tName
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' T_NumRec is set before FrmFilterE opens. PassGo and SFilter are read after it closes,
        ' and SFilter is appended after S1, so it must start with " And".
        T_NumRec = 142
        FrmFilterE.ShowDialog(Me)
        If PassGo = True Then
            TSFilter = SFilter
            Call Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim F As New FrmENE1
        DG.Focus()
        ' Edit mode follows P04's permission. Ni keeps the UUID so Write_DG can refresh only this
        ' row, and only if the editor set Is_Save(23).
        New_Edit(23) = P04.Enabled
        Is_Save(23) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        F.ShowDialog(Me)
        F.Dispose()
        If Is_Save(23) = True Then Call Write_DG()
    End Sub
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F As New FrmENE1()
        ' A new account is opened with an empty T_UUID. The whole search is re-run after saving,
        ' because the new row's place and whether it passes the filters are not known.
        Is_Save(23) = False
        New_Edit(23) = True
        T_UUID = ""
        F.ShowDialog(Me)
        F.Dispose()
        If Is_Save(23) = True Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Limit = ""
        Call Flex_Ref()
    End Sub
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged, Addr6.TextChanged, JobType.TextChanged
        ' Every filter box re-queries on each keystroke once loading is over.
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Option3.CheckedChanged, Option2.CheckedChanged, Option1.CheckedChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    Private Sub Mos_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SP.SelectedIndexChanged, Mos.SelectedIndexChanged
        If Is_SP = False Then Exit Sub
        Call Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before the form
            ' closes with OK.
            e.SuppressKeyPress = True
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' The last column is SSelect. A click flips it between "" and "X", both in ACC_B for that
        ' UUID and in the cell, so the mark lasts without a reload.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Call UpDateData("ACC_B", "[SSelect] = 'X'", " Where UUID = '" & Replace(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "'", "''") & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call UpDateData("ACC_B", "[SSelect] = ''", " Where UUID = '" & Replace(Convert.ToString(DG.Item(0, DG.CurrentRow.Index).Value), "'", "''") & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
