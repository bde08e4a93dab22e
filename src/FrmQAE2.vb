''' <summary>
''' Lists the ACC_D voucher rows of one voucher shortcut (NoInv) in the DG grid, with add, edit,
''' delete and renumber actions and running debit and credit totals. Me_Load reads the Cash_Rec
''' settings into NoInv, CodeInv and SColor, then sets Is_SP and calls Flex_Ref. Flex_Ref gets its
''' WHERE clause from Reading_Record, stores it in SWhere, binds DT and fills the totals; P03 reuses
''' SWhere to refresh the totals after deleting. Is_SP keeps the filter handlers from querying while
''' the combos are still being filled. Adding and editing open FrmQNE2 through the shared tNoInv,
''' tCodeInv, T_UUID, New_Edit(11) and Is_Save(11) globals, and the grid is reloaded only when
''' Is_Save(11) comes back True.
''' </summary>
Public Class FrmQAE2
    ''' <summary>
    ''' SColor must hold three-digit groups at offsets 0, 5 and 10, for example "255, 240, 200",
    ''' because DG_CellFormatting cuts it apart by position. SWhere holds the last clause built by
    ''' Reading_Record.
    ''' </summary>
    Dim NoInv As String, S As String = "", SColor, MeText, SWhere As String,
        DS As New DataSet,
        CodeInv As Integer,
        DT As New DataTable

    ''' <summary>
    ''' Cash_Rec is filled in Me_Load. Is_SP stays False until loading ends, so the filter handlers
    ''' do not call Flex_Ref too early.
    ''' </summary>
    Dim Cash_Rec As Cash_Recs, Is_SP As Boolean = False

    ''' <summary>
    ''' Takes the label, checkbox, tooltip and button texts from the TVoucher02 and LCommand arrays,
    ''' so Read_TVoucher(2) must run first. P02 is the only button whose tooltip comes from a
    ''' different index than its text.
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
        P01.Text = LCommand(1)
        P01.ToolTipText = LCommand(1)
        P02.Text = LCommand(75)
        P02.ToolTipText = LCommand(76)
        P03.Text = LCommand(4)
        P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15)
        P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2)
        P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23)
        P06.ToolTipText = LCommand(23)
    End Sub

    ''' <summary>
    ''' Builds the WHERE clause into the ByRef S1. Access (DatabaseType 1) takes # date delimiters
    ''' and bare booleans. Other databases take quoted 'True'/'False' and are passed through
    ''' Replace_Sql at the end.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If

        ' The NumB box is matched as a substring of either NumRec or NumB, so typing 12 finds
        ' "R120" as well as "12". An empty box yields '%%', which matches any non-null value.
        ' Single quotes in typed text are doubled.
        S1 = S1 & " And ([NumRec] Like '%" & NumB.Text.Replace("'", "''") & "%' Or [NumB] Like '%" & NumB.Text.Replace("'", "''") & "%') And [CodeD] Like '%" & CodeD.Text.Replace("'", "''") & "%' And [NoInv] = '" & NoInv & "'" & SSP(3)

        If Money.Text <> "" Then S1 = S1 & " And [Money] = '" & Money.Text & "'"

        If NameD.Text <> "" Then S1 = S1 & " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"

        ' A user without permission 40 sees only rows for their own part name or a blank one,
        ' unless Filter_Parts(2) gives a part filter. With permission 40 no part condition is
        ' added.
        If Filter_Parts(2) = "" And Not Users_CheckL(40) Then
            S1 = S1 & " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Not Users_CheckL(40) Then S1 = S1 & Filter_Parts(2)
        End If

        ' The 37 and 38 checks add their conditions independently. A user lacking both gets Send =
        ' False and Send = True together, so no row can match.
        If Not Users_CheckL(37) And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        ElseIf Not Users_CheckL(37) And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If Not Users_CheckL(38) And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        ElseIf Not Users_CheckL(38) And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        ' CheckBox1 and CheckBox2 are combined with And, not Or, so checking both also returns
        ' nothing. The same holds for CheckBox4 with CheckBox5.
        If CheckBox1.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'True'"
        ElseIf CheckBox1.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = True"
        End If

        If CheckBox2.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Send] = 'False'"
        ElseIf CheckBox2.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Send] = False"
        End If

        If CheckBox3.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [SP] = 'True'"
        ElseIf CheckBox3.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [SP] = True"
        End If

        If CheckBox4.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'True'"
        ElseIf CheckBox4.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = True"
        End If

        If CheckBox5.Checked And DatabaseType <> 1 Then
            S1 = S1 & " And [Audit] = 'False'"
        ElseIf CheckBox5.Checked And DatabaseType = 1 Then
            S1 = S1 & " And [Audit] = False"
        End If

        ' Flex_Ref returns early while Is_SP is False, so in this form this branch is reached only
        ' by direct calls.
        If Is_SP = False Then S1 = S1 & " And [Number] = 0"
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    Private Sub S_Enabled()
        On Error Resume Next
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
        If Users_CheckL(35) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid from the current filters. It unbinds DG first so the new DT is bound
    ''' afresh, then fixes headers, widths and formats by column index and recomputes the totals.
    ''' </summary>
    Private Sub Flex_Ref()
        On Error Resume Next
        If Is_SP = False Then Exit Sub
        DG.DataBindings.Clear()
        DG.DataMember = ""
        DG.ClearSelection()
        DG.DataSource = Nothing

        Cursor = Cursors.WaitCursor

        Reading_Record(SWhere)

        ' Turns the Send flag into one of the two BalanceType2 captions, using IIf for Access and
        ' CASE elsewhere.
        If DatabaseType = 1 Then
            S = "IIf ([Send] = True, '" & BalanceType2(0) & "', '" & BalanceType2(1) & "') AS SendS"
        Else
            S = "CASE [Send] WHEN 'True' THEN '" & BalanceType2(0) & "' ELSE '" & BalanceType2(1) & "' END AS SendS"
        End If

        ' The column order here fixes every DG index used in this form: 0 UUID, 1 NumB, 2 NumRec,
        ' 3 Maden, 4 Daen, 5 Money, 6 SolM, 7 CodeD, 8 Date, 9 SendS, 10 SP, 11 Code, 12 NameD.
        ' Reordering it breaks the header setup, P03 and the editor launch.
        Read_To_DataTable("SELECT [UUID], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [CodeD], [Date], " & S & ", [SP], [Code], [NameD] FROM ACC_D" & SWhere & " Order By [Date], [NumB]", DT)
        ' Keeps the same filter and ordering as the grid, so GSearch(9) lists UUIDs in grid order.
        ' It gets its own Replace_Sql pass because only S1 was converted.
        GSearch(9) = "SELECT [UUID] FROM ACC_D" & SWhere & " Order By [Date], [NumB]"
        If DatabaseType <> 1 Then GSearch(9) = Replace_Sql(GSearch(9))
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

        ' UUID, Code and NameD are hidden but stay in the grid, because P03 and the edit handlers
        ' read them by index.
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

        If DG.RowCount > 0 Then
            TQty.Text = TVoucher02(12) & " : " & DG.Rows.Count
            ' Users_Check(33) chooses whether amounts are multiplied or divided by SolM. Maden 100
            ' with SolM 2 adds 200 to SMaden in the first case and 50 in the second.
            If Users_Check(33) Then
                Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
            Else
                Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
            End If

            If DS.Tables("ACC_D").Rows.Count > 0 Then
                ' A SUM over no rows comes back as DBNull. Its ToString is empty, Val turns that
                ' into 0, and the result is rounded to Users_Digits before formatting.
                TMaden.Text = TVoucher02(13) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)!SMaden.ToString), Users_Digits), Users_Format)
                TDaen.Text = TVoucher02(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)!SDaen.ToString), Users_Digits), Users_Format)
            Else
                TMaden.Text = TVoucher02(13) & " : 0"
                TDaen.Text = TVoucher02(14) & " : 0"
            End If
            ' DS is cleared so the next query filling the "ACC_D" table does not stack onto these
            ' rows.
            DS.Clear()
        Else
            TQty.Text = TVoucher02(12) & " : " & DG.Rows.Count
            TMaden.Text = TVoucher02(13) & " : 0"
            TDaen.Text = TVoucher02(14) & " : 0"
        End If

        ' CodeInv 2 hides the credit side (Daen) and CodeInv 3 hides the debit side (Maden). Any
        ' other value leaves both visible.
        If CodeInv = 2 Then
            TDaen.Visible = False
            DG.Columns(4).Visible = False
        ElseIf CodeInv = 3 Then
            TMaden.Visible = False
            DG.Columns(3).Visible = False
        End If

        ' The three status labels share the SubTotal width equally, so 600 pixels gives 200 each.
        TQty.Width = CInt(SubTotal.Width / 3)
        TDaen.Width = CInt(SubTotal.Width / 3)
        TMaden.Width = CInt(SubTotal.Width / 3)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs for every formatted cell and resets the grid-wide colors each time from SColor.
    ''' Non-numeric text at the fixed offsets makes CInt throw here.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(SColor.Substring(0, 3)), CInt(SColor.Substring(5, 3)), CInt(SColor.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close() : Exit Sub
        If e.KeyCode = Keys.F5 Then
            Flex_Ref()
        End If
    End Sub

    ''' <summary>
    ''' The order matters. Texts load before C_Labels, Cash_Rec is read from the tNoInv/tCodeInv
    ''' globals, and the combos are filled while Is_SP is False. Money gets a blank item so its
    ''' filter can be cleared. Is_SP turns True only just before the first Flex_Ref.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TVoucher(2)
        C_Labels()
        Read_Cash_Rec(0, tNoInv, tCodeInv, Cash_Rec)
        Is_SP = False
        Read_PartName(NameD, "ACC_D", "NameD")
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)
        Read_Text(Money, "ACC_D", "Money")
        Money.Items.Add("")
        NoInv = Cash_Rec.Shortcut1
        SColor = tColor
        CodeInv = tCodeInv
        MeText = gStr
        CheckBox3.Visible = Users_CheckL(36)
        Text = MeText & " ..."
        Is_SP = True
        Flex_Ref()
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        DT.Clear()
    End Sub

    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Renumbers the current part's vouchers in Date, Number order: NumCodeD becomes 1, 2, 3 and
    ''' NumRec is rebuilt from year, part code, Cash_Rec.NumInv and the sequence. MsgBox style
    ''' 4+32+256 is Yes/No with a question icon and No as the default.
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), 4 + 32 + 256, STitle) = MsgBoxResult.Yes Then
            History_Check(43, "", "", "")
            Cursor = Cursors.WaitCursor

            Open_Net()

            ' With no Cash_Rec.NumInv, rows are chosen by Code = CodeInv. Otherwise they are
            ' chosen by NoInv or NoInvE matching this shortcut.
            If Cash_Rec.NumInv = "" Then
                Read_To_DataSet("Select * From [ACC_D] Where [Code] = " & CodeInv & " And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_D", DS)
            Else
                Read_To_DataSet("Select * From [ACC_D] Where ([NoInv] = '" & NoInv & "' Or [NoInvE] = '" & NoInv & "') And [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order by [Date], [Number]", "ACC_D", DS)
            End If

            Dim NN, NRec As String

            For I As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(I)!UUID.ToString
                NN = DS.Tables("ACC_D").Rows(I)!NoInv.ToString
                NRec = DS.Tables("ACC_D").Rows(I)!NumRec.ToString
                ' Worked example: Users_Year 5, Users_PartCode "A", NumInv "R" and SInvQty "000"
                ' give "5AR001" for the first row. With SInvQty empty the result is "5AR1", and
                ' with Users_Year 0 the year prefix is dropped.
                If Users_Year <> 0 And Cash_Rec.SInvQty <> "" Then
                    S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (I + 1).ToString(Cash_Rec.SInvQty)
                ElseIf Users_Year = 0 And Cash_Rec.SInvQty <> "" Then
                    S = Users_PartCode & Cash_Rec.NumInv & (I + 1).ToString(Cash_Rec.SInvQty)
                ElseIf Users_Year <> 0 And Cash_Rec.SInvQty = "" Then
                    S = Users_Year & Users_PartCode & Cash_Rec.NumInv & (I + 1)
                Else
                    S = Users_PartCode & Cash_Rec.NumInv & (I + 1)
                End If
                Last_UUID_History = T_UUID
                Application.DoEvents()
                ' The old NumRec and NoInv go along with the update, and Last_UUID_History is set
                ' just before it so the change is attributed to this row.
                DataUpDate("ACC_D", "[NumCodeD] = " & I + 1 & ", [NumRec] = '" & S & "'", " Where UUID = '" & T_UUID & "'", NRec, NN, 0, False)
            Next
            DS.Clear()
            Flex_Ref()
            Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Deletes the selected grid rows. Without Users_Check(1), T_NumRec is set to 6, the vbYes
    ''' value, so deletion goes ahead without asking.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub

        If Users_Check(1) Then
            T_NumRec = MsgBox(LMessage(6), 4 + 48 + 256, STitle)
        Else
            T_NumRec = 6
        End If

        If T_NumRec = vbYes Then
            Cursor = Cursors.WaitCursor
            Open_Net()
            For Each row As DataGridViewRow In DG.SelectedRows
                ' A row whose date fails Check_For_Quarter, or whose part name (hidden column 12)
                ' fails Check_For_PartName, is skipped with a message while the other rows
                ' continue.
                If Check_For_Quarter(CDate(DG.Item(8, row.Index).Value)) Then
                    MsgBox(LMessage(235), 16 + 256, STitle)
                    Continue For
                End If

                If Not Check_For_PartName(DG.Item(12, row.Index).Value, True) Then
                    MsgBox(LMessage(229), 16 + 256, STitle)
                    Continue For
                End If

                tTPay = DG.Item(2, row.Index).Value

                T_UUID = DG.Item(0, row.Index).Value
                Last_UUID_History = DG.Item(0, row.Index).Value

                ' Writes a history entry of NumRec, the Shortcut2 caption, and "debit - credit
                ' money" before the row is removed.
                History_Check(42, tTPay, Cash_Rec.Shortcut2, DG.Item(3, row.Index).Value & " - " & DG.Item(4, row.Index).Value & " " & DG.Item(5, row.Index).Value)
                ' Balances are reversed first while the voucher still exists. Then the ACC_D row
                ' goes, followed by Stock_D and Stock_I rows linked to it by UUID.
                RemoveVouchersAccountsBalance(T_UUID, 0, "")
                DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False)
                ' The row is dropped from the grid instead of reloading, so the grid keeps the
                ' rest of the current view.
                DG.Rows.RemoveAt(row.Index)
                Application.DoEvents()
                Close_History()
            Next
            Cursor = Cursors.Default
            S_Enabled()
            Close_Net()
            ' The totals are re-queried with the saved SWhere, so they reflect the database after
            ' the deletes.
            If DG.RowCount > 0 Then
                TQty.Text = TVoucher02(12) & " : " & DG.Rows.Count
                If Users_Check(33) Then
                    Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" & SWhere, "ACC_D", DS)
                End If

                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    TMaden.Text = TVoucher02(13) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)!SMaden.ToString), Users_Digits), Users_Format)
                    TDaen.Text = TVoucher02(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0)!SDaen.ToString), Users_Digits), Users_Format)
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
    ''' Also handles a grid double-click. New_Edit(11) passes the edit permission (P04's enabled
    ''' state) to FrmQNE2, and T_UUID names the current row through hidden column 0.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim F2 As New FrmQNE2
        DG.Focus()
        tNoInv = NoInv
        tCodeInv = CodeInv
        New_Edit(11) = P04.Enabled
        Is_Save(11) = False
        '-------------------------
        T_UUID = DG(0, DG.CurrentRow.Index).Value
        ' Show returns at once, so the Is_Save(11) check below sees its value as it is then. Only
        ' ShowDialog waits for the editor to close before the check.
        If Users_Check(10) Then
            F2.Show(Me)
        Else
            F2.ShowDialog(Me)
        End If
        If Is_Save(11) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' An empty T_UUID together with New_Edit(11) = True opens FrmQNE2 for a new voucher under this
    ''' form's NoInv and CodeInv.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim F1 As New FrmQNE2
        '-------------------------
        Is_Save(11) = False
        New_Edit(11) = True
        T_UUID = ""
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) Then
            F1.Show(Me)
        Else
            F1.ShowDialog(Me)
        End If
        If Is_Save(11) Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Calls Get_Dates with 0 instead of the 1 used in Me_Load, then reloads with the resulting
    ''' range.
    ''' </summary>
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0)
        Flex_Ref()
    End Sub

    ''' <summary>
    ''' Combo changes reload right away, but only once Me_Load has set Is_SP.
    ''' </summary>
    Private Sub NameD_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NameD.SelectedIndexChanged, Money.SelectedIndexChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Typed filters reload only when Enter is pressed, not on each keystroke.
    ''' </summary>
    Private Sub NumB_KeyDown(sender As Object, e As KeyEventArgs) Handles NumB.KeyDown, FDate.KeyDown, TDate.KeyDown, NameD.KeyDown, Money.KeyDown, CodeD.KeyDown
        If e.KeyCode = Keys.Enter Then Flex_Ref()
    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox3.CheckedChanged, CheckBox2.CheckedChanged, CheckBox5.CheckedChanged, CheckBox4.CheckedChanged, CheckBox1.CheckedChanged
        If Is_SP Then Flex_Ref()
    End Sub

    ''' <summary>
    ''' Enter opens the current row like P04 does. Suppressing the key stops the grid from moving to
    ''' the next row first, so T_UUID is the row the user was on.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = 13 And DG.RowCount > 0 Then
            e.SuppressKeyPress = True
            Dim F2 As New FrmQNE2
            tNoInv = NoInv
            tCodeInv = CodeInv
            Is_Save(11) = False
            New_Edit(11) = P04.Enabled
            '-------------------------
            T_UUID = DG(0, DG.CurrentRow.Index).Value
            If Users_Check(10) Then
                F2.Show(Me)
            Else
                F2.ShowDialog(Me)
            End If
            If Is_Save(11) Then Flex_Ref()
        End If
    End Sub
End Class
