''' <summary>
''' Shows a filtered, totalled list of invoice records in the grid DG, where the invoice kind comes
''' from CodeInv (20, 21 or 22) and decides the source table, the column layout record and the
''' checks applied on delete. Me_Load reads the transfer record, fills the filter controls while
''' Is_SP is False, then sets Is_SP and calls Flex_Ref once. Flex_Ref joins the WHERE text built by
''' Reading_Record with the saved filter TSFilter, binds the rows to DG and recomputes the count and
''' total labels. The buttons open the edit form, delete rows, renumber invoice numbers, print or
''' export, and refresh through Flex_Ref whenever a child dialog reports a save.
''' </summary>
Public Class FrmSAA40
    ' Report Sales Staff
    Dim NoInv As String
    ''' <summary>
    ''' SColor is read as three 3-character colour parts by DG_CellFormatting; MeText is the form
    ''' caption also used as the print header.
    ''' </summary>
    Dim SColor, MeText As String
    ''' <summary>
    ''' Scratch DataSet for total and lookup queries; each use ends with DS.Clear so the next read
    ''' starts empty.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Invoice kind copied from tCodeInv on load; 20 reads Stock_F, any other value reads
    ''' Stock_F_G.
    ''' </summary>
    Dim CodeInv As Integer
    Dim DT As New DataTable
    ''' <summary>
    ''' Refresh gate: while False, Flex_Ref returns at once, so change events raised while Me_Load
    ''' fills the combos run no queries.
    ''' </summary>
    Dim Is_SP As Boolean = False
    ''' <summary>
    ''' The five lists are parallel: item n of each describes the same grid column, and item 0 is
    ''' always the UUID column.
    ''' </summary>
    Dim Width_List As New ListBox
    Dim Field_List As New ListBox
    Dim Serial_List As New ListBox
    Dim Caption1_List As New ListBox
    Dim Caption2_List As New ListBox
    Dim Transfer_Rec As Transfer_Recs
    ''' <summary>
    ''' Extra condition text from the filter dialog, appended straight after SWhere and before Order
    ''' By, so it must be empty or continue the WHERE clause.
    ''' </summary>
    Dim TSFilter As String
    ''' <summary>
    ''' Last WHERE clause built by Reading_Record; P03 reuses it to recompute the total after
    ''' deleting rows.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Column list spliced in after "[UUID], " in the Flex_Ref select.
    ''' </summary>
    Dim STable As String
    ''' <summary>
    ''' Fills captions from TInvoices06 and LCommand by fixed index, so those arrays must already be
    ''' loaded; Auto_Size calls Read_TInvoices(6) first for this reason.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        '
        Label8.Text = TInvoices06(1) & " : "
        Label7.Text = TInvoices06(2) & " : "
        Label3.Text = TInvoices06(3) & " : "
        Label4.Text = TInvoices06(4) & " : "
        Label5.Text = TInvoices06(5) & " : "
        Label9.Text = TInvoices06(6) & " : "
        Label2.Text = TInvoices06(7) & " : "
        Label1.Text = TInvoices06(8) & " : "
        '
        CheckBox1.Text = TInvoices06(9)
        CheckBox2.Text = TInvoices06(10)
        CheckBox3.Text = TInvoices06(11)
        CheckBox4.Text = TInvoices06(12)
        CheckBox5.Text = TInvoices06(13)
        '
        TQty.ToolTipText = TInvoices06(14) ' 14
        STotal.ToolTipText = TInvoices06(15) ' 15
        '
        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) ' 1  Close
        P01.ToolTipText = P01.Text
        P02.Text = LCommand(11)
        P02.ToolTipText = LCommand(12) ' 12 Setting Filter
        P03.Text = LCommand(4) ' 4 Delete Invoice
        P03.ToolTipText = P03.Text
        P04.Text = LCommand(15) ' 15
        P04.ToolTipText = P04.Text
        P05.Text = LCommand(2) ' 2  New
        P05.ToolTipText = P05.Text
        P06.Text = LCommand(16) ' 16 Print
        P06.ToolTipText = P06.Text
        P07.Text = LCommand(23) ' 23 Refresh
        P07.ToolTipText = P07.Text
        P08.Text = LCommand(21) ' 21 Filed Formatting 
        P08.ToolTipText = LCommand(22)
        P09.Text = LCommand(19) ' 19 Export Excel
        P09.ToolTipText = LCommand(20)
        P11.Text = LCommand(75) ' Invoice Number Rearrangement
        P11.ToolTipText = LCommand(104)
    End Sub
    ''' <summary>
    ''' Builds the WHERE clause into S1 from the date range, the text boxes and the check boxes;
    ''' every condition is joined with And, so each one narrows the result, and single quotes in
    ''' typed text are doubled (a'b becomes a''b) before being quoted.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' Any error is skipped, leaving S1 with whatever clauses were added before it.
        On Error Resume Next
        ' DatabaseType 1 takes dates between # signs; other types take quoted strings that
        ' Replace_Sql rewrites at the end.
        If DatabaseType = 1 Then
            S1 = " Where [Date] >= #" & Format(FDate.Value, R_Date) _
               & "# And [Date] <= #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] >= '" & Format(FDate.Value, R_Date) _
               & "' And [Date] <= '" & Format(TDate.Value, R_Date) & "'"
        End If
        S1 = S1 & " And [Note] Like '%" & Replace(Note.Text, "'", "''") _
                & "%' And [NumInv] Like '%" & Replace(NumInv.Text, "'", "''") _
                & "%' And [NoInv] = '" & Replace(NoInv, "'", "''") _
                & "' And [CodeInv] = " & CodeInv
        S1 = S1 & SSP(9)
        ' Kinds 21 and 22 share Stock_F_G and are told apart by [Num] 1 or 2.
        If CodeInv = 21 Then S1 = S1 & " And [Num] = 1"
        If CodeInv = 22 Then S1 = S1 & " And [Num] = 2"
        '
        If CodeInv > 20 Then
            S1 = S1 & " And [Name] Like '%" & Replace(SName.Text, "'", "''") & "%'"
        End If
        If CodeInv > 20 Then
            S1 = S1 & " And [Customer] Like '%" & Replace(Customer.Text, "'", "''") & "%'"
        End If
        If TPayE.Text <> "" Then
            S1 = S1 & " And [TPayE] = '" & Replace(TPayE.Text, "'", "''") & "'"
        End If
        ' For kind 20, when Filter_Parts(7) is empty and flag 100 is off, rows are limited to the
        ' user's own TPayE or a blank one.
        If CodeInv = 20 Then
            If Filter_Parts(7) = "" And Users_CheckL(100) = False Then
                S1 = S1 & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')"
            Else
                If Users_CheckL(100) = False Then S1 = S1 & Filter_Parts(7)
            End If
        End If
        ' A chosen salesman is matched exactly; with none chosen and flag 100 off, the user's part
        ' name must appear in SalesMan or TPayE.
        If SalesMan.Text <> "" Then
            S1 = S1 & " And [SalesMan] = '" & Replace(SalesMan.Text, "'", "''") & "'"
        Else
            If Users_CheckL(100) = False Then
                S1 = S1 & " And ([SalesMan] Like '%" & Replace(Users_PartName, "'", "''") & "%' Or [TPayE] Like '%" & Replace(Users_PartName, "'", "''") & "%')"
            End If
        End If
        If Users_CheckL(97) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If Users_CheckL(97) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        '
        If Users_CheckL(98) = False And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If Users_CheckL(98) = False And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        ' Check boxes only add conditions, so checking both 1 and 2 (or both 3 and 4) asks for
        ' True and False together and returns no rows.
        If CheckBox1.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = True"
        If CheckBox2.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 = S1 & " And [Send] = False"
        If CheckBox3.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = True"
        If CheckBox4.Checked And DatabaseType <> 1 Then S1 = S1 & " And [Audit] = 'False'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 = S1 & " And [Audit] = False"
        If CheckBox5.Checked And DatabaseType <> 1 Then S1 = S1 & " And [SP] = 'True'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 = S1 & " And [SP] = True"
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        '
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Resets the parallel column lists to a single UUID entry of width 0, then appends the layout
    ''' read from record 24, 26 or 27 for kinds 20, 21 and 22; the same numbers go to T_NumRec in
    ''' P02 and P08.
    ''' </summary>
    Private Sub Get_Fields()
        On Error Resume Next
        Serial_List.Items.Clear()
        Serial_List.Items.Add("0")
        '
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        '
        Field_List.Items.Add("UUID")
        Width_List.Items.Add("0")
        Caption1_List.Items.Add("")
        Caption2_List.Items.Add("")
        ' 
        If CodeInv = 20 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 24)
        ElseIf CodeInv = 21 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 26)
        ElseIf CodeInv = 22 Then
            Read_Records(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, 27)
        End If
    End Sub
    ''' <summary>
    ''' Must run after CodeInv is set, since Get_Fields and the hidden controls depend on it.
    ''' </summary>
    Private Sub Auto_Size()
        Read_TInvoices(6)
        '
        C_Labels()
        Get_Fields()
        '
        Me.Top = 20 : Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '
        CheckBox5.Visible = Users_CheckL(96)
        If CodeInv = 20 Then
            SName.Visible = False
            Customer.Visible = False
            Label4.Visible = False
            Label5.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Splits SubTotal so each label gets a third, e.g. a width of 600 gives 200 each.
    ''' </summary>
    Private Sub Me_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        TQty.Width = CInt(SubTotal.Width / 3)
        STotal.Width = CInt(SubTotal.Width / 3)
    End Sub
    ''' <summary>
    ''' Enables buttons from the user flags; the row-dependent ones are forced off when DG is empty.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(93)
        If DG.RowCount > 0 Then
            P11.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(94)
            P04.Enabled = Users_CheckL(92)
            P06.Enabled = Users_CheckL(95)
            P09.Enabled = Users_CheckL(95)
        Else
            P03.Enabled = False
            P04.Enabled = False
            P06.Enabled = False
            P08.Enabled = False
            P09.Enabled = False
            P11.Enabled = False
        End If
        ' Set after the branch, so this overrides the False given to P08 for an empty grid.
        P08.Enabled = Users_CheckL(0)
        ' Copying to the clipboard is allowed exactly when printing is.
        If P06.Enabled Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Requeries and rebinds DG using the current filter controls; callers include load, the filter
    ''' and format dialogs, the check boxes and combos, Enter keys and F5.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The old binding is dropped before DT is refilled so the grid does not redraw against a
        ' table being changed.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        Reading_Record(SWhere)
        '
        If CodeInv = 20 Then
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            ' GSearch(17) keeps a UUID-only version of the same query and order as the one bound
            ' to DG.
            GSearch(17) = "SELECT [UUID] FROM [Stock_F]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        Else
            Read_To_DataTable("SELECT [UUID], " & STable & " FROM Stock_F_G" & SWhere & TSFilter & " Order By [Date], [NumB]", DT)
            GSearch(17) = "SELECT [UUID] FROM [Stock_F_G]" & SWhere & TSFilter & " Order By [Date], [NumB]"
        End If
        '
        If DatabaseType <> 1 Then GSearch(17) = Replace_Sql(GSearch(17))
        DG.DataSource = DT
        S_Enabled()
        '------------------------------------------------------------------------------------------------------
        Flex_Size_Caption(DG, Serial_List, Caption2_List, Width_List, Caption1_List)

        If DG.RowCount > 0 Then
            TQty.Text = TInvoices06(14) & " : " & DG.Rows.Count
            If CodeInv = 20 Then
                ' The total uses the same WHERE and filter as the grid rows, so it matches the
                ' rows shown.
                Read_To_DataSet("Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([Total]) AS STotal From Stock_F_G" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Val turns an empty sum (no matching totals) into 0; the result is rounded to
                ' Users_Digits and shown with Users_Format.
                STotal.Text = TInvoices06(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices06(15) & " : " & 0
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices06(14) & " : " & 0
            STotal.Text = TInvoices06(15) & " : " & 0
        End If
        '
        Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Expects SColor laid out like "200, 220, 240": characters 0-2, 5-7 and 10-12 give red,
        ' green and blue; this handler has no error trap.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            '
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the transfer record supplies NoInv, SColor and CodeInv before Auto_Size and
    ''' the salesman list use them.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Read_Transfer_Rec(0, tNoInv, tCodeInv, Transfer_Rec)
        MeText = gStr
        ' Kept False while the combos are filled so their change events do not refresh early.
        Is_SP = False
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 1)
        NoInv = Transfer_Rec.Shortcut1 : SColor = tColor : CodeInv = tCodeInv
        Read_PartName(TPayE, "Stock_F", "TPayE")
        TSFilter = ""
        Read_FSalesMan(SalesMan, CodeInv)
        Auto_Size()

        Read_Text_Where(SName, "Stock_F", "Name", " Where CodeInv = " & CodeInv)
        Read_Text_Where(Customer, "Stock_F", "Customer", " Where CodeInv = " & CodeInv)

        Text = MeText & " ..."
        ' Refresh is allowed only from here on, and one Flex_Ref loads the first result.
        Is_SP = True
        Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P01.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Opens the filter dialog with the layout record for the current kind; if PassGo is set
    ''' afterwards, its SFilter becomes TSFilter and the grid reloads.
    ''' </summary>
    Private Sub P02_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P02.Click
        If CodeInv = 20 Then
            T_NumRec = 24
            FrmFilterA.ShowDialog(Me)
        ElseIf CodeInv = 21 Then
            T_NumRec = 26
            FrmFilterA.ShowDialog(Me)
        ElseIf CodeInv = 22 Then
            T_NumRec = 27
            FrmFilterA.ShowDialog(Me)
        End If
        '
        If PassGo Then TSFilter = SFilter : Flex_Ref()
    End Sub
    ''' <summary>
    ''' Deletes each selected row and its related records, then updates the count and total without
    ''' requerying the grid.
    ''' </summary>
    Private Sub P03_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P03.Click
        On Error Resume Next
        ' Nothing is deleted when Check_Sync(True) is True.
        If Check_Sync(True) Then Exit Sub
        '
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle)
        Else
            T_NumRec = 6
        End If
        If T_NumRec <> 6 Then Exit Sub
        Cursor = Cursors.WaitCursor
        Open_Net()
        For Each Row As DataGridViewRow In DG.SelectedRows
            ' Unless Users_Check(27) is on, a row failing the quarter or part-name check is
            ' skipped by jumping to the end of the loop; the date and part columns are 9 and 8 for
            ' kind 20 and 12 and 11 for the others, matching the layout loaded for each kind.
            If CodeInv = 20 And Users_Check(27) = False Then
                If Check_For_Quarter(DG.Item(9, Row.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    GoTo Labels_2021
                ElseIf Check_For_PartName(DG.Item(8, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    GoTo Labels_2021
                End If
            ElseIf CodeInv = 21 And Users_Check(27) = False Then
                If Check_For_Quarter(DG.Item(12, Row.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    GoTo Labels_2021
                ElseIf Check_For_PartName(DG.Item(11, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    GoTo Labels_2021
                End If
            ElseIf CodeInv = 22 And Users_Check(27) = False Then
                If Check_For_Quarter(DG.Item(12, Row.Index).Value) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                    GoTo Labels_2021
                ElseIf Check_For_PartName(DG.Item(11, Row.Index).Value, True) = False Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    GoTo Labels_2021
                End If
            End If
            '
            Err.Clear()
            T_UUID = DG(0, Row.Index).Value
            Last_UUID_History = DG(0, Row.Index).Value
            Read_To_DataSet("SELECT * FROM [Stock_F] Where UUID = '" & Replace(T_UUID, "'", "''") & "'", "Stock_F", DS)

            ' A missing record raises an error here, which the test below turns into a message and
            ' a skip.
            tTPay = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            tNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            If Err.Number <> 0 Then
                MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
                DS.Clear()
                GoTo Labels_2021
            End If
            History_Check(92, tTPay, tNoInv, DS.Tables("Stock_F").Rows(0).Item("Note").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("Total").ToString)
            ' 
            RemoveItemsAndAccountsBalance(T_UUID, 0, 0, True)

            ' Stock_F
            DataDelete("Stock_F", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)

            ' Stock_H
            DataDelete("Stock_H", " Where H_UUID = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)

            ' Stock_D
            DataDelete("Stock_D", " Where NumInv = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)

            ' Stock_I
            DataDelete("Stock_I", " Where I_UUID = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)

            ' Stock_J
            DataDelete("Stock_J", " Where NumInv = '" & Replace(T_UUID, "'", "''") & "'", tTPay, tNoInv, 0, False)
            '

            Application.DoEvents()
            '
            DG.Rows.RemoveAt(Row.Index)
            '
            Close_History()
            '
            DS.Clear()
' Jump target for skipped rows; the loop simply moves to the next selected row.
Labels_2021:

        Next
        '
        Cursor = Cursors.Default
        S_Enabled()
        '
        Close_Net()

        ' Same count and total logic as Flex_Ref, using the saved SWhere and TSFilter; the count
        ' comes from the grid rows left after removal.
        If DG.RowCount > 0 Then
            TQty.Text = TInvoices06(14) & " : " & DG.Rows.Count
            If CodeInv = 20 Then
                Read_To_DataSet("Select Sum([Total]) AS STotal From [Stock_F]" & SWhere & TSFilter, "Stock_F", DS)
            Else
                Read_To_DataSet("Select Sum([Total]) AS STotal From Stock_F_G" & SWhere & TSFilter, "Stock_F", DS)
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                STotal.Text = TInvoices06(15) & " : " & Format(Math.Round(Val(DS.Tables("Stock_F").Rows(0).Item("STotal").ToString), Users_Digits), Users_Format)
            Else
                STotal.Text = TInvoices06(15) & " : " & 0
            End If
            DS.Clear()
        Else
            TQty.Text = TInvoices06(14) & " : " & 0
            STotal.Text = TInvoices06(15) & " : " & 0
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a double click in DG; opens the edit form for the current row, editable only
    ''' when P04 is enabled.
    ''' </summary>
    Private Sub P04_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        ' Reading Button
        If DG.RowCount = 0 Then Exit Sub
        Dim MyChild As New FrmSNA40
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        Is_Save(16) = False
        New_Edit(16) = P04.Enabled
        ' Column 0 is the UUID placed first by Flex_Ref.
        T_UUID = DG(0, DG.CurrentRow.Index).Value

        ' With Users_Check(10) on the form opens modeless and this call returns at once, so the
        ' Is_Save check below reads the value set just above.
        If Users_Check(10) Then
            MyChild.Show(Me)
        Else
            MyChild.ShowDialog(Me)
        End If
        If Is_Save(16) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Same as P04 but with an empty T_UUID and New_Edit on, and it does not need a row.
    ''' </summary>
    Private Sub P05_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P05.Click
        On Error Resume Next
        ' Adding New Button
        Dim MyChild As New FrmSNA40

        Is_Save(16) = False
        New_Edit(16) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv

        If Users_Check(10) Then
            MyChild.Show(Me)
        Else
            MyChild.ShowDialog(Me)
        End If
        If Is_Save(16) Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Header and Footer are set before printing, the footer carrying the current count and total
    ''' labels.
    ''' </summary>
    Private Sub P06_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P06.Click
        Header = "* " & MeText & " *"
        Footer = TQty.Text & "    " & STotal.Text
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    Private Sub P07_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P07.Click
        ' Refresh Button
        Get_Dates(FDate.Value, TDate.Value, "Stock_F", 0)
        Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens the field layout dialog for the kind; after a save the column lists are reloaded
    ''' before the grid, so the new layout and query match.
    ''' </summary>
    Private Sub P08_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P08.Click
        If CodeInv = 20 Then
            T_NumRec = 24
            FrmFixedA.ShowDialog(Me)
        ElseIf CodeInv = 21 Then
            T_NumRec = 26
            FrmFixedA.ShowDialog(Me)
        ElseIf CodeInv = 22 Then
            T_NumRec = 27
            FrmFixedA.ShowDialog(Me)
        End If
        If PassGo Then Get_Fields() : Flex_Ref()
    End Sub
    Private Sub P09_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P09.Click
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = True
        ExpExcelA.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Renumbers the invoices matching the transfer record, in date then Number order, giving NumB
    ''' values 1, 2, 3 and a rebuilt NumInv text.
    ''' </summary>
    Private Sub P11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P11.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        '
        If MsgBox(LMessage(19), vbYesNo + vbQuestion, STitle) = vbYes Then
            History_Check(93, "", "", "")
            Dim V_NumInv As Integer = 1
            Dim S_Inv, NInv, NumInv As String

            Cursor = Cursors.WaitCursor
            Open_Net()
            ' With no transfer NumInv, all rows of this kind for the user's part name are
            ' renumbered; otherwise those whose NoInv or NoInvE equals NoInv.
            If Transfer_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [CodeInv] = " & CodeInv & " And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * From [Stock_F] Where ([NoInv] = '" & Replace(NoInv, "'", "''") & "' Or [NoInvE] = '" & Replace(NoInv, "'", "''") & "') And [TPayE] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "Stock_F", DS)
            End If
            For R As Integer = 0 To DS.Tables("Stock_F").Rows.Count - 1
                T_UUID = DS.Tables("Stock_F").Rows(R).Item("UUID").ToString
                NInv = DS.Tables("Stock_F").Rows(R).Item("NoInv").ToString
                NumInv = DS.Tables("Stock_F").Rows(R).Item("NumInv").ToString
                T_NumRec = DS.Tables("Stock_F").Rows(R).Item("Number").ToString

                ' The number is the optional year, the part code, the transfer NumInv and the
                ' counter, padded when SInvQty is a format: with year 0, part code "A", NumInv
                ' "S", SInvQty "000" and counter 7 it gives "AS007".
                If Users_Year <> 0 And Transfer_Rec.SInvQty <> "" Then
                    S_Inv = Users_Year & Users_PartCode & Transfer_Rec.NumInv & V_NumInv.ToString(Transfer_Rec.SInvQty)
                ElseIf Users_Year = 0 And Transfer_Rec.SInvQty <> "" Then
                    S_Inv = Users_PartCode & Transfer_Rec.NumInv & V_NumInv.ToString(Transfer_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Transfer_Rec.SInvQty = "" Then
                    S_Inv = Users_Year & Users_PartCode & Transfer_Rec.NumInv & V_NumInv
                Else
                    S_Inv = Users_PartCode & Transfer_Rec.NumInv & V_NumInv
                End If

                Last_UUID_History = T_UUID
                ' Stock_F
                DataUpDate("Stock_F", "[NumB] = " & V_NumInv _
                                  & ", [NumInv] = '" & Replace(S_Inv, "'", "''") & "'", " Where [UUID] = '" & Replace(T_UUID, "'", "''") & "'", NumInv, NInv, 0, False)

                Application.DoEvents()
                V_NumInv += 1
            Next
            DS.Clear()

            ' Reloads while the connection opened above is still open, then closes it.
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Each filter combo change reloads, but only once loading has finished.
    ''' </summary>
    Private Sub SalesMan_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SalesMan.SelectedIndexChanged, SName.SelectedIndexChanged, TPayE.SelectedIndexChanged, Customer.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter in any filter box reloads; Flex_Ref's own Is_SP check still applies.
    ''' </summary>
    Private Sub Note_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, NumInv.KeyDown, Note.KeyDown, TPayE.KeyDown, SalesMan.KeyDown, Customer.KeyDown, SName.KeyDown
        If e.KeyCode = Keys.Enter Then
            Flex_Ref()
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on a row opens the edit form just as P04 does; suppressing the key stops the grid from
    ''' moving to the next row.
    ''' </summary>
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim MyChild As New FrmSNA40
            tNoInv = NoInv : tCodeInv = CodeInv
            Is_Save(16) = False
            New_Edit(16) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value

            If Users_Check(10) Then
                MyChild.Show(Me)
            Else
                MyChild.ShowDialog(Me)
            End If
            If Is_Save(16) Then Flex_Ref()
        End If


    End Sub
End Class
