''' <summary>
''' Edits the expense-account lines of one voucher in a grid. Ref loads the rows for the current
''' voucher, or from the history store when OpenHistory is set. The user edits cells through three
''' floating editors laid over the grid, and S_Save rewrites the grid rows back as voucher lines
''' once debits and credits balance. Keys in the grid go through pEditGrid and Activation_Item,
''' which record the target cell and raise bDoNotEdit; PSetCellValue later commits the editor's
''' value to that cell and clears the flag. Account cells are resolved by Check_Wafa, and SumNumbers
''' recomputes the Maden, Daen and Betwen totals after amount changes, while IsChanged and Majed
''' control saving and the close prompt.
''' </summary>
Public Class FrmSME07
    ''' <summary>
    ''' True only when closing is allowed; Me_FormClosing cancels the close while it is False, and
    ''' CmdExit clears it so the save prompt runs again.
    ''' </summary>
    Private SExit As Boolean
    ''' <summary>
    ''' Assigned from outside this class; while False, Majed keeps CmdSave disabled even after
    ''' edits.
    ''' </summary>
    Public TNew_Edit As Boolean
    Public STable As String = ""
    ''' <summary>
    ''' Raised by SomethingChanged and cleared after loading and after a successful save; Majed
    ''' enables saving only while it is True.
    ''' </summary>
    Private IsChanged As Boolean = False
    ''' <summary>
    ''' True while a floating editor is open over a grid cell; PSetCellValue or Escape clears it,
    ''' and DG_CellClick uses it to commit a pending edit.
    ''' </summary>
    Private bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Scratch dataset shared by the lookups in this form; callers clear it after reading so the
    ''' next query starts with empty tables.
    ''' </summary>
    Private DS As New DataSet
    ''' <summary>
    ''' Rate of the voucher currency SMoney, copied from tSolM in Ref; SumNumbers and the '='
    ''' shortcut convert row amounts with it.
    ''' </summary>
    Private SolM As Double
    ''' <summary>
    ''' Cell that an open editor belongs to, captured in Activation_Item; commits go here even if
    ''' the grid's current cell has moved since.
    ''' </summary>
    Private LastCol As Integer
    Private LastRow As Integer
    ''' <summary>
    ''' Form-wide scratch value reused as dialog result, loop counter and next-column index by
    ''' several methods.
    ''' </summary>
    Private i As Integer
    ''' <summary>
    ''' Voucher key copied from T_UUID at the end of Ref; saving uses this copy, so later
    ''' reassignments of T_UUID, as in DG_MouseDown, do not redirect the save.
    ''' </summary>
    Private UUID As String
    ''' <summary>
    ''' Outcome of the last save; Sub_Exit sets it True before saving and S_Save sets it False when
    ''' it refuses, which keeps the form open.
    ''' </summary>
    Private Ok As Boolean
    Private NoInv As String
    ''' <summary>
    ''' Voucher currency and receipt number, copied from tMoney and tTPay in Ref and passed to each
    ''' saved line.
    ''' </summary>
    Private SMoney As String, SNumRec As String
    ''' <summary>
    ''' Fills the caption, command texts and total tooltips from the TAdditional12 and LCommand
    ''' tables; Me_Load calls Read_TAdditional(12) just before this.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAdditional12(4) & " ..."
        EditAC.Text = TAdditional12(5)
        MoveAC.Text = TAdditional12(6)
        ToolTip1.SetToolTip(Maden, TAdditional12(7))
        ToolTip1.SetToolTip(Daen, TAdditional12(8))
        ToolTip1.SetToolTip(Betwen, TAdditional12(9))
        CmdSave.Text = LCommand(3)
        CmdPrint.Text = LCommand(16)
        CmdExit.Text = LCommand(1)
    End Sub
    ''' <summary>
    ''' Sets headers for columns 0 to 9 from LVoucher entries 91 to 100, fixed widths, user number
    ''' format on both amount columns, and lets column 6 take the leftover width; column 10 is
    ''' hidden. With On Error Resume Next a failing statement is skipped and the rest of the layout
    ''' still applies.
    ''' </summary>
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            For i As Integer = 0 To 9
                .Columns(i).HeaderText = LVoucher(91 + i)
            Next
            .Columns(0).Width = 90
            .Columns(1).Width = 90
            .Columns(2).Width = 90
            .Columns(3).Width = 180
            .Columns(4).Width = 90
            .Columns(5).Width = 150
            .Columns(7).Width = 90
            .Columns(8).Width = 60
            .Columns(9).Width = 90
            .Columns(10).Visible = False
            .Columns(0).DefaultCellStyle.Format = Users_Format
            .Columns(1).DefaultCellStyle.Format = Users_Format
            .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ''' <summary>
    ''' Reloads the grid: removes every row, reads the voucher lines, fills one grid row per record,
    ''' then appends 50 empty rows for new entries and recomputes the totals.
    ''' </summary>
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' Removing index 0 once per existing row empties the grid whatever its size; DG_Size
            ' then reapplies the column settings.
            Dim kDG As Integer = .RowCount - 1
            For i As Integer = 0 To kDG
                .Rows.RemoveAt(0) : Next : DG_Size()
            ' Currency and rate must be set before SumNumbers runs at the end, since it converts
            ' each row with them.
            SMoney = tMoney : SolM = tSolM
            ' In live mode only the Expenses lines of the voucher keyed by T_UUID are read; in
            ' history mode all Expenses lines of the history store are read, ordered by Num.
            If Not OpenHistory Then
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(T_UUID, "'", "''") & "' And RMoney = 'Expenses' Order By Num", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] = 'Expenses' Order By [Num]", "ACC_E", DS)
            End If
            For i As Integer = 0 To DS.Tables("ACC_E").Rows.Count - 1
                .RowCount += 1 : Application.DoEvents()
                ' Amounts go through Val, so a blank or non-numeric stored value becomes 0.
                .Item(0, i).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString)
                .Item(1, i).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString)
                .Item(2, i).Value = DS.Tables("ACC_E").Rows(i).Item("Code").ToString
                .Item(3, i).Value = DS.Tables("ACC_E").Rows(i).Item("Name").ToString
                .Item(4, i).Value = DS.Tables("ACC_E").Rows(i).Item("CCode").ToString
                .Item(5, i).Value = DS.Tables("ACC_E").Rows(i).Item("Customer").ToString
                .Item(6, i).Value = DS.Tables("ACC_E").Rows(i).Item("Note").ToString
                .Item(7, i).Value = DS.Tables("ACC_E").Rows(i).Item("Money").ToString
                .Item(8, i).Value = DS.Tables("ACC_E").Rows(i).Item("SolM").ToString
                ' Dates are kept in the grid as dd/MM/yyyy text, the same form PSetCellValue
                ' writes and S_Save converts back with CDate.
                .Item(9, i).Value = Format(CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString), "dd/MM/yyyy")
            Next
            ' DS is cleared so the next lookup can reuse it.
            .RowCount += 50 : DS.Clear() : SumNumbers() : End With
        ' IsChanged is reset after filling, so loading never enables the save button.
        IsChanged = False : Majed()
        NoInv = tNoInv : SNumRec = tTPay : UUID = T_UUID
    End Sub
    ''' <summary>
    ''' Resolves text typed into a cell. Columns 2 and 3 search ACC_A by code or name and columns 4
    ''' and 5 search ACC_B, each with a contains match plus an SSP filter; exactly one hit fills the
    ''' row unless its NoName flag is set, and zero or several hits open the matching picker with
    ''' the text as search. Column 7 looks up a currency in ACC_Y and copies its name and rate; any
    ''' other column is stored trimmed.
    ''' </summary>
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Empty text skips every lookup and falls to the last branch, which clears the cell.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                If Col = 2 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' Example: typing 12 in the code column matches every code containing 12; a single
                ' match is used directly, otherwise the picker opens.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_A(DG, Row, DS, SMoney, 0, 0) : SumNumbers()
                    End If
                Else
                    ' DS is cleared before the picker runs because the picker's per-selection
                    ' queries reuse DS.
                    If Col = 2 Then DS.Clear() : Activation_FrmAL01(TextValue, "", Row) Else DS.Clear() : Activation_FrmAL01("", TextValue, Row)
                End If : DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                If Col = 4 Then
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                        MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                    Else
                        Read_From_ACC_B(DG, Row, DS, 0, 0)
                    End If
                Else
                    If Col = 4 Then DS.Clear() : Activation_FrmAL04(TextValue, "", Row) Else DS.Clear() : Activation_FrmAL04("", TextValue, Row)
                End If : DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then
                ' No wildcards are added, so the typed text must match a stored Money value as a
                ' LIKE pattern; only the first match is used.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    SumNumbers()
                End If : DS.Clear()
            Else : .Item(Col, Row).Value = TextValue.Trim : End If : End With
    End Sub
    ''' <summary>
    ''' Commits the visible floating editor to cell (Col, Row) and hides it. For columns 0 and 1
    ''' both amounts are zeroed first, so a row carries only one side; column 8 accepts only a
    ''' nonzero rate on a row that has a currency; a date rejected by Check_For_Quarter is replaced
    ''' by today.
    ''' </summary>
    Private Sub PSetCellValue(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG
            If Text1.Visible Then
                If Col < 2 Then
                    .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                    ' '=' fills the amount that balances the voucher; SumNumbers runs after this
                    ' row was zeroed, so Betwen holds the difference without it.
                    If Text1.Text = "=" Then
                        SumNumbers()
                        ' Rows without a currency or account, or in the voucher currency, take
                        ' Betwen as it is; otherwise it is converted by the row's rate.
                        If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' Example with Betwen 100, SolM 1 and row rate 4: when Users_Check(33)
                            ' is set the amount is 100*1/4 = 25, otherwise 100*4/1 = 400, rounded
                            ' to Users_Digits.
                            If Users_Check(33) Then
                                Text1.Text = Math.Round(Val(Betwen.Text) * SolM / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / SolM, Users_Digits)
                            End If
                        End If
                    End If
                    .Item(Col, Row).Value = Val(Text1.Text) : SumNumbers()
                ElseIf Col = 8 Then
                    If .Item(7, Row).Value <> "" And Not Val(Text1.Text) = 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text) : SumNumbers()
                    End If
                Else : Check_Wafa(Text1.Text, Col, Row)
                End If : Text1.Visible = False
            ElseIf TDate.Visible Then
                If Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy") : TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row) : ACombo1.Visible = False
            End If : bDoNotEdit = False
        End With
    End Sub
    ''' <summary>
    ''' Opens a floating editor over the current cell: 1 the combo, 2 the text box, 3 the date
    ''' picker. The cell is recorded in LastRow and LastCol and bDoNotEdit is raised before showing
    ''' the editor, so a later commit reaches that cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True : LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell : Dim ZRec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' The combo limit is 255 for notes and 25 for currency; other columns keep
                ' whatever limit was set before.
                If LastCol = 6 Then ACombo1.MaxLength = 255 Else If LastCol = 7 Then ACombo1.MaxLength = 25
                ' Left is mirrored across the grid: grid width minus the cell's right edge.
                ' Example: a 90-wide cell at x 100 in an 800-wide grid puts the editor at 610 plus
                ' the grid's Left.
                ACombo1.Size = DG.CurrentCell.Size : ACombo1.Left = DG.Width - ZRec.Width - ZRec.Left + DG.Left : ACombo1.Top = ZRec.Top + DG.Top
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor : ACombo1.Visible = True : ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell : Dim ZRec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' Text limits: 9 for code, 50 for name, 20 for column 4, 255 for column 5, and 12
                ' for every other column, such as the amounts.
                If LastCol = 2 Then Text1.MaxLength = 9 Else If LastCol = 3 Then Text1.MaxLength = 50 Else If LastCol = 4 Then Text1.MaxLength = 20 Else If LastCol = 5 Then Text1.MaxLength = 255 Else Text1.MaxLength = 12
                Text1.Size = DG.CurrentCell.Size : Text1.Left = DG.Width - ZRec.Width - ZRec.Left + DG.Left : Text1.Top = ZRec.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor : Text1.ForeColor = DG.CurrentCell.Style.ForeColor : Text1.Visible = True : Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell : Dim ZRec As Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                TDate.Size = DG.CurrentCell.Size : TDate.Left = DG.Width - ZRec.Width - ZRec.Left + DG.Left : TDate.Top = ZRec.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor : TDate.ForeColor = DG.CurrentCell.Style.ForeColor : TDate.Visible = True : TDate.Focus()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Runs the ACC_A picker when Users_CheckL(1) allows and the form is not in history mode,
    ''' passing the search text through tCode and tName. A Yes result fills rows from every ACC_A
    ''' record flagged SSelect = 'X'; an OK result fills them from the rows selected in the picker's
    ''' grid. Consecutive accounts go to consecutive rows, with a new row inserted between them.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) And Not OpenHistory Then
            Dim frm As New FrmALE01() : tCode = ttCode : tName = ttName : i = frm.ShowDialog(Me) : If i = 6 Then
                ' Unless an editor's text is being committed to Row, filling starts at the grid's
                ' current row.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", AccDS)
                For i As Integer = 0 To AccDS.Tables("ACC_A").Rows.Count - 1
                    If Not CBool(AccDS.Tables("ACC_A").Rows(i).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG, Row, AccDS, SMoney, i, 0)
                        ' A row is inserted only while more records remain, so no blank row
                        ' follows the last one. Records with NoName set are skipped without
                        ' advancing Row, so the next account fills the same row.
                        If i < AccDS.Tables("ACC_A").Rows.Count - 1 Then Row += 1 : DG.Rows.Insert(Row) : DG.CurrentCell = DG(DG.CurrentCell.ColumnIndex, Row)
                    End If
                    Application.DoEvents()
                Next : DS.Clear() : SumNumbers() : SomethingChanged()
            ElseIf i = 1 Then
                ' i now counts processed selections, so the insert after each fill stops before
                ' the last selection.
                i = 0
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                For Each r As DataGridViewRow In frm.DG.SelectedRows
                    ' Each selection is re-read by the UUID in the picker's column 0, giving
                    ' Read_From_ACC_A a one-row DS.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(frm.DG.Item(0, r.Index).Value), "'", "''") & "'", "ACC_A", DS)
                    i += 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                            Read_From_ACC_A(DG, Row, DS, SMoney, 0, 0)
                            If i < frm.DG.SelectedRows.Count Then Row += 1 : DG.Rows.Insert(Row) : DG.CurrentCell = DG(DG.CurrentCell.ColumnIndex, Row)
                        End If : Application.DoEvents()
                    End If : DS.Clear() : SumNumbers()
                Next : SomethingChanged()
            End If
            ' ShowDialog does not dispose the form when it closes, so it is disposed here.
            frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as Activation_FrmAL01 for ACC_B accounts through FrmALE04, gated by
    ''' Users_EmpChk(71); rows are filled by Read_From_ACC_B and the totals are not recomputed.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) And Not OpenHistory Then
            Dim frm As New FrmALE04() : tCode = ttCode : tName = ttName : i = frm.ShowDialog(Me) : If i = 6 Then
                ' Unless an editor commit supplied Row, filling starts at the grid's current row.
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", AccDS)
                For i As Integer = 0 To AccDS.Tables("ACC_B").Rows.Count - 1
                    If Not CBool(AccDS.Tables("ACC_B").Rows(i).Item("NoName").ToString) Then
                        Read_From_ACC_B(DG, Row, AccDS, i, 0)
                        If i < AccDS.Tables("ACC_B").Rows.Count - 1 Then Row += 1 : DG.Rows.Insert(Row) : DG.CurrentCell = DG(DG.CurrentCell.ColumnIndex, Row)
                    End If
                    Application.DoEvents()
                Next : DS.Clear() : SomethingChanged()
            ElseIf i = 1 Then
                i = 0
                If Not bDoNotEdit Then Row = DG.CurrentRow.Index
                For Each r As DataGridViewRow In frm.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(frm.DG.Item(0, r.Index).Value), "'", "''") & "'", "ACC_B", DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                            Read_From_ACC_B(DG, Row, DS, 0, 0)
                            If i < frm.DG.SelectedRows.Count Then Row += 1 : DG.Rows.Insert(Row) : DG.CurrentCell = DG(DG.CurrentCell.ColumnIndex, Row)
                        End If : Application.DoEvents()
                    End If : DS.Clear()
                Next : SomethingChanged()
            End If
            frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor that suits the column in response to a key; Enter and Escape are ignored
    ''' here and left to the key handlers.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            ' DG_KeyDown passes F2 as Chr(0), and F2 opens the editor holding the cell's current
            ' value. Any other key opens the editor empty and resends the typed character so it
            ' lands in the editor.
            If Asc(KeyCode) = 0 Then
                If Col = 6 Then
                    ' Column 6 uses the combo filled with saved notes from ACC_X, column 7 the
                    ' combo filled with currencies, column 9 the date picker, which starts at
                    ' today when the cell is empty.
                    Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Activation_Item(3) : If DG.Item(Col, Row).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
                End If
                ' {End} moves the caret past the loaded text so typing appends to it.
                If Not Col = 12 Then SendKeys.Send("{End}")
            Else
                If Col = 6 Then
                    Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    ' The date picker does not receive the typed character; it only opens on the
                    ' cell's date.
                    Activation_Item(3) : If DG.Item(Col, Row).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2) : Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves only a balanced voucher. After Check_Sync passes and totals are refreshed, a nonzero
    ''' Betwen shows a message and leaves Ok False. Otherwise the voucher's existing Expenses lines
    ''' are removed through RemoveVouchersAccountsBalance, and every grid row is passed to
    ''' Save_Accounts_To_Vouchers with the voucher key, number, currency and rate.
    ''' </summary>
    Private Sub S_Save()
        On Error Resume Next
        ' A True Check_Sync returns before Open_Net, so Close_Net is not reached on this path.
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net() : SumNumbers() : If Not Val(Betwen.Text) = 0 Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle) : Ok = False : DG.Focus()
        Else
            Cursor = Cursors.WaitCursor : NumP = 100 : Last_UUID_History = UUID
            RemoveVouchersAccountsBalance(UUID, 0, "Expenses")
            With DG : Dim kDG As Integer = .RowCount - 1
                For i As Integer = 0 To kDG
                    ' Rows with an account but no date get today's date, since the save call below
                    ' converts the date cell with CDate, which cannot convert an empty string.
                    If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then
                        TDate.Value = Now.Date : .Item(9, i).Value = Format(TDate.Value, "dd/MM/yyyy")
                    End If
                    Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), "Expenses", "", 0, "", "", 0, CDate(.Item(9, i).Value), UUID, SNumRec, NoInv, SMoney, SolM, Me.Tag, "", 0, "", 0)
                Next
            End With : Cursor = Cursors.Default
            ' tSolOther is set to the saved debit total, and IsChanged is cleared so Majed
            ' disables saving again.
            IsChanged = False : tSolOther = Val(Maden.Text) : Majed()
        End If : Close_Net()
    End Sub
    ''' <summary>
    ''' Refreshes command states: saving needs an unsaved change and TNew_Edit, printing is off in
    ''' history mode, and the two account commands follow Users_CheckL(2) and Users_CheckL(153).
    ''' </summary>
    Private Sub Majed()
        If IsChanged Then CmdSave.Enabled = TNew_Edit Else CmdSave.Enabled = False
        CmdPrint.Enabled = Not OpenHistory : EditAC.Enabled = Users_CheckL(2) : MoveAC.Enabled = Users_CheckL(153)
    End Sub
    ''' <summary>
    ''' Totals the debit and credit columns into Maden and Daen in the voucher currency and sets
    ''' Betwen to their absolute difference; rows without an account code are skipped. Each row
    ''' header is also numbered 1, 2, 3 and so on.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next
        Dim jSolM As Double = 0 : Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0 : If DG.RowCount > 0 Then
            With DG : Dim kDG As Integer = .RowCount - 1
                For i As Integer = 0 To kDG
                    If .Item(2, i).Value <> "" Then
                        ' A row's own rate applies only when it has a currency other than SMoney;
                        ' otherwise the voucher rate SolM is used.
                        If .Item(7, i).Value = "" Or .Item(2, i).Value = "" Or .Item(7, i).Value = SMoney Then
                            jSolM = SolM
                        Else
                            jSolM = Val(.Item(8, i).Value)
                        End If
                        ' Example with SolM 1: a debit of 50 at rate 4 adds 50*4 = 200 when
                        ' Users_Check(33) is set and 50/4 = 12.5 when not; the steps after the
                        ' loop divide or multiply the sum by SolM to return to the voucher
                        ' currency.
                        If Users_Check(33) Then
                            Maden.Text = Val(Maden.Text) + Val(.Item(0, i).Value) * jSolM
                            Daen.Text = Val(Daen.Text) + Val(.Item(1, i).Value) * jSolM
                        Else
                            Maden.Text = Val(Maden.Text) + Val(.Item(0, i).Value) / jSolM
                            Daen.Text = Val(Daen.Text) + Val(.Item(1, i).Value) / jSolM
                        End If
                    End If : .Rows(i).HeaderCell.Value = (i + 1).ToString
                Next
                If Users_Check(33) Then
                    Maden.Text = Math.Round(Val(Maden.Text) / SolM, Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) / SolM, Users_Digits)
                Else
                    Maden.Text = Math.Round(Val(Maden.Text) * SolM, Users_Digits)
                    Daen.Text = Math.Round(Val(Daen.Text) * SolM, Users_Digits)
                End If : Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits) : End With : End If
    End Sub
    ''' <summary>
    ''' Sets the global Footer with both totals and Header with the title before printing the grid.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        Footer = TAdditional12(7) & " : " & Maden.Text & "    " & TAdditional12(8) & " : " & Daen.Text : Header = "* " & TAdditional12(4) & " *"
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    ''' <summary>
    ''' Closes the form, asking first when there are unsaved changes and Users_Check(3) is set.
    ''' Cancel (2) keeps the form open; Yes (6) saves and closes only if Ok stays True; No closes
    ''' without saving. SExit takes the result so Me_FormClosing lets the close through.
    ''' </summary>
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            Dim i As Integer = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle) : If i = 2 Then Exit Sub
            Ok = True : Cursor = Cursors.WaitCursor : If i = 6 Then S_Save()
            Cursor = Cursors.Default : SExit = Ok : If Ok Then Close()
        Else : SExit = True : Close() : End If
    End Sub
    ''' <summary>
    ''' SExit is cleared so Sub_Exit decides again whether the form may close.
    ''' </summary>
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        SExit = False : Sub_Exit()
    End Sub
    ''' <summary>
    ''' F10 saves when saving is enabled; F12 exits through the same path as the exit button.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then CmdSave.PerformClick() Else If e.KeyCode = Keys.F12 Then CmdExit.PerformClick()
    End Sub
    ''' <summary>
    ''' Loads captions, places and sizes the form against FrmMain, fills the grid, then wires change
    ''' tracking into every text box, combo and date picker found.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Read_TAdditional(12) : C_Labels() : Top = 40 : Left = 40 : Majed() : Width = FrmMain.ToolStrip1.Width - 80 : Height = FrmMain.Height - 80 : Ref()
        ' Handlers are attached after Ref, so loading the grid cannot mark the voucher as changed.
        For Each ctrl As Control In GetAllControls(Controls)
            If TypeOf ctrl Is TextBox Then
                AddHandler DirectCast(ctrl, TextBox).KeyPress, AddressOf Field_KeyPress : AddHandler DirectCast(ctrl, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is ComboBox Then
                AddHandler DirectCast(ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress : AddHandler DirectCast(ctrl, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(ctrl, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf ctrl Is DateTimePicker Then
                AddHandler DirectCast(ctrl, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
        Next
    End Sub
    ''' <summary>
    ''' A close by any route other than Sub_Exit runs the prompt first; the close is cancelled while
    ''' SExit stays False.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
    End Sub
    ''' <summary>
    ''' Only the first change calls Majed; later ones find IsChanged already True.
    ''' </summary>
    Private Sub SomethingChanged()
        If Not IsChanged Then IsChanged = True : Majed()
    End Sub
    ''' <summary>
    ''' Enter commits and moves to the next cell given by CCell; when CCell returns -1 the move goes
    ''' to the next row, which inherits the note of the row above if its own note is empty. Escape
    ''' hides the editor without committing; Up and Down commit and pass the arrow to the grid.
    ''' </summary>
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                PSetCellValue(LastCol, LastRow) : DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case 27 : bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case 38 : PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case 40 : PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling as Text1_KeyDown for the combo editor; arrow keys stay with
    ''' the combo.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                PSetCellValue(LastCol, LastRow) : DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case 27 : bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Same Enter and Escape handling for the date editor; arrow keys stay with the picker.
    ''' </summary>
    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case 13
                PSetCellValue(LastCol, LastRow) : DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case 27 : bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub
    ''' <summary>
    ''' Grid shortcuts: F2 edits the current cell with its value, F3 copies the cell above, F4 opens
    ''' the picker or editor for the column, F8 deletes the current row, and Enter moves on as the
    ''' editors do.
    ''' </summary>
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SumNumbers() : SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                ' Row is passed as 0, but with bDoNotEdit False the picker replaces it with the
                ' current row.
                Activation_FrmAL01(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(3) : If DG.Item(9, DG.CurrentRow.Index).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers() : SomethingChanged()
            ElseIf e.KeyCode = 13 Then
                ' SuppressKeyPress stops the grid's own Enter handling, so only the CCell move
                ' happens.
                e.SuppressKeyPress = True : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then
                        DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If : Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Double-click does what F4 does for columns 2 to 7 and 9.
    ''' </summary>
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(3) : If DG.Item(9, DG.CurrentRow.Index).Value = "" Then TDate.Value = Now.Date Else TDate.Value = DG.Item(9, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Clicking while an editor is open commits it to the cell it was opened for, not the clicked
    ''' one.
    ''' </summary>
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    ''' <summary>
    ''' A key typed on the grid opens the editor and forwards the character.
    ''' </summary>
    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ''' <summary>
    ''' Rows alternate light green and white; the styles are set again on every formatting event.
    ''' </summary>
    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) _
                Handles DG.CellFormatting
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Right-click selects the cell under the pointer and, for a row with an account code, shows
    ''' PopMnu and stores that account's UUID and code in the globals T_UUID and tCode. Nothing
    ''' happens in history mode or on an empty grid.
    ''' </summary>
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim Hit As DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        If e.Button = MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then DG.CurrentCell = DG.Item(Hit.ColumnIndex, Hit.RowIndex)
        If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG.Item(2, DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            ' T_UUID stays empty when the code is not found in ACC_A.
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear() : tCode = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub
    ''' <summary>
    ''' Prepares slot 0 of the shared New_Edit, GSearch and Is_Save arrays before opening FrmANE01;
    ''' Users_Check(10) picks a modeless window over a modal one.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim frm As New FrmANE01() : New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False : If Users_Check(10) Then frm.Show(Me) Else frm.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Opens FrmAAE11, modeless or modal by the same Users_Check(10) setting.
    ''' </summary>
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim frm As New FrmAAE11() : If Users_Check(10) Then frm.Show(Me) Else frm.ShowDialog(Me)
    End Sub
End Class
