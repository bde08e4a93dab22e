''' <summary>
''' A lookup dialog that lists ACC_A records in the grid DG, filtered by the search boxes, the Kind
''' and NameKh lists, the two checkboxes, user permissions and an optional extra filter, and closes
''' with OK, Yes or Cancel to report the choice. Flex_Ref drives every refresh: it has
''' Reading_Record build the WHERE clause in S1, loads the rows into DT, binds DT to the grid and
''' then sets headers, widths and permissions. Is_SP gates refreshing, so Me_Load can fill the
''' controls without running a query for each change. Clicking a cell toggles an SSelect mark both
''' in the database and in the grid, and Me_Load clears every mark when the form opens.
''' Users_Check(10) is kept in Ek, forced False while the form is open and restored when it closes.
''' </summary>
Public Class FrmALA03
    ''' <summary>
    ''' UUID of the row sent to FrmANA03 by P04, which Write_DG uses to re-read that record after a
    ''' save.
    ''' </summary>
    Dim Ni As String
    Dim Ek As Boolean
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref and the change handlers do nothing, so control setup in Me_Load
    ''' triggers no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Inserted right after SELECT to cap the result at 200 rows; once P06 empties it, the cap
    ''' stays off until the form closes.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' TSFilter is extra SQL from the filter dialog, appended after S1 in every query.
    ''' </summary>
    Dim TSFilter As String, STable As String
    Dim S1 As String

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. O'Brien becomes
    ''' O''Brien.
    ''' </summary>
    Private Function Sql_Text(Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TAccounts04(22) + " ..."

        Label1.Text = TAccounts04(1) + " : "
        Label2.Text = TAccounts04(2) + " : "
        CheckBox1.Text = TAccounts04(23)
        CheckBox2.Text = TAccounts04(25)

        Label3.Text = TAccounts04(4) + " : "
        Label6.Text = TAccounts04(6) + " : "
        TQty.ToolTipText = TAccounts04(26)

        GroupBox1.Text = " " + LCommand(24) + " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)

    End Sub

    ''' <summary>
    ''' Refreshes only the current grid row instead of requerying; cells 1 to 9 follow the STable
    ''' order in Flex_Ref, behind the UUID in cell 0. Errors are skipped silently, and DS is cleared
    ''' so the next read starts empty.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Sql_Text(Ni) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            DG(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            DG(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            DG(3, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString

            ' Val turns text into a number so the Users_Format numeric format applies; "12.5"
            ' gives 12.5, and text with no leading number gives 0.
            DG(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_A").Rows(0).Item("Rased").ToString)
            DG(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            DG(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Money").ToString

            DG(7, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("NameKh").ToString
            DG(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Kind").ToString

            DG(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("SSelect").ToString
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Permission 63 enables P05, 62 enables P04 only when rows exist, 67 shows CheckBox1, and 65
    ''' allows copying to the clipboard.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(63)

        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(62)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If

        CheckBox1.Visible = Users_EmpChk(67)

        If Users_EmpChk(65) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Every search term is a substring match: SCode is tried against Code or NameKhE, SName
    ''' against Name or any of three phones; SNoNameE = '2' and SSP(15) are always added.
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next
        S1 = " Where ([Code] Like '%" & Sql_Text(SCode.Text) & "%' Or [NameKhE] Like '%" &
            Sql_Text(SCode.Text) & "%') And ([Name] Like '%" & Sql_Text(SName.Text) & "%' Or [Phone1] Like '%" & Sql_Text(SName.Text) &
            "%' Or [Phone2] Like '%" & Sql_Text(SName.Text) & "%' Or [Phone3] Like '%" & Sql_Text(SName.Text) & "%') And [NameKh] Like '%" & Sql_Text(NameKh.Text) & "%' And [SNoNameE] = '2'" & SSP(15)

        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & Sql_Text(Kind.Text) & "'"
        End If

        ' Without permission 70 and with an empty Filter_Parts(0), rows are limited to the user's
        ' Kind or a blank Kind; with permission 70, no Kind limit is added.
        If Filter_Parts(0) = "" And Users_EmpChk(70) = False Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Users_EmpChk(70) = False Then S1 = S1 & Filter_Parts(0)
        End If

        ' The boolean literal depends on DatabaseType: type 1 takes a bare True, any other type
        ' takes the quoted 'True'.
        If CheckBox1.Checked = True And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If

        If CheckBox1.Checked = True And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox2.Checked Then
            S1 = S1 & " And [Rased] <> 0"
        End If

        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If

    End Sub
    ''' <summary>
    ''' The grid is unbound and cleared before DT is reloaded, then rebound; S_Enabled runs after
    ''' binding because it reads RowCount.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record()

        STable = "[Code], [Name], [Addr6], [Rased], [SRased], [Money], [NameKh], [Kind], [SSelect]"

        ' UUID is selected first, so column 0 is the hidden key and the last column is SSelect;
        ' Write_DG and DG_Click depend on this layout.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM ACC_A" & S1 & TSFilter & " Order By [Code]", DT)

        ' Keeps the same query returning only UUIDs, with identical filters, in GSearch(2).
        GSearch(2) = "SELECT" & Limit & " [UUID] FROM ACC_A" & S1 & TSFilter & " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(2) = Replace_Sql(GSearch(2))

        DG.DataSource = DT

        S_Enabled()

        DG.Columns(1).HeaderText = TAccounts04(1)
        DG.Columns(2).HeaderText = TAccounts04(2)
        DG.Columns(3).HeaderText = TAccounts04(3)
        DG.Columns(4).HeaderText = TAccounts04(19)
        DG.Columns(5).HeaderText = TAccounts04(20)
        DG.Columns(6).HeaderText = TAccounts04(8)
        DG.Columns(7).HeaderText = TAccounts04(6)
        DG.Columns(8).HeaderText = TAccounts04(4)
        DG.Columns(9).HeaderText = "#"

        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 200
        DG.Columns(4).Width = 110
        DG.Columns(5).Width = 50
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 20

        DG.Columns(4).Visible = Users_EmpChk(66)
        DG.Columns(5).Visible = Users_EmpChk(66)

        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The count is the number of loaded rows, so it tops out at 200 while Limit is set.
        If DG.RowCount > 0 Then
            TQty.Text = TAccounts04(26) & " : " & DG.Rows.Count
        Else
            TQty.Text = TAccounts04(26) + " : " + "0"
        End If

        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps TQty at a third of SubTotal's width, with the result rounded to a whole pixel.
        TQty.Width = SubTotal.Width / 3
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = DialogResult.Cancel
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' SSelect marks are cleared and the lists filled before tCode and tName go into the search
    ''' boxes; Is_SP becomes True only afterwards, so the form loads with one query.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TAccounts(4)
        C_Labels()
        Is_SP = False
        Ek = Users_Check(10)
        UpDateData("ACC_A", "[SSelect] = ''", "")

        Read_PartName(Kind, "ACC_A", "Kind")
        Read_Text(NameKh, "ACC_A", "NameKh")
        TSFilter = ""
        ' The value saved in Ek is restored in Me_FormClosing.
        Users_Check(10) = False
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
        Close()
    End Sub
    ''' <summary>
    ''' When the filter dialog sets PassGo, SFilter becomes TSFilter and applies to every later
    ''' refresh.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 3
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Closes with Yes, which differs from the OK given by Enter or a double-click.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.Yes
            DG.Focus()
            Close()
        End If
    End Sub
    ''' <summary>
    ''' The current row's UUID goes to FrmANA03 through T_UUID, and New_Edit(5) follows P04.Enabled;
    ''' after a save only that row is refreshed, through Write_DG.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next

        Dim FrmNew As New FrmANA03
        tCodeR = Users_CSupplier
        DG.Focus()
        New_Edit(5) = P04.Enabled
        Is_Save(5) = False

        T_UUID = DG(0, DG.CurrentRow.Index).Value
        Ni = MdlConnection.T_UUID
        FrmNew.ShowDialog(Me)

        If Is_Save(5) = True Then
            Write_DG()
        End If
    End Sub
    ''' <summary>
    ''' tCodeR defaults to Users_CSupplier but takes the current row's CodeR when the grid has rows;
    ''' after a save the whole list is requeried so the new record shows up.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmNew As New FrmANA03
        tCodeR = Users_CSupplier
        T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus()
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Sql_Text(DG(0, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            End If
            DS.Clear()
        End If
        Is_Save(5) = False
        New_Edit(5) = True
        FrmNew.ShowDialog(Me)
        If Is_Save(5) = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Limit = ""
        Flex_Ref()
    End Sub
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged, SName.TextChanged, Kind.TextChanged, NameKh.TextChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP = True Then
            Flex_Ref()
        End If
    End Sub
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, NameKh.KeyDown, Kind.KeyDown
        If e.KeyCode = Keys.Enter Then
            DG.Focus()
        End If
    End Sub
    ''' <summary>
    ''' SuppressKeyPress stops the grid from moving to the next row before the form closes with OK.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub
    ''' <summary>
    ''' Only clicks on a cell count, not on headers or empty space; the last column holds SSelect,
    ''' and each click flips it between 'X' and empty for that UUID in the database and in the grid
    ''' without a requery.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim Pt As Point = DG.PointToClient(MousePosition)
        If DG.HitTest(Pt.X, Pt.Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub

        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Text(DG(0, DG.CurrentRow.Index).Value) & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & Sql_Text(DG(0, DG.CurrentRow.Index).Value) & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
