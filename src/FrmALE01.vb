' A searchable account picker over the ACC_A table. The filter boxes, combos and check boxes feed
' Reading_Record, which builds a WHERE clause, and Flex_Ref then reloads the grid from it, capped
' by Limit until P06 clears it. Is_SP gates every reload, so Me_Load can seed the controls without
' firing queries and then load once. Clicking a row toggles an SSelect mark in the database, and
' Load resets SSelect through UpDateData with no condition. The caller reads the choice from
' DialogResult, and the shared Users_Check(10) is saved in Ek on load and put back on closing.
Imports System.Windows.Forms.DataGridView

Public Class FrmALE01
    ''' <summary>
    ''' UUID of the row P04 sent to the edit form; Write_DG re-reads that account after a save.
    ''' </summary>
    Dim Ni As String
    ''' <summary>
    ''' Users_Check(10) as it was when the form opened, since Me_Load forces it to False.
    ''' </summary>
    Dim Ek As Boolean
    Private DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once, so the filter-change handlers do nothing.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Inserted straight after SELECT; P06 empties it, so every later load returns all matching
    ''' rows.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' TSFilter holds extra SQL taken from SFilter after FrmFilterE, appended after S1; STable is
    ''' the column list chosen per database type.
    ''' </summary>
    Dim TSFilter, STable As String
    Dim S1 As String
    ''' <summary>
    ''' Reads captions from TAccounts01 and LCommand, which Me_Load fills through Read_TAccounts
    ''' before calling this.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAccounts01(0) & " ..."
        Label1.Text = TAccounts01(1) & " : "
        Label2.Text = TAccounts01(2) & " : "
        CheckBox1.Text = TAccounts01(26)
        CheckBox2.Text = TAccounts01(28)
        Label5.Text = TAccounts01(13) & " : "
        Label6.Text = TAccounts01(12) & " : "
        TQty.ToolTipText = TAccounts01(29)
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
    ''' <summary>
    ''' Refreshes only the current grid row after an edit instead of reloading. Grid columns 1-9
    ''' follow Flex_Ref's SELECT order after UUID in column 0. On any error the row is left as it
    ''' was.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Ni & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            ' The NoName text converts implicitly to Boolean: "True" shows AccountType2(0),
            ' anything else AccountType2(1), matching Flex_Ref's query.
            If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then DG.Item(3, DG.CurrentRow.Index).Value = AccountType2(0) Else DG.Item(3, DG.CurrentRow.Index).Value = AccountType2(1)
            DG.Item(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_A").Rows(0).Item("Rased").ToString)
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
            ' Only codes 0-4 are mapped here, so another code leaves column 7 unchanged, whereas
            ' Flex_Ref's query shows any code from 4 upward as ListType2(4).
            If DS.Tables("ACC_A").Rows(0).Item("SNoNameE").ToString = 0 Then DG.Item(7, DG.CurrentRow.Index).Value = ListType2(0)
            If DS.Tables("ACC_A").Rows(0).Item("SNoNameE").ToString = 1 Then DG.Item(7, DG.CurrentRow.Index).Value = ListType2(1)
            If DS.Tables("ACC_A").Rows(0).Item("SNoNameE").ToString = 2 Then DG.Item(7, DG.CurrentRow.Index).Value = ListType2(2)
            If DS.Tables("ACC_A").Rows(0).Item("SNoNameE").ToString = 3 Then DG.Item(7, DG.CurrentRow.Index).Value = ListType2(3)
            If DS.Tables("ACC_A").Rows(0).Item("SNoNameE").ToString = 4 Then DG.Item(7, DG.CurrentRow.Index).Value = ListType2(4)
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Kind").ToString
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("SSelect").ToString
        End If
        ' Empties the shared DS, which P05 also reads into.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' P03 needs at least one row, and P04 needs a row plus right 2. P05 follows right 3, CheckBox1
    ''' right 7, and clipboard copy right 5.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(3)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(2)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        CheckBox1.Visible = Users_CheckL(7)
        If Users_CheckL(5) Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub
    Private Sub Reading_Record()
        On Error Resume Next
        ' Code and Name are substring matches with single quotes doubled: SCode "A'1" gives [Code]
        ' Like '%A''1%'. Empty boxes give Like '%%'.
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%'" & SSP(0)
        If Not Kind.Text = "" Then S1 = S1 & " And [Kind] = '" & Replace(Kind.Text, "'", "''") & "'"
        ' Filters by the combo index minus one, so selected index 3 becomes SNoNameE = '2'.
        If Not SNoNameE.Text = "" Then S1 = S1 & " And [SNoNameE] = '" & SNoNameE.SelectedIndex - 1 & "'"
        ' Without right 10, an empty Filter_Parts(0) limits rows to the user's part or to an empty
        ' Kind, and otherwise Filter_Parts(0) is appended. With right 10 no part filter applies.
        If Filter_Parts(0) = "" And Users_CheckL(10) = False Then S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')" Else If Users_CheckL(10) = False Then S1 = S1 & Filter_Parts(0)
        ' DatabaseType 1 takes a bare True, while other types take 'True' and pass through
        ' Replace_Sql.
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox2.Checked Then S1 = S1 & " And [Rased] <> 0"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Unbinds the grid before refilling DT, then styles the columns by index. STable's order must
    ''' therefore stay in step with these indexes and with Write_DG.
    ''' </summary>
    Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record()
        ' Both dialects turn the NoName and SNoNameE codes into display text in the query; type 1
        ' uses nested IIf and the others use CASE.
        If DatabaseType = 1 Then STable = "[Code], [Name], IIf ([NoName] = True, '" & AccountType2(0) & "', '" & AccountType2(1) & "') AS ACType, [Rased], [SRasedE], [Money], IIf ([SNoNameE] = '0', '" & ListType2(0) & "', IIf([SNoNameE] = '1', '" & ListType2(1) & "', IIf([SNoNameE] = '2', '" & ListType2(2) & "', IIf([SNoNameE] = '3', '" & ListType2(3) & "', '" & ListType2(4) & "')))) AS SNoNameE, [Kind], [SSelect]"
        If Not DatabaseType = 1 Then STable = "[Code], [Name], CASE [NoName] WHEN 'True' THEN '" & AccountType2(0) & "' ELSE '" & AccountType2(1) & "' END AS ACType, [Rased], [SRasedE], [Money], CASE [SNoNameE] WHEN '0' THEN '" & ListType2(0) & "' WHEN '1' THEN '" & ListType2(1) & "' WHEN '2' THEN '" & ListType2(2) & "' WHEN '3' THEN '" & ListType2(3) & "' ELSE '" & ListType2(4) & "' END AS SNoNameE, [Kind], [SSelect]"
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM ACC_A" & S1 & TSFilter & " Order By [Code]", DT)
        ' Keeps the same query returning only UUIDs, in the same order and limit, in the shared
        ' GSearch(0).
        GSearch(0) = "SELECT" & Limit & " [UUID] FROM ACC_A" & S1 & TSFilter & " Order By [Code]"
        If Not DatabaseType = 1 Then GSearch(0) = Replace_Sql(GSearch(0))
        DG.DataSource = DT
        S_Enabled()
        DG.Columns(1).HeaderText = TAccounts01(1)
        DG.Columns(2).HeaderText = TAccounts01(2)
        DG.Columns(3).HeaderText = TAccounts01(4)
        DG.Columns(4).HeaderText = TAccounts01(21)
        DG.Columns(5).HeaderText = TAccounts01(22)
        DG.Columns(6).HeaderText = TAccounts01(10)
        DG.Columns(7).HeaderText = TAccounts01(13)
        DG.Columns(8).HeaderText = TAccounts01(12)
        DG.Columns(9).HeaderText = "#"
        ' The hidden UUID column is still read by P04, P05 and the row-click toggle.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 55
        DG.Columns(4).Width = 110
        DG.Columns(5).Width = 50
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 20
        ' The balance columns show only with right 6.
        DG.Columns(4).Visible = Users_CheckL(6)
        DG.Columns(5).Visible = Users_CheckL(6)
        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        ' Counts grid rows, so with Limit " Top 200" it never exceeds 200 until P06 is used.
        If DG.RowCount > 0 Then TQty.Text = TAccounts01(29) & " : " & Me.DG.Rows.Count Else TQty.Text = TAccounts01(29) & " : " & "0"
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Escape closes with Cancel, and F5 reloads with the current filters.
        If e.KeyCode = Keys.Escape Then Me.DialogResult = System.Windows.Forms.DialogResult.Cancel : Me.Close()
        If e.KeyCode = Keys.F5 Then Flex_Ref()
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TAccounts(1)
        Read_TAccounts(2)
        C_Labels()
        ' Kept False while SCode, SName, Kind and SNoNameE are seeded, so their TextChanged events
        ' run no queries; the single load happens after it turns True.
        Is_SP = False
        TSFilter = ""
        Ek = Users_Check(10)
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Read_AccountListType(SNoNameE, True)
        Read_PartName(Kind, "ACC_A", "Kind")
        ' Cleared for the form's lifetime; FormClosing restores it from Ek.
        Users_Check(10) = False
        ' The search starts from the tCode and tName values set outside this form.
        SCode.Text = tCode
        SName.Text = tName
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel : Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec is set before FrmFilterE opens, and SFilter is taken only when PassGo comes
        ' back set.
        T_NumRec = 101
        FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            ' Closes with Yes, while Enter and double-click close with OK, so the caller can tell
            ' the two apart.
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            DG.Focus()
            Close()
        End If
    End Sub
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim CFL As New FrmANE01
        tCodeR = ""
        DG.Focus()
        ' T_UUID tells FrmANE01 which account to edit. After a save only the current row is
        ' refreshed, through Write_DG.
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        CFL.ShowDialog(Me)
        If Is_Save(0) Then Write_DG()
    End Sub
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim CFL As New FrmANE01
        tCodeR = ""
        T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus()
            ' Copies the current row's CodeR into tCodeR for the new-account form; with no rows it
            ' stays empty. After a save a full reload shows the new row.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            End If
            DS.Clear()
        End If
        Is_Save(0) = False
        New_Edit(0) = True
        CFL.ShowDialog(Me)
        If Is_Save(0) Then Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' The cap stays off for the rest of the form's life.
        Limit = ""
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Every keystroke or selection in these four controls runs a new query once Is_SP is True.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged, SName.TextChanged, Kind.TextChanged, SNoNameE.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Kind.KeyDown, SNoNameE.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' SuppressKeyPress keeps the grid from moving to the next row on Enter, so the current row
        ' is still the one chosen.
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then e.SuppressKeyPress = True : Me.DialogResult = System.Windows.Forms.DialogResult.OK : Me.Close()
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then Me.DialogResult = System.Windows.Forms.DialogResult.OK : Close()
    End Sub
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' The hit test ignores clicks on headers or empty space, where RowIndex is negative.
        Dim Pt As Point = DG.PointToClient(Control.MousePosition)
        If DG.HitTest(Pt.X, Pt.Y).RowIndex < 0 Then Exit Sub
        ' Toggles the last column (SSelect) between "X" and empty, both in the database by UUID
        ' and in the cell, so a mark survives reloads.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'") : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X" Else UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'") : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
    End Sub
End Class
