''' <summary>
''' A search-and-pick dialog for stock items: text boxes, combo boxes and two check boxes are turned
''' into a SQL Where clause by Reading_Record, and Flex_Ref loads the matching rows into grid DG.
''' With Tag zero it lists StockAB alone; otherwise it joins StockAB with one of the Stock tables
''' and sums quantities per item and store. Is_SP stays False while Me_Load fills the controls, so
''' their change events run no query; it is then set True and every later change reloads the grid.
''' Picking a row closes the form with OK or Yes, P04 and P05 open FrmBNA1 to edit or add an item,
''' and a click on a row toggles its "X" mark in Stock_A.
''' </summary>
Public Class FrmBLA1
    ''' <summary>
    ''' Holds Users_Check(10) as it was at load; Me_Load sets that flag to False and Me_FormClosing
    ''' writes this value back, so the change lasts only while the form is open.
    ''' </summary>
    Dim Ek As Boolean
    ''' <summary>
    ''' UUID of the row last sent to FrmBNA1 by P04, read back by Write_DG.
    ''' </summary>
    Dim Ni As String = ""
    Private DS As New DataSet
    Private DT As New DataTable
    ''' <summary>
    ''' Refresh gate: False during Me_Load so filling the controls starts no query; Flex_Ref exits
    ''' at once while it is False.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Row cap placed right after SELECT; P06 sets it to "" so every later refresh returns all
    ''' rows.
    ''' </summary>
    Private Limit As String = " Top 200"
    ''' <summary>
    ''' Extra condition text from FrmFilterA; only the Tag = 0 query appends it.
    ''' </summary>
    Private TSFilter As String
    Private STable As String
    ''' <summary>
    ''' S is the suffix "0" to "3" picking the joined Stock table; S1 is the Where clause built by
    ''' Reading_Record.
    ''' </summary>
    Private S, S1 As String


