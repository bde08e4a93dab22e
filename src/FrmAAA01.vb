''' <summary>
''' Lists ACC_A accounts in the grid DG beside a tree of the same accounts built from their Mos
''' level, with a row count and Maden/Daen totals summed from Rased. Load reads the column layout,
''' fills the combos and tree, then sets Is_SP and calls Flex_Ref. Every filter trigger (Enter in
''' the search boxes, check boxes, combo picks, tree selection, the filter dialog) ends in Flex_Ref,
''' which rebuilds SWhere through Reading_Record and reloads DT. FT decides whether the selected
''' tree node narrows that query. Grid and tree menu actions open FrmANA01 or FrmAAA11, or delete an
''' account once no ACC_D_E entry or child account refers to its code.
''' </summary>
Public Class FrmAAA01
    ''' <summary>
    ''' Scratch DataSet shared by every lookup and totals query; each use clears it after reading so
    ''' the next Read_To_DataSet starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' When True, Reading_Record ignores the tree selection; only Tree1_AfterSelect sets it False,
    ''' and every other refresh trigger sets it back to True first.
    ''' </summary>
    Dim FT As Boolean = True
    ''' <summary>
    ''' Stays False during Load so Flex_Ref and the combo handlers do nothing while the combos and
    ''' tree are still being filled.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' Data source of the grid, refilled by every Flex_Ref.
    ''' </summary>
    Dim DT As New DataTable
    ''' <summary>
    ''' Rows used only to build the tree in Tree_Ref.
    ''' </summary>
    Dim DT1 As New DataTable
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    ''' <summary>
    ''' Text inserted right after SELECT; an empty value removes the row cap, which is what P07
    ''' does.
    ''' </summary>
    Dim Limit As String = " Top 200"
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    ''' <summary>
    ''' Extra condition text returned by the filter dialog, appended after SWhere in the grid,
    ''' totals and report queries.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' WHERE clause built by Reading_Record and reused for totals after deletes and for the P10
    ''' report.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list placed after [UUID] in the grid SELECT; the same value is handed to Read_Records
    ''' in Get_Fields.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. ab'c
    ''' becomes ab''c; a null value becomes an empty string through Convert.ToString.
    ''' </summary>
    Private Function Sql_Text(ByVal V As Object) As String
        Return Replace(Convert.ToString(V), "'", "''")
    End Function
    ''' <summary>
    ''' Fills the form, label, tooltip and menu captions from TAccounts01 and LCommand; Auto_Size
    ''' calls it only after Read_TAccounts(1) has loaded those entries.
    ''' </summary>
    Private Sub C_Labels()

        SetDoubleBuffered(DG)

        Text = TAccounts01(25) & " ..."
        Label1.Text = TAccounts01(1) & " : "
        Label2.Text = TAccounts01(2) & " : "
        CheckBox1.Text = TAccounts01(26)
        CheckBox3.Text = TAccounts01(27)
        CheckBox2.Text = TAccounts01(28)
        Label5.Text = TAccounts01(13) & " : "
        Label6.Text = TAccounts01(12) & " : "
        TQty.ToolTipText = TAccounts01(29)
        Maden.ToolTipText = TAccounts01(30)
        Daen.ToolTipText = TAccounts01(31)

        NewAC.Text = TAccounts01(32)
        EditAC.Text = TAccounts01(33)
        DeleteAC.Text = TAccounts01(34)
        MoveAC.Text = TAccounts01(35)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16)
        P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23)
        P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21)
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19)
        P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17)
        P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(13)
        P11.ToolTipText = LCommand(14)

    End Sub
    ''' <summary>
    ''' Builds the full WHERE clause into S1, which Flex_Ref passes as SWhere; each optional filter
    ''' adds one " And ..." term.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next

        S1 = ""

        ' Tree nodes read "code - name", so Val keeps the leading number, e.g. "12 - Cash" gives
        ' 12; the term then matches that account and its direct children through [CodeR]. With no
        ' node selected the Val line fails under Resume Next and the term compares against ''.
        If Not FT Then
            S1 = Val(Tree1.SelectedNode.Text)
            S1 = " And ([CodeR] = '" & S1 & "' Or [Code] = '" & S1 & "')"
        End If

        ' Empty search boxes give Like '%%', which matches every row, so the base clause is always
        ' present for the " And" terms that follow.
        S1 = " Where [Code] Like '%" & Replace(SCode.Text, "'", "''") & "%' And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%'" & S1 & SSP(0)

        If Kind.Text <> "" Then
            S1 = S1 & " And [Kind] = '" & Replace(Kind.Text, "'", "''") & "'"
        End If

        If SNoNameE.Text <> "" Then
            ' The stored value is the combo index minus one, so the second entry filters on '0'
            ' and the third on '1'; an empty combo text adds no term.
            S1 = S1 & " And [SNoNameE] = '" & SNoNameE.SelectedIndex - 1 & "'"
        End If

        ' Without Users_CheckL(10), rows are limited either by Filter_Parts(0) when it has text,
        ' or else to the user's Users_PartName plus rows with an empty Kind; with Users_CheckL(10)
        ' no Kind limit is added.
        If Filter_Parts(0) = "" And Not Users_CheckL(10) Then
            S1 = S1 & " And ([Kind] = '" & Replace(Users_PartName, "'", "''") & "' Or Kind = '')"
        Else
            If Not Users_CheckL(10) Then S1 = S1 & Filter_Parts(0)
        End If

        ' DatabaseType 1 compares [SP] with a bare boolean literal, while other types compare it
        ' with the text 'True'; the [NoName] totals filter in Flex_Ref follows the same split.
        If CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If

        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        End If

        If CheckBox2.Checked Then
            S1 = S1 & " And [Rased] <> 0"
        End If

        If CheckBox3.Checked Then
            S1 = S1 & " And [SSelect] = 'X'"
        End If

        If Not Is_SP Then S1 = S1 & " And [Number] = 0"

        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)

    End Sub
    ''' <summary>
    ''' Rebuilds the column layout lists: index 0 is forced to UUID with width 0 so it lines up with
    ''' the [UUID] column that Flex_Ref always selects first, and Read_Records appends the
    ''' configured fields after it.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next

        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        Field_List.Items.Clear()
        Width_List.Items.Clear()

        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")

        Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 1)

        ' Without Users_CheckL(6) the amount columns get width 0, matching Flex_Ref, which hides
        ' the Maden and Daen totals under the same check.
        If Not Users_CheckL(6) Then
            For I = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Or Field_List.Items(I) = "Bak" Or Field_List.Items(I) = "Rased" Or Field_List.Items(I) = "Srased" Then Width_List.Items(I) = 0
            Next
        End If

    End Sub
    ''' <summary>
    ''' Order matters: captions need TAccounts01 loaded, and the layout lists must exist before the
    ''' first Flex_Ref. The form then sizes itself 20 pixels inside the main window.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        Read_TAccounts(1)
        C_Labels()
        Get_Fields()

        Top = 20
        Left = 20
        Width = FrmMain.ToolStrip1.Width - 40
        Height = FrmMain.Height - 40

        CheckBox1.Visible = Users_CheckL(7)

    End Sub
    ''' <summary>
    ''' Splits the status strip width evenly among the count label and the two totals labels.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub
    ''' <summary>
    ''' Buttons that act on a row are enabled by user rights only while the grid has rows; New
    ''' follows right 3 either way.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next

        P05.Enabled = Users_CheckL(3)

        If DG.RowCount > 0 Then
            P03.Enabled = Users_CheckL(4)
            P04.Enabled = Users_CheckL(2)
            P06.Enabled = Users_CheckL(5)
            P09.Enabled = Users_CheckL(5)
            P10.Enabled = Users_CheckL(5)
            P11.Enabled = Users_CheckL(153)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P10.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the If, so P08 follows Users_CheckL(0) even when the grid is empty.
        P08.Enabled = Users_CheckL(0)

        MoveAC.Enabled = Users_CheckL(153)
        NewAC.Enabled = Users_CheckL(3)
        EditAC.Enabled = Users_CheckL(2)
        DeleteAC.Enabled = Users_CheckL(4)

        ' Copying grid cells to the clipboard is allowed only when printing (P06) is.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable

    End Sub
    ''' <summary>
    ''' Builds the tree from ACC_A ordered by Code, using Mos as depth 1 to 9. Each level keeps its
    ''' most recent node in one variable, and a row is attached under the latest node one level up,
    ''' so codes 1 (Mos 1), 11 (Mos 2) and 111 (Mos 3) nest in that order. Rows with other Mos
    ''' values are skipped.
    ''' </summary>
    Private Sub Tree_Ref()
        On Error Resume Next

        Dim msNode, asNode As New TreeNode
        Dim bsNode, csNode As New TreeNode
        Dim dsNode, esNode As New TreeNode
        Dim fsNode As New TreeNode
        Dim gsNode, isNode As New TreeNode

        Read_To_DataTable("Select [Code], [Name], [Mos] From [ACC_A] Order By [Code]", DT1)

        ' BeginUpdate and EndUpdate stop the tree from repainting after each added node.
        Tree1.BeginUpdate()
        Tree1.Nodes.Clear()

        For C = 0 To DT1.Rows.Count - 1
            Select Case DT1.Rows(C)("Mos").ToString
                Case 1 'Issue M
                    msNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    Tree1.Nodes.Add(msNode)
                Case 2 'Issue  1
                    bsNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    msNode.Nodes.Add(bsNode)
                Case 3 'Issue  2
                    dsNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    bsNode.Nodes.Add(dsNode)
                Case 4 'Issue  3
                    fsNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    dsNode.Nodes.Add(fsNode)
                Case 5 'Issue  4
                    gsNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    fsNode.Nodes.Add(gsNode)
                Case 6 'Issue  5
                    asNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    gsNode.Nodes.Add(asNode)
                Case 7 'Issue  6
                    csNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    asNode.Nodes.Add(csNode)
                Case 8 'Issue  7
                    esNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    csNode.Nodes.Add(esNode)
                Case 9 'Issue  8
                    isNode = New TreeNode(DT1.Rows(C)("Code").ToString & " - " & DT1.Rows(C)("Name").ToString)
                    esNode.Nodes.Add(isNode)
            End Select

        Next

        Tree1.EndUpdate()

    End Sub
    ''' <summary>
    ''' Reloads the grid and status totals from the current filters; it does nothing until Load has
    ''' set Is_SP.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub

        ' The grid is detached from DT before DT is refilled, and rebound afterwards.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        Read_To_DataTable("SELECT" & Limit & " [UUID], " & STable & " FROM [ACC_A]" & SWhere & TSFilter & " Order By [Code]", DT)
        ' GSearch(0) keeps the same filtered query returning only UUIDs, for use elsewhere.
        GSearch(0) = "SELECT" & Limit & " [UUID] FROM ACC_A" & SWhere & TSFilter & " Order By [Code]"

        If DatabaseType <> 1 Then GSearch(0) = Replace_Sql(GSearch(0))

        DG.DataSource = DT

        S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            ' Once rows are shown, an empty Limit becomes " Top 20000000" so the totals subquery,
            ' which has ORDER BY inside a derived table, still carries a TOP; that value then
            ' stays for later refreshes.
            If Limit = "" Then Limit = " Top 20000000"
            TQty.Text = TAccounts01(29) & " : " & DG.Rows.Count

            ' Totals: Rased is summed into SMaden where SRasedE equals BalanceType2(2) and into
            ' SDaen where it equals BalanceType2(3), for rows with NoName false. Rows of 100 and
            ' 40 with those two kinds give SMaden 100 and SDaen 40. Type 1 uses IIf and other
            ' types use CASE.
            If DatabaseType = 1 Then
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
            End If

            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' A null sum reads as "" and Val turns it into 0; the value is rounded to
                ' Users_Digits before Users_Format is applied.
                Maden.Text = TAccounts01(30) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts01(31) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts01(30) & " : 0"
                Daen.Text = TAccounts01(31) & " : 0"
            End If
            DS.Clear()

        Else
            TQty.Text = TAccounts01(29) & " : 0"
            Maden.Text = TAccounts01(30) & " : 0"
            Daen.Text = TAccounts01(31) & " : 0"
        End If

        If Not Users_CheckL(6) Then
            Maden.Visible = False
            Daen.Visible = False
        Else
            Maden.Visible = True
            Daen.Visible = True
        End If

        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Sets the grid-wide colours on each formatting event: plain rows yellow, alternating rows
    ''' white.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White

    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F5 Then
            ' The tree is rebuilt, which clears its selection, so FT is set to True and the
            ' refresh drops the node filter.
            Tree_Ref()
            FT = True
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Is_SP stays False while the combos are filled so their change events do not refresh, and it
    ''' becomes True only once the tree exists. The empty WHERE in the UpDateData call clears every
    ''' [SSelect] mark at start.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Is_SP = False
        TSFilter = ""
        Auto_Size()

        UpDateData("ACC_A", "[SSelect] = ''", "")
        Read_PartName(Kind, "ACC_A", "Kind")
        Read_AccountListType(SNoNameE, True)

        Tree_Ref()
        Is_SP = True
        Flex_Ref()

    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
        DT1.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click

        Me.Close()

    End Sub
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        T_NumRec = 1
        ' T_NumRec is set to 1 before the dialog opens; PassGo after it closes tells whether the
        ' filter in SFilter should be applied.
        FrmFilterA.ShowDialog(Me)
        If PassGo Then
            TSFilter = SFilter
            Flex_Ref()
        End If

    End Sub
    ''' <summary>
    ''' Deletes the selected grid rows. Column 0 holds UUID, column 1 Code and column 2 Name. A row
    ''' is kept if Check_For_PartName rejects column 16, if ACC_D_E refers to its code (message 46),
    ''' or if any account has it as [CodeR] (message 45).
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next

        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            ' 6 is the Yes result of MsgBox; without Users_Check(1) the delete goes ahead with no
            ' prompt.
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec = 6 Then

            Cursor = Cursors.WaitCursor

            Open_Net()

            Dim XRow As DataGridViewRow

            For Each XRow In DG.SelectedRows
                PassGo = True

                If Not Check_For_PartName(DG.Item(16, XRow.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else

                    If PassGo Then
                        Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" & Sql_Text(DG.Item(1, XRow.Index).Value) & "' OR E_Code = '" & Sql_Text(DG.Item(1, XRow.Index).Value) & "'", "ACC_D_E", DS)
                        If DS.Tables("ACC_D_E").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                    End If

                    If PassGo Then

                        Read_To_DataSet("SELECT [Number] FROM [ACC_A] Where [CodeR] = '" & Sql_Text(DG.Item(1, XRow.Index).Value) & "'", "ACC_A", DS)

                        If DS.Tables("ACC_A").Rows.Count > 0 Then PassGo = False
                        DS.Clear()

                        If PassGo Then
                            Last_UUID_History = DG.Item(0, XRow.Index).Value
                            History_Check(3, DG.Item(1, XRow.Index).Value, "", DG.Item(2, XRow.Index).Value)
                            ' Removes the account by UUID, its Stock_D rows by code and its
                            ' Stock_I rows by UUID, then drops the grid row without reloading.
                            DataDelete("ACC_A", " Where [UUID] = '" & Sql_Text(DG.Item(0, XRow.Index).Value) & "'", DG.Item(1, XRow.Index).Value, "", 0, False)
                            DataDelete("Stock_D", " Where [CodeA] = '" & Sql_Text(DG.Item(1, XRow.Index).Value) & "'", "", "", 0, False)
                            DataDelete("Stock_I", " Where I_UUID = '" & Sql_Text(DG.Item(0, XRow.Index).Value) & "'", DG.Item(1, XRow.Index).Value, "", 0, False)
                            DG.Rows.RemoveAt(XRow.Index)
                            Close_History()
                        Else
                            MsgBox(LMessage(45), MsgBoxStyle.Exclamation, STitle)

                        End If
                    Else
                        MsgBox(LMessage(46), MsgBoxStyle.Exclamation, STitle)

                    End If
                    ' Lets the window repaint between rows of a long delete.
                    Application.DoEvents()
                End If

            Next

            Cursor = Cursors.Default

            S_Enabled()
            Close_Net()

            ' Recomputes the count and totals the same way Flex_Ref does, since the grid itself is
            ' not reloaded after deleting.
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000"
                TQty.Text = TAccounts01(29) & " : " & DG.Rows.Count

                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" & BalanceType2(2) & "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" & BalanceType2(3) & "', [Rased], 0)) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" & BalanceType2(2) & "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" & BalanceType2(3) & "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" & Limit & " * From [ACC_A]" & SWhere & TSFilter & " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
                End If

                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Maden.Text = TAccounts01(30) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TAccounts01(31) & " : " & Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TAccounts01(30) & " : 0"
                    Daen.Text = TAccounts01(31) & " : 0"
                End If
                DS.Clear()

            Else
                TQty.Text = TAccounts01(29) & " : 0"
                Maden.Text = TAccounts01(30) & " : 0"
                Daen.Text = TAccounts01(31) & " : 0"
            End If

        End If
    End Sub
    ''' <summary>
    ''' Opens the editor for the current grid row by its column 0 UUID; a double-click on the grid
    ''' runs the same path.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim FrmPL As New FrmANA01
        tCodeR = ""
        DG.Focus()
        New_Edit(0) = P04.Enabled
        Is_Save(0) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

        ' Users_Check(10) chooses a modeless editor; after a modal ShowDialog, a save leaves
        ' Is_Save(0) True and the grid reloads.
        If Users_Check(10) Then
            FrmPL.Show(Me)
        Else
            FrmPL.ShowDialog(Me)
        End If

        If Is_Save(0) Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Opens the editor for a new account; when the grid has rows, tCodeR is taken from the current
    ''' row's CodeR so the new account gets the same parent.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next

        Dim FrmPL As New FrmANA01
        tCodeR = ""
        T_UUID = ""
        If DG.RowCount > 0 Then

            DG.Focus()
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Sql_Text(DG.Item(0, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            DS.Clear()
        End If


        Is_Save(0) = False
        New_Edit(0) = True

        If Users_Check(10) Then
            FrmPL.Show(Me)
        Else
            FrmPL.ShowDialog(Me)
        End If

        If Is_Save(0) Then Flex_Ref()

    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click

        ' Header and Footer are read by the printer class, so they are set before printing; the
        ' footer repeats the status texts.
        Header = "* " & TAccounts01(25) & " *"
        Footer = TQty.Text & "    " & Maden.Text & "    " & Daen.Text

        ClassPrinterA.Print_DataGridView(DG)

    End Sub
    ''' <summary>
    ''' Clears the row cap, rebuilds the tree and reloads without the node filter.
    ''' </summary>
    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click

        Limit = ""
        Tree_Ref()
        FT = True
        Flex_Ref()

    End Sub
    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click

        T_NumRec = 1
        ' After the layout dialog, PassGo means columns may have changed, so the layout lists are
        ' re-read before the reload.
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            Flex_Ref()
        End If

    End Sub
    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click

        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)

    End Sub
    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click

        ' Uses SWhere and TSFilter without Limit, so the report covers every matching row, not
        ' only those the grid holds.
        Read_To_DataSet("SELECT * FROM ACC_A" & SWhere & TSFilter & " Order By [Code]", "ACC_A", DS)
        ClassReportA.Print_Crystal(DS, 1, True)
        DS.Clear()

    End Sub
    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then

            Dim FrmPL As New FrmAAA11

            DG.Focus()
            ' tCode is set from the current row's code before FrmAAA11 opens.
            tCode = DG.Item(1, DG.CurrentRow.Index).Value

            If Users_Check(10) Then
                FrmPL.Show(Me)
            Else
                FrmPL.ShowDialog(Me)
            End If

        End If
    End Sub
    ''' <summary>
    ''' Enter in any of the four search boxes refreshes without the node filter.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, Kind.KeyDown, SNoNameE.KeyDown
        If e.KeyCode = Keys.Enter Then
            FT = True
            Flex_Ref()
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        FT = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Filling these combos during Load raises this event, so the Is_SP guard keeps it from
    ''' refreshing early.
    ''' </summary>
    Private Sub Kind_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Kind.SelectedIndexChanged, SNoNameE.SelectedIndexChanged
        If Not Is_SP Then Exit Sub
        FT = True
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Selecting a node limits the grid to that account and its direct children.
    ''' </summary>
    Private Sub Tree1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tree1.AfterSelect
        FT = False
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter opens the current row for editing and is suppressed so the grid does not also move to
    ''' the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then

            e.SuppressKeyPress = True
            Dim FrmPL As New FrmANA01
            Is_Save(0) = False
            tCodeR = ""
            New_Edit(0) = P04.Enabled
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value

            If Users_Check(10) Then
                FrmPL.Show(Me)
            Else
                FrmPL.ShowDialog(Me)
            End If

            If Is_Save(0) Then Flex_Ref()

        End If
    End Sub
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        ' Only clicks on a cell toggle the mark, not clicks on headers or empty space.
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub

        ' The last grid column is kept in step with [SSelect]: a click sets it to 'X' or back to
        ' '' both in ACC_A and in the grid, and CheckBox3 filters on it.
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then

            UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Text(DG.Item(0, DG.CurrentRow.Index).Value) & "'")

            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X"
        Else

            UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & Sql_Text(DG.Item(0, DG.CurrentRow.Index).Value) & "'")

            DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
        End If
    End Sub
    Private Sub Tree1_MouseDown(sender As Object, e As MouseEventArgs) Handles Tree1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click selects the node under the cursor, so the menu items act on it.
            Dim N As TreeNode = Tree1.GetNodeAt(e.X, e.Y)
            If N IsNot Nothing Then Tree1.SelectedNode = N
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    ''' <summary>
    ''' New account from the tree menu: if the node's account has NoName true it becomes the parent,
    ''' otherwise the new account shares the node's parent CodeR.
    ''' </summary>
    Private Sub NewAC_Click(sender As Object, e As EventArgs) Handles NewAC.Click
        On Error Resume Next
        Dim FrmPL As New FrmANA01
        tCodeR = ""
        New_Edit(0) = True
        T_UUID = ""

        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            ' The text "True" or "False" is converted to Boolean for this test.
            If DS.Tables("ACC_A").Rows(0)("NoName").ToString Then
                tCodeR = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                tCodeR = DS.Tables("ACC_A").Rows(0)("CodeR").ToString
            End If
        End If
        DS.Clear()

        Is_Save(0) = False
        If Users_Check(10) Then
            FrmPL.Show(Me)
        Else
            FrmPL.ShowDialog(Me)
        End If
        If Is_Save(0) Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Looks up the selected node's UUID by its code and opens the editor; nothing opens when the
    ''' code has no row. The grid must still have rows to get here.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub

        Dim FrmPL As New FrmANA01
        tCodeR = ""
        T_UUID = ""
        New_Edit(0) = P04.Enabled

        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
        End If
        DS.Clear()
        If T_UUID = "" Then Exit Sub

        Is_Save(0) = False
        If Users_Check(10) Then
            FrmPL.Show(Me)
        Else
            FrmPL.ShowDialog(Me)
        End If
        If Is_Save(0) Then Flex_Ref()

    End Sub
    ''' <summary>
    ''' Deletes the account of the selected tree node with the same reference checks as P03, then
    ''' removes the node instead of a grid row.
    ''' </summary>
    Private Sub DeleteAC_Click(sender As Object, e As EventArgs) Handles DeleteAC.Click
        On Error Resume Next
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = 6 Then
            Open_Net()

            Cursor = Cursors.WaitCursor
            PassGo = True

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'", "ACC_A", DS)
            History_Check(3, DS.Tables("ACC_A").Rows(0)("Code").ToString, "", DS.Tables("ACC_A").Rows(0)("Name").ToString)

            ' Without Users_Check(27) only accounts whose Kind equals Users_PartName may be
            ' deleted.
            If Not Users_Check(27) Then
                If DS.Tables("ACC_A").Rows(0)("Kind").ToString <> Users_PartName Then
                    Close_Net()
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Cursor = Cursors.Default
                    DS.Clear()
                    Exit Sub
                End If
            End If
            T_UUID = ""
            T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            DS.Clear()
            ' An empty UUID means no row was read, so the delete stops here and the connection is
            ' closed.
            If T_UUID = "" Then
                Cursor = Cursors.Default
                Close_Net()
                Exit Sub
            End If

            If PassGo Then
                Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" & Val(Tree1.SelectedNode.Text) & "' OR E_Code = '" & Val(Tree1.SelectedNode.Text) & "'", "ACC_D_E", DS)
                If DS.Tables("ACC_D_E").Rows.Count > 0 Then PassGo = False
                DS.Clear()
            End If

            If PassGo Then
                Read_To_DataSet("SELECT [Number] FROM [ACC_A] Where [CodeR] = '" & Val(Tree1.SelectedNode.Text) & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then PassGo = False
                DS.Clear()

                If PassGo Then
                    Last_UUID_History = T_UUID
                    DataDelete("ACC_A", " Where [UUID] = '" & Sql_Text(T_UUID) & "'", Val(Tree1.SelectedNode.Text), "", 0, False)
                    DataDelete("Stock_D", " Where [CodeA] = '" & Val(Tree1.SelectedNode.Text) & "'", "", "", 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" & Sql_Text(T_UUID) & "'", Val(Tree1.SelectedNode.Text), "", 0, False)
                    Tree1.SelectedNode.Remove()
                    Close_History()
                Else
                    MsgBox(LMessage(45), MsgBoxStyle.Exclamation, STitle)
                End If
            Else
                MsgBox(LMessage(46), MsgBoxStyle.Exclamation, STitle)

            End If
            Cursor = Cursors.Default
            Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmAAA11 for the selected node, passing its code in tCode; no node means no action.
    ''' </summary>
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        If Tree1.SelectedNode Is Nothing Then Exit Sub
        Dim S As New FrmAAA11

        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(Tree1.SelectedNode.Text) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then tCode = DS.Tables("ACC_A").Rows(0)("Code").ToString
        DS.Clear()

        If Users_Check(10) Then
            S.Show(Me)
        Else
            S.ShowDialog(Me)
        End If

    End Sub
End Class
