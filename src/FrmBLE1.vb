''' <summary>
''' A stock lookup dialog that filters stock items, shows them in a grid, and returns the chosen row
''' to the caller through DialogResult. Me_Load clears every SSelect mark, fills the filter
''' controls, and then sets Is_SP and calls Flex_Ref once. Flex_Ref asks Reading_Record for the
''' WHERE clause in S1, loads the rows into DT, binds DT to DG, and calls S_Enabled to set the
''' buttons. The filter-change handlers requery only while Is_SP is True. A nonzero Tag switches to
''' a per-stock view that joins and groups a Stock table and turns off filtering, editing and
''' creating items. Clicking a row toggles an "X" mark that is saved in Stock_A.
''' </summary>
Public Class FrmBLE1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Keeps the value Users_Check(10) had when the form loaded, because Me_Load forces it to False
    ''' and Me_FormClosing puts it back.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' UUID of the row sent to the edit dialog, which Write_DG uses to reload just that record.
    ''' </summary>
    Dim Ni As String = ""
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Gate for every handler that requeries; it stays False while Me_Load fills the controls, so
    ''' their change events run no query.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Text placed right after SELECT to cap the rows; P06 sets it to empty and nothing sets it
    ''' back, so all rows stay loaded for the life of the form.
    ''' </summary>
    Dim Limit As String = " Top 200"
    ''' <summary>
    ''' Extra SQL from the filter dialog; only the Tag = 0 query uses it.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' STable holds the column list, S the digit that picks table Stock0 to Stock3, and S1 the
    ''' WHERE clause built by Reading_Record.
    ''' </summary>
    Dim STable, S, S1 As String

    ''' <summary>
    ''' Sets the captions and tooltips from the TWarehouses01 and LCommand text tables, which
    ''' Me_Load calls after Read_TWarehouses(1).
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TWarehouses01(98) & " ..."
        Label4.Text = TWarehouses01(7) & " : "
        Label2.Text = TWarehouses01(8) & " : "
        Label5.Text = TWarehouses01(11) & " : "
        Label1.Text = TWarehouses01(10) & " : "
        Label8.Text = TWarehouses01(19) & " : "

        CheckBox1.Text = TWarehouses01(107)
        CheckBox2.Text = TWarehouses01(108)

        TQty.ToolTipText = TWarehouses01(106)
        '*******************************************
        GroupBox1.Text = " " & LCommand(24) & " "
        '************************************************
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
    ''' Refreshes only the current grid row after an edit, so the list keeps its position without a
    ''' full requery. Columns 1 to 9 must follow the Tag = 0 column order in Flex_Ref, and column 0
    ''' (UUID) is left alone. The same US prefix as the query picks the quantity columns, and NoPec
    ''' "0" maps to ProductType2(0) while any other value maps to ProductType2(1), as the SQL
    ''' IIf/CASE does.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Ni & "'", "StockAB", DS)

        If DS.Tables("StockAB").Rows.Count > 0 Then
            DG(1, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item("Code").ToString
            DG(2, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
            DG(3, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item("SGroup").ToString
            DG(4, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item("NameE").ToString
            DG(5, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item(US & "NumNow1").ToString

            DG(6, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item(US & "NumNow2").ToString

            DG(7, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item("B_" & US & "NumNow1").ToString

            If DS.Tables("StockAB").Rows(0).Item("NoPec").ToString = "0" Then
                DG(8, DG.CurrentRow.Index).Value = ProductType2(0)
            Else
                DG(8, DG.CurrentRow.Index).Value = ProductType2(1)
            End If

            DG(9, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0).Item("SSelect").ToString
        End If
        ' Empties DS so the next call's Rows(0) is the newly read record and not one left over
        ' from before.
        DS.Clear()
    End Sub
    ''' <summary>
    ''' P05 (new) depends on permission 13, and P04 (edit) on permission 12 plus at least one row. A
    ''' nonzero Tag turns off filter, edit and new no matter what the permissions say. Clipboard
    ''' copy with headers is allowed only when permission 15 is set.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(13)

        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_CheckL(12)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If

        If Not Val(Tag) = 0 Then
            P02.Enabled = False
            P04.Enabled = False
            P05.Enabled = False
        End If

        If Users_CheckL(15) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Builds S1 and sets US and S for Flex_Ref. CheckBox2 checked gives US = "", unchecked gives
    ''' "U". S encodes both flags: Users_Check(11) True with "" gives 0, False with "" gives 1, True
    ''' with "U" gives 2, and False with "U" gives 3. The four branches cover every combination, so
    ''' S is always set.
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next
        If CheckBox2.Checked Then
            US = ""
        Else
            US = "U"
        End If
        '*********************************
        If Users_Check(11) And US = "" Then
            S = "0"
        Else
            If Not Users_Check(11) And US = "" Then
                S = "1"
            Else
                If Users_Check(11) And US = "U" Then
                    S = "2"
                Else
                    If Not Users_Check(11) And US = "U" Then
                        S = "3"
                    End If
                End If
            End If
        End If

        If Val(Tag) = 0 Then
            ' Doubling single quotes keeps typed text inside the SQL literal. An empty box gives
            ' Like '%%', which matches any value that is not null. NameA is matched against both
            ' NameA and NameE.
            S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And ([NameA] Like '%" & Replace(NameA.Text, "'", "''") & "%' Or [NameE] Like '%" & Replace(NameA.Text, "'", "''") & "%') And [Quality] Like '%" & Replace(Quality.Text, "'", "''") & "%'" & SSP(1)
        Else
            ' Code is qualified with the Stock table name because both joined tables have a Code
            ' column.
            S1 = " Where Stock" & S & ".Code Like '%" & Replace(SCode.Text, "'", "''") & "%' And ([NameA] Like '%" & Replace(NameA.Text, "'", "''") & "%' Or [NameE] Like '%" & Replace(NameA.Text, "'", "''") & "%') And [Quality] Like '%" & Replace(Quality.Text, "'", "''") & "%'"
        End If

        If Users_Check(20) Then
            S1 &= " And B_Mensure = ''"
        End If

        If Not NoTK.Text = "" Then
            S1 &= " And [NoTK] = '" & Replace(NoTK.Text, "'", "''") & "'"
        End If

        If Not SGroup.Text = "" Then
            S1 &= " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        End If

        ' If Users_EmpChk(20) is False and Filter_Parts(6) is empty, rows are limited to the
        ' user's own part or to a blank NoTK. If Filter_Parts(6) has text, that text is appended
        ' instead. If Users_EmpChk(20) is True, no part restriction is added.
        If Filter_Parts(6) = "" And Not Users_EmpChk(20) Then
            S1 &= " And ([NoTK] = '" & Replace(Users_PartName, "'", "''") & "' Or NoTk = '')"
        Else
            If Not Users_EmpChk(20) Then
                S1 &= Filter_Parts(6)
            End If
        End If

        ' DefType is compared as the string 'False', except when DatabaseType = 1, where it is
        ' compared with the Boolean literal False.
        If CheckBox1.Checked And Not (DatabaseType = 1) Then
            S1 &= " And [DefType] = 'False'"
        End If

        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 &= " And [DefType] = False"
        End If

        If Not Is_SP Then
            S1 &= " And [Number] = 0"
        End If

        ' Database types other than 1 get the clause rewritten by Replace_Sql; GSearch(4) gets the
        ' same treatment in Flex_Ref.
        If Not (DatabaseType = 1) Then
            S1 = Replace_Sql(S1)
        End If
    End Sub
    ''' <summary>
    ''' Does nothing unless Is_SP is True. It unbinds the grid first so that the column set can
    ''' differ between the two Tag modes. Quantities are rounded to 3 decimals in SQL, and the
    ''' product-type label uses IIf for DatabaseType 1 and CASE for other types.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP Then
            DG.DataBindings.Clear()
            DG.DataMember = ""
            DG.ClearSelection()
            DG.DataSource = Nothing
            Me.Cursor = Cursors.WaitCursor
            Reading_Record()
            If Val(Tag) = 0 Then
                If DatabaseType = 1 Then
                    STable = "[Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], 3) AS Exp1, Round([" & US & "NumNow2], 3) AS Exp2, Round([B_" & US & "NumNow1], 3) AS Exp3, IIf ([NoPec] = '0', '" & ProductType2(0) & "', '" & ProductType2(1) & "') AS SNoPec, [SSelect]"
                Else
                    STable = "[Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], 3) AS Exp1, Round([" & US & "NumNow2], 3) AS Exp2, Round([B_" & US & "NumNow1], 3) AS Exp3, CASE [NoPec] WHEN '0' THEN '" & ProductType2(0) & "' ELSE '" & ProductType2(1) & "' END AS SNoPec, [SSelect]"
                End If

                Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM StockAB" & S1 & TSFilter & " Order By SGroup, [Code]", DT)
                ' Stores a UUID-only form of the same query, with the same filter, cap and order,
                ' in GSearch(4).
                GSearch(4) = "SELECT" & Limit & " [UUID] FROM StockAB" & S1 & TSFilter & " Order By [SGroup], [Code]"
                If Not (DatabaseType = 1) Then
                    GSearch(4) = Replace_Sql(GSearch(4))
                End If
                DG.DataSource = DT
                S_Enabled()
                ' These indexes assume the SELECT order: 0 UUID, 1 Code, 2 NameA, 3 SGroup, 4
                ' NameE, 5 to 7 quantities, 8 type, 9 SSelect. Columns 6 and 7 are shown only when
                ' Users_Check(9) is set.
                DG.Columns(1).HeaderText = TWarehouses01(7)
                DG.Columns(2).HeaderText = TWarehouses01(8)
                DG.Columns(3).HeaderText = TWarehouses01(11)
                DG.Columns(4).HeaderText = TWarehouses01(9)
                DG.Columns(5).HeaderText = TWarehouses01(48)
                DG.Columns(6).HeaderText = TWarehouses01(48)
                DG.Columns(7).HeaderText = TWarehouses01(48)
                DG.Columns(8).HeaderText = TWarehouses01(20)
                DG.Columns(9).HeaderText = "#"
                DG.Columns(6).Visible = Users_Check(9)
                DG.Columns(7).Visible = Users_Check(9)
                DG.Columns(1).Width = 80
                DG.Columns(3).Width = 120
                DG.Columns(5).Width = 60
                DG.Columns(6).Width = 60
                DG.Columns(7).Width = 60
                DG.Columns(8).Width = 60
                DG.Columns(0).Visible = False
                DG.Columns(9).Width = 20
                DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            Else
                ' Gives one row per item and stock by summing the quantity columns. The SNowQty
                ' sums are used when Users_Check(11) is True, and the NowQty sums otherwise.
                ' Column 8 holds the Stock value here instead of the type label.
                If Users_Check(11) Then
                    STable = "Stock" & S & ".Code, [NameA], G_SGroup, [NameE], Round(Sum([SNowQty1]), 3) AS Exp1, Round(Sum([SNowQty2]), 3) AS Exp2, Round(Sum([SNowQty3]), 3) AS Exp3, Stock" & S & ".Stock, [SSelect]"
                Else
                    STable = "Stock" & S & ".Code, [NameA], G_SGroup, [NameE], Round(Sum([NowQty1]), 3) AS Exp1, Round(Sum([NowQty2]), 3) AS Exp2, Round(Sum([NowQty3]), 3) AS Exp3, Stock" & S & ".Stock, [SSelect]"
                End If

                Read_To_DataTable("SELECT" & Limit & " StockAB.UUID, " & STable & " FROM StockAB INNER JOIN Stock" & S & " On StockAB.UUID = Stock" & S & ".UUID" & S1 & " Group By StockAB.UUID, Stock" & S & ".Code, [NameA], G_SGroup, [NameE], Stock" & S & ".Stock, [SSelect] Order By G_SGroup, Stock" & S & ".Code, Stock" & S & ".Stock", DT)
                DG.DataSource = DT
                S_Enabled()
                DG.Columns(1).HeaderText = TWarehouses01(7)
                DG.Columns(2).HeaderText = TWarehouses01(8)
                DG.Columns(3).HeaderText = TWarehouses01(11)
                DG.Columns(4).HeaderText = TWarehouses01(9)
                DG.Columns(5).HeaderText = TWarehouses01(48)
                DG.Columns(6).HeaderText = TWarehouses01(48)
                DG.Columns(7).HeaderText = TWarehouses01(48)
                DG.Columns(8).HeaderText = TWarehouses01(53)
                DG.Columns(9).HeaderText = "#"
                DG.Columns(6).Visible = Users_Check(9)
                DG.Columns(7).Visible = Users_Check(9)
                DG.Columns(1).Width = 80
                DG.Columns(3).Width = 120
                DG.Columns(5).Width = 60
                DG.Columns(6).Width = 60
                DG.Columns(7).Width = 60
                DG.Columns(8).Width = 100
                DG.Columns(0).Visible = False
                DG.Columns(9).Width = 20
                DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                DG.Columns(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If

            If DG.RowCount > 0 Then
                ' Counts the rows that were loaded, not the total number of matches, so while
                ' Limit holds " Top 200" the count shown is at most 200.
                TQty.Text = TWarehouses01(106) & " : " & DG.Rows.Count
            Else
                TQty.Text = TWarehouses01(106) & " : 0"
            End If

            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Sets the colours for the whole grid on every formatting event: odd rows are violet and
        ' alternating rows are white.
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Escape cancels the dialog and F5 runs the query again.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                DialogResult = System.Windows.Forms.DialogResult.Cancel
                Me.Close()
            Case Keys.F5
                Flex_Ref()
        End Select
    End Sub
    ''' <summary>
    ''' The order of steps matters. SSelect marks are cleared on opening, Users_Check(10) is saved
    ''' into Ek and then forced False, and the filters are filled from tCode, tGroup and tName while
    ''' Is_SP is False. Only then is Is_SP set True and a single Flex_Ref run.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TWarehouses(1)
        C_Labels()
        Is_SP = False
        UpDateData("Stock_A", "[SSelect] = ''", "")
        TSFilter = ""
        Read_PartName(NoTK, "Stock_A", "NoTK")
        Read_SGroup(SGroup)
        Ek = Users_Check(10)
        US = ""
        Users_Check(10) = False
        SCode.Text = tCode
        SGroup.Text = tGroup
        NameA.Text = tName

        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' The filter dialog is opened with T_NumRec set to 105. When PassGo comes back True,
        ' SFilter becomes TSFilter and the grid is reloaded.
        T_NumRec = 105
        FrmFilterE.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Returns Yes, while Enter and double-click return OK, so the caller can tell which way the
    ''' row was chosen.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' The current row's UUID goes to the edit dialog through T_UUID, and New_Edit(3) follows
    ''' whether editing is allowed. If Is_Save(3) comes back True, only that row is refreshed
    ''' through Write_DG, using Ni.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim DloG1 As New FrmBNE1
        tGroup = SGroup.Text
        DG.Focus()
        New_Edit(3) = P04.Enabled
        Is_Save(3) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        DloG1.ShowDialog(Me)
        If Is_Save(3) Then
            Write_DG()
        End If
    End Sub
    ''' <summary>
    ''' An empty T_UUID opens the dialog for a new item. After a save the whole grid is reloaded,
    ''' because the new row's place in the sorted list is unknown.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim DloG1 As New FrmBNE1
        Is_Save(3) = False
        T_UUID = ""
        tGroup = SGroup.Text
        New_Edit(3) = True
        DloG1.ShowDialog(Me)
        If Is_Save(3) Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Clears the row cap and reloads the grid with every matching row.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Limit = ""
        Flex_Ref()
    End Sub
    Private Sub SGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NoTK.SelectedIndexChanged, SGroup.SelectedIndexChanged
        If Is_SP Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Each keystroke in any filter box runs a full query once loading has finished.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Quality.TextChanged, NameA.TextChanged, SCode.TextChanged, NoTK.TextChanged, SGroup.TextChanged
        If Is_SP Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Enter in a filter box moves focus to the grid, so a second Enter there picks the row through
    ''' DG_KeyDown.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Quality.KeyDown, NameA.KeyDown, SCode.KeyDown, NoTK.KeyDown, SGroup.KeyDown
        If e.KeyCode = 13 Then
            DG.Focus()
        End If
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row, so CurrentRow stays
            ' on the chosen row when the dialog closes.
            e.SuppressKeyPress = True
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub DG_MouseDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Toggles the last column (SSelect) between "" and "X", both in Stock_A and in the grid. Only
    ''' clicks on a cell or row header count, so clicks on column headers or scroll bars do not
    ''' toggle it.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then
            Exit Sub
        End If
        Dim HitType As DataGridViewHitTestType = DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type
        If HitType <> DataGridViewHitTestType.Cell And HitType <> DataGridViewHitTestType.RowHeader Then Exit Sub

        If DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            ' Err is cleared first so that Err.Number reflects only this update; the grid cell
            ' changes only if the update raised no error.
            Err.Clear()
            UpDateData("Stock_A", "[SSelect] = 'X'", " Where [UUID] = '" & DG(0, DG.CurrentRow.Index).Value & "'")
            If Err.Number = 0 Then DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Err.Clear()
            UpDateData("Stock_A", "[SSelect] = ''", " Where [UUID] = '" & DG(0, DG.CurrentRow.Index).Value & "'")
            If Err.Number = 0 Then DG(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