#Region "   Sub                                                                         "

    ''' <summary>
    ''' Me_Load calls this right after Read_TWarehouses(1), which it needs before TWarehouses01 is
    ''' read.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TWarehouses01(98) & " ..."

        Label4.Text = TWarehouses01(7) & " : "
        Label2.Text = TWarehouses01(8) & " : "
        Label5.Text = TWarehouses01(11) & " : "
        Label1.Text = TWarehouses01(10) & " : "
        Label8.Text = TWarehouses01(19) & " : "
        CheckBox1.Text = TWarehouses01(107)
        CheckBox2.Text = TWarehouses01(108)
        TQty.ToolTipText = TWarehouses01(106)
        GroupBox1.Text = " " & LCommand(24) & " "

        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(30) : P03.ToolTipText = LCommand(30)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub

    ''' <summary>
    ''' Refreshes only the current grid row after an edit, writing cells 1 to 9 in the order of the
    ''' Tag = 0 column list; with US = "U", cell 5 reads UNumNow1 instead of NumNow1.
    ''' </summary>
    Private Sub Write_DG()
        On Error Resume Next
        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Ni & "'", "StockAB", DS)
        If DS.Tables("StockAB").Rows.Count > 0 Then
            DG.Item(1, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)("Code").ToString
            DG.Item(2, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString
            DG.Item(3, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
            DG.Item(4, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)("NameE").ToString
            DG.Item(5, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)(US & "NumNow1").ToString
            DG.Item(6, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)(US & "NumNow2").ToString
            DG.Item(7, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)("B_" & US & "NumNow1").ToString
            ' Same mapping as the IIf or CASE in Flex_Ref: NoPec "0" shows ProductType1(0), any
            ' other value ProductType1(1).
            If DS.Tables("StockAB").Rows(0)("NoPec").ToString = "0" Then
                DG.Item(8, DG.CurrentRow.Index).Value = ProductType1(0)
            Else
                DG.Item(8, DG.CurrentRow.Index).Value = ProductType1(1)
            End If
            DG.Item(9, DG.CurrentRow.Index).Value = DS.Tables("StockAB").Rows(0)("SSelect").ToString
        End If
        ' Clears DS so the next read of "StockAB" holds only the new row.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' P03 needs at least one row; P04 also needs right 12 and P05 right 13; any non-zero Tag turns
    ''' off P02, P04 and P05 whatever the rights.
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
        If Val(Tag) <> 0 Then
            P02.Enabled = False
            P04.Enabled = False : P05.Enabled = False
        End If
        If Users_CheckL(15) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Sets US, S and S1 for Flex_Ref; example: right 11 granted and CheckBox2 unchecked gives US =
    ''' "U" and S = "2", so the joined table is Stock2.
    ''' </summary>
    Private Sub Reading_Record()
        On Error Resume Next
        If CheckBox2.Checked Then
            US = ""
        Else
            US = "U"
        End If

        If Users_Check(11) And US = "" Then
            S = "0"
        ElseIf Not Users_Check(11) And US = "" Then
            S = "1"
        ElseIf Users_Check(11) And US = "U" Then
            S = "2"
        ElseIf Not Users_Check(11) And US = "U" Then
            S = "3"
        End If

        If Val(Tag) = 0 Then
            ' Single quotes are doubled so a typed O'Neil stays inside the literal; the Tag branch
            ' qualifies Code as StockN.Code because both joined tables have a Code column.
            S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And ([NameA] Like '%" & Replace(NameA.Text, "'", "''") & "%' Or [NameE] Like '%" & Replace(NameA.Text, "'", "''") & "%') And [Quality] Like '%" & Replace(Quality.Text, "'", "''") & "%'" & SSP(1)
        Else
            S1 = " Where Stock" & S & ".Code Like '%" & Replace(SCode.Text, "'", "''") & "%' And ([NameA] Like '%" & Replace(NameA.Text, "'", "''") & "%' Or [NameE] Like '%" & Replace(NameA.Text, "'", "''") & "%') And [Quality] Like '%" & Replace(Quality.Text, "'", "''") & "%'"
        End If
        If Users_Check(20) Then  ' إذا كان فقط مواد لا تحتوي على رقم انتاج
            S1 = S1 & " And B_Mensure = ''"
        End If

        If NoTK.Text <> "" Then
            S1 = S1 & " And [NoTK] = '" & Replace(NoTK.Text, "'", "''") & "'"
        End If

        If SGroup.Text <> "" Then
            S1 = S1 & " And [SGroup] = '" & Replace(SGroup.Text, "'", "''") & "'"
        End If

        ' Without EmpChk(20) the rows are limited to the user's part name or a blank NoTK, unless
        ' Filter_Parts(6) supplies its own condition; with it, neither is added.
        If Filter_Parts(6) = "" And Not Users_EmpChk(20) Then
            S1 = S1 & " And ([NoTK] = '" & Replace(Users_PartName, "'", "''") & "' Or NoTK = '')"
        ElseIf Not Users_EmpChk(20) Then
            S1 = S1 & Filter_Parts(6)
        End If

        ' The boolean literal depends on DatabaseType: type 1 gets a bare False, the others the
        ' quoted text 'False'.
        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [DefType] = 'False'"
        End If
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [DefType] = False"
        End If
        If Not Is_SP = True Then
            S1 = S1 & " And [Number] = 0"
        End If
        ' For every DatabaseType but 1 the finished clause goes through Replace_Sql, as GSearch(4)
        ' does later.
        If DatabaseType <> 1 Then
            S1 = Replace_Sql(S1)
        End If
    End Sub

    ''' <summary>
    ''' Column indexes set below follow the SELECT order: 0 is the hidden UUID and 9 is SSelect, the
    ''' last column, which DG_Click reads through ColumnCount - 1.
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
        If Val(Tag) = 0 Then
            If DatabaseType = 1 Then
                ' Both forms round the three quantities to 3 places and turn NoPec into one of the
                ' two ProductType1 captions.
                STable = "[Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], 3) AS Exp1, Round([" & US & "NumNow2], 3) AS Exp2, Round([B_" & US & "NumNow1], 3) AS Exp3, IIf ([NoPec] = '0', '" & ProductType1(0) & "', '" & ProductType1(1) & "') AS SNoPec, [SSelect]"
            Else
                STable = "[Code], [NameA], [SGroup], [NameE], Round([" & US & "NumNow1], 3) AS Exp1, Round([" & US & "NumNow2], 3) AS Exp2, Round([B_" & US & "NumNow1], 3) AS Exp3, CASE [NoPec] WHEN '0' THEN '" & ProductType1(0) & "' ELSE '" & ProductType1(1) & "' END AS SNoPec, [SSelect]"
            End If

            Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM StockAB" & S1 & TSFilter & " Order By SGroup, [Code]", DT)
            ' Stores a UUID-only copy of the same query with the same filters, limit and order in
            ' GSearch(4); it is not run here.
            GSearch(4) = "SELECT" & Limit & " [UUID] FROM StockAB" & S1 & TSFilter & " Order By [SGroup], [Code]"
            If DatabaseType <> 1 Then
                GSearch(4) = Replace_Sql(GSearch(4))
            End If

            DG.DataSource = DT
            S_Enabled()

            DG.Columns(1).HeaderText = TWarehouses01(7)
            DG.Columns(2).HeaderText = TWarehouses01(8)
            DG.Columns(3).HeaderText = TWarehouses01(11)
            DG.Columns(4).HeaderText = TWarehouses01(9)
            DG.Columns(5).HeaderText = TWarehouses01(48)
            DG.Columns(6).HeaderText = TWarehouses01(48)
            DG.Columns(7).HeaderText = TWarehouses01(48)
            DG.Columns(8).HeaderText = TWarehouses01(20)
            DG.Columns(9).HeaderText = "#"

            ' Columns 6 and 7, the second and third quantities, show only with right 9.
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
            ' Right 11 picks the SNowQty columns instead of NowQty; sums are grouped per item and
            ' per Stock value, so one item can give several rows.
            If Users_Check(11) Then
                STable = "Stock" & S & ".Code, [NameA], G_SGroup, [NameE], Round(Sum([SNowQty1]), 3) AS Exp1, Round(Sum([SNowQty2]), 3) AS Exp2, Round(Sum([SNowQty3]), 3) AS Exp3, Stock" & S & ".Stock, [SSelect]"
            Else
                STable = "Stock" & S & ".Code, [NameA], G_SGroup, [NameE], Round(Sum([NowQty1]), 3) AS Exp1, Round(Sum([NowQty2]), 3) AS Exp2, Round(Sum([NowQty3]), 3) AS Exp3, Stock" & S & ".Stock, [SSelect]"
            End If

            ' TSFilter is not appended in this branch.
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
        ' The count is of rows loaded, so it is at most 200 while Limit is " Top 200".
        If DG.RowCount > 0 Then
            TQty.Text = TWarehouses01(106) & " : " & CType(DG.Rows.Count, String)
        Else
            TQty.Text = TWarehouses01(106) & " : 0"
        End If
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs on every cell format event and sets grid-wide colors: violet rows, white alternating
    ''' rows.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Violet
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub


