''' <summary>
''' Shows a filterable list of ACC_B rows joined to Employee and lets the user pick one, add or edit
''' a record through FrmENA1, or mark rows. Every filter change goes through Flex_Ref, which calls
''' Reading_Record to build the Where text in S1, loads the result into DT, binds it to DG and also
''' stores a UUID-only copy of the query in GSearch(22). Is_SP blocks these reloads while Me_Load
''' fills the filter controls, so one load runs at the end. Ek holds Users_Check(10) from load until
''' FormClosing puts it back, because Me_Load sets that flag to False. The chosen row is reported
''' through DialogResult: OK from Enter or double-click, Yes from P03, Cancel from Escape or P01.
''' </summary>
Public Class FrmELA1

    ''' <summary>
    ''' UUID of the row last sent to FrmENA1 by P04, so that Write_DG can read that row back.
    ''' </summary>
    Dim Ni As String
    Dim Ek As Boolean
    ''' <summary>
    ''' Scratch set used only by Write_DG and cleared after each use.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Result table bound to DG and refilled by each Flex_Ref.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, the change handlers and Flex_Ref do nothing.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Inserted right after SELECT, so at most 200 rows load until P06 sets it to an empty string.
    ''' </summary>
    Dim Limit As String = " Top 200"

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TEmployees01(51) + " ..."
        Label1.Text = TEmployees01(3) + " : "
        Label2.Text = TEmployees01(4) + " : "
        Label16.Text = TEmployees01(6) + " : "
        Label7.Text = TEmployees01(9) + " : "
        Label28.Text = TEmployees01(52) + " : "
        Label3.Text = TEmployees01(7) + " : "
        Option1.Text = TEmployees01(53)
        Option2.Text = TEmployees01(54)
        Option3.Text = TEmployees01(55)

        TQty.ToolTipText = TEmployees01(58)
        GroupBox1.Text = " " + LCommand(24) + " "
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

        ' Rereads only the saved row by UUID so the current DG row can be updated without
        ' reloading the list.
        Read_To_DataSet("SELECT * FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code Where ACC_B.UUID = '" + Ni + "'", "ACC_B", DS)
        If DS.Tables("ACC_B").Rows.Count > 0 Then

            ' Cells 1 to 9 follow the column order of STable in Flex_Ref, and cell 0 (UUID) stays
            ' unchanged.
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("ACC_B.Code").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("Name").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("JobType").ToString
            ' Val makes the cell numeric, so an empty value becomes 0.
            DG.Item(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_B").Rows(0)("Rased").ToString)
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("SRased").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("Money").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("Employee.Nationality").ToString
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("Addr6").ToString
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0)("SSelect").ToString

        End If
        DS.Clear()
    End Sub


    ''' <summary>
    ''' P03 and P04 need at least one row, and P04 also needs Users_EmpChk(2). Users_EmpChk(3)
    ''' decides adding and Users_EmpChk(5) decides copying to the clipboard.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_EmpChk(3)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(2)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If

        If Users_EmpChk(5) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    Dim STable, S1 As String
    ''' <summary>
    ''' Builds the Where text in S1. Each typed value has its single quotes doubled before it goes
    ''' between quotes, for example a code A'1 becomes Like '%A''1%'. The form's Tag is appended as
    ''' it stands.
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next

        S1 = " Where ACC_B.Code Like '%" + Replace(SCode.Text, "'", "''") + "%' And (ACC_B.Name Like '%" + Replace(SName.Text, "'", "''") + "%' Or Employee.NameE Like '%" + Replace(SName.Text, "'", "''") + "%') And Employee.JobType Like '%" + Replace(JobType.Text, "'", "''") + "%' And ACC_B.Allow = 1 And Employee.Mos = 0" & Tag
        ' Addr6 uses an exact match, and only when it is not empty.
        If Addr6.Text <> "" Then S1 += " And ACC_B.Addr6 = '" + Replace(Addr6.Text, "'", "''") + "'"

        ' Unless Users_EmpChk(10) is set, rows are limited to the user's part or an empty Addr6,
        ' or to Filter_Parts(1) when that holds text.
        If Filter_Parts(1) = "" And Users_EmpChk(10) = False Then
            S1 += " And (ACC_B.Addr6 = '" + Replace(Users_PartName, "'", "''") + "' Or ACC_B.Addr6 = '')"
        ElseIf Users_EmpChk(10) = False Then
            S1 += Filter_Parts(1)
        End If

        ' Option2 keeps rows with a KindR, Option3 keeps rows without one, and Option1 adds no
        ' condition.
        If Option2.Checked Then S1 += " And ACC_B.KindR <> ''"
        If Option3.Checked Then S1 += " And ACC_B.KindR = ''"

        ' The index is shifted by one: index 0 adds no filter, index 1 gives Mos = 0 and index 2
        ' gives Mos = 1.
        If Mos.SelectedIndex > 0 Then S1 += " And ACC_B.Mos = " & Mos.SelectedIndex - 1

        ' Index 1 selects False and index 2 selects True. The literal is quoted unless
        ' DatabaseType is 1.
        If SP.SelectedIndex = 1 And DatabaseType <> 1 Then S1 += " And ACC_B.SP = 'False'"
        If SP.SelectedIndex = 1 And DatabaseType = 1 Then S1 += " And ACC_B.SP = False"
        If SP.SelectedIndex = 2 And DatabaseType <> 1 Then S1 += " And ACC_B.SP = 'True'"
        If SP.SelectedIndex = 2 And DatabaseType = 1 Then S1 += " And ACC_B.SP = True"

        If Is_SP = False Then S1 += " And ACC_B.Number = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Extra condition taken from FrmFilterA through P02, appended after S1. Me_Load empties it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Unbinds DG before reloading so the old binding and selection are gone. After binding,
    ''' headers, widths and visibility are set by position, so they depend on UUID coming first,
    ''' followed by the STable columns.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record()

        STable = "ACC_B.Code, ACC_B.Name, Employee.JobType, ACC_B.Rased, ACC_B.Srased, ACC_B.Money, Employee.Nationality, ACC_B.Addr6, ACC_B.Sselect"
        Read_To_DataTable("SELECT" + Limit + " ACC_B.UUID, " + STable + " FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" + S1 + TSFilter + " Order By ACC_B.Code", DT)

        ' Same filter and order as the grid query but returning only UUID, so other code can reuse
        ' the current result set.
        GSearch(22) = "SELECT" + Limit + " ACC_B.UUID FROM ACC_B INNER JOIN Employee ON ACC_B.Code = Employee.Code" + S1 + TSFilter + " Order By ACC_B.Code"
        If DatabaseType <> 1 Then GSearch(22) = Replace_Sql(GSearch(22))

        DG.DataSource = DT
        S_Enabled()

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

        ' Rased and Srased are shown only when Users_CheckL(6) is set.
        DG.Columns(4).Visible = Users_CheckL(6)
        DG.Columns(5).Visible = Users_CheckL(6)
        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            ' The count reflects the Limit, so with Top 200 it never goes above 200.
            TQty.Text = TEmployees01(58) + " : " & DG.Rows.Count
        Else
            TQty.Text = TEmployees01(58) + " : 0"
        End If
        Me.Cursor = Cursors.Default
    End Sub


    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Both row colours are set again on every cell format event.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub


    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps TQty at one third of the SubTotal width.
        TQty.Width = SubTotal.Width / 3
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Me.Close()
            Exit Sub
        End If
        ' F5 reloads with the current filters.
        If e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. Ek is saved before Users_Check(10) is cleared, and the combos and text
    ''' boxes are filled while Is_SP is False so their change events do not each start a reload.
    ''' Is_SP is then set to True and a single Flex_Ref runs.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TEmployees(1)
        C_Labels()
        Is_SP = False : TSFilter = ""
        Ek = Users_Check(10)
        ' Clears SSelect marks left from earlier use before any rows are shown.
        UpDateData("ACC_B", "[SSelect] = ''", "")
        Read_PartName(Addr6, "ACC_B", "Addr6")
        Read_Text_Where(JobType, "Employee", "JobType", " Where Mos = 0")
        Users_Check(10) = False
        Read_EmployeeStatus(SP)
        Read_SalaryType(Mos)
        SCode.Text = tCode
        SName.Text = tName
        Is_SP = True
        Flex_Ref()
    End Sub


    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' SFilter is applied only when PassGo is set after the dialog closes.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 42
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click

        If DG.RowCount > 0 Then
            ' Yes, rather than the OK that Enter or a double-click gives, lets the caller tell how
            ' the row was chosen.
            DialogResult = Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' The edit dialog opens read-only or editable according to P04.Enabled through New_Edit(23).
    ''' The UUID comes from the hidden column 0. After a save, only the current row is refreshed.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next

        Dim FG As New FrmENA1
        DG.Focus()
        New_Edit(23) = P04.Enabled
        Is_Save(23) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        FG.ShowDialog(Me)
        FG.Dispose()
        If Is_Save(23) Then Write_DG()
    End Sub

    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next

        Dim FG As New FrmENA1
        Is_Save(23) = False
        ' An empty T_UUID together with New_Edit(23) = True opens the dialog for a new record.
        ' After a save the whole list reloads, because the new row is not in DT.
        New_Edit(23) = True
        T_UUID = ""
        FG.ShowDialog(Me)
        FG.Dispose()
        If Is_Save(23) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Removes the row cap for the rest of this form's life.
        Limit = ""
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Each keystroke in any of these four boxes runs a new query.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles JobType.TextChanged, SName.TextChanged, Addr6.TextChanged, SCode.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub Option1_CheckedChanged(sender As Object, e As EventArgs) Handles Option1.CheckedChanged, Option3.CheckedChanged, Option2.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub Mos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Mos.SelectedIndexChanged, SP.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown
        ' Moves focus to DG so that a second Enter closes the form with the current row.
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops DG from moving to the next row first, so the row the user
            ' was on is the one returned.
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the mark in the last column (SSelect) both in the database, by UUID, and in the
    ''' cell: an empty value becomes X and X becomes empty, with no reload.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_B", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_B", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

End Class
