''' <summary>
''' Lists ACC_A records in a grid, filtered by the search boxes, the kind list and two check boxes,
''' so the user can pick one, add or edit a record in FrmANE03, or toggle an "X" mark stored in the
''' SSelect column. Me_Load clears every mark, fills the lookup lists, copies tCode and tName into
''' the search boxes and only then sets Is_SP, because Flex_Ref and the change handlers do nothing
''' while Is_SP is False. Flex_Ref calls Reading_Record to build the WHERE clause in S1, adds
''' TSFilter and Limit, loads DT into the grid and stores a matching UUID-only query in GSearch(2).
''' Users_Check(10) is saved in Ek on load, forced False while the form is open and restored on
''' closing.
''' </summary>
Public Class FrmALE03
    ''' <summary>
    ''' UUID of the row sent to FrmANE03 by P04_Click, which Write_DG later reloads.
    ''' </summary>
    Dim Ni As String
    Dim Ek As Boolean
    ''' <summary>
    ''' Shared by the single-record lookups in Write_DG and P05_Click, each of which clears it after
    ''' reading row 0.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Inserted right after SELECT; P06_Click empties it so that refreshes return every matching
    ''' row.
    ''' </summary>
    Dim Limit As String = " Top 200"

    ''' <summary>
    ''' Extra condition from FrmFilterE, appended after S1 and kept for all later refreshes.
    ''' </summary>
    Dim TSFilter As String
    Dim STable As String

    Dim S1 As String

    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)

        Me.Text = TAccounts04(22) & " ..."
        Label1.Text = TAccounts04(1) & " : "
        Label2.Text = TAccounts04(2) & " : "

        CheckBox1.Text = TAccounts04(23)
        CheckBox2.Text = TAccounts04(25)

        Label3.Text = TAccounts04(4) & " : "
        Label6.Text = TAccounts04(6) & " : "

        TQty.ToolTipText = TAccounts04(26)

        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)

    End Sub
    ''' <summary>
    ''' Updates only the current grid row after an edit instead of reloading the whole grid. Columns
    ''' 1 to 9 follow the STable order in Flex_Ref, with column 0 holding the UUID. If the record is
    ''' not found, the row is left unchanged.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Ni & "'", "ACC_A", DS)

        If DS.Tables("ACC_A").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Addr6").ToString
            ' Val turns an empty or non-numeric Rased into 0, so the column's numeric format still
            ' applies.
            DG.Item(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_A").Rows(0)("Rased").ToString)
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("SRasedE").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Money").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("NameKh").ToString
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Kind").ToString
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("SSelect").ToString
        End If
        DS.Clear()
    End Sub
    ''' <summary>
    ''' P05 (add) depends only on permission 63, while P03 (pick) and P04 (edit) also need at least
    ''' one row.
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
        If Users_EmpChk(65) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Every user text has its quotes doubled, and each is matched with Like '%text%'. An empty box
    ''' therefore gives '%%', which matches any non-null value. The code box searches Code or
    ''' NameKhE, and the name box searches Name or any of the three phone columns.
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next

        Dim vCode As String = Replace(SCode.Text, "'", "''")
        Dim vName As String = Replace(SName.Text, "'", "''")
        Dim vNameKh As String = Replace(NameKh.Text, "'", "''")

        S1 = " Where ([Code] Like '%" & vCode & "%' Or [NameKhE] Like '%" & vCode & "%') And ([Name] Like '%" & vName & "%' Or [Phone1] Like '%" & vName & "%' Or [Phone2] Like '%" & vName & "%' Or [Phone3] Like '%" & vName & "%') And [NameKh] Like '%" & vNameKh & "%' And [SNoNameE] = '2'" & SSP(15)


        ' Kind is matched exactly, and only when a kind is chosen.
        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If

        ' Users without permission 70 are restricted. If Filter_Parts(0) is empty, they see only
        ' their own part name or a blank Kind; otherwise Filter_Parts(0) is appended. With
        ' permission 70, no restriction is added.
        If Filter_Parts(0) = "" And Users_EmpChk(70) = False Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Users_EmpChk(70) = False Then
                S1 = S1 & Filter_Parts(0)
            End If
        End If

        ' Database type 1 compares SP with a boolean literal, and other types compare it with the
        ' string 'True'.
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If
        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If
        If CheckBox2.Checked Then S1 = S1 & " And [Rased] <> 0"

        If Is_SP = False Then
            S1 = S1 & " And [Number] = 0"
        End If

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the current filters. Example: with Limit " Top 200" and "A1" in
    ''' SCode, the query is "SELECT Top 200 [UUID], [Code], ... FROM ACC_A Where ([Code] Like '%A1%'
    ''' Or [NameKhE] Like '%A1%') ... Order By [Code]".
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next

        If Is_SP = False Then Exit Sub
        ' The grid is detached from DT before DT is refilled and bound again below.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Me.Cursor = Cursors.WaitCursor

        Call Reading_Record()

        STable = "[Code], [Name], [Addr6], [Rased], [SRasedE], [Money], [NameKh], [Kind], [SSelect]"

        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM ACC_A" & S1 & TSFilter & " Order By [Code]", DT)

        ' Holds the same filter and order but returns only UUIDs.
        GSearch(2) = "SELECT" & Limit & " [UUID] FROM ACC_A" & S1 & TSFilter & " Order By [Code]"

        If DatabaseType <> 1 Then
            GSearch(2) = Replace_Sql(GSearch(2))
        End If

        DG.DataSource = DT

        Call S_Enabled()

        ' Column 0 is the hidden UUID, and columns 1 to 9 follow STable. Column 9, SSelect, is the
        ' mark column that DG_Click toggles.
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

        ' The Rased and SRasedE columns are shown only to users with permission 66.
        DG.Columns(4).Visible = Users_EmpChk(66)
        DG.Columns(5).Visible = Users_EmpChk(66)

        DG.Columns(4).DefaultCellStyle.Format = Users_Format

        DG.Columns(2).AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.Fill

        ' Counts the loaded rows, so the count is at most 200 while Limit is still set.
        If DG.RowCount > 0 Then
            TQty.Text = TAccounts04(26) & " : " & DG.Rows.Count
        Else
            TQty.Text = TAccounts04(26) & " : 0"
        End If

        Me.Cursor = Cursors.Default

    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        DG.DefaultCellStyle.BackColor = Color.PaleTurquoise
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' TQty takes one third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Key 27 is Esc, which cancels; key 116 is F5, which refreshes.
        If e.KeyCode = 27 Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = 116 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Read_TAccounts(4)
        Call C_Labels()

        Is_SP = False
        Ek = Users_Check(10)

        ' Clears every SSelect mark in ACC_A, so marks always start empty when the form opens.
        Call UpDateData("ACC_A", "[SSelect] = ''", "")

        Call Read_PartName(Kind, "ACC_A", "Kind") : Call Read_Text(NameKh, "ACC_A", "NameKh")

        TSFilter = ""

        ' Restored from Ek in Me_FormClosing.
        Users_Check(10) = False

        SCode.Text = tCode : SName.Text = tName

        ' Enabled only after the search boxes are filled; otherwise each assignment above would
        ' fire its own Flex_Ref.
        Is_SP = True

        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' The new filter is applied only when the dialog sets PassGo, and SFilter then replaces
        ' any earlier TSFilter.
        T_NumRec = 103 : FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        ' Closes with Yes, whereas Enter and double-click in the grid close with OK.
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.Yes
            DG.Focus() : Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANE03 on the current row through T_UUID. If that form sets Is_Save(5), only this
    ''' row is rebuilt by Write_DG, and the grid order and count stay as they were.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next

        Dim frm05 As New FrmANE03

        tCodeR = Users_CSupplier

        DG.Focus() : New_Edit(5) = P04.Enabled : Is_Save(5) = False

        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : Ni = T_UUID

        frm05.ShowDialog(Me)

        If Is_Save(5) Then Call Write_DG()

    End Sub
    ''' <summary>
    ''' Opens FrmANE03 for a new record with an empty T_UUID. tCodeR starts as Users_CSupplier and
    ''' is replaced by the current row's CodeR when the grid has rows. The grid is fully reloaded if
    ''' the record is saved.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next

        Dim frm05 As New FrmANE03

        tCodeR = Users_CSupplier

        T_UUID = ""

        If DG.RowCount > 0 Then

            DG.Focus()

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'", "ACC_A", DS)

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            End If
            DS.Clear()

        End If

        Is_Save(5) = False : New_Edit(5) = True

        frm05.ShowDialog(Me)

        If Is_Save(5) Then Flex_Ref()

    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Limit = ""
        Flex_Ref()
    End Sub
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SName.TextChanged, Kind.TextChanged, NameKh.TextChanged, SCode.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, NameKh.KeyDown, Kind.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Key 13 is Enter. SuppressKeyPress stops the grid from also moving down a row before the
        ' form closes.
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the mark on the clicked row in both the database and the grid, ignoring clicks on
    ''' headers or empty space. An empty last cell becomes "X", and any other value becomes "".
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Call UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Call UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If

    End Sub
End Class
