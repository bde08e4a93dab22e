''' <summary>
''' Lists the ACC_D rows of one voucher kind in a grid and lets the user filter them, open them in
''' FrmQNA2 to view, edit or add, delete them, or renumber them. Load reads the kind's settings into
''' Cash_Rec, NoInv and CodeInv, then enables refreshing through Is_SP. Flex_Ref then runs the first
''' query. Every refresh goes through Flex_Ref, which has Reading_Record rebuild SWhere from the
''' filter controls; P03 later reuses that same SWhere to recompute the totals. Context for FrmQNA2
''' and its result travel through shared globals: tNoInv, tCodeInv, T_UUID, New_Edit(11) and
''' Is_Save(11).
''' </summary>
Public Class FrmQAA2
    ''' <summary>
    ''' NoInv is copied from Cash_Rec.Shortcut1 in Load and limits every query to this voucher kind.
    ''' S is a scratch string: Flex_Ref puts the SendS expression in it, and P02 builds each new
    ''' record number in it.
    ''' </summary>
    Private NoInv As String, S As String = ""
    Private SColor As String, MeText As String, SWhere As String
    ''' <summary>
    ''' DS holds one-row total queries and the rows P02 reads, and is cleared after each use. DT is
    ''' the grid's data source. CodeInv is 2 or 3 when one of the two amount columns should be
    ''' hidden.
    ''' </summary>
    Private DS As New DataSet, CodeInv As Integer, DT As New DataTable, Cash_Rec As Cash_Recs
    ''' <summary>
    ''' False while Load fills the filter controls, so their change events do not query. Flex_Ref
    ''' exits at once while it is False.
    ''' </summary>
    Private Is_SP As Boolean = False
    ''' <summary>
    ''' Caption texts are looked up by index in TVoucher02 and LCommand, so Read_TVoucher(2) must
    ''' run first, as Load does.
    ''' </summary>
    Private Sub C_Labels()
        SetDoubleBuffered(DG)
        Label1.Text = TVoucher02(1) & " : "
        Label4.Text = TVoucher02(2) & " : "
        Label2.Text = TVoucher02(3) & " : "
        Label6.Text = TVoucher02(4) & " : "
        Label5.Text = TVoucher02(5) & " : "
        Label3.Text = TVoucher02(6) & " : "
        CheckBox4.Text = TVoucher02(7)
        CheckBox5.Text = TVoucher02(8)
        CheckBox1.Text = TVoucher02(9)
        CheckBox2.Text = TVoucher02(10)
        CheckBox3.Text = TVoucher02(11)
        TQty.ToolTipText = TVoucher02(12)
        TMaden.ToolTipText = TVoucher02(13)
        TDaen.ToolTipText = TVoucher02(14)

        GroupBox1.Text = " " & LCommand(24) & " "
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(75) : P02.ToolTipText = LCommand(76)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub
    ''' <summary>
    ''' Builds the full WHERE clause into S1 by reference; Flex_Ref passes SWhere. Access takes
    ''' dates between # signs and other databases take quoted strings, both in R_Date format.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        ' On Error Resume Next
        If DatabaseType = ENM.Access Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "#" & " And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "'" & " And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' A partial match on either column: typing 12 finds rows whose NumRec or NumB contains 12.
        ' Single quotes are doubled so the typed text stays inside the SQL literal.
        S1 &= " And ([NumRec] Like '%" & NumB.Text.Replace("'", "''") & "%' Or [NumB] Like '%" & NumB.Text.Replace("'", "''") & "%')"
        ' SSP(3) is appended as it stands, after the NoInv match.
        S1 &= " And [CodeD] Like '%" & CodeD.Text.Replace("'", "''") & "%' And [NoInv] = '" & NoInv & "'" & SSP(3)
        ' The Money and NameD boxes match exactly and add nothing when empty. The blank item Load
        ' adds to Money relies on this.
        If Money.Text <> "" Then S1 &= " And [Money] = '" & Money.Text.Replace("'", "''") & "'"
        If NameD.Text <> "" Then S1 &= " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"
        ' Without right 40 the rows are limited. If Filter_Parts(2) is empty, only the user's own
        ' part name or rows with no name are shown. Otherwise that prepared fragment is used. With
        ' right 40, no part filter is added.
        If Filter_Parts(2) = "" And Users_CheckL(40) = False Then
            S1 &= " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Users_CheckL(40) = False Then S1 &= Filter_Parts(2)
        End If
        ' Every flag condition is written twice: Access takes a bare True/False literal, and other
        ' databases compare with the strings 'True'/'False'. Each condition is ANDed onto the
        ' clause.
        If Users_CheckL(37) = False And DatabaseType <> ENM.Access Then S1 &= " And [Send] = 'False'"
        If Users_CheckL(37) = False And DatabaseType = ENM.Access Then S1 &= " And [Send] = False"
        If Users_CheckL(38) = False And DatabaseType <> ENM.Access Then S1 &= " And [Send] = 'True'"
        If Users_CheckL(38) = False And DatabaseType = ENM.Access Then S1 &= " And [Send] = True"
        If CheckBox1.Checked = True And DatabaseType <> ENM.Access Then S1 &= " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType = ENM.Access Then S1 &= " And [Send] = True"
        If CheckBox2.Checked = True And DatabaseType <> ENM.Access Then S1 &= " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType = ENM.Access Then S1 &= " And [Send] = False"
        If CheckBox3.Checked = True And DatabaseType <> ENM.Access Then S1 &= " And [SP] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = ENM.Access Then S1 &= " And [SP] = True"
        If CheckBox4.Checked = True And DatabaseType <> ENM.Access Then S1 &= " And [Audit] = 'True'"
        If CheckBox4.Checked = True And DatabaseType = ENM.Access Then S1 &= " And [Audit] = True"
        If CheckBox5.Checked = True And DatabaseType <> ENM.Access Then S1 &= " And [Audit] = 'False'"
        If CheckBox5.Checked = True And DatabaseType = ENM.Access Then S1 &= " And [Audit] = False"
        If Is_SP = False Then S1 &= " And [Number] = 0"
        ' Only non-Access databases pass the finished clause through Replace_Sql.
        If DatabaseType <> ENM.Access Then S1 = Replace_Sql(S1)
    End Sub
    ''' <summary>
    ''' Adding needs only right 33. Renumber, delete and edit also need at least one row in the
    ''' grid. Right 35 decides whether the grid can be copied to the clipboard.
    ''' </summary>
    Private Sub S_Enabled()
        ' On Error Resume Next
        P05.Enabled = Users_CheckL(33)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(34)
            P04.Enabled = Users_CheckL(32)
        Else
            P02.Enabled = False
            P03.Enabled = False
            P04.Enabled = False
        End If
        If Users_CheckL(35) = True Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub
    Private Sub Flex_Ref()
        ' On Error Resume Next
        If Is_SP = False Then Exit Sub
        ' The grid is unbound before the query so that DT can be refilled and bound again.
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing
        Me.Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)
        If DatabaseType = ENM.Access Then
            ' SendS turns the Send flag into one of two BalanceType1 labels, using IIf on Access
            ' and CASE elsewhere.
            S = "IIf ([Send] = True, '" & BalanceType1(0) & "', '" & BalanceType1(1) & "') AS SendS"
        Else
            S = "CASE [Send] WHEN 'True' THEN '" & BalanceType1(0) & "' ELSE '" & BalanceType1(1) & "' END AS SendS"
        End If
        ' The column order here fixes the grid indexes used below and in P03: 0 UUID, 2 NumRec, 3
        ' Maden, 4 Daen, 5 Money, 8 Date, 12 NameD.
        Read_To_DataTable("SELECT [UUID], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [CodeD], [Date], " & S & ", [SP], [Code], [NameD] FROM ACC_D" & SWhere & " Order By [Date], [NumB]", DT)
        ' GSearch(9) keeps the UUID-only query with the same filter and order as the grid.
        GSearch(9) = "SELECT [UUID] FROM ACC_D" & SWhere & " Order By [Date], [NumB]"
        If DatabaseType <> ENM.Access Then GSearch(9) = Replace_Sql(GSearch(9))
        DG.DataSource = DT
        S_Enabled()

        DG.Columns(1).HeaderText = TVoucher02(3)
        DG.Columns(2).HeaderText = TVoucher02(15)
        DG.Columns(3).HeaderText = TVoucher02(13)
        DG.Columns(4).HeaderText = TVoucher02(14)
        DG.Columns(5).HeaderText = TVoucher02(6)
        DG.Columns(6).HeaderText = TVoucher02(16)
        DG.Columns(7).HeaderText = TVoucher02(5)
        DG.Columns(8).HeaderText = TVoucher02(17)
        DG.Columns(9).HeaderText = TVoucher02(18)
        DG.Columns(10).HeaderText = "#"
        DG.Columns(11).Visible = False
        DG.Columns(12).Visible = False
        DG.Columns(0).Visible = False

        DG.Columns(1).Width = 80
        DG.Columns(2).Width = 100
        DG.Columns(3).Width = 110
        DG.Columns(4).Width = 110
        DG.Columns(5).Width = 100
        DG.Columns(6).Width = 55
        DG.Columns(8).Width = 90
        DG.Columns(9).Width = 90
        DG.Columns(10).Width = 40

        DG.Columns(3).DefaultCellStyle.Format = Users_Format
        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

        ' The totals are a second query over the same SWhere. Users_Check(33) chooses whether each
        ' amount is multiplied or divided by SolM: Maden 100 with SolM 2 adds 200 or 50. The sum
        ' is then rounded to Users_Digits and formatted with Users_Format.
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher02(12) & " : " & DG.Rows.Count
            If Users_Check(33) = True Then
                Call Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
            Else
                Call Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
            End If
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                TMaden.Text = TVoucher02(13) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                TDaen.Text = TVoucher02(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
            Else
                TMaden.Text = TVoucher02(13) & " : 0"
                TDaen.Text = TVoucher02(14) & " : 0"
            End If
            ' Empties DS so these total rows are not left for the next query that fills the same
            ' table.
            DS.Clear()
        Else
            TQty.Text = TVoucher02(12) & " : " & DG.Rows.Count
            TMaden.Text = TVoucher02(13) & " : 0"
            TDaen.Text = TVoucher02(14) & " : 0"
        End If
        ' CodeInv 2 hides the Daen total and column 4, and 3 hides the Maden total and column 3.
        ' Any other value shows both.
        If CodeInv = 2 Then
            TDaen.Visible = False
            DG.Columns(4).Visible = False
        ElseIf CodeInv = 3 Then
            TMaden.Visible = False
            DG.Columns(3).Visible = False
        End If

        ' The three status items each take a third of the SubTotal width.
        TQty.Width = SubTotal.Width / 3
        TDaen.Width = SubTotal.Width / 3
        TMaden.Width = SubTotal.Width / 3
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' SColor is read at fixed positions 0–2, 5–7 and 10–12 as red, green and blue. For
        ' example, "200, 220, 240" gives 200, 220 and 240. It needs at least 13 characters and
        ' runs for every formatted cell.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(SColor.Substring(0, 3), SColor.Substring(5, 3), SColor.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 re-runs the query.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Call Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The order matters: labels come after Read_TVoucher. NameD, Money and the dates are filled
    ''' while Is_SP is False, so their events do not refresh. One refresh runs at the end.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_TVoucher(2)
        Call C_Labels()

        Call Read_Cash_Rec(0, tNoInv, tCodeInv, Cash_Rec)
        Is_SP = False
        Call Read_PartName(NameD, "ACC_D", "NameD")
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)
        Call Read_Text(Money, "ACC_D", "Money")
        ' The blank item lets the user clear the Money filter.
        Money.Items.Add("")
        NoInv = Cash_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        MeText = gStr
        CheckBox3.Visible = Users_CheckL(36)
        Text = MeText & " ..."
        Is_SP = True
        Call Flex_Ref()
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Call Close()
    End Sub
    ''' <summary>
    ''' Renumbering asks for confirmation and stops if Check_Sync reports True. It then reads this
    ''' kind's rows for the user's part in date and Number order and writes sequential NumCodeD
    ''' values and rebuilt NumRec values. When Cash_Rec.NumInv is empty, rows are chosen by Code =
    ''' CodeInv. Otherwise they are chosen by NoInv or NoInvE.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        ' On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub
        If MsgBox(LMessage(19), vbQuestion + vbYesNo, STitle) <> 6 Then Exit Sub
        Call History_Check(43, "", "", "")
        Me.Cursor = Cursors.WaitCursor
        Call Open_Net()
        If Cash_Rec.NumInv = "" Then
            Call Read_To_DataSet("Select * From [ACC_D] Where [Code] = " & CodeInv & " And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_D", DS)
        Else
            Call Read_To_DataSet("Select * From [ACC_D] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_D", DS)
        End If
        Dim sNoInv As String, sNumRec As String
        For IR As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
            T_UUID = DS.Tables("ACC_D").Rows(IR)("UUID").ToString
            sNoInv = DS.Tables("ACC_D").Rows(IR)("NoInv").ToString
            sNumRec = DS.Tables("ACC_D").Rows(IR)("NumRec").ToString
            ' The number is the optional Users_Year, then the part code, NumInv and the position.
            ' SInvQty, when set, is a numeric format for padding. With Users_Year 0, part code A,
            ' NumInv Q and SInvQty 000, the third row gets AQ003.
            If Users_Year <> 0 And Cash_Rec.SInvQty <> "" Then
                S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (IR + 1).ToString(Cash_Rec.SInvQty)
            ElseIf Users_Year = 0 And Cash_Rec.SInvQty <> "" Then
                S = Users_PartCode & Cash_Rec.NumInv & (IR + 1).ToString(Cash_Rec.SInvQty)
            ElseIf Users_Year <> 0 And Cash_Rec.SInvQty = "" Then
                S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (IR + 1)
            Else
                S = Users_PartCode & Cash_Rec.NumInv & (IR + 1)
            End If
            ' Each update passes the row's old NumRec and NoInv to DataUpDate, and
            ' Last_UUID_History names the row beforehand.
            Last_UUID_History = T_UUID
            Application.DoEvents()
            Call DataUpDate("ACC_D", "[NumCodeD] = " & IR + 1 & ", [NumRec] = '" & S & "'", " Where UUID = '" & T_UUID & "'", sNumRec, sNoInv, 0, False)
        Next

        ' Refreshes before Close_Net, while the connection opened above is still open.
        DS.Clear()
        Call Flex_Ref()
        Call Close_Net()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Deletes the selected grid rows. Confirmation is asked only when Users_Check(1) is set;
    ''' otherwise it goes ahead. A row is skipped with a message if its date (column 8) fails
    ''' Check_For_Quarter or its part name (column 12) fails Check_For_PartName.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        ' On Error Resume Next
        If Check_Sync(True) = True Then Exit Sub

        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), vbCritical + vbYesNo, STitle)
        Else
            T_NumRec = vbYes
        End If
        If T_NumRec = vbYes Then
            Me.Cursor = Cursors.WaitCursor
            Call Open_Net()
            For Each dR As DataGridViewRow In DG.SelectedRows
                If Check_For_Quarter(DG(8, dR.Index).Value) Then
                    MsgBox(LMessage(235), vbExclamation, STitle)
                    Continue For
                End If
                If Check_For_PartName(DG(12, dR.Index).Value, True) = False Then
                    MsgBox(LMessage(229), vbExclamation, STitle)
                    Continue For
                End If
                tTPay = DG(2, dR.Index).Value
                T_UUID = DG(0, dR.Index).Value
                Last_UUID_History = DG(0, dR.Index).Value
                ' Each deletion is logged with the row's number, amounts and Money value before
                ' anything is removed.
                Call History_Check(42, tTPay, Cash_Rec.Shortcut1, DG(3, dR.Index).Value & " - " & DG(4, dR.Index).Value & " " & DG(5, dR.Index).Value)
                ' Balances are removed before the ACC_D row. Stock_D and Stock_I rows that point
                ' at the same UUID are then deleted with it.
                Call RemoveVouchersAccountsBalance(T_UUID, 0, "")
                Call DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                Call DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                ' The row is removed from the grid directly instead of running a full query again.
                DG.Rows.RemoveAt(dR.Index)
                Application.DoEvents()
                Call Close_History()
            Next
            Me.Cursor = Cursors.Default
            Call S_Enabled()
            Call Close_Net()
            ' The totals are recomputed with the SWhere of the last Flex_Ref, so they follow the
            ' filter that was in effect when the grid was filled.
            If DG.RowCount > 0 Then
                TQty.Text = TVoucher02(12) & " : " & DG.Rows.Count
                If Users_Check(33) = True Then
                    Call Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
                Else
                    Call Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
                End If
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    TMaden.Text = TVoucher02(13) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SMaden").ToString), Users_Digits), Users_Format)
                    TDaen.Text = TVoucher02(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    TMaden.Text = TVoucher02(13) & " : 0"
                    TDaen.Text = TVoucher02(14) & " : 0"
                End If
                DS.Clear()
            Else
                TQty.Text = TVoucher02(12) & " : " & DG.Rows.Count
                TMaden.Text = TVoucher02(13) & " : 0"
                TDaen.Text = TVoucher02(14) & " : 0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the current row in FrmQNA2, from the button or a double click. New_Edit(11) passes
    ''' whether editing is allowed. With Users_Check(10) the form opens modeless: Show returns at
    ''' once, Is_Save(11) is still False, and no refresh happens here.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        ' On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmNA22 As New FrmQNA2
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        New_Edit(11) = P04.Enabled
        Is_Save(11) = False
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        If Users_Check(10) = True Then
            FrmNA22.Show(Me)
        Else
            FrmNA22.ShowDialog(Me)
        End If
        If Is_Save(11) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Opens FrmQNA2 for a new record: an empty T_UUID and New_Edit(11) True. As in P04, only the
    ''' modal path can refresh afterwards.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        ' On Error Resume Next
        Dim FrmNA22 As New FrmQNA2
        Is_Save(11) = False
        New_Edit(11) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            FrmNA22.Show(Me)
        Else
            FrmNA22.ShowDialog(Me)
        End If
        If Is_Save(11) = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Resets the date range with mode 0 instead of Load's mode 1, then re-queries.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0)
        Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Picking a NameD or Money item refreshes only after Load has finished.
    ''' </summary>
    Private Sub NameD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NameD.SelectedIndexChanged, Money.SelectedIndexChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Pressing Enter in any filter field re-runs the query.
    ''' </summary>
    Private Sub NumB_KeyDown(sender As Object, e As KeyEventArgs) Handles NumB.KeyDown, FDate.KeyDown, TDate.KeyDown, NameD.KeyDown, CodeD.KeyDown, Money.KeyDown
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Each flag box refreshes at once once Load has finished.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Enter on the grid does the same as P04. SuppressKeyPress stops the grid from also moving to
    ''' the next row.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        ' On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim FrmNA22 As New FrmQNA2
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(11) = False
            New_Edit(11) = P04.Enabled
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) = True Then
                FrmNA22.Show(Me)
            Else
                FrmNA22.ShowDialog(Me)
            End If
            If Is_Save(11) = True Then Call Flex_Ref()
        End If
    End Sub

End Class