#End Region

#Region "     Form Event         "
    Private Sub Me_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' Keeps the count label at a third of SubTotal's width.
        TQty.Width = SubTotal.Width / 3
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the part and group combos and the search boxes are filled with Is_SP False,
    ''' then a single Flex_Ref runs once Is_SP is True.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TWarehouses(1)
        C_Labels()
        Is_SP = False

        ' Asks UpDateData to set SSelect to '' in Stock_A with no Where text, so marks start empty
        ' on each load.
        UpDateData("Stock_A", "[SSelect] = ''", "")

        TSFilter = ""
        Call ACCOUNT.Read_PartName(NoTK, "Stock_A", "NoTK")
        Call ACCOUNT.Read_SGroup(SGroup)

        ' US set here is overwritten by Reading_Record from CheckBox2 on the first refresh.
        Ek = Users_Check(10) : US = "" : Users_Check(10) = False
        SCode.Text = tCode : SGroup.Text = tGroup : NameA.Text = tName
        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Users_Check(10) = Ek
    End Sub

#End Region

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub

    ''' <summary>
    ''' T_NumRec = 5 is set before FrmFilterA opens; only when PassGo is True is SFilter taken and
    ''' the grid reloaded.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 5
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Closes with Yes, unlike Enter and double-click, which close with OK, so the caller can tell
    ''' them apart.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.Yes : DG.Focus() : Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Edits the current row: its hidden UUID goes to T_UUID and Ni, New_Edit(3) gets P04's enabled
    ''' state, and on save only that row is rewritten by Write_DG.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click
        On Error Resume Next
        Dim objForm As New FrmBNA1
        tGroup = SGroup.Text
        DG.Focus() : New_Edit(3) = P04.Enabled : Is_Save(3) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value()
        Ni = T_UUID
        objForm.ShowDialog(Me)
        If Is_Save(3) Then
            Write_DG()
        End If

    End Sub

    ''' <summary>
    ''' Adds an item: T_UUID is "" and New_Edit(3) True; on save the whole grid is reloaded.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim objForm As New FrmBNA1
        Is_Save(3) = False : T_UUID = "" : tGroup = SGroup.Text
        New_Edit(3) = True
        objForm.ShowDialog(Me)
        If Is_Save(3) Then
            Flex_Ref()
        End If
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Limit = "" : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Also handles NoTK; like the text and check box handlers, it refreshes only once Is_SP is
    ''' True.
    ''' </summary>
    Private Sub SGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SGroup.SelectedIndexChanged, NoTK.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged, NameA.TextChanged, Quality.TextChanged, NoTK.TextChanged, SGroup.TextChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown, NameA.KeyDown, Quality.KeyDown, NoTK.KeyDown, SGroup.KeyDown
        If e.KeyCode = Keys.Enter Then
            DG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' SuppressKeyPress stops the grid from moving to the next row on Enter before the form closes
    ''' with OK.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
        End If
    End Sub

    Private Sub DG_MouseDoubleClick(sender As Object, e As EventArgs) Handles DG.MouseDoubleClick
        If DG.RowCount > 0 Then
            DialogResult = Windows.Forms.DialogResult.OK : Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Hit-testing ignores clicks on headers, scroll bars or empty space; Err is cleared before
    ''' each update so the cell changes only when that update raised no error, keeping the grid in
    ''' line with Stock_A.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim hitType As DataGridViewHitTestType = DG.HitTest(DG.PointToClient(Control.MousePosition).X, DG.PointToClient(Control.MousePosition).Y).Type
        If hitType <> DataGridViewHitTestType.Cell And hitType <> DataGridViewHitTestType.RowHeader Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then
            Err.Clear()
            UpDateData("Stock_A", "[SSelect] = 'X'", " Where [UUID] = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            If Err.Number = 0 Then DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else
            Err.Clear()
            UpDateData("Stock_A", "[SSelect] = ''", " Where [UUID] = '" & DG.Item(0, DG.CurrentRow.Index).Value & "'")
            If Err.Number = 0 Then DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub

End Class
