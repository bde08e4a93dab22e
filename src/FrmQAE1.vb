''' <summary>
''' Lists entries from the ACC_D table in a grid and lets the user renumber, delete, edit or add
''' them. The grid is filtered by a date range, text boxes, combo boxes, check boxes and user
''' permissions, and shows totals. Me_Load sets the captions and fills the filter lists while Is_SP
''' is False, so their change events do not trigger queries. It then sets Is_SP to True and calls
''' Flex_Ref. Flex_Ref asks Reading_Record for the WHERE clause, loads DT into the grid and computes
''' the totals. The edit and add paths pass T_UUID, New_Edit(10) and Is_Save(10) to FrmQNE1 and
''' reload the grid when Is_Save(10) comes back True.
''' </summary>
Public Class FrmQAE1
    ''' <summary>
    ''' Holds the SendS column expression that Flex_Ref builds for the current database type.
    ''' </summary>
    Dim S As String = ""
    ''' <summary>
    ''' The WHERE clause from the last Reading_Record call. P03 reuses it to recompute the totals
    ''' after a delete, so those totals follow the filter of the last refresh, not the current
    ''' screen state.
    ''' </summary>
    Dim SWhere As String
    ''' <summary>
    ''' Needs TVoucher01 loaded first, which is why Me_Load calls Read_TVoucher(1) before this.
    ''' TVoucher01(13) to (15) are used again in Flex_Ref and P03 as prefixes for the count and
    ''' total labels.
    ''' </summary>
    Private Sub C_Labels()
        Call SetDoubleBuffered(DG)
        '--------------------------------------------------------------------------------------------------------------------------------------
        Text = TVoucher01(0) + " ..."
        '--------------------------------------------------------------------------------------------------------------------------------------
        Label1.Text = TVoucher01(1) + " : " 'Lab01
        Label4.Text = TVoucher01(2) + " : " 'Lab04
        Label2.Text = TVoucher01(3) + " : " 'Lab02
        Label6.Text = TVoucher01(4) + " : " 'Lab06
        Label5.Text = TVoucher01(5) + " : " 'Lab05
        Label3.Text = TVoucher01(6) + " : " 'Lab03
        '------------------------------------------------------------------------------------------------------------------------------------------------
        CheckBox4.Text = TVoucher01(7) 'CheckBox4
        CheckBox5.Text = TVoucher01(8) 'CheckBox5
        CheckBox6.Text = TVoucher01(9) 'CheckBox6
        CheckBox1.Text = TVoucher01(10) 'CheckBox1
        CheckBox2.Text = TVoucher01(11) 'CheckBox2
        CheckBox3.Text = TVoucher01(12) 'CheckBox3
        TQty.ToolTipText = TVoucher01(13) 'TQty
        TMaden.ToolTipText = TVoucher01(14) 'TMaden
        TDaen.ToolTipText = TVoucher01(15) 'TDaen
        '--------------------------------------------------------------------------------------------------------------------------------------
        GroupBox1.Text = " " + LCommand(24) + " "
        '------------------------------------------------------------------------------------------------------------------------------------
        P01.Text = LCommand(1) : P01.ToolTipText = LCommand(1)
        ' Unlike the other buttons, P02 takes its text and tooltip from two different entries, 75
        ' and 76.
        P02.Text = LCommand(75) : P02.ToolTipText = LCommand(76)
        P03.Text = LCommand(4) : P03.ToolTipText = LCommand(4)
        P04.Text = LCommand(15) : P04.ToolTipText = LCommand(15)
        P05.Text = LCommand(2) : P05.ToolTipText = LCommand(2)
        P06.Text = LCommand(23) : P06.ToolTipText = LCommand(23)
    End Sub

    ''' <summary>
    ''' DS is shared by the sum queries and the renumbering loop and is cleared after each use. DT
    ''' is the grid's data source.
    ''' </summary>
    Dim DS As New DataSet
    Dim DT As New DataTable
    ''' <summary>
    ''' Writes the clause back through the ByRef S1. DatabaseType 1 gets #-delimited dates and bare
    ''' True/False. Other types get quoted values and a final Replace_Sql pass. Because of On Error
    ''' Resume Next, a failing step is skipped and the rest of the clause is still built.
    ''' </summary>
    Private Sub Reading_Record(ByRef S1 As String)
        On Error Resume Next
        If DatabaseType = 1 Then
            S1 = " Where [Date] Between #" & Format(FDate.Value, R_Date) & "# And #" & Format(TDate.Value, R_Date) & "#"
        Else
            S1 = " Where [Date] Between '" & Format(FDate.Value, R_Date) & "' And '" & Format(TDate.Value, R_Date) & "'"
        End If
        ' The search text is matched as a substring of either NumRec or NumB. When NumB is empty
        ' the pattern is '%%', which matches any non-null value, so it adds no real restriction.
        S1 += " And ([NumRec] Like '%" & NumB.Text.Replace("'", "''") & "%' Or [NumB] Like '%" & NumB.Text.Replace("'", "''") & "%')" + SSP(2)
        '----------------------------------------------------------------------------------------------------------------------------------------------
        If Money.Text <> "" Then S1 += " And [Money] = '" & Money.Text.Replace("'", "''") & "'"
        If NoInv.Text <> "" Then S1 += " And [NoInvE] = '" & NoInv.Text.Replace("'", "''") & "'"
        If NameD.Text <> "" Then S1 += " And [NameD] = '" & NameD.Text.Replace("'", "''") & "'"
        ' The part restriction applies only when Users_CheckL(30) is False. With no
        ' Filter_Parts(2), rows are limited to the user's own part or a blank NameD; otherwise
        ' Filter_Parts(2) is appended as is.
        If Filter_Parts(2) = "" And Users_CheckL(30) = False Then
            S1 += " And (NameD = '" & Replace(Users_PartName, "'", "''") & "' Or NameD = '')"
        Else
            If Users_CheckL(30) = False Then S1 += Filter_Parts(2)
        End If
        '------------------------------------------------------------------------------------------------------------------------------------------
        If Users_CheckL(27) = False And DatabaseType <> 1 Then S1 += " And [Send] = 'False'"
        If Users_CheckL(27) = False And DatabaseType = 1 Then S1 += " And [Send] = False"
        '------------------------------------------------------------------------------------------------------------------------------------------
        If Users_CheckL(28) = False And DatabaseType <> 1 Then S1 += " And [Send] = 'True'"
        If Users_CheckL(28) = False And DatabaseType = 1 Then S1 += " And [Send] = True"
        '------------------------------------------------------------------------------------------------------------------------------------------
        If CheckBox1.Checked = True And DatabaseType <> 1 Then S1 += " And [Send] = 'True'"
        If CheckBox1.Checked = True And DatabaseType = 1 Then S1 += " And [Send] = True"
        '
        If CheckBox2.Checked = True And DatabaseType <> 1 Then S1 += " And [Send] = 'False'"
        If CheckBox2.Checked = True And DatabaseType = 1 Then S1 += " And [Send] = False"
        '
        If CheckBox3.Checked = True And DatabaseType <> 1 Then S1 += " And [SP] = 'True'"
        If CheckBox3.Checked = True And DatabaseType = 1 Then S1 += " And [SP] = True"
        '
        If CheckBox4.Checked = True And DatabaseType <> 1 Then S1 += " And [Audit] = 'True'"
        If CheckBox4.Checked = True And DatabaseType = 1 Then S1 += " And [Audit] = True"
        '
        If CheckBox5.Checked = True And DatabaseType <> 1 Then S1 += " And [Audit] = 'False'"
        If CheckBox5.Checked = True And DatabaseType = 1 Then S1 += " And [Audit] = False"
        ' CheckBox6 works the other way: while unchecked, only rows with Code 0 are shown.
        If CheckBox6.Checked = False Then S1 += " And [Code] = 0"
        '-----------------------------------------------------------------------------------------------------------------------------------------------------
        If Is_SP = False Then S1 += " And [Number] = 0"
        ' Replace_Sql runs once, on the finished clause, and only for non-type-1 databases.
        If DatabaseType <> 1 Then S1 = Replace_Sql(S1)
    End Sub

    ''' <summary>
    ''' P05 (add) depends only on permission. P02, P03 and P04 also need at least one grid row.
    ''' Users_CheckL(25) decides whether grid contents can be copied with headers.
    ''' </summary>
    Private Sub S_Enabled()
        On Error Resume Next
        P05.Enabled = Users_CheckL(23)
        If DG.RowCount > 0 Then
            P02.Enabled = Users_CheckL(0)
            P03.Enabled = Users_CheckL(24)
            P04.Enabled = Users_CheckL(22)
        Else
            P02.Enabled = False
            P03.Enabled = False
            P04.Enabled = False
        End If
        If Users_CheckL(25) Then
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableWithAutoHeaderText
        Else
            DG.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while Is_SP is False. The grid is detached from its source before reloading.
    ''' Column positions follow the SELECT order: 0 UUID, 2 NumRec, 7 NoInvE, 8 Date, 11 Code, 12
    ''' NameD. P03 and the edit handlers read cells by these indexes, so reordering the SELECT
    ''' breaks them.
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
        If DatabaseType = 1 Then
            ' SendS shows BalanceType2(0) for sent rows and BalanceType2(1) otherwise. The
            ' Access-style path uses IIf, the other uses CASE.
            S = "IIf ([Send] = True, '" + BalanceType2(0) + "', '" + BalanceType2(1) + "') AS SendS"
        Else
            S = "CASE [Send] WHEN 'True' THEN '" + BalanceType2(0) + "' ELSE '" + BalanceType2(1) + "' END AS SendS"
        End If
        Read_To_DataTable("SELECT [UUID], [NumB], [NumRec], [Maden], [Daen], [Money], [SolM], [NoInvE], [Date], " & S & ", [SP], [Code], [NameD] FROM ACC_D" + SWhere + " Order By [Date], [NumB]", DT)
        ' GSearch(8) keeps a UUID-only query with the same filter and order as the grid.
        GSearch(8) = "SELECT [UUID] FROM ACC_D" + SWhere + " Order By [Date], [NumB]" : If DatabaseType <> 1 Then GSearch(8) = Replace_Sql(GSearch(8))
        DG.DataSource = DT
        S_Enabled()
        '-----------------------------------------------------------------------------------------------
        DG.Columns(1).HeaderText = TVoucher01(3) 'Field
        DG.Columns(2).HeaderText = TVoucher01(16) 'Field
        DG.Columns(3).HeaderText = TVoucher01(14) 'Field
        DG.Columns(4).HeaderText = TVoucher01(15) 'Field
        DG.Columns(5).HeaderText = TVoucher01(6) 'Field
        DG.Columns(6).HeaderText = TVoucher01(17) 'Field
        DG.Columns(7).HeaderText = TVoucher01(5) 'Field
        DG.Columns(8).HeaderText = TVoucher01(18) 'Field
        DG.Columns(9).HeaderText = TVoucher01(19) 'Field
        ' Column 10 is SP and gets a fixed "#" header rather than a caption.
        DG.Columns(10).HeaderText = "#" 'Field
        DG.Columns(11).Visible = False
        DG.Columns(12).Visible = False
        DG.Columns(0).Visible = False
        '----------------------------------------------------------------------------------
        DG.Columns(1).Width = 80 'Field
        DG.Columns(2).Width = 100 'Field
        DG.Columns(3).Width = 110 'Field
        DG.Columns(4).Width = 110 'Field
        DG.Columns(5).Width = 100 'Field
        DG.Columns(6).Width = 55 'Field
        ' Column 7 gets no fixed width because it is set to fill the remaining space below.
        DG.Columns(8).Width = 90 'Field
        DG.Columns(9).Width = 90 'Field
        DG.Columns(10).Width = 40 'Field
        '----------------------------------------------------------------------------------
        DG.Columns(3).DefaultCellStyle.Format = Users_Format
        DG.Columns(4).DefaultCellStyle.Format = Users_Format
        DG.Columns(7).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        If DG.RowCount > 0 Then
            TQty.Text = TVoucher01(13) & " : " & DG.Rows.Count 'TQty
            ' Users_Check(33) decides whether amounts are multiplied or divided by SolM. For Maden
            ' 100 and SolM 2, the total takes 200 or 50.
            If Users_Check(33) = True Then
                Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" + SWhere, "ACC_D", DS)
            Else
                Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" + SWhere, "ACC_D", DS)
            End If
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                ' A sum over no rows comes back as an empty string, and Val turns it into 0. The
                ' value is rounded to Users_Digits before Users_Format is applied.
                TMaden.Text = TVoucher01(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                TDaen.Text = TVoucher01(15) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
            Else
                TMaden.Text = TVoucher01(14) & " : " & "0"
                TDaen.Text = TVoucher01(15) & " : " & "0"
            End If
            DS.Clear()
        Else
            TQty.Text = TVoucher01(13) & " : " & DG.Rows.Count 'TQty
            TMaden.Text = TVoucher01(14) & " : " & "0"
            TDaen.Text = TVoucher01(15) & " : " & "0"
        End If
        ' The three status items share the SubTotal strip equally. With a width of 600, each gets
        ' 200.
        TQty.Width = CInt(SubTotal.Width / 3)
        TDaen.Width = CInt(SubTotal.Width / 3)
        TMaden.Width = CInt(SubTotal.Width / 3)
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets the grid-wide row colours, green with white alternating rows, each time a cell is
    ''' formatted.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Escape closes the form and F5 reloads the grid.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F5 Then
            Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Captions need TVoucher01 loaded, and the combo lists are filled while
    ''' Is_SP is False so their SelectedIndexChanged events are ignored. Get_Dates runs here with
    ''' mode 1 (P06 uses 0). Only then is Is_SP set to True and the first load made.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Read_TVoucher(1)
        Call C_Labels()
        Is_SP = False : Call Read_PartName(NameD, "ACC_D", "NameD")
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D", 1)
        Call Read_Text(NoInv, "ACC_D", "NoInvE") : NoInv.Items.Add("")
        Call Read_Text(Money, "ACC_D", "Money") : Money.Items.Add("")
        Is_SP = True : CheckBox3.Visible = Users_CheckL(26) : Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Empties the grid's table when the form closes.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        DT.Clear()
    End Sub
    Private Sub P01_Click(sender As Object, e As EventArgs) Handles P01.Click
        Close()
    End Sub
    ''' <summary>
    ''' Renumbers every ACC_D row of the user's part in Date, Number order, whatever the grid
    ''' filter. NumB becomes the row's position. Rows with Code 0 also get a separate counter and a
    ''' NumRec code. Example: with Users_Year 0 and Users_PartCode "07", the third Code-0 row gets
    ''' "07000003".
    ''' </summary>
    Private Sub P02_Click(sender As Object, e As EventArgs) Handles P02.Click
        On Error Resume Next
        ' Stops at once when Check_Sync(True) returns True.
        If Check_Sync(True) Then Exit Sub
        If MsgBox(LMessage(19), vbYesNo + vbQuestion, STitle) = MsgBoxResult.Yes Then
            Dim T_Re As Integer = 0
            Call History_Check(39, "", "", "")
            Cursor = Cursors.WaitCursor
            Call Open_Net()
            Read_To_DataSet("SELECT * FROM [ACC_D] Where [NameD] = '" & Replace(Users_PartName, "'", "''") & "' Order By [Date], [Number]", "ACC_D", DS)
            Dim T_NumRec As String : Dim T_CodeD As String
            For i As Integer = 0 To DS.Tables("ACC_D").Rows.Count - 1
                T_UUID = DS.Tables("ACC_D").Rows(i).Item("UUID").ToString
                tNoInv = DS.Tables("ACC_D").Rows(i).Item("NoInv").ToString
                T_NumRec = DS.Tables("ACC_D").Rows(i).Item("NumRec").ToString
                ' T_Re counts only Code-0 rows while NumB counts all rows. If row 0 has Code 5 and
                ' row 1 has Code 0, row 1 gets NumB 2 and NumCodeD 1.
                If Val(DS.Tables("ACC_D").Rows(i).Item("Code").ToString) = 0 Then
                    T_Re += 1
                    ' A non-zero Users_Year is placed in front of the part code in the generated
                    ' NumRec.
                    If Users_Year <> 0 Then
                        T_CodeD = Users_Year & Users_PartCode & T_Re.ToString("000000")
                    Else
                        T_CodeD = Users_PartCode & T_Re.ToString("000000")
                    End If
                    Last_UUID_History = T_UUID : DataUpDate("ACC_D", "[NumB] = " & i + 1 & ", [NumCodeD] = " & T_Re & ", [NumRec] = '" & T_CodeD & "'", " Where [UUID] = '" & T_UUID & "'", T_NumRec, tNoInv, 0, False)
                Else
                    Last_UUID_History = T_UUID : DataUpDate("ACC_D", "[NumB] = " & i + 1, " Where [UUID] = '" & T_UUID & "'", T_NumRec, tNoInv, 0, False)
                End If
                ' Lets the window repaint during long loops.
                Application.DoEvents()
            Next
            ' The grid is reloaded so the new numbers appear, then the connection is closed.
            DS.Clear() : Call Flex_Ref() : Call Close_Net()
            Cursor = Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Deletes the selected grid rows. T_NumRec is reused here to hold the answer to the
    ''' confirmation box. Users_Check(1) decides whether to ask at all; without it, all selected
    ''' rows are treated as confirmed.
    ''' </summary>
    Private Sub P03_Click(sender As Object, e As EventArgs) Handles P03.Click
        On Error Resume Next
        If Check_Sync(True) Then Exit Sub
        If Users_Check(1) = True Then
            T_NumRec = MsgBox(LMessage(6), MsgBoxStyle.Critical + vbYesNo, STitle)
        Else
            T_NumRec = vbYes 'All Sel
        End If
        If T_NumRec = vbYes Then
            Dim X As DataGridViewRow
            Cursor = Cursors.WaitCursor : Call Open_Net()
            For Each X In DG.SelectedRows
                ' Rows whose date (column 8) fails Check_For_Quarter are reported and skipped.
                If Check_For_Quarter(CDate(DG.Item(8, X.Index).Value)) Then
                    MsgBox(LMessage(235), MsgBoxStyle.Exclamation, STitle)
                Else
                    ' Column 12 holds NameD. Rows of a part the user may not touch are reported
                    ' and skipped.
                    If Check_For_PartName(DG.Item(12, X.Index).Value, True) = False Then
                        MsgBox(LMessage(229), MsgBoxStyle.Exclamation, STitle)
                    Else
                        ' A row with a non-zero Code is deleted only when ELVIZA22 is set.
                        If Val(DG.Item(11, X.Index).Value) = 0 Or ELVIZA22 = True Then
                            ' Column 2 (NumRec) and column 7 (NoInvE) are passed to the history
                            ' and delete calls.
                            tTPay = DG.Item(2, X.Index).Value
                            T_UUID = DG.Item(0, X.Index).Value
                            tNoInv = DG.Item(7, X.Index).Value
                            Last_UUID_History = DG.Item(0, X.Index).Value
                            Call History_Check(38, tTPay, tNoInv, DG.Item(3, X.Index).Value & " " & DG.Item(5, X.Index).Value)
                            '-------------------------------------------------------------------------------------------------------
                            RemoveVouchersAccountsBalance(T_UUID, 0, "")
                            '-------------------------------------------------------------------------------------------------------
                            DataDelete("ACC_D", " Where [UUID] = '" & T_UUID & "'", tTPay, tNoInv, 0, False) 'Del Daily
                            DataDelete("Stock_D", " Where NumInv = '" & T_UUID & "'", tTPay, tNoInv, 0, False) 'Del Stock_D
                            ' The grid row is removed directly instead of reloading the whole
                            ' grid.
                            DataDelete("Stock_I", " Where I_UUID = '" & T_UUID & "'", tTPay, tNoInv, 0, False) : DG.Rows.RemoveAt(X.Index)
                            Application.DoEvents()
                            Call Close_History()
                        Else
                            MsgBox(LMessage(124), MsgBoxStyle.Exclamation, STitle)
                        End If
                    End If
                End If
            Next
            ' The totals are rebuilt from the stored SWhere with the same logic as Flex_Ref, so
            ' changes to one must be made in both.
            Cursor = Cursors.Default : S_Enabled() : Call Close_Net()
            If DG.RowCount > 0 Then
                TQty.Text = TVoucher01(13) & " : " & DG.Rows.Count 'TQty
                If Users_Check(33) = True Then
                    Read_To_DataSet("Select Sum([Maden] * [SolM]) AS SMaden, Sum([Daen] * [SolM]) AS SDaen From [ACC_D]" + SWhere, "ACC_D", DS)
                Else
                    Read_To_DataSet("Select Sum([Maden] / [SolM]) AS SMaden, Sum([Daen] / [SolM]) AS SDaen From [ACC_D]" + SWhere, "ACC_D", DS)
                End If
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    TMaden.Text = TVoucher01(14) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SMaden").ToString), Users_Digits), Users_Format)
                    TDaen.Text = TVoucher01(15) & " : " & Format(Math.Round(Val(DS.Tables("ACC_D").Rows(0).Item("SDaen").ToString), Users_Digits), Users_Format)
                Else
                    TMaden.Text = TVoucher01(14) & " : " & "0"
                    TDaen.Text = TVoucher01(15) & " : " & "0"
                End If
                DS.Clear()
            Else
                TQty.Text = TVoucher01(13) & " : " & "0"
                TMaden.Text = TVoucher01(14) & " : " & "0"
                TDaen.Text = TVoucher01(15) & " : " & "0"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Also runs on a grid double-click. New_Edit(10) copies P04.Enabled, so edit permission passes
    ''' to FrmQNE1. With Users_Check(10) the form opens modeless and Show returns at once.
    ''' Is_Save(10) is then still False, so no reload happens here.
    ''' </summary>
    Private Sub P04_Click(sender As Object, e As EventArgs) Handles P04.Click, DG.MouseDoubleClick
        On Error Resume Next
        If DG.RowCount = 0 Then Exit Sub
        Dim FrmQNE0 = New FrmQNE1()
        DG.Focus()
        New_Edit(10) = P04.Enabled
        Is_Save(10) = False
        ' The current row's UUID (column 0) is passed through the shared T_UUID.
        T_UUID = DG.Item(0, DG.CurrentRow.Index).Value 'UUID
        If Users_Check(10) Then FrmQNE0.Show(Me) Else FrmQNE0.ShowDialog(Me)
        If Is_Save(10) Then Call Flex_Ref()
    End Sub
    ''' <summary>
    ''' Unlike the edit path, this clears T_UUID and sets New_Edit(10) to True before opening
    ''' FrmQNE1.
    ''' </summary>
    Private Sub P05_Click(sender As Object, e As EventArgs) Handles P05.Click
        On Error Resume Next
        Dim FrmQNE0 = New FrmQNE1()
        New_Edit(10) = True
        T_UUID = ""
        Is_Save(10) = False
        If Users_Check(10) Then FrmQNE0.Show(Me) Else FrmQNE0.ShowDialog(Me)
        If Is_Save(10) Then Call Flex_Ref()
    End Sub
    Private Sub P06_Click(sender As Object, e As EventArgs) Handles P06.Click
        ' Resets the date range with Get_Dates mode 0, then reloads.
        Call Get_Dates(FDate.Value, TDate.Value, "ACC_D", 0) : Call Flex_Ref()
    End Sub
    Private Sub NoInv_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NoInv.SelectedIndexChanged, Money.SelectedIndexChanged, NameD.SelectedIndexChanged
        ' Ignored while Is_SP is False, so filling the lists in Me_Load does not query.
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub NumB_KeyDown(sender As Object, e As KeyEventArgs) Handles FDate.KeyDown, TDate.KeyDown, NumB.KeyDown, NoInv.KeyDown, Money.KeyDown, NameD.KeyDown
        ' Text edits in the filter fields take effect only when Enter is pressed.
        If e.KeyCode = Keys.Enter Then Call Flex_Ref()
    End Sub
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged, CheckBox6.CheckedChanged
        If Is_SP = True Then Call Flex_Ref()
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And DG.RowCount > 0 Then
            ' Suppressing the key stops the grid from moving down a row, so CurrentRow is still
            ' the row the user pressed Enter on.
            e.SuppressKeyPress = True
            Dim FrmQNE0 = New FrmQNE1()
            New_Edit(10) = P04.Enabled
            Is_Save(10) = False
            T_UUID = DG.Item(0, DG.CurrentRow.Index).Value 'UUID
            If Users_Check(10) Then FrmQNE0.Show(Me) Else FrmQNE0.ShowDialog(Me)
            If Is_Save(10) Then Call Flex_Ref()
        End If
    End Sub
    ''' <summary>
    ''' Gates every refresh. While False, Flex_Ref exits and the filter change handlers do nothing.
    ''' </summary>
    Dim Is_SP As Boolean = False
End Class
