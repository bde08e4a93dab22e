''' <summary>
''' A lookup dialog that lists ACC_A records in a grid, filters them by code, name, kind and
''' checkbox options, and returns the user's choice through DialogResult (OK from Enter or
''' double-click, Yes from P03, Cancel from Escape or P01). Me_Load localizes the captions, clears
''' every SSelect mark, copies tCode and tName into the search boxes, and only then turns Is_SP on
''' and calls Flex_Ref. Flex_Ref gets its WHERE text from Reading_Record and binds the result to DG.
''' Later text, checkbox and filter changes all go back through Flex_Ref. P04 and P05 open FrmANA02
''' and exchange values with it through the shared T_UUID, tCodeR, New_Edit(4) and Is_Save(4).
''' </summary>
Public Class FrmALA02
    Dim Ni As String
    Dim Ek As Boolean
    Dim DS As New DataSet
    Dim DT As New DataTable
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Put between SELECT and the column list to cap each load. P06 empties it, and it stays empty
    ''' for the rest of this form's life, so later refreshes load every matching row.
    ''' </summary>
    Dim Limit As String = " Top 200"
    Dim TSFilter As String
    Dim STable As String
    Dim S1 As String
    ''' <summary>
    ''' Reads captions from TAccounts03 and LCommand, so Read_TAccounts(3) must run first, as
    ''' Me_Load does.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Me.Text = TAccounts03(39) & " ..."
        Label1.Text = TAccounts03(1) & " : "
        Label2.Text = TAccounts03(2) & " : "
        CheckBox1.Text = TAccounts03(41)
        CheckBox2.Text = TAccounts03(43)
        Label3.Text = TAccounts03(4) & " : "
        Label6.Text = TAccounts03(7) & " : "
        TQty.ToolTipText = TAccounts03(45)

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
    ''' Reloads the record whose UUID is in Ni and writes its fields into the current grid row, so
    ''' an edit shows without requerying the grid. Grid columns 1 to 9 follow the STable order, and
    ''' column 0 holds the UUID.
    ''' </summary>
    Private Sub Write_DG()

        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Ni & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Addr6").ToString
            ' Val turns the text into a number so the numeric Users_Format of column 4 applies.
            ' Text that is not numeric becomes 0.
            DG.Item(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_A").Rows(0).Item("Rased").ToString)
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Money").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("NameKh").ToString
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("Kind").ToString

            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_A").Rows(0).Item("SSelect").ToString
        End If
        ' Empties the shared DS, which P05 also fills, so an old row cannot be read as the next
        ' result.
        DS.Clear()
    End Sub

    Private Sub S_Enabled()

        On Error Resume Next
        P05.Enabled = Users_EmpChk(53)

        ' Select (P03) and edit (P04) both act on a current row, so they are disabled when the
        ' grid is empty.
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(52)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If

        CheckBox1.Visible = Users_EmpChk(57)

        If Users_EmpChk(55) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If

    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into S1 for Flex_Ref. Quotes are doubled in every user value before
    ''' it is put between quotes. SCode and SName each match as a substring against several columns,
    ''' so an empty box gives LIKE '%%' and does not narrow that group.
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next

        Dim QCode As String = Replace(SCode.Text, "'", "''")
        Dim QName As String = Replace(SName.Text, "'", "''")
        Dim QKindR As String = Replace(KindR.Text, "'", "''")
        Dim QKind As String = Replace(Kind.Text, "'", "''")

        S1 = " Where ([Code] Like '%" & QCode & "%' Or [NameKhE] Like '%" & QCode & "%' Or [Identity] Like '%" & QCode & "%') And ([Name] Like '%" & QName & "%' Or [Phone1] Like '%" & QName & "%' Or [Phone2] Like '%" & QName & "%' Or [Phone3] Like '%" & QName & "%' Or [Identity] Like '%" & QName & "%') And [KindR] Like '%" & QKindR & "%' And [SNoNameE] = '1'" & SSP(14)

        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & QKind & "'"
        End If

        ' With no Filter_Parts(0) and permission 60 off, rows are limited to the user's own part
        ' name or a blank Kind. With a filter and permission 60 off, that filter is appended
        ' instead. With permission 60 on, no Kind limit is added.
        If Filter_Parts(0) = "" And Users_EmpChk(60) = False Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Users_EmpChk(60) = False Then S1 = S1 & Filter_Parts(0)
        End If

        ' The boolean literal for [SP] depends on the database type: bare True for MsSql and
        ' quoted 'True' otherwise.
        If CheckBox1.Checked And DatabaseType = DatabaseTypes.MsSql Then
            S1 = S1 & " And [SP] = True"
        End If
        If CheckBox1.Checked And DatabaseType <> DatabaseTypes.MsSql Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox2.Checked Then
            S1 = S1 & " And [Rased] <> 0"
        End If

        If Is_SP = False Then

            S1 = S1 & " And [Number] = 0"
        End If
        ' Converts the finished clause for non-MsSql databases, after every condition has been
        ' appended.
        If DatabaseType <> DatabaseTypes.MsSql Then S1 = Replace_Sql(S1)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database. The early exit on Is_SP stops the TextChanged and
    ''' CheckedChanged handlers from querying before Me_Load has set up the controls.
    ''' </summary>
    Private Sub Flex_Ref()

        On Error Resume Next
        If Is_SP = False Then Exit Sub

        ' Unbinds the old table before Read_To_DataTable refills DT, then rebinds it below.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record()

        STable = "[Code], [Name], [Addr6], [Rased], [SRased], [Money], [NameKh], [Kind], [SSelect]"

        ' [UUID] comes first, so column 0 is the hidden key and columns 1 to 9 follow STable.
        ' GSearch(1) holds the same filter and order but selects only UUIDs.
        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM ACC_A" & S1 & TSFilter & " Order By [Code]", DT)
        GSearch(1) = "SELECT" & Limit & " [UUID] FROM ACC_A" & S1 & TSFilter & " Order By [Code]"
        If DatabaseType <> DatabaseTypes.MsSql Then GSearch(1) = Replace_Sql(GSearch(1))

        DG.DataSource = DT

        S_Enabled()

        DG.Columns(1).HeaderText = TAccounts03(1)
        DG.Columns(2).HeaderText = TAccounts03(2)
        DG.Columns(3).HeaderText = TAccounts03(3)
        DG.Columns(4).HeaderText = TAccounts03(36)
        DG.Columns(5).HeaderText = TAccounts03(37)
        DG.Columns(6).HeaderText = TAccounts03(16)
        DG.Columns(7).HeaderText = TAccounts03(6)
        DG.Columns(8).HeaderText = TAccounts03(4)
        ' Column 9 is SSelect, the mark that DG_Click toggles.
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

        DG.Columns(4).Visible = Users_EmpChk(56)
        DG.Columns(5).Visible = Users_EmpChk(56)
        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' Shows the loaded row count, for example 200 while Limit is still " Top 200" and more
        ' records match.
        If DG.RowCount > 0 Then
            TQty.Text = TAccounts03(45) & " : " & DG.Rows.Count
        Else
            TQty.Text = TAccounts03(45) & " : 0"
        End If
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Sets both grid-wide colors on every formatting event: alternating rows white and the others
    ''' light green.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps TQty at one third of SubTotal's width, for example 100 for a width of 300.
        TQty.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' Key code 27 is Escape, which cancels like P01. F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = 27 Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        Read_TAccounts(3)
        C_Labels()
        Is_SP = False
        TSFilter = ""
        ' Keeps Users_Check(10) in Ek and clears it while the form is open. FormClosing puts the
        ' kept value back.
        Ek = Users_Check(10)
        Users_Check(10) = False

        Read_Ras(KindR, 0)
        ' Clears SSelect on every ACC_A row (the where text is empty), so each session starts with
        ' no marks.
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Read_PartName(Kind, "ACC_A", "Kind")

        SCode.Text = tCode
        SName.Text = tName

        ' Is_SP goes true only after SCode and SName are assigned, so their TextChanged events
        ' skip the refresh and this single Flex_Ref does the first load.
        Is_SP = True
        Flex_Ref()

    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog with T_NumRec = 2. Only when PassGo is set is SFilter kept in
    ''' TSFilter, which is appended after S1 on every later refresh.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 2
        FrmFilterA.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        TSFilter = SFilter
        Flex_Ref()
    End Sub

    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Edits the current row in FrmANA02. It passes the UUID through T_UUID, and New_Edit(4) takes
    ''' the edit permission already applied to P04. If Is_Save(4) comes back true, only this row is
    ''' refreshed through Write_DG.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click

        On Error Resume Next
        Dim frm As New FrmANA02
        tCodeR = ""
        DG.Focus()
        New_Edit(4) = P04.Enabled
        Is_Save(4) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        Ni = T_UUID
        frm.ShowDialog(Me)
        If Is_Save(4) = True Then Write_DG()
    End Sub

    ''' <summary>
    ''' Adds a record in FrmANA02 with an empty T_UUID. tCodeR defaults to Users_CCustomer and is
    ''' replaced by the current row's CodeR when the grid has rows. After a save the whole grid
    ''' reloads so the new record appears.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click

        On Error Resume Next
        Dim frm As New FrmANA02
        tCodeR = Users_CCustomer
        T_UUID = ""
        If DG.RowCount <> 0 Then
            DG.Focus()
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            End If
            DS.Clear()
        End If
        Is_Save(4) = False
        New_Edit(4) = True
        frm.ShowDialog(Me)
        If Is_Save(4) = True Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Limit = ""
        Flex_Ref()
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged, SName.TextChanged, Kind.TextChanged, KindR.TextChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP = True Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, Kind.KeyDown, KindR.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub

    ''' <summary>
    ''' Suppressing the key stops the grid's default Enter move to the next row before the form
    ''' closes with OK.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the SSelect mark of the clicked row between 'X' and empty, both in ACC_A by UUID and
    ''' in the last grid column, so the grid matches without a reload.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click

        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

End Class
