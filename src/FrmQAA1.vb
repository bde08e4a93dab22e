' A WinForms screen that lists ACC_D voucher rows matching the on-screen filters and the current
' user's flags, shows their count and summed Maden and Daen, and lets the user renumber, delete,
' open or add vouchers. Flex_Ref is the central step: Reading_Record builds a WHERE clause into
' the shared SWhere field, the grid is bound to the result, and the totals are queried with the
' same clause. Is_SP is false while Me_Load fills the filter lists, so the change handlers and
' Flex_Ref do nothing until loading ends. Opening or adding a voucher goes through FrmQNA1 via the
' shared T_UUID, New_Edit(10) and Is_Save(10) values.
Imports ACCOUNT.MdlConnection
Public Class FrmQAA1
    Private S As String = "", SWhere As String
    Dim DS As New DataSet, DT As New DataTable
    Dim Is_SP As Boolean = False

    ''' <summary>
    ''' Applies the TVoucher01 and LCommand texts to the captions and tooltips, so it must run after
    ''' Read_TVoucher has been called in Me_Load.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Text = TVoucher01(0) & " ..."
        Label1.Text = TVoucher01(1) & " : "
        Label4.Text = TVoucher01(2) & " : "
        Label2.Text = TVoucher01(3) & " : "
        Label6.Text = TVoucher01(4) & " : "
        Label5.Text = TVoucher01(5) & " : "
        Label3.Text = TVoucher01(6) & " : "
        CheckBox4.Text = TVoucher01(7)
        CheckBox5.Text = TVoucher01(8)
        CheckBox6.Text = TVoucher01(9)
        CheckBox1.Text = TVoucher01(10)
        CheckBox2.Text = TVoucher01(11)
        CheckBox3.Text = TVoucher01(12)
        TQty.ToolTipText = TVoucher01(13)
        TMaden.ToolTipText = TVoucher01(14)
        TDaen.ToolTipText = TVoucher01(15)
        GroupBox1.Text = " " & LCommand(24) & " "
        '-----------------------------------------------
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(75) : P02.ToolTipText = LCommand(76)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause in S1 from the date range, the text boxes, the check boxes and the
    ''' Users_CheckL flags, joining every condition with And. Single quotes in user text are doubled
    ''' so they stay inside the SQL string literal.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        '-------------------------------------------
        If DatabaseType = 1 Then
            ' For DatabaseType 1, dates are wrapped in # delimiters and booleans are compared with
            ' bare True/False; for other types, dates and booleans are compared as quoted strings,
            ' and Replace_Sql rewrites the finished clause at the end.
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        '----------------------------------------------
        S1 &= " And ([NumRec] Like '%" & Replace(NumB.Text, "'", "''") & "%' Or [NumB] Like '%" & Replace(NumB.Text, "'", "''") & "%')" & SSP(2)
        '-------------------------------------------
        If Money.Text <> "" Then S1 &= " And [Money] = '" & Replace(Money.Text, "'", "''") & "'"
        ' An empty Money, NoInv or NameD box adds no condition, which is why Me_Load appends a
        ' blank item to these lists.
        If NoInv.Text <> "" Then S1 &= " And [NoInv] = '" & Replace(NoInv.Text, "'", "''") & "'"
        '-------------------------------------------
        If NameD.Text <> "" Then S1 &= " And [NameD] = '" & Replace(NameD.Text, "'", "''") & "'"
        ' When Users_CheckL(30) is false, rows are limited either to the user's own part name or
        ' to rows with an empty NameD, or to the Filter_Parts(2) condition when that is not empty.
        ' When it is true, no part condition is added.
        If Filter_Parts(2) = "" And Not Users_CheckL(30) Then
            S1 &= " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not Users_CheckL(30) Then S1 &= Filter_Parts(2)
        End If
        '-------------------------------------------
        If Not Users_CheckL(27) And Not DatabaseType = 1 Then S1 &= " And [Send] = 'False'"
        If Not Users_CheckL(27) And DatabaseType = 1 Then S1 &= " And [Send] = False"
        If Not Users_CheckL(28) And Not DatabaseType = 1 Then S1 &= " And [Send] = 'True'"
        If Not Users_CheckL(28) And DatabaseType = 1 Then S1 &= " And [Send] = True"
        '-------------------------------------------------
        If CheckBox1.Checked And Not DatabaseType = 1 Then S1 &= " And [Send] = 'True'"
        If CheckBox1.Checked And DatabaseType = 1 Then S1 &= " And [Send] = True"
        If CheckBox2.Checked And Not DatabaseType = 1 Then S1 &= " And [Send] = 'False'"
        If CheckBox2.Checked And DatabaseType = 1 Then S1 &= " And [Send] = False"
        If CheckBox3.Checked And Not DatabaseType = 1 Then S1 &= " And [SP] = 'True'"
        If CheckBox3.Checked And DatabaseType = 1 Then S1 &= " And [SP] = True"

        If CheckBox4.Checked And Not DatabaseType = 1 Then S1 &= " And [Audit] = 'True'"
        If CheckBox4.Checked And DatabaseType = 1 Then S1 &= " And [Audit] = True"
        If CheckBox5.Checked And Not DatabaseType = 1 Then S1 &= " And [Audit] = 'False'"
        If CheckBox5.Checked And DatabaseType = 1 Then S1 &= " And [Audit] = False"

        '---------------------------------------------------
        If Not CheckBox6.Checked Then S1 &= " And [Code] = 0"
        ' Flex_Ref returns early while Is_SP is false, so when Reading_Record is reached through
        ' Flex_Ref this condition is not added.
        If Not Is_SP Then S1 &= " And [Number] = 0"
        If Not DatabaseType = 1 Then S1 = Replace_Sql(S1)

    End Sub
    ''' <summary>
    ''' P05 depends only on Users_CheckL(23). P02, P03 and P04 act on existing rows, so they stay
    ''' disabled on an empty grid whatever their flags say. Users_CheckL(25) decides whether Ctrl+C
    ''' copies cells with headers.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(23)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(24)
            P04.Enabled = Users_CheckL(22)
        Else
            P02.Enabled = False : P03.Enabled = False : P04.Enabled = False
        End If
        '-----------------------------
        If Users_CheckL(25) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid and the totals. It runs on load, on F5, on Enter in a filter box, when a
    ''' list or check box changes, and after a save or renumbering.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Not Is_SP Then Exit Sub
        ' The old binding is cleared before DT is refilled, so the grid does not repaint against a
        ' table that is being changed.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Cursor = Cursors.WaitCursor
        ' SWhere is kept in a field because P03 reuses it to recount the totals after deleting
        ' rows.
        Reading_Record(SWhere)
        ' SendS turns the Send flag into display text: BalanceType1(0) when it is true,
        ' BalanceType1(1) otherwise.
        If DatabaseType = 1 Then
            S = "IIf ([Send] = True, '" & BalanceType1(0) & "', '" & BalanceType1(1) & "') AS SendS"
        Else
            S = "CASE [Send] WHEN 'True' THEN '" & BalanceType1(0) & "' ELSE '" & BalanceType1(1) & "' END AS SendS"
        End If
        '----------------------------------------------------------------------------------------
        Read_To_DataTable("SELECT [UUID], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [NoInv], [Date], " & S & ", [SP], [Code], [NameD] FROM ACC_D" & SWhere & " Order By [Date], [NumB]", DT)
        ' GSearch(8) is given a query for the UUIDs with the same filter and order as the grid.
        GSearch(8) = "SELECT [UUID] FROM ACC_D" & SWhere & " Order By [Date], [NumB]"
        If Not DatabaseType = 1 Then GSearch(8) = Replace_Sql(GSearch(8))
        DG.DataSource = DT
        '---------------------------------------------------------
        S_Enabled()
        '---------------------------------------------------------
        DG.Columns.Item(1).HeaderText = TVoucher01(3) : DG.Columns.Item(2).HeaderText = TVoucher01(16)
        ' The column indices follow the SELECT order: 0 UUID, 1 NumB, 2 NumRec, 3 Maden, 4 Daen, 5
        ' Money, 6 SolM, 7 NoInv, 8 Date, 9 SendS, 10 SP, 11 Code, 12 NameD. P03 and the open
        ' handlers read cells by these indices, so changing the SELECT list means changing them
        ' too.
        DG.Columns.Item(3).HeaderText = TVoucher01(14) : DG.Columns.Item(4).HeaderText = TVoucher01(15)
        DG.Columns.Item(5).HeaderText = TVoucher01(6) : DG.Columns.Item(6).HeaderText = TVoucher01(17)
        DG.Columns.Item(7).HeaderText = TVoucher01(5) : DG.Columns.Item(8).HeaderText = TVoucher01(18)
        DG.Columns.Item(9).HeaderText = TVoucher01(19) : DG.Columns.Item(10).HeaderText = "#"
        ' Code and NameD are hidden but still read by P03 for its checks.
        DG.Columns.Item(11).Visible = False : DG.Columns.Item(12).Visible = False
        '---------------------------------------------------------------------------
        DG.Columns.Item(0).Visible = False
        '-------------------------------------------------
        DG.Columns.Item(1).Width = 80 : DG.Columns.Item(2).Width = 100
        DG.Columns.Item(3).Width = 110 : DG.Columns.Item(4).Width = 110
        DG.Columns.Item(5).Width = 100 : DG.Columns.Item(6).Width = 55
        DG.Columns.Item(8).Width = 90 : DG.Columns.Item(9).Width = 90
        DG.Columns.Item(10).Width = 40
        '-------------------------------------------------
        DG.Columns.Item(3).DefaultCellStyle.Format = Users_Format : DG.Columns.Item(4).DefaultCellStyle.Format = Users_Format
        ' Column 7 takes whatever width is left, because it is the only one with no fixed width.
        DG.Columns.Item(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        '----------------------------------------------------
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher01(13) & " : " & DG.Rows.Count
            ' Users_Check(33) picks whether each amount is multiplied or divided by SolM before
            ' summing. For example, Maden 100 with SolM 2 adds 200 in the first case and 50 in the
            ' second.
            If Users_Check(33) Then
                Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
            Else
                Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
            End If
            ' When every row has a null sum, ToString gives an empty string and Val turns it into
            ' 0. The value is then rounded to Users_Digits and formatted with Users_Format.
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                TMaden.Text = TVoucher01(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("" & "SMaden" & "").ToString), Users_Digits), Users_Format)
                TDaen.Text = TVoucher01(15) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("" & "SDaen" & "").ToString), Users_Digits), Users_Format)
            Else
                TMaden.Text = TVoucher01(14) & " : 0"
                TDaen.Text = TVoucher01(15) & " : 0"
            End If
            DS.Clear()
        Else
            TQty.Text = TVoucher01(13) & " : " & DG.Rows.Count
            TMaden.Text = TVoucher01(14) & " : 0"
            TDaen.Text = TVoucher01(15) & " : 0"
        End If
        ' The three status items each take a third of the SubTotal strip.
        TQty.Width = SubTotal.Width / 3 : TDaen.Width = SubTotal.Width / 3 : TMaden.Width = SubTotal.Width / 3
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the grid-wide row colours on every cell formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' Is_SP stays false while the filter lists are filled and the dates are set, so the change
    ''' events raised by that filling do not each reload the grid. It is then set to true and
    ''' Flex_Ref runs once.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TVoucher(1)
        C_Labels()
        '-------------------------------------------------------------------------------
        Is_SP = False
        '-------------------------------------------------------------------------------
        Read_PartName(NameD, "ACC_D", "NameD")
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)
        Read_Text(NoInv, "ACC_D", "NoInv") : NoInv.Items.Add("")
        Read_Text(Money, "ACC_D", "Money") : Money.Items.Add("")
        '-------------------------------------------------------------------------------
        Is_SP = True
        '-------------------------------------------------------------------------------
        CheckBox3.Visible = Users_CheckL(26)
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub

    ''' <summary>
    ''' Renumbers every ACC_D row of the user's part name after a confirmation. Check_Sync(True)
    ''' returning true stops it before anything is changed.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        '------------------------------------------------------------
        If MsgBox(LMessage(19), MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.ApplicationModal, STitle) = MsgBoxResult.Yes Then
            Dim Num As Integer = 0
            History_Check(39, "", "", "")
            Cursor = Cursors.WaitCursor
            Open_Net()
            '-----------------------------------------------------------------------
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order By [Date], [Number]", "ACC_D", DS)
            ' Rows are taken in Date, Number order from the database, not from the filtered grid,
            ' so rows hidden by the filters are renumbered too.
            Dim D1 As String, N1 As String
            ' NumB becomes the row's position, counting from 1, for every row. Only rows with Code
            ' 0 also get a running count in NumCodeD and a new NumRec. For codes 0, 5, 0, NumB
            ' becomes 1, 2, 3 and NumCodeD becomes 1 and 2.
            For I = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I).Item("" & "UUID" & "").ToString
                tNoInv = DS.Tables("ACC_D").Rows(I).Item("" & "NoInv" & "").ToString
                N1 = DS.Tables("ACC_D").Rows(I).Item("" & "NumRec" & "").ToString
                If Val(DS.Tables("ACC_D").Rows(I).Item("" & "Code" & "").ToString) = 0 Then
                    Num += 1
                    ' NumRec is the part code followed by the count padded to six digits, with
                    ' Users_Year in front when it is not 0. For example, part code 01 and count 3
                    ' with Users_Year 0 give 01000003.
                    If Users_Year <> 0 Then
                        D1 = Users_Year & Users_PartCode & Num.ToString("000000")
                    Else
                        D1 = Users_PartCode & Num.ToString("000000")
                    End If
                    Last_UUID_History = T_UUID
                    ' The old NumRec in N1 and tNoInv are passed along with the update, and
                    ' Last_UUID_History is set to the row's UUID first.
                    DataUpDate("ACC_D", "[NumB] = " & I + 1 & ", [NumCodeD] = " & Num & ", [NumRec] = '" & D1 & "'", " Where [UUID] = '" & T_UUID & "'", N1, tNoInv, 0, False)
                Else
                    Last_UUID_History = T_UUID
                    DataUpDate("ACC_D", "[NumB] = " & I + 1, " Where [UUID] = '" & T_UUID & "'", N1, tNoInv, 0, False)
                End If
                Application.DoEvents()
            Next
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected vouchers. Users_Check(1) decides whether a confirmation is asked;
    ''' without it the answer is taken as Yes. The value 6 tested below is MsgBoxResult.Yes.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        '----------------------------------------------------------
        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.ApplicationModal, STitle)
        Else
            T_NumRec = MsgBoxResult.Yes
        End If
        '----------------------------------------------------------
        If T_NumRec = 6 Then
            Cursor = Cursors.WaitCursor : Open_Net()
            '------------------------------------------------------
            For Each rw As DataGridViewRow In DG.SelectedRows
                ' A row is skipped with a message when Check_For_Quarter accepts its date or
                ' Check_For_PartName rejects its part name. Otherwise it is deleted only when its
                ' Code is 0 or SAMER22 is set.
                If Check_For_Quarter(CDate(DG.Item(8, rw.Index).Value)) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                ElseIf Not Check_For_PartName(DG.Item(12, rw.Index).Value, True) Then
                    MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                Else
                    If Val(DG.Item(11, rw.Index).Value) = 0 Or SAMER22 Then
                        '------------------------------------------------------
                        tTPay = DG.Item(2, rw.Index).Value
                        ' T_UUID, tTPay and tNoInv are shared values that the history, balance and
                        ' delete calls below are given or may read.
                        T_UUID = DG.Item(0, rw.Index).Value
                        tNoInv = DG.Item(7, rw.Index).Value
                        '------------------------------------------------------
                        Last_UUID_History = DG.Item(0, rw.Index).Value
                        History_Check(38, tTPay, tNoInv, DG.Item(3, rw.Index).Value & " " & DG.Item(5, rw.Index).Value)
                        '------------------------------------------------------
                        RemoveVouchersAccountsBalance(T_UUID, 0, "")
                        '------------------------------------------------------
                        DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        '-----------------------------------------------------
                        DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        ' The voucher's Stock_D and Stock_I rows are found through the voucher's
                        ' UUID, in NumInv and I_UUID, and are deleted along with it.
                        ' RemoveVouchersAccountsBalance runs before any of these deletes.
                        DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                        '------------------------------
                        DG.Rows.RemoveAt(rw.Index)
                        '------------------------------
                        Application.DoEvents()
                        ' Close_History runs once for each deleted row.
                        Close_History()
                    Else
                        MsgBox(LMessage(124), MsgBoxStyle.Exclamation, STitle)
                    End If
                End If
            Next
            '---------------------------------------------------------------------------
            Cursor = Cursors.Default
            S_Enabled()
            '-------------------------------------------------------------------------
            Close_Net()
            ' The grid is not reloaded after deleting. The count comes from the rows left in the
            ' grid, while the sums are queried again with the last SWhere.
            If DG.RowCount > 0 Then
                TQty.Text = TVoucher01(13) & " : " & DG.Rows.Count
                If Users_Check(33) Then
                    Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
                End If
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    TMaden.Text = TVoucher01(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("" & "SMaden" & "").ToString), Users_Digits), Users_Format)
                    TDaen.Text = TVoucher01(15) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("" & "SDaen" & "").ToString), Users_Digits), Users_Format)
                Else
                    TMaden.Text = TVoucher01(14) & " : 0"
                    TDaen.Text = TVoucher01(15) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TVoucher01(13) & " : 0"
                TMaden.Text = TVoucher01(14) & " : 0"
                TDaen.Text = TVoucher01(15) & " : 0"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmQNA1 on the current row's UUID, in edit mode only when P04 is enabled. When
    ''' Users_Check(10) is set, the form is shown modeless: Show returns at once, Is_Save(10) is
    ''' still false at the next line, and this call does not refresh the grid.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim New_Rec As New FrmQNA1
        DG.Focus()
        New_Edit(10) = P04.Enabled
        Is_Save(10) = False
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
        If Users_Check(10) Then
            New_Rec.Show(Me)
        Else
            New_Rec.ShowDialog(Me)
        End If
        If Is_Save(10) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Opens FrmQNA1 for a new voucher. An empty T_UUID marks that no existing row is being edited.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim New_Rec As New FrmQNA1
        New_Edit(10) = True
        T_UUID = ""
        Is_Save(10) = False
        If Users_Check(10) Then
            New_Rec.Show(Me)
        Else
            New_Rec.ShowDialog(Me)
        End If
        If Is_Save(10) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Get_Dates is called with 0 here but with 1 in Me_Load, and then the grid is reloaded with
    ''' the resulting range.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Choosing a value in any filter list reloads the grid, but only after loading has finished.
    ''' </summary>
    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged, Money.SelectedIndexChanged, NameD.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Typed filters take effect only when Enter is pressed, not on each keystroke.
    ''' </summary>
    Private Sub NumB_KeyDown(sender As Object, e As KeyEventArgs) Handles NumB.KeyDown, Money.KeyDown, NoInv.KeyDown, NameD.KeyDown, FDate.KeyDown, TDate.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the current row the same way as P04. SuppressKeyPress stops the grid from also
    ''' moving down a row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim New_Rec As New FrmQNA1
            New_Edit(10) = P04.Enabled
            Is_Save(10) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                New_Rec.Show(Me)
            Else
                New_Rec.ShowDialog(Me)
            End If
            If Is_Save(10) Then Flex_Ref()
        End If
    End Sub
End Class
