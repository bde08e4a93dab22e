''' <summary>
''' Works as a search-and-pick dialog over the ACC_A table: the filter controls are turned into a
''' WHERE clause, matching rows are loaded into the grid DG, and the dialog closes with a
''' DialogResult that tells the caller how a row was chosen. Flex_Ref drives every reload; it calls
''' Reading_Record to fill S1, appends TSFilter and Limit, binds the result, and also stores a
''' UUID-only copy of the query in GSearch(0). Is_SP keeps reloads off until Me_Load has filled the
''' controls. Clicking a cell toggles an "X" in the SSelect column, both in the grid and in the
''' database.
''' </summary>
Public Class FrmALA01
    ''' <summary>
    ''' UUID of the record last opened by P04; Write_DG re-reads that record into the current grid
    ''' row.
    ''' </summary>
    Private Ni As String
    ''' <summary>
    ''' Holds Users_Check(10) as it was on load, because Me_Load sets it False and FormClosing
    ''' writes this value back.
    ''' </summary>
    Private Ek As Boolean
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' While False, Flex_Ref returns at once and the change handlers do not reload, so filling the
    ''' controls during Me_Load raises no queries.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Placed straight after SELECT in both queries; P06 empties it, and from then on every reload
    ''' returns all matching rows.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra condition text returned by FrmFilterA, appended after S1 on every reload until another
    ''' filter replaces it.
    ''' </summary>
    Private TSFilter As String
    Private STable As String
    ''' <summary>
    ''' WHERE clause built by Reading_Record and shared by the grid query and GSearch(0).
    ''' </summary>
    Private S1 As String

    ''' <summary>
    ''' Fills captions from TAccounts01 and LCommand; Me_Load calls Read_TAccounts(1) just before
    ''' this.
    ''' </summary>
    Private Sub C_Labels()
        '------------------------------
        SetDoubleBuffered(DG)
        '------------    
        Me.Text = TAccounts01(0) & " ..."
        Label1.Text = TAccounts01(1) & " : "
        Label2.Text = TAccounts01(2) & " : "
        CheckBox1.Text = TAccounts01(26)
        CheckBox2.Text = TAccounts01(28)
        Label5.Text = TAccounts01(13) & " : "
        Label6.Text = TAccounts01(12) & " : "
        TQty.ToolTipText = TAccounts01(29)
        '--------------------------------
        GroupBox1.Text = " " & LCommand(24) & " "
        '--------------------------------
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub
    ''' <summary>
    ''' Refreshes only the current grid row after an edit, so the grid keeps its position instead of
    ''' reloading. Cells 1 to 9 follow the column order of Flex_Ref's SELECT. Under On Error Resume
    ''' Next a failing step is skipped silently.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Ni & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            DG(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Code").ToString
            DG(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString
            '-----------------------------------
            If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                DG(3, DG.CurrentRow.Index).Value = AccountType1(0)
            Else
                DG(3, DG.CurrentRow.Index).Value = AccountType1(1)
            End If
            '-----------------------------------
            DG(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_A").Rows(0)("Rased").ToString)
            DG(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("SRased").ToString
            '-----------------------------------
            DG(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Money").ToString
            '-----------------------------------
            If DS.Tables("ACC_A").Rows(0)("SNoNameE").ToString = 0 Then
                DG(7, DG.CurrentRow.Index).Value = ListType1(0)
            ElseIf DS.Tables("ACC_A").Rows(0)("SNoNameE").ToString = 1 Then
                DG(7, DG.CurrentRow.Index).Value = ListType1(1)
            ElseIf DS.Tables("ACC_A").Rows(0)("SNoNameE").ToString = 2 Then
                DG(7, DG.CurrentRow.Index).Value = ListType1(2)
            ElseIf DS.Tables("ACC_A").Rows(0)("SNoNameE").ToString = 3 Then
                DG(7, DG.CurrentRow.Index).Value = ListType1(3)
            ElseIf DS.Tables("ACC_A").Rows(0)("SNoNameE").ToString = 4 Then
                DG(7, DG.CurrentRow.Index).Value = ListType1(4)
            End If
            '------------------------------------
            DG(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("Kind").ToString
            DG(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0)("SSelect").ToString
        End If
        ' DS is shared with P05, which reads the same table name into it, so its rows are cleared
        ' after each use.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' Applies user rights: new (P05) needs Users_CheckL(3), select (P03) needs at least one row,
    ''' edit (P04) needs rows and Users_CheckL(2), and Users_CheckL(5) decides whether grid cells
    ''' can be copied to the clipboard.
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
        If Users_CheckL(5) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Reading_Record()
        '-------------------------------------
        On Error Resume Next
        ' Code and Name are always matched as substrings with quotes doubled; an empty box gives
        ' '%%', which matches any non-null value.
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%'" & SSP(0)
        If Kind.Text <> "" Then S1 = S1 & " And [Kind] = '" & Replace(Kind.Text, "'", "''") & "'"
        ' The list index is one above the stored code, so the first entry means no code:
        ' SelectedIndex 3 filters on '2'.
        If SNoNameE.Text <> "" Then S1 = S1 & " And [SNoNameE] = '" & SNoNameE.SelectedIndex - 1 & "'"
        '------------------------------------------------
        If Filter_Parts(0) = "" And Users_CheckL(10) = False Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        ElseIf Users_CheckL(10) = False Then
            S1 = S1 & Filter_Parts(0)
        End If
        '---------------------------------------------------------
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox2.Checked Then S1 = S1 & " And [Rased] <> 0"
        If Not Is_SP Then S1 = S1 & " And [Number] = 0"
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Unbinds the grid first, so that the columns are rebuilt from the new DT.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor
        '-----------------------------------------------   
        Reading_Record()
        '-----------------------------------------------    
        If DatabaseType = 1 Then
            '-----------------------------------------------    
            STable = "[Code], [Name], IIf ([NoName] = True, '" & AccountType1(0) & "', '" & AccountType1(1) & "') AS ACType, [Rased], " & _
                   "[SRased], [Money], IIf ([SNoNameE] = '0', '" & ListType1(0) & "', IIf([SNoNameE] = '1', '" & ListType1(1) & "'" & _
                   ", IIf([SNoNameE] = '2', '" & ListType1(2) & "', IIf([SNoNameE] = '3', '" & ListType1(3) & "', '" & ListType1(4) & "')))) " & _
                   "AS SNoNameE, [Kind], [SSelect]"
        Else
            '-----------------------------------------------    
            STable = "[Code], [Name], CASE [NoName] WHEN 'True' THEN '" & AccountType1(0) & "' ELSE '" & AccountType1(1) & "' END AS ACType, [Rased], " & _
                   "[SRased], [Money], CASE [SNoNameE] WHEN '0' THEN '" & ListType1(0) & "' WHEN '1' THEN '" & ListType1(1) & "'" & _
                   " WHEN '2' THEN '" & ListType1(2) & "' WHEN '3' THEN '" & ListType1(3) & "' ELSE '" & ListType1(4) & "' END " & _
                   "AS SNoNameE, [Kind], [SSelect]"
        End If
        '-----------------------------------------------------------
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM ACC_A" & S1 & TSFilter & " Order By [Code]", DT)
        ' Same FROM, WHERE and ORDER BY as the grid query but only the UUID column, kept in the
        ' shared GSearch array.
        GSearch(0) = "SELECT" & Limit & " [UUID] FROM ACC_A" & S1 & TSFilter & " Order By [Code]"
        '--------------------------
        If DatabaseType <> 1 Then GSearch(0) = Replace_Sql(GSearch(0))
        DG.DataSource = DT
        '-------------------------------------------------------------
        S_Enabled()
        ' Column indexes follow the SELECT: 0 UUID (hidden), 1 Code, 2 Name, 3 ACType, 4 Rased, 5
        ' SRased, 6 Money, 7 SNoNameE, 8 Kind, 9 SSelect. Write_DG and DG_Click depend on this
        ' order, and DG_Click needs SSelect to be last.
        DG.Columns(1).HeaderText = TAccounts01(1)
        DG.Columns(2).HeaderText = TAccounts01(2)
        DG.Columns(3).HeaderText = TAccounts01(4)
        DG.Columns(4).HeaderText = TAccounts01(21)
        DG.Columns(5).HeaderText = TAccounts01(22)
        DG.Columns(6).HeaderText = TAccounts01(10)
        DG.Columns(7).HeaderText = TAccounts01(13)
        DG.Columns(8).HeaderText = TAccounts01(12)
        DG.Columns(9).HeaderText = "#"
        '--------------------------
        DG.Columns(0).Visible = False
        '--------------------------
        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 55
        DG.Columns(4).Width = 110
        DG.Columns(5).Width = 50
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 80
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 20
        '--------------------------------------------------------------------
        DG.Columns(4).Visible = Users_CheckL(6)
        DG.Columns(5).Visible = Users_CheckL(6)
        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '--------------------------------------------------------------------
        If DG.RowCount > 0 Then TQty.Text = TAccounts01(29) & " : " & DG.Rows.Count Else TQty.Text = TAccounts01(29) & " : 0"
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Runs for every formatted cell and resets the grid-wide colours each time: rows are yellow
    ''' and alternate rows white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = CInt(SubTotal.Width / 3)
    End Sub
    ''' <summary>
    ''' Escape closes with Cancel; F5 reloads with the current filters.
    ''' </summary>
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(1)
        C_Labels()
        Is_SP = False : TSFilter = ""
        Ek = Users_Check(10)
        ' With an empty condition this clears SSelect on every ACC_A row, so marks start empty
        ' each time the dialog opens.
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Read_AccountListType(SNoNameE, True)
        Read_PartName(Kind, "ACC_A", "Kind")
        ' Kept False while the dialog is open; FormClosing restores it from Ek.
        Users_Check(10) = False
        ' Starting search text comes from tCode and tName; Is_SP is still False, so setting it
        ' does not reload.
        SCode.Text = tCode
        SName.Text = tName
        '----------------
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        ' The filter is replaced and the grid reloaded only when PassGo is True after FrmFilterA
        ' closes.
        T_NumRec = 1
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Closes with Yes, while Enter and double-click close with OK.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmANA01 on the current row's UUID, passed in T_UUID and kept in Ni. Edit mode follows
    ''' P04.Enabled, and if the editor sets Is_Save(0), only that row is refreshed through Write_DG.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click
        On Error Resume Next
        Dim Dn As New FrmANA01
        tCodeR = ""
        DG.Focus()
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        Dn.ShowDialog(Me)
        If Is_Save(0) Then Call Write_DG()
    End Sub
    ''' <summary>
    ''' Opens FrmANA01 for a new record with T_UUID cleared. If a row is current, its CodeR is
    ''' passed in tCodeR. After a save the whole grid reloads.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Dn As New FrmANA01
        tCodeR = "" : T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus()
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & DG(0, DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            DS.Clear()
        End If
        Is_Save(0) = False
        New_Edit(0) = True
        Dn.ShowDialog(Me)
        If Is_Save(0) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        ' Limit stays empty for the rest of this form's life.
        Limit = ""
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Each change to a filter box or combo reloads the grid at once, once Is_SP is True.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCode.TextChanged, SName.TextChanged, Kind.TextChanged, SNoNameE.TextChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP Then Call Flex_Ref()
    End Sub
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Kind.KeyDown, SNoNameE.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub
    ''' <summary>
    ''' The Enter key press is suppressed before closing with OK.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Acts only on clicks that land on a cell, not on headers or empty space. It toggles the mark:
    ''' an empty SSelect becomes "X" in the database and in the grid, and any other value is cleared
    ''' in both.
    ''' </summary>
    Private Sub DG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & DG(0, DG.CurrentRow.Index).Value & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & DG(0, DG.CurrentRow.Index).Value & "'")
            DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
