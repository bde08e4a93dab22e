''' <summary>
''' Lists ACC_A accounts in DG, filtered by the search boxes, check boxes, the selected Tree1 node
''' and an extra filter string, and shows the row count and two summed balances. Me_Load first
''' builds the column lists and fills Tree1 with Is_SP off, then turns Is_SP on so Flex_Ref can
''' query; later UI events set FT and call Flex_Ref again. Flex_Ref stores the WHERE text from
''' Reading_Record in SWhere, and the delete, sum and report code reuse it. Add, edit and move open
''' other forms through shared globals such as T_UUID, tCodeR and tCode, and reload the list when
''' Is_Save(0) comes back set. DS is shared scratch storage that each query clears after reading.
''' </summary>
Public Class FrmAAE01

    ''' <summary>
    ''' When FT is True the tree selection is left out of the filter. Flex_Ref does nothing while
    ''' Is_SP is False, which keeps events raised during Me_Load from querying too early.
    ''' </summary>
    Dim DS As New DataSet, FT As Boolean = True, Is_SP As Boolean = False
    Dim DT As New DataTable, DT1 As New DataTable
    ''' <summary>
    ''' Limit is spliced directly after SELECT, so it must be empty or start with a space. The five
    ''' lists are parallel, one entry per DG column, and index 0 is reserved for the hidden UUID
    ''' column.
    ''' </summary>
    Dim Width_List As New ListBox, Field_List As New ListBox, Serial_List As New ListBox, Limit As String = " Top 200"
    ''' <summary>
    ''' TSFilter holds the accepted filter from FrmFilterE and is appended after SWhere. STable is
    ''' spliced after [UUID] in the SELECT, so it must hold column-list text; Get_Fields passes it
    ''' to Read_Records.
    ''' </summary>
    Dim Caption1_List As New ListBox, Caption2_List As New ListBox, TSFilter As String, SWhere As String, STable As String

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a '...' literal: O'Neil becomes O''Neil. A
    ''' Nothing value converts to an empty string.
    ''' </summary>
    Private Function Sql_Literal(ByVal V As Object) As String
        Return Replace(Convert.ToString(V), "'", "''")
    End Function

    ''' <summary>
    ''' Reads the localized texts from TAccounts01 and LCommand, so Read_TAccounts must run first,
    ''' as Auto_Size does. P02 and P08 to P11 take their tooltip from a different index than their
    ''' text.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        Text = TAccounts01(25) + " ..."
        Label1.Text = TAccounts01(1) + " : "
        Label2.Text = TAccounts01(2) + " : "
        CheckBox1.Text = TAccounts01(26)
        CheckBox3.Text = TAccounts01(27)
        CheckBox2.Text = TAccounts01(28)
        Label5.Text = TAccounts01(13) + " : "
        Label6.Text = TAccounts01(12) + " : "
        TQty.ToolTipText = TAccounts01(29)
        Maden.ToolTipText = TAccounts01(30)
        Daen.ToolTipText = TAccounts01(31)
        NewAC.Text = TAccounts01(32)
        EditAC.Text = TAccounts01(33)
        DeleteAC.Text = TAccounts01(34)
        MoveAC.Text = TAccounts01(35)
        GroupBox1.Text = " " + LCommand(24) + " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(11) : P02.ToolTipText = LCommand(12)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(16) : P06.ToolTipText = LCommand(16)
        P07.Text = LCommand(23) : P07.ToolTipText = LCommand(23)
        P08.Text = LCommand(21) : P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) : P09.ToolTipText = LCommand(20)
        P10.Text = LCommand(17) : P10.ToolTipText = LCommand(18)
        P11.Text = LCommand(13) : P11.ToolTipText = LCommand(14)
    End Sub

    ''' <summary>
    ''' Builds the full WHERE clause into S1, which Flex_Ref passes as SWhere. Empty search boxes
    ''' give Like '%%' and match every row.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        S1 = ""
        If Not FT Then
            ' Val reads the number at the start of the node text, so "1201 - Cash" gives 1201. The
            ' clause then matches that account or any row whose CodeR is 1201.
            S1 = Val(Tree1.SelectedNode.Text)
            S1 = " And ([CodeR] = '" + S1 + "' Or [Code] = '" + S1 + "')"
        End If
        S1 = " Where [Code] Like '%" + Replace(SCode.Text, "'", "''") + "%' And [Name] Like '%" + Replace(SName.Text, "'", "''") + "%'" + S1 + SSP(0)
        If Kind.Text <> "" Then S1 += " And [Kind] = '" + Replace(Kind.Text, "'", "''") + "'"
        ' The stored value is the item's position minus one, so the item at index 1 filters on
        ' '0'.
        If SNoNameE.Text <> "" Then S1 += " And [SNoNameE] = '" + (SNoNameE.SelectedIndex - 1).ToString + "'"
        ' Without Users_CheckL(10), either the user's own Kind (or a blank Kind) is required, or
        ' Filter_Parts(0) is appended as written, so that text must start with " And".
        If Filter_Parts(0) = "" And Not Users_CheckL(10) Then
            S1 += " And ([Kind] = '" + Replace(Users_PartName, "'", "''") + "' Or Kind = '')"
        Else
            If Not Users_CheckL(10) Then S1 = S1 + Filter_Parts(0)
        End If
        ' DatabaseType 1 compares against a Boolean literal, while other databases compare against
        ' the string 'True'. Flex_Ref's sums split the same way on NoName.
        If CheckBox1.Checked And DatabaseType = 1 Then S1 += " And [SP] = True"
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 += " And [SP] = 'True'"
        If CheckBox2.Checked Then S1 += " And [Rased] <> 0"
        If CheckBox3.Checked Then S1 += " And [SSelect] = 'X'"
        If Not Is_SP Then S1 += " And [Number] = 0"
        ' For other database types the finished clause is passed through Replace_Sql, the same as
        ' GSearch(0) in Flex_Ref.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' Rebuilds the column metadata for record type 101 (the same number P02 and P08 pass in
    ''' T_NumRec). The UUID entry at index 0, with width 0 and serial "0", keeps the lists aligned
    ''' with DG's column 0.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear() : Serial_List.Items.Add("0")
        Field_List.Items.Clear() : Width_List.Items.Clear()
        Caption1_List.Items.Clear() : Caption2_List.Items.Clear()
        Field_List.Items.Add("UUID") : Width_List.Items.Add("0")
        Caption1_List.Items.Add("") : Caption2_List.Items.Add("")
        Call Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 101)
        ' Without Users_CheckL(6), the balance columns get width 0, which matches Flex_Ref hiding
        ' the Maden and Daen labels.
        If Not Users_CheckL(6) Then
            For I As Integer = 0 To Field_List.Items.Count - 1
                If Field_List.Items(I) = "Maden" Or Field_List.Items(I) = "Daen" Or Field_List.Items(I) = "Bak" Or Field_List.Items(I) = "Rased" Or Field_List.Items(I) = "SrasedE" Then Width_List.Items(I) = 0
            Next
        End If
    End Sub

    ''' <summary>
    ''' Texts must load before C_Labels, and the field lists must exist before the first Flex_Ref.
    ''' The form is sized from FrmMain with a 20-pixel margin.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next
        Read_TAccounts(1) : Call C_Labels()
        Get_Fields()
        Top = 20 : Left = 20 : Width = FrmMain.ToolStrip1.Width - 40 : Height = FrmMain.Height - 40
        CheckBox1.Visible = Users_CheckL(7)
    End Sub

    ''' <summary>
    ''' The three summary labels split SubTotal's width into equal thirds.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        TQty.Width = SubTotal.Width / 3
        Daen.Width = SubTotal.Width / 3
        Maden.Width = SubTotal.Width / 3
    End Sub

    ''' <summary>
    ''' P05, P08 and the tree-menu items depend only on permissions. The other buttons are also
    ''' disabled when DG has no rows.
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
        P08.Enabled = Users_CheckL(0)
        MoveAC.Enabled = Users_CheckL(153)
        NewAC.Enabled = Users_CheckL(3)
        EditAC.Enabled = Users_CheckL(2)
        DeleteAC.Enabled = Users_CheckL(4)
        ' Clipboard copying from DG follows whether P06 ended up enabled.
        If P06.Enabled Then DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText Else DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
    End Sub

    ''' <summary>
    ''' Each ACC_A row carries a level in Mos (1 to 9) and is attached to the most recent node one
    ''' level up. The variables hold the last node seen at each level, so the Order By [Code] must
    ''' place parents before their children. For example, rows 1 (level 1), 11 (2), 12 (2) and 121
    ''' (3) give 11 and 12 under 1, and 121 under 12. Rows with any other level are skipped.
    ''' </summary>
    Private Sub Tree_Ref()
        On Error Resume Next
        Dim P, C, G, KA, R, D_06, S7, S8, S9 As New TreeNode
        Read_To_DataTable("Select [Code], [Name], [Mos] From [ACC_A] Order By [Code]", DT1)
        Tree1.BeginUpdate() : Tree1.Nodes.Clear()
        For I As Integer = 0 To DT1.Rows.Count - 1
            Select Case DT1.Rows(I).Item("Mos").ToString()
                Case 1
                    P = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    Tree1.Nodes.Add(P)
                Case 2
                    C = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    P.Nodes.Add(C)
                Case 3
                    G = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    C.Nodes.Add(G)
                Case 4
                    KA = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    G.Nodes.Add(KA)
                Case 5
                    R = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    KA.Nodes.Add(R)
                Case 6
                    D_06 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    R.Nodes.Add(D_06)
                Case 7
                    S7 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    D_06.Nodes.Add(S7)
                Case 8
                    S8 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    S7.Nodes.Add(S8)
                Case 9
                    S9 = New TreeNode(DT1.Rows(I).Item("Code").ToString & " - " & DT1.Rows(I).Item("Name").ToString)
                    S8.Nodes.Add(S9)
            End Select
        Next : Tree1.EndUpdate()
    End Sub

    ''' <summary>
    ''' DG is unbound before the query so DT can be refilled and bound again.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        ' SWhere is written here and later reused by P03's totals and by P10.
        Call Reading_Record(SWhere)
        Read_To_DataTable("SELECT" + Limit + " [UUID], " + STable + " FROM [ACC_A]" + SWhere + TSFilter + " Order By [Code]", DT)
        ' GSearch(0) keeps the same filter but selects only UUID, for use elsewhere.
        GSearch(0) = "SELECT" + Limit + " [UUID] FROM ACC_A" + SWhere + TSFilter + " Order By [Code]"
        If DatabaseType <> 1 Then GSearch(0) = Replace_Sql(GSearch(0))
        DG.DataSource = DT
        Call S_Enabled()
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)
        If DG.RowCount > 0 Then
            ' If P07 emptied Limit, the list above was loaded without a limit. Limit then becomes
            ' " Top 20000000" so the summing subquery, which keeps Order By, still has a Top
            ' clause.
            If Limit = "" Then Limit = " Top 20000000" : TQty.Text = TAccounts01(29) + " : " + DG.Rows.Count.ToString Else TQty.Text = TAccounts01(29) + " : " + DG.Rows.Count.ToString
            If DatabaseType = 1 Then
                ' SMaden adds up Rased over rows whose SRasedE equals BalanceType2(2), and SDaen
                ' over rows matching BalanceType2(3), skipping NoName rows. For example, Rased 100
                ' with the first type and 40 with the second gives SMaden 100 and SDaen 40.
                ' Access-style IIf is used for DatabaseType 1 and CASE for the others.
                Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" + BalanceType2(2) + "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" + BalanceType2(3) + "', [Rased], 0)) AS SDaen From (Select" + Limit + " * From [ACC_A]" + SWhere + TSFilter + " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
            Else
                Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" + BalanceType2(2) + "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" + BalanceType2(3) + "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" + Limit + " * From [ACC_A]" + SWhere + TSFilter + " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val turns an empty or NULL sum into 0, and the result is rounded to Users_Digits
                ' before Users_Format is applied.
                Maden.Text = TAccounts01(30) + " : " + Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                Daen.Text = TAccounts01(31) + " : " + Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                Maden.Text = TAccounts01(30) + " : 0"
                Daen.Text = TAccounts01(31) + " : 0"
            End If : DS.Clear()
        Else
            TQty.Text = TAccounts01(29) + " : 0"
            Maden.Text = TAccounts01(30) + " : 0"
            Daen.Text = TAccounts01(31) + " : 0"
        End If
        If Not Users_CheckL(6) Then Maden.Visible = False : Daen.Visible = False Else Maden.Visible = True : Daen.Visible = True
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets DG-wide colours on each formatting event, which gives yellow rows alternating with
    ''' white ones.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.Yellow
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
        ' F5 rebuilds the tree and reloads the list with the tree filter turned off.
        If e.KeyCode = System.Windows.Forms.Keys.F5 Then Call Tree_Ref() : FT = True : Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Is_SP stays False while Kind and SNoNameE are filled, so their change events do not query.
    ''' All SSelect marks are cleared before the first load.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Is_SP = False : TSFilter = "" : Call Auto_Size()
        UpDateData("ACC_A", "[SSelect] = ''", "")
        Read_PartName(Kind, "ACC_A", "Kind") : Read_AccountListType(SNoNameE, True)
        Call Tree_Ref() : Is_SP = True : Call Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear() : DT1.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' T_NumRec 101 tells the filter dialog which record set to use. PassGo signals that the
        ' dialog was accepted, and SFilter then becomes TSFilter.
        T_NumRec = 101 : FrmFilterE.ShowDialog(Me)
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub

    ''' <summary>
    ''' Deletes each selected row after its checks pass, then recomputes the totals from the stored
    ''' SWhere and TSFilter without reloading DG. If Check_Sync returns True, nothing runs.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        ' Without the confirmation setting the answer is treated as 6, which is the value of
        ' vbYes.
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net()
            For Each A As DataGridViewRow In DG.SelectedRows
                PassGo = True
                ' Columns 0 and 1 of DG are used as the UUID and Code in the delete statements. A
                ' row fails when ACC_D_E refers to its code as CodeD or E_Code (message 46), or
                ' when another ACC_A row has it as CodeR (message 45).
                If Not Check_For_PartName(DG(16, A.Index).Value, True) Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                Else
                    If PassGo Then
                        Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" & Sql_Literal(DG(1, A.Index).Value) & "' OR E_Code = '" & Sql_Literal(DG(1, A.Index).Value) & "'", "ACC_D_E", DS)
                        If DS.Tables("ACC_D_E").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                    End If
                    If PassGo Then
                        Read_To_DataSet("SELECT [Number] FROM [ACC_A] Where [CodeR] = '" & Sql_Literal(DG(1, A.Index).Value) & "'", "ACC_A", DS)
                        If DS.Tables("ACC_A").Rows.Count > 0 Then PassGo = False
                        DS.Clear()
                        If PassGo Then
                            Last_UUID_History = DG(0, A.Index).Value : History_Check(3, DG(1, A.Index).Value, "", DG(2, A.Index).Value)
                            ' Removes the account by UUID, its Stock_D rows by CodeA and its
                            ' Stock_I rows by I_UUID, then removes the row from DG.
                            DataDelete("ACC_A", " Where [UUID] = '" & Sql_Literal(DG(0, A.Index).Value) & "'", DG(1, A.Index).Value, "", 0, False)
                            DataDelete("Stock_D", " Where [CodeA] = '" & Sql_Literal(DG(1, A.Index).Value) & "'", "", "", 0, False)
                            DataDelete("Stock_I", " Where I_UUID = '" & Sql_Literal(DG(0, A.Index).Value) & "'", DG(1, A.Index).Value, "", 0, False)
                            DG.Rows.RemoveAt(A.Index) : Close_History()
                        Else
                            MsgBox(LMessage(45), vbExclamation, STitle)
                        End If
                    Else
                        MsgBox(LMessage(46), vbExclamation, STitle)
                    End If
                    ' Lets the UI repaint between rows of a long delete.
                    Application.DoEvents()
                End If
            Next : Cursor = Cursors.Default : Call S_Enabled() : Close_Net()
            ' Same count and totals logic as Flex_Ref, run against DG's remaining rows and the
            ' stored filter.
            If DG.RowCount > 0 Then
                If Limit = "" Then Limit = " Top 20000000" : TQty.Text = TAccounts01(29) + " : " + DG.Rows.Count.ToString Else TQty.Text = TAccounts01(29) + " : " + DG.Rows.Count.ToString
                If DatabaseType = 1 Then
                    Read_To_DataSet("Select Sum(IIf ([SRasedE] = '" + BalanceType2(2) + "', [Rased], 0)) AS SMaden, Sum(IIf ([SRasedE] = '" + BalanceType2(3) + "', [Rased], 0)) AS SDaen From (Select" + Limit + " * From [ACC_A]" + SWhere + TSFilter + " And [NoName] = False Order By [Code]) AS STable", "ACC_A", DS)
                Else
                    Read_To_DataSet("Select Sum(CASE [SRasedE] WHEN '" + BalanceType2(2) + "' THEN [Rased] ELSE 0 END) AS SMaden, Sum(CASE [SRasedE] WHEN '" + BalanceType2(3) + "' THEN [Rased] ELSE 0 END) AS SDaen From (Select" + Limit + " * From [ACC_A]" + SWhere + TSFilter + " And [NoName] = 'False' Order By [Code]) AS STable", "ACC_A", DS)
                End If
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Maden.Text = TAccounts01(30) + " : " + Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                    Daen.Text = TAccounts01(31) + " : " + Format(Math.Round(Val(DS.Tables("ACC_A").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    Maden.Text = TAccounts01(30) + " : 0"
                    Daen.Text = TAccounts01(31) + " : 0"
                End If : DS.Clear()
            Else
                TQty.Text = TAccounts01(29) + " : 0"
                Maden.Text = TAccounts01(30) + " : 0"
                Daen.Text = TAccounts01(31) + " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmANE01 for the current row. New_Edit(0) carries the edit permission through
    ''' P04.Enabled, and T_UUID names the record. Users_Check(10) chooses between a modeless and a
    ''' modal form.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim A As New FrmANE01
        tCodeR = "" : DG.Focus() : New_Edit(0) = P04.Enabled : Is_Save(0) = False : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then A.Show(Me) Else A.ShowDialog(Me)
        If Is_Save(0) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens a new account with T_UUID empty. tCodeR is copied from the current row's CodeR, so the
    ''' new account starts under the same parent.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim A As New FrmANE01 : tCodeR = "" : T_UUID = ""
        If DG.RowCount > 0 Then
            DG.Focus() : Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Sql_Literal(DG(0, DG.CurrentRow.Index).Value) & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
            DS.Clear()
        End If : Is_Save(0) = False : New_Edit(0) = True
        If Users_Check(10) Then A.Show(Me) Else A.ShowDialog(Me)
        If Is_Save(0) Then Call Flex_Ref()
    End Sub

    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Header and Footer must be set before Print_DataGridView; the footer reuses the three
        ' summary label texts.
        Header = "* " + TAccounts01(25) + " *" : Footer = TQty.Text + "    " + Maden.Text + "    " + Daen.Text
        Call ClassPrinterE.Print_DataGridView(DG)
    End Sub

    Private Sub P07_Click(sender As Object, e As EventArgs) Handles P07.Click
        ' Clearing Limit makes the next Flex_Ref load all matching rows, with the tree filter off.
        Limit = "" : Tree_Ref() : FT = True : Call Flex_Ref()
    End Sub

    Private Sub P08_Click(sender As Object, e As EventArgs) Handles P08.Click
        ' When the dialog is accepted, the column lists are rebuilt before the data reload so
        ' widths and captions match.
        T_NumRec = 101 : FrmFixedE.ShowDialog(Me) : If PassGo Then Get_Fields() : Call Flex_Ref()
    End Sub

    Private Sub P09_Click(sender As Object, e As EventArgs) Handles P09.Click
        ExpExcelE.DG = DG : ExpExcelE.ViewHide = True : ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub P10_Click(sender As Object, e As EventArgs) Handles P10.Click
        ' The report uses the same filter as the list, but without Limit, so it covers every
        ' matching row.
        Read_To_DataSet("SELECT * FROM ACC_A" + SWhere + TSFilter + " Order By [Code]", "ACC_A", DS) : Call ClassReportE.Print_Crystal(DS, 201, True) : DS.Clear()
    End Sub

    Private Sub P11_Click(sender As Object, e As EventArgs) Handles P11.Click
        On Error Resume Next
        If DG.RowCount > 0 Then
            Dim F As New FrmAAE11 : DG.Focus()
            ' FrmAAE11 receives the current row's Code through tCode.
            tCode = DG(1, DG.CurrentRow.Index).Value
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
    End Sub

    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown, SName.KeyDown, SNoNameE.KeyDown, Kind.KeyDown
        ' Enter in any search field reruns the query with the tree filter off.
        If e.KeyCode = Keys.Enter Then FT = True : Call Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        FT = True : Call Flex_Ref()
    End Sub

    Private Sub Kind_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Kind.SelectedIndexChanged, SNoNameE.SelectedIndexChanged
        ' The Is_SP guard ignores the selection changes raised while Me_Load fills these lists.
        If Is_SP Then FT = True : Call Flex_Ref()
    End Sub

    Private Sub Tree1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles Tree1.AfterSelect
        ' Selecting a node turns on the tree filter in Reading_Record.
        FT = False : Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' SuppressKeyPress keeps Enter from also moving DG to the next row before the edit form opens.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True : Dim A As New FrmANE01
            Is_Save(0) = False : tCodeR = "" : New_Edit(0) = P04.Enabled : T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then A.Show(Me) Else A.ShowDialog(Me)
            If Is_Save(0) Then Call Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Toggles the SSelect mark both in the database and in DG's last column, so SSelect must be
    ''' the last column. The hit test ignores clicks on headers and empty space.
    ''' </summary>
    Private Sub DG_Click(sender As Object, e As EventArgs) Handles DG.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        If DG.HitTest(DG.PointToClient(MousePosition).X, DG.PointToClient(MousePosition).Y).Type <> DataGridViewHitTestType.Cell Then Exit Sub
        If DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "" Then UpDateData("ACC_A", "[SSelect] = 'X'", " Where UUID = '" & Sql_Literal(DG.Item(0, DG.CurrentRow.Index).Value) & "'") : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = "X" Else UpDateData("ACC_A", "[SSelect] = ''", " Where UUID = '" & Sql_Literal(DG.Item(0, DG.CurrentRow.Index).Value) & "'") : DG.Item(DG.ColumnCount - 1, DG.CurrentRow.Index).Value = ""
    End Sub

    ''' <summary>
    ''' A right-click first selects the node under the cursor so PopMnu acts on it. With no node
    ''' there, the menu still opens for the current selection.
    ''' </summary>
    Private Sub Tree1_MouseDown(sender As Object, e As MouseEventArgs) Handles Tree1.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim N As TreeNode = Tree1.GetNodeAt(e.X, e.Y)
            If N IsNot Nothing Then Tree1.SelectedNode = N
            PopMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Looks up the selected node's account. If its NoName value converts to True, the new account
    ''' goes under it; otherwise it goes under that account's own CodeR, becoming a sibling.
    ''' </summary>
    Private Sub NewAC_Click(sender As Object, e As EventArgs) Handles NewAC.Click
        On Error Resume Next
        Dim A As New FrmANE01 : tCodeR = "" : New_Edit(0) = True : T_UUID = ""
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Val(Tree1.SelectedNode.Text).ToString + "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString Then tCodeR = DS.Tables("ACC_A").Rows(0).Item("Code").ToString Else tCodeR = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
        End If : DS.Clear() : Is_Save(0) = False
        If Users_Check(10) Then A.Show(Me) Else A.ShowDialog(Me)
        If Is_Save(0) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Edits the selected tree node's account rather than DG's current row, and stops when no UUID
    ''' is found.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim A As New FrmANE01
        tCodeR = "" : T_UUID = "" : New_Edit(0) = P04.Enabled : Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Val(Tree1.SelectedNode.Text).ToString + "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
        DS.Clear() : If T_UUID = "" Then Exit Sub
        Is_Save(0) = False
        If Users_Check(10) Then A.Show(Me) Else A.ShowDialog(Me)
        If Is_Save(0) Then Call Flex_Ref()
    End Sub

    ''' <summary>
    ''' Deletes the selected tree node's account after the same two reference checks as P03.
    ''' History_Check runs before those checks.
    ''' </summary>
    Private Sub DeleteAC_Click(sender As Object, e As EventArgs) Handles DeleteAC.Click
        On Error Resume Next
        If Users_Check(1) Then T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) Else T_NumRec = 6
        If T_NumRec = 6 Then
            Open_Net() : Cursor = Cursors.WaitCursor : PassGo = True
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Val(Tree1.SelectedNode.Text).ToString + "'", "ACC_A", DS)
            History_Check(3, DS.Tables("ACC_A").Rows(0).Item("Code").ToString, "", DS.Tables("ACC_A").Rows(0).Item("Name").ToString)
            ' Without Users_Check(27), only accounts whose Kind equals the user's own
            ' Users_PartName can be deleted.
            If Not Users_Check(27) Then If DS.Tables("ACC_A").Rows(0).Item("Kind").ToString <> Users_PartName Then Close_Net() : MsgBox(LMessage(229), vbExclamation, STitle) : Cursor = Cursors.Default : DS.Clear() : Exit Sub
            T_UUID = "" : T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString : DS.Clear()
            If T_UUID = "" Then Cursor = Cursors.Default : Close_Net() : Exit Sub
            If PassGo Then
                Read_To_DataSet("SELECT [Number] FROM ACC_D_E Where [CodeD] = '" + Val(Tree1.SelectedNode.Text).ToString + "' OR E_Code = '" + Val(Tree1.SelectedNode.Text).ToString + "'", "ACC_D_E", DS)
                If DS.Tables("ACC_D_E").Rows.Count > 0 Then PassGo = False
                DS.Clear()
            End If
            If PassGo Then
                Read_To_DataSet("SELECT [Number] FROM [ACC_A] Where [CodeR] = '" + Val(Tree1.SelectedNode.Text).ToString + "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then PassGo = False
                DS.Clear()
                If PassGo Then
                    Last_UUID_History = T_UUID
                    DataDelete("ACC_A", " Where [UUID] = '" + Sql_Literal(T_UUID) + "'", Val(Tree1.SelectedNode.Text).ToString, "", 0, False)
                    DataDelete("Stock_D", " Where [CodeA] = '" + Val(Tree1.SelectedNode.Text).ToString + "'", "", "", 0, False)
                    DataDelete("Stock_I", " Where I_UUID = '" + Sql_Literal(T_UUID) + "'", Val(Tree1.SelectedNode.Text).ToString, "", 0, False)
                    Tree1.SelectedNode.Remove() : Close_History()
                Else
                    MsgBox(LMessage(45), vbExclamation, STitle)
                End If
            Else
                MsgBox(LMessage(46), vbExclamation, STitle)
            End If
            Cursor = Cursors.Default : Close_Net()
        End If
    End Sub

    ''' <summary>
    ''' Passes the selected node's Code to FrmAAE11 through tCode; tCode keeps its previous value
    ''' when no row is found.
    ''' </summary>
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        If Tree1.SelectedNode Is Nothing Then Exit Sub
        Dim F As New FrmAAE11
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" + Val(Tree1.SelectedNode.Text).ToString + "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then tCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
        DS.Clear()
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
    End Sub

End Class
