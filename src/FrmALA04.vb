''' <summary>
''' Lists ACC_B records in the grid DG, filtered by the search boxes, check boxes and an optional
''' extra filter, and lets the user pick a record, edit or add one through FrmANA04, or toggle a
''' mark in the SSelect column. Me_Load clears every SSelect mark, fills the lookups and search
''' boxes, and only then sets Is_SP, so the TextChanged and CheckedChanged handlers reload nothing
''' until loading ends. Flex_Ref has Reading_Record build the WHERE clause into S1, then adds
''' TSFilter and the Limit cap, loads DT and binds it. A pick is reported as DialogResult OK or Yes,
''' and leaving as Cancel.
''' </summary>
Public Class FrmALA04
    ''' <summary>
    ''' UUID of the row last sent to FrmANA04 for editing; Write_DG reads that record back by this
    ''' value.
    ''' </summary>
    Private Ni As String
    ''' <summary>
    ''' Holds Users_Check(10) as it was on load; it is cleared while the form is open and restored
    ''' on closing.
    ''' </summary>
    Private Ek As Boolean
    Private DS As New DataSet
    Private DT As New DataTable
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Row cap spliced straight after SELECT; P06 sets it to "" so later reloads return every
    ''' match.
    ''' </summary>
    Private Limit As String = " Top 200"
    Private TSFilter As String
    Private STable As String
    Private S1 As String

    Private Sub C_Labels()
        SetDoubleBuffered(DG)

        Me.Text = TAccounts02(28) + " ..."
        Label1.Text = TAccounts02(29) + " : "
        Label2.Text = TAccounts02(30) + " : "
        CheckBox1.Text = TAccounts02(32)
        CheckBox2.Text = TAccounts02(34)
        Label3.Text = TAccounts02(3) + " : "
        Label6.Text = TAccounts02(9) + " : "
        TQty.ToolTipText = TAccounts02(36)
        ' ToolStrip1
        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub

    ''' <summary>
    ''' Copies the saved record back into the current row's cells, so one edit needs no full reload;
    ''' cell indexes follow the column order of the SELECT in Flex_Ref, with UUID in column 0.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next

        Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" + Ni + "'", "ACC_B", DS)

        If DS.Tables("ACC_B").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            ' NoName text is converted to Boolean here, so "True" gives AccountType1(0), matching
            ' the ACType rule in Flex_Ref.
            If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                DG.Item(3, DG.CurrentRow.Index).Value = AccountType1(0)
            Else
                DG.Item(3, DG.CurrentRow.Index).Value = AccountType1(1)
            End If
            DG.Item(4, DG.CurrentRow.Index).Value = Val(DS.Tables("ACC_B").Rows(0).Item("Rased").ToString)
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("KindR").ToString
            DG.Item(8, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("ACC_B").Rows(0).Item("SSelect").ToString
        End If
        ' Empties DS so these ACC_B rows are not left in it for the next read into DS.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Button and column rights come from Users_EmpChk; selecting (P03) and editing (P04) need at
    ''' least one row.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_EmpChk(73)
        If DG.RowCount > 0 Then
            P03.Enabled = True
            P04.Enabled = Users_EmpChk(72)
        Else
            P03.Enabled = False
            P04.Enabled = False
        End If
        CheckBox1.Visible = Users_EmpChk(77)
        If Users_EmpChk(75) Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    Private Sub Reading_Record()
        On Error Resume Next
        ' Quotes are doubled so the text can sit inside SQL literals, e.g. O'Neil becomes O''Neil.
        Dim QCode As String = Replace(SCode.Text, "'", "''")
        Dim QName As String = Replace(SName.Text, "'", "''")
        Dim QKind As String = Replace(KindR.Text, "'", "''")
        ' Each box is a substring match over several columns: SCode "12" matches Code "A123" or a
        ' Nationality holding "12", and SName also searches the phones and Identity; an empty box
        ' matches everything.
        S1 = " Where ([Code] Like '%" + QCode + "%' Or [Nationality] Like '%" + QCode + "%')" +
             " And ([Name] Like '%" + QName + "%' Or [Phone1] Like '%" + QName + "%' Or [Phone2] Like '%" + QName + "%' Or [Phone3] Like '%" + QName + "%' Or [Identity] Like '%" + QName + "%')" +
             " And [KindR] Like '%" + QKind + "%' And Allow = 0" + SSP(16)
        If Addr6.Text <> "" Then S1 += " And [Addr6] = '" + Replace(Addr6.Text, "'", "''") + "'"

        ' Without right 80, rows are limited to Filter_Parts(1) when it is set, or else to the
        ' user's own part plus rows with an empty Addr6; with right 80 neither is added.
        If Filter_Parts(1) = "" And Not Users_EmpChk(80) Then S1 += " And ([Addr6] = '" + Replace(Users_PartName, "'", "''") + "' Or Addr6 = '')" Else If Not Users_EmpChk(80) Then S1 += Filter_Parts(1)
        ' Boolean literals differ by database: type 1 compares with True, the others with the
        ' string 'True'.
        If CheckBox1.Checked And DatabaseType = 1 Then S1 += " And [SP] = True"
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 += " And [SP] = 'True'"
        If CheckBox2.Checked Then S1 += " And [Rased] <> 0"
        If Not Is_SP Then S1 += " And [Number] = 0"

        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Does nothing until Is_SP is set; unbinding first lets the grid take the columns of the new
    ''' table.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record()

        ' ACType is worked out in SQL, with IIf for type 1 and CASE for the others, so the grid
        ' shows the account type text instead of the NoName flag.
        If DatabaseType = 1 Then
            STable = "[Code], [Name], IIf ([NoName] = True, '" + AccountType1(0) + "', '" + AccountType1(1) + "') AS ACType, [Rased], [SRased], [Money], [KindR], [Addr6], [SSelect]"
        Else
            STable = "[Code], [Name], CASE [NoName] WHEN 'True' THEN '" + AccountType1(0) + "' ELSE '" + AccountType1(1) + "' END AS ACType, [Rased], [SRased], [Money], [KindR], [Addr6], [SSelect]"
        End If
        ' Column order here, 0 UUID, 1 Code through 9 SSelect, is what the header, width and
        ' Write_DG indexes rely on.
        Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM ACC_B" + S1 + TSFilter + " Order By [Code]", DT)
        ' Keeps the same filter, cap and order in GSearch(3), returning only the UUIDs.
        GSearch(3) = "SELECT" + Limit + " [UUID] FROM ACC_B" + S1 + TSFilter + " Order By [Code]"
        If Not DatabaseType = 1 Then GSearch(3) = Replace_Sql(GSearch(3))
        DG.DataSource = DT
        S_Enabled()

        DG.Columns(1).HeaderText = TAccounts02(1)
        DG.Columns(2).HeaderText = TAccounts02(2)
        DG.Columns(3).HeaderText = TAccounts02(4)
        DG.Columns(4).HeaderText = TAccounts02(25)
        DG.Columns(5).HeaderText = TAccounts02(26)
        DG.Columns(6).HeaderText = TAccounts02(8)
        DG.Columns(7).HeaderText = TAccounts02(9)
        DG.Columns(8).HeaderText = TAccounts02(3)
        DG.Columns(9).HeaderText = "#"

        ' UUID stays hidden but is still read from column 0 by the edit, add and click handlers.
        DG.Columns(0).Visible = False
        DG.Columns(1).Width = 80
        DG.Columns(3).Width = 55
        DG.Columns(4).Width = 110
        DG.Columns(5).Width = 50
        DG.Columns(6).Width = 80
        DG.Columns(7).Width = 90
        DG.Columns(8).Width = 80
        DG.Columns(9).Width = 20

        ' Rased and SRased are shown only with right 76.
        DG.Columns(4).Visible = Users_EmpChk(76)
        DG.Columns(5).Visible = Users_EmpChk(76)

        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        If DG.RowCount > 0 Then
            TQty.Text = TAccounts02(36) & " : " & DG.Rows.Count
        Else
            TQty.Text = TAccounts02(36) + " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LawnGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Keeps the count label at a third of SubTotal's width.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Read_TAccounts(2) runs first because C_Labels reads TAccounts02.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_TAccounts(2)
        C_Labels()
        Is_SP = False
        TSFilter = ""

        Ek = Users_Check(10) : Users_Check(10) = False
        Read_Ras(KindR, 0)
        ' The empty condition clears SSelect on every ACC_B row, so each opening starts with no
        ' marks.
        UpDateData("ACC_B", "[SSelect] = ''", "")
        Read_PartName(Addr6, "ACC_B", "Addr6")
        SCode.Text = tCode
        SName.Text = tName

        ' Setting it after SCode and SName are filled stops those TextChanged events from each
        ' reloading; the one Flex_Ref below does the first load.
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Users_Check(10) = Ek
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        ' Exit 
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Sets T_NumRec to 4 before the dialog opens; if PassGo comes back true, SFilter is kept and
    ''' added after S1 on every later reload.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' Filter 
        T_NumRec = 4
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Closes with Yes, while Enter and double-click close with OK.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.Yes
            DG.Focus()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Hands the row's UUID over in T_UUID and also keeps it in Ni; Is_Save(1) is reset so that
    ''' only a save made in the dialog leads Write_DG to refresh this row.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim Fm1 As FrmANA04 = New FrmANA04
        tCodeR = ""
        DG.Focus()
        New_Edit(1) = P04.Enabled : Is_Save(1) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value : Ni = T_UUID
        Fm1.ShowDialog(Me)
        If Is_Save(1) Then Write_DG()
    End Sub

    ''' <summary>
    ''' Opens FrmANA04 as a new record with T_UUID empty; tCodeR is the current row's CodeR when
    ''' rows exist and Users_CCustomer is empty, otherwise Users_CCustomer, and a save reloads the
    ''' whole list.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim Fm1 As FrmANA04 = New FrmANA04
        tCodeR = "" : T_UUID = ""
        If DG.RowCount > 0 And Users_CCustomer = "" Then
            DG.Focus()
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            DS.Clear()
        Else
            tCodeR = Users_CCustomer
        End If
        Is_Save(1) = False : New_Edit(1) = True
        Fm1.ShowDialog(Me)
        If Is_Save(1) Then Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Limit = ""
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Every keystroke in a search box runs a full reload once Is_SP is set.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged, SCode.TextChanged, KindR.TextChanged, Addr6.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, KindR.KeyDown, Addr6.KeyDown
        If e.KeyCode = Keys.Enter Then DG.Focus()
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving to the next row before the form
            ' closes.
            e.SuppressKeyPress = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        ' Only clicks on a cell count, not on headers or empty space.
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.RowCount = 0 Then
        ElseIf DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            UpDateData("ACC_B", "[SSelect] = 'X'", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            UpDateData("ACC_B", "[SSelect] = ''", " Where UUID = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
End Class
