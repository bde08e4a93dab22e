' Edits the expense lines of one voucher in the DG grid, where each row holds two amounts, an
' ACC_A account, an ACC_B entry, a note, a currency with its rate and a date. Ref loads the rows,
' and keystrokes or clicks open one of three floating editors (Text1, ACombo1, TDate) over the
' current cell through Activation_Item. PSetCellValue commits the editor's text back to
' LastCol/LastRow, routing account and currency columns through Check_Wafa and the chooser
' dialogs. After each change SumNumbers converts every row to the voucher rate and refreshes the
' Maden, Daen and Betwen totals. S_Save refuses unbalanced totals and otherwise rewrites all rows
' under UUID, while IsChanged, Majed and Sub_Exit decide when saving is offered and when the form
' may close.
Imports System.Math
Public Class FrmSMA07
    ' =================================================================================
    Dim SExit As Boolean
    ''' <summary>
    ''' Save can only be enabled when this is True; Majed combines it with IsChanged.
    ''' </summary>
    Public TNew_Edit As Boolean
    Public STable As String = ""
    ' =================================================================================
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True from the moment Activation_Item opens a floating editor until PSetCellValue or Escape
    ''' closes it. DG_CellClick uses it to commit a pending edit, and the chooser dialogs use it to
    ''' keep the row being edited rather than the current row.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    ''' <summary>
    ''' Scratch dataset shared by most methods; each lookup clears it after use so the next query
    ''' finds its table empty.
    ''' </summary>
    Dim DS As New DataSet
    ' =================================================================================
    Dim SolM As Double
    ''' <summary>
    ''' Cell the open floating editor belongs to, captured when the editor opens, so the value still
    ''' goes to the right cell after the grid's current cell moves.
    ''' </summary>
    Dim LastCol, LastRow As Integer
    ''' <summary>
    ''' Class-level counter reused by the chooser dialogs and the key handlers for dialog results
    ''' and CCell results; loops that declare their own i shadow it.
    ''' </summary>
    Dim i As Integer
    ''' <summary>
    ''' Voucher id copied from T_UUID at the end of Ref, so the save still targets this voucher
    ''' after DG_MouseDown overwrites T_UUID.
    ''' </summary>
    Dim UUID As String
    ''' <summary>
    ''' Result of the last save attempt, read by Sub_Exit: S_Save sets it False when it aborts, and
    ''' Sub_Exit presets it True.
    ''' </summary>
    Dim Ok As Boolean
    ' =================================================================================
    Dim NoInv As String
    ''' <summary>
    ''' SMoney is the voucher's own currency, set in Ref from tMoney. Rows in that currency, or with
    ''' no currency, are converted with SolM rather than their own rate.
    ''' </summary>
    Dim SMoney, SNumRec As String
    ' =================================================================================
    Private Sub C_Labels()
        ' Every caption comes from the TAdditional12 and LCommand text tables, so C_Labels must
        ' run after Read_TAdditional(12) in Me_Load.
        Me.Text = TAdditional12(4) & " ..."
        EditAC.Text = TAdditional12(5)
        MoveAC.Text = TAdditional12(6)
        ToolTip1.SetToolTip(Maden, TAdditional12(7))
        ToolTip1.SetToolTip(Daen, TAdditional12(8))
        ToolTip1.SetToolTip(Betwen, TAdditional12(9))
        CmdSave.Text = LCommand(3)
        CmdPrint.Text = LCommand(16)
        CmdExit.Text = LCommand(1)
    End Sub
    ' =================================================================================
    Private Sub DG_Size()
        ' Headers come from LVoucher(91) to LVoucher(100), one per column 0 to 9.
        On Error Resume Next
        With DG
            For i As Integer = 0 To 9
                .Columns(i).HeaderText = LVoucher(91 + i)
            Next

            .Columns(0).Width = 90 ' _M_Deb
            .Columns(1).Width = 90 ' _M_Cred
            .Columns(2).Width = 90 ' _Code
            .Columns(3).Width = 180 ' _Name
            .Columns(4).Width = 90 ' _CCodeI
            .Columns(5).Width = 150 ' _CustomerC
            .Columns(7).Width = 90
            .Columns(8).Width = 50
            .Columns(9).Width = 90
            .Columns(10).Visible = False
            ' --------------------------------------------
            .Columns(0).DefaultCellStyle.Format = Users_Format
            .Columns(1).DefaultCellStyle.Format = Users_Format
            ' --------------------------------------------
            .Columns(6).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    ' =================================================================================
    Private Sub Ref()
        ' Clears the grid, reloads this voucher's expense rows and resets the change state; it
        ' runs once from Me_Load.
        On Error Resume Next
        With DG
            ' Count is taken once, and row 0 is always the one removed, so the loop empties the
            ' grid without skipping rows as indices shift.
            Dim j As Integer = .RowCount - 1
            For i As Integer = 0 To j
                .Rows.RemoveAt(0)
            Next
            DG_Size()
            ' Voucher currency and rate come from the shared tMoney and tSolM; SumNumbers below
            ' depends on them being set first.
            SMoney = tMoney : SolM = tSolM
            ' -------------------------------------------------------------------------
            If OpenHistory = False Then
                ' Normal mode reads only the rows whose E_UUID is this voucher. History mode reads
                ' every expense row from the history store.
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & Replace(T_UUID, "'", "''") & "' And RMoney = 'Expenses' Order By Num", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] = 'Expenses' Order By [Num]", "ACC_E", DS)
            End If
            ' -------------------------------------------------------------------------
            Dim t = DS.Tables("ACC_E").Rows.Count - 1
            ' For an empty result t is -1 and the loop does not run, leaving only the blank rows
            ' added below.
            For i As Integer = 0 To t
                ' Rows are added one at a time so each loaded row i lands at grid index i.
                .RowCount += 1
                System.Windows.Forms.Application.DoEvents()
                ' Amounts go through Val, so a null or non-numeric field becomes 0 instead of text
                ' in a numeric column.
                .Item(0, i).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Maden").ToString)
                .Item(1, i).Value = Val(DS.Tables("ACC_E").Rows(i).Item("Daen").ToString)
                .Item(2, i).Value = DS.Tables("ACC_E").Rows(i).Item("Code").ToString
                .Item(3, i).Value = DS.Tables("ACC_E").Rows(i).Item("Name").ToString
                .Item(4, i).Value = DS.Tables("ACC_E").Rows(i).Item("CCode").ToString
                .Item(5, i).Value = DS.Tables("ACC_E").Rows(i).Item("Customer").ToString
                .Item(6, i).Value = DS.Tables("ACC_E").Rows(i).Item("Note").ToString
                .Item(7, i).Value = DS.Tables("ACC_E").Rows(i).Item("Money").ToString
                .Item(8, i).Value = DS.Tables("ACC_E").Rows(i).Item("SolM").ToString
                ' Dates are stored in the grid as yyyy/MM/dd strings; S_Save and the date editor
                ' parse them back with CDate.
                .Item(9, i).Value = Format(CDate(DS.Tables("ACC_E").Rows(i).Item("Date").ToString), "yyyy/MM/dd")
            Next
            ' Fifty empty rows follow the loaded ones so new lines can be typed without inserting
            ' rows first.
            .RowCount += 50
            DS.Clear()
            SumNumbers()
            ' Filling cells and running SumNumbers is not a user edit, so the flag is reset and
            ' Majed disables Save.
            IsChanged = False
            Majed()
            NoInv = tNoInv : SNumRec = tTPay : UUID = T_UUID
        End With
    End Sub
    ' =================================================================================
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Resolves the text typed into column Col of Row. Account and entry columns look up their
        ' tables and fill the row from the match, the currency column fills currency and rate, and
        ' any other column just stores the trimmed text.
        On Error Resume Next
        With DG
            ' Columns 2 and 3 search ACC_A by code or name with a contains match; SSP(0) supplies
            ' the rest of the WHERE clause.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then
                ' --------------------------------------------------------------------------
                If Col = 2 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' --------------------------------------------------------------------------
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    ' A single match flagged NoName is refused with a message and the row is left
                    ' unchanged.
                    If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle) : Exit Sub
                    Else
                        ' Exactly one usable match fills the row from the account, with SMoney
                        ' passed for the currency, and the totals are refreshed because the
                        ' amounts may now convert differently.
                        Read_From_ACC_A(DG, Row, DS, SMoney, 0, 0)
                        SumNumbers()
                    End If
                Else
                    ' No match or several matches open the chooser dialog, with the typed text as
                    ' a code or name filter depending on the column.
                    If Col = 2 Then
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then ' ----------------------------------------------------------------
                If Col = 4 Then
                    ' Columns 4 and 5 do the same against ACC_B with SSP(16). These rows carry no
                    ' currency, so the totals are not recomputed.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If
                ' --------------------------------------------------------------------------
                If DS.Tables("ACC_B").Rows.Count = 1 Then
                    If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                        MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle) : Exit Sub
                    Else
                        Read_From_ACC_B(DG, Row, DS, 0, 0)
                    End If
                Else
                    If Col = 4 Then
                        DS.Clear()
                        Activation_FrmAL04(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            ElseIf Col = 7 And TextValue <> "" Then ' -----------------------------------------------------------------------------------
                ' The currency column uses LIKE without wildcards, so it matches the typed
                ' currency exactly unless the text itself contains wildcard characters. The first
                ' match supplies both the currency name and its rate in column 8.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    SumNumbers()
                End If
                DS.Clear()
            Else
                ' Columns with no lookup, such as the note, keep the text with surrounding spaces
                ' removed.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ' =================================================================================
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' Commits whichever floating editor is visible to cell (Col, Row), hides it and clears
        ' bDoNotEdit. At most one editor is meant to be visible at a time, and it is checked in
        ' the order Text1, TDate, ACombo1.
        On Error Resume Next
        With DG
            If Text1.Visible Then ' Text1 (Textbox) 
                ' Columns 0 and 1 are the amount columns. A row holds one amount, so both are
                ' zeroed before the typed value is written into Col.
                If Col < 2 Then
                    .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                    ' Typing "=" fills the balancing amount. Because this row's amounts were
                    ' zeroed just above, Betwen is the imbalance of the other rows only.
                    If Text1.Text = "=" Then
                        SumNumbers()
                        ' A row in the voucher currency, or with no currency or account, takes
                        ' Betwen unchanged, rounded to Users_Digits.
                        If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney Then
                            Text1.Text = Round(Val(Betwen.Text), CInt(Users_Digits))
                        Else
                            If Users_Check(33) Then
                                ' Otherwise Betwen is converted into the row's currency. For
                                ' example, with Betwen 375, SolM 1 and a row rate of 3.75,
                                ' Users_Check(33) gives 375*1/3.75 = 100 and the other branch
                                ' gives 375*3.75/1.
                                Text1.Text = Round(Val(Betwen.Text) * SolM / Val(.Item(8, Row).Value), CInt(Users_Digits))
                            Else
                                Text1.Text = Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / SolM, CInt(Users_Digits))
                            End If
                        End If
                    End If
                    ' ----------------------------------------------------------------------------------------------------------------------------------------------
                    .Item(Col, Row).Value = Val(Text1.Text)
                    ' Totals are recomputed with the new amount, so Betwen shows what is still
                    ' unbalanced.
                    SumNumbers()
                ElseIf Col = 8 Then
                    ' A rate is only kept when the row has a currency and the rate is non-zero,
                    ' which keeps SumNumbers away from a zero divisor.
                    If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers()
                    End If
                Else
                    ' Every other column is resolved through Check_Wafa, which may open a chooser
                    ' dialog while bDoNotEdit is still True.
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible Then ' TDate (DateTimePicker)
                ' A date that Check_For_Quarter rejects is replaced with today before it is
                ' written.
                If Check_For_Quarter(TDate.Value) Then TDate.Value = Now.Date
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Cleared last, after any chooser dialog has run, so those dialogs still see that an
            ' edit is being committed.
            bDoNotEdit = False
        End With
    End Sub
    ' =================================================================================
    Private Sub Activation_Item(ByVal A As Byte)
        ' 1 = ACombo1
        ' 2 = Text1 (Textbox)
        ' 3 = TDate (DateTimePicker)
        On Error Resume Next
        ' Set before anything else, so a CellClick during the edit commits it to the cell
        ' remembered below.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex : LastCol = DG.CurrentCell.ColumnIndex
        If A = 1 Then
            With DG.CurrentCell
                Dim curRect As Rectangle
                ' Rectangle of the visible part of the current cell, relative to the grid; used to
                ' place the editor over it.
                curRect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' --------------------------------------------------
                If LastCol = 6 Then
                    ' The combo's length limit depends on the column: 255 for the note and 25 for
                    ' the currency. Other columns keep the previous limit.
                    ACombo1.MaxLength = 255
                ElseIf LastCol = 7 Then
                    ACombo1.MaxLength = 25
                End If
                ' --------------------------------------------------
                ACombo1.Size = DG.CurrentCell.Size
                ' The x position is mirrored from the grid's right edge. For example, with a grid
                ' 800 wide, a cell at left 100 and width 90, the editor goes to 610 plus DG.Left.
                ACombo1.Left = DG.Width - curRect.Width - curRect.Left + DG.Left
                ACombo1.Top = curRect.Top + DG.Top
                ' The editor copies the cell's colours so it blends into the row it covers.
                ACombo1.BackColor = DG.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            End With
        ElseIf A = 2 Then
            With DG.CurrentCell
                Dim curRect As Rectangle
                curRect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' --------------------------------------------------
                If LastCol = 2 Then
                    ' Text lengths are capped per column: 9 for code, 50 for name, 20 and 255 for
                    ' the ACC_B columns, and 12 for amounts and rate.
                    Text1.MaxLength = 9
                ElseIf LastCol = 3 Then
                    Text1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    Text1.MaxLength = 20
                ElseIf LastCol = 5 Then
                    Text1.MaxLength = 255
                Else
                    Text1.MaxLength = 12
                End If
                ' --------------------------------------------------
                Text1.Size = DG.CurrentCell.Size
                Text1.Left = DG.Width - curRect.Width - curRect.Left + DG.Left
                Text1.Top = curRect.Top + DG.Top
                Text1.BackColor = DG.CurrentCell.Style.BackColor
                Text1.ForeColor = DG.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End With
        ElseIf A = 3 Then
            With DG.CurrentCell
                Dim curRect As Rectangle
                curRect = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                ' The date picker is placed with the same mirrored-x rule, with no length limit to
                ' set.
                TDate.Size = DG.CurrentCell.Size
                TDate.Left = DG.Width - curRect.Width - curRect.Left + DG.Left
                TDate.Top = curRect.Top + DG.Top
                TDate.BackColor = DG.CurrentCell.Style.BackColor
                TDate.ForeColor = DG.CurrentCell.Style.ForeColor
                TDate.Visible = True
                TDate.Focus()
            End With
        End If
    End Sub
    ' =================================================================================
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal [Row] As Integer)
        ' Opens the ACC_A chooser and writes the chosen accounts into consecutive rows starting at
        ' Row. It only runs when Users_CheckL(1) allows it and no history is open.
        On Error Resume Next
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim FrmAL01 As New FrmALA01
            ' The filters are handed to the dialog through the shared tCode and tName.
            tCode = ttCode : tName = ttName
            i = FrmAL01.ShowDialog(Me)
            ' DialogResult.Yes (6) means accounts marked with SSelect = 'X' are used; OK (1),
            ' handled below, means the rows selected in the dialog's grid.
            If i = 6 Then
                ' Unless an editor's text is being committed to Row, the chosen accounts go to the
                ' current line.
                If Not bDoNotEdit Then [Row] = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", AccDS)
                ' AccDS holds the marked accounts, while DS stays free for the per-row work.
                Dim k As Integer = AccDS.Tables("ACC_A").Rows.Count - 1
                For j As Integer = 0 To k
                    ' Accounts flagged NoName are skipped without leaving a blank row.
                    If CBool(AccDS.Tables("ACC_A").Rows(j).Item("NoName").ToString) = False Then
                        Read_From_ACC_A(DG, [Row], AccDS, SMoney, j, 0)
                        ' A new row is inserted after every account except the last, so N accounts
                        ' take N rows and push later lines down instead of overwriting them.
                        If j < AccDS.Tables("ACC_A").Rows.Count - 1 Then
                            [Row] += 1
                            DG.Rows.Insert([Row])
                            ' The current cell follows the inserted row, so editing continues on
                            ' the last row written.
                            DG.CurrentCell = DG.Rows([Row]).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' One change notification is sent after all rows are written.
                DS.Clear() : SumNumbers() : SomethingChanged()
            ElseIf i = 1 Then
                ' i now counts processed selections, so no row is inserted after the last one.
                i = 0
                If Not bDoNotEdit Then [Row] = DG.CurrentRow.Index
                For Each SelRow As DataGridViewRow In FrmAL01.DG.SelectedRows()
                    ' Each selected row's column 0 value is used as the UUID for an ACC_A lookup.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(FrmAL01.DG.Item(0, SelRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                    ' i counts every selection even if the lookup finds nothing, so the insert
                    ' test still treats the final selection as the last.
                    i += 1 : If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) = False Then
                            Read_From_ACC_A(DG, [Row], DS, SMoney, 0, 0)
                            If i < FrmAL01.DG.SelectedRows.Count Then
                                [Row] += 1
                                DG.Rows.Insert([Row])
                                DG.CurrentCell = DG.Rows([Row]).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    ' DS is cleared each pass so the next UUID lookup starts from an empty table.
                    DS.Clear() : SumNumbers()
                Next
                SomethingChanged()
            End If
            ' The dialog is created per call and disposed here whatever result it returned.
            FrmAL01.Dispose()
        End If
    End Sub
    ' =================================================================================
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal [Row] As Integer)
        On Error Resume Next
        ' Same flow as Activation_FrmAL01 for ACC_B entries, gated by Users_EmpChk(71). It does
        ' not call SumNumbers because these columns do not affect the totals.
        If Users_EmpChk(71) = True And OpenHistory = False Then
            Dim FrmAL04 As New FrmALA04
            tCode = ttCode : tName = ttName
            i = FrmAL04.ShowDialog(Me)
            ' Result 6 takes the ACC_B rows marked SSelect = 'X', and result 1 takes the dialog's
            ' selected rows.
            If i = 6 Then
                If Not bDoNotEdit Then [Row] = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", AccDS)
                Dim k As Integer = AccDS.Tables("ACC_B").Rows.Count - 1
                For j As Integer = 0 To k
                    If CBool(AccDS.Tables("ACC_B").Rows(j).Item("NoName").ToString) = False Then
                        Read_From_ACC_B(DG, [Row], AccDS, j, 0)
                        ' As with accounts, a row is inserted after every entry but the last.
                        If j < AccDS.Tables("ACC_B").Rows.Count - 1 Then
                            [Row] += 1
                            DG.Rows.Insert([Row])
                            DG.CurrentCell = DG.Rows([Row]).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Next
                ' A single change notification follows the whole batch.
                DS.Clear() : SomethingChanged()
            ElseIf i = 1 Then
                i = 0
                If Not bDoNotEdit Then [Row] = DG.CurrentRow.Index
                ' Each selected row's column 0 value is used as the ACC_B UUID; i counts
                ' selections so the final one adds no extra row.
                For Each SelRow As DataGridViewRow In FrmAL04.DG.SelectedRows()
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(FrmAL04.DG.Item(0, SelRow.Index).Value & "", "'", "''") & "'", "ACC_B", DS)
                    i += 1 : If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) = False Then
                            Read_From_ACC_B(DG, [Row], DS, 0, 0)
                            If i < FrmAL04.DG.SelectedRows.Count Then
                                [Row] += 1
                                DG.Rows.Insert([Row])
                                DG.CurrentCell = DG.Rows([Row]).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            FrmAL04.Dispose()
        End If
    End Sub
    ' =================================================================================
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' Opens the editor that suits column Col, called for F2 with Chr(0) or for any typed key.
        ' Enter and Escape never open an editor here.
        On Error Resume Next
        With DG
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then ' <Enter> + <Esc>
                ' F2 arrives here as Chr(0) from DG_KeyDown. It opens the editor with the
                ' cell's current value and puts the caret at the end.
                If Asc(KeyCode) = 0 Then ' F2
                    ' ----------------------------------------------------------------------------------------
                    If Col = 6 Then
                        ' The note combo's list is refilled from ACC_X each time before it opens.
                        Read_Text(ACombo1, "ACC_X", "Note")
                        ' Activation_Item runs before the text is set, so the editor is placed and
                        ' visible when it takes the cell's value.
                        Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        ' Column 7 opens the combo filled with currencies by Read_SMoney.
                        Read_SMoney(ACombo1)
                        Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Activation_Item(3)
                        ' An empty date cell opens the picker on today; otherwise the stored
                        ' yyyy/MM/dd text is parsed back with CDate.
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = CDate(.Item(Col, Row).Value)
                        End If
                    Else
                        ' The remaining columns edit their current value in the plain text box.
                        Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
                    End If
                    ' Moves the caret to the end of the loaded value.
                    If Col <> 12 Then SendKeys.Send("{End}")
                Else
                    ' ----------------------------------------------------------------------------------------
                    If Col = 6 Then
                        ' When a key was typed the editor opens empty and the key is replayed into
                        ' it, so the first character is not lost.
                        Read_Text(ACombo1, "ACC_X", "Note")
                        Activation_Item(1) : ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo1)
                        Activation_Item(1) : ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        ' The date column ignores the typed character and opens on the cell's date
                        ' or today.
                        Activation_Item(3)
                        If .Item(Col, Row).Value = "" Then
                            TDate.Value = Now.Date
                        Else
                            TDate.Value = CDate(.Item(Col, Row).Value)
                        End If
                    Else
                        Activation_Item(2) : Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        ' The caret goes to the end after the replayed key.
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End With
    End Sub
    ' =================================================================================
    Private Sub S_Save()
        ' Saves only if Check_Sync passes and the totals balance. Any abort sets Ok to False so
        ' Sub_Exit keeps the form open.
        On Error Resume Next
        If Check_Sync(True) Then Ok = False : Exit Sub
        Open_Net() ' Open Server Connection
        ' The totals are recomputed from the grid first, so Betwen reflects the current rows.
        SumNumbers()
        ' A non-zero Betwen means the Maden and Daen totals differ. Saving is refused and focus
        ' returns to the grid.
        If Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Close_Net()
            Ok = False : DG.Focus() : Exit Sub
        End If
        ' ------------------------------------------------ 
        With DG
            Me.Cursor = Cursors.WaitCursor
            ' Last_UUID_History is set to this voucher before the rows are written.
            NumP = 100 : Last_UUID_History = UUID
            ' This voucher's existing expense entries are removed first, then every grid row is
            ' written again.
            Call RemoveVouchersAccountsBalance(UUID, 0, "Expenses")
            For i As Integer = 0 To .RowCount - 1
                ' A row with an account code but no date gets today's date before it is written.
                If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then
                    TDate.Value = Now.Date
                    .Item(9, i).Value = Format(TDate.Value, "yyyy/MM/dd")
                End If
                ' Every grid row is passed, including the empty filler rows. Amounts and the rate
                ' go through Val, so blank cells become 0.
                Call Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, _
                .Item(7, i).Value, Val(.Item(8, i).Value), "Expenses", "", 0, "", "", 0, CDate(.Item(9, i).Value), UUID, SNumRec, NoInv, SMoney, SolM, CBool(Tag), "", 0, "", 0)
            Next
            ' After a full write the form is unchanged again, and Majed disables Save.
            Me.Cursor = Cursors.Default : IsChanged = False
            ' The new Maden total is published in tSolOther.
            tSolOther = Val(Maden.Text) : Majed()
        End With
        Close_Net()
    End Sub
    ' =================================================================================
    Private Sub Majed()
        ' Save is enabled only when something changed and TNew_Edit allows editing. Printing is
        ' blocked in history mode, and the two account buttons follow user rights.
        If IsChanged = True Then CmdSave.Enabled = TNew_Edit Else CmdSave.Enabled = False
        CmdPrint.Enabled = Not OpenHistory
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
    End Sub
    ' =================================================================================
    Private Sub SumNumbers()
        ' Rebuilds Maden, Daen and Betwen from scratch and numbers every row header.
        On Error Resume Next
        Dim j As Double = 0
        Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
        If DG.RowCount > 0 Then
            For i As Integer = 0 To DG.RowCount - 1
                ' Rows without an account code add nothing to the totals, though they still get a
                ' row number.
                If DG.Item(2, i).Value <> "" Then
                    ' A row in the voucher currency, or with no currency, uses SolM; any other row
                    ' uses its own rate from column 8.
                    If DG.Item(7, i).Value = "" Or DG.Item(2, i).Value = "" Or DG.Item(7, i).Value = SMoney Then
                        j = SolM
                    Else
                        j = Val(DG.Item(8, i).Value)
                    End If
                    If Users_Check(33) Then
                        ' With Users_Check(33) each amount is multiplied by its rate and the sum
                        ' is divided by SolM at the end. For example, 100 at rate 3.75 with SolM 1
                        ' adds 375.
                        Maden.Text = Val(Maden.Text) + Val(DG.Item(0, i).Value) * j
                        Daen.Text = Val(Daen.Text) + Val(DG.Item(1, i).Value) * j
                    Else
                        ' Otherwise each amount is divided by its rate and the sum is multiplied
                        ' by SolM. For example, 100 at rate 4 with SolM 2 gives 100/4*2 = 50. A
                        ' row rate of 0 leaves a non-finite running total.
                        Maden.Text = Val(Maden.Text) + Val(DG.Item(0, i).Value) / j
                        Daen.Text = Val(Daen.Text) + Val(DG.Item(1, i).Value) / j
                    End If
                End If
                DG.Rows(i).HeaderCell.Value = (i + 1).ToString
            Next
            If Users_Check(33) Then
                Maden.Text = Round(Val(Maden.Text) / SolM, CInt(Users_Digits)) : Daen.Text = Round(Val(Daen.Text) / SolM, CInt(Users_Digits))
            Else
                Maden.Text = Round(Val(Maden.Text) * SolM, CInt(Users_Digits)) : Daen.Text = Round(Val(Daen.Text) * SolM, CInt(Users_Digits))
            End If
            ' Betwen is the absolute gap between the two totals, rounded to Users_Digits; S_Save
            ' requires it to be 0.
            Betwen.Text = Round(Abs(Val(Maden.Text) - Val(Daen.Text)), CInt(Users_Digits))
        End If
    End Sub
    ' =================================================================================
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' The footer shows both totals as they stand, so it is only current if SumNumbers ran
        ' after the last edit.
        Footer = TAdditional12(7) & " : " + Maden.Text & "    " + TAdditional12(8) & " : " + Daen.Text
        Header = "* " & TAdditional12(4) & " *"
        ClassPrinterA.Print_DataGridView(DG)
    End Sub
    ' =================================================================================
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' Save is also reachable with F10 through Me_KeyDown, but only while the button is
        ' enabled.
        S_Save()
    End Sub
    ' =================================================================================
    Private Sub Sub_Exit()
        ' Decides whether the form may close and records the answer in SExit, which FormClosing
        ' reads.
        Dim i As Integer
        ' The prompt only appears when there are unsaved changes and Users_Check(3) asks for it;
        ' otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            i = MsgBox(LMessage(17), MsgBoxStyle.Question + vbYesNoCancel, STitle)
            ' Cancel returns without setting SExit, so FormClosing keeps the form open.
            If i = MsgBoxResult.Cancel Then Exit Sub
            ' Ok starts True so the No answer closes without saving; a failed save clears it.
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If i = MsgBoxResult.Yes Then S_Save()
            ' The form only closes when Ok is still True, so a refused save leaves the user on the
            ' form.
            Me.Cursor = Cursors.Default : SExit = Ok : If Ok Then Me.Close()
        Else
            SExit = True : Me.Close()
        End If
    End Sub
    ' =================================================================================
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' SExit is reset so the prompt in Sub_Exit always runs for the Exit button and F12.
        SExit = False : Sub_Exit()
    End Sub
    ' =================================================================================
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F10 saves only while Save is enabled; F12 always goes through the Exit button.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    ' =================================================================================
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' =================================================================================
        Read_TAdditional(12) : C_Labels()
        ' Ref runs before the change handlers are attached below, so loading the grid does not
        ' mark the form as changed.
        Me.Top = 40 : Me.Left = 40 : Majed() : Me.Width = FrmMain.ToolStrip1.Width - 80 : Me.Height = FrmMain.Height - 80 : Ref()
        ' Every text box, combo box and date picker on the form reports edits through
        ' SomethingChanged, which enables Save.
        For Each myControl As Control In GetAllControls(Me.Controls)
            If TypeOf myControl Is TextBox Then
                AddHandler DirectCast(myControl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(myControl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf myControl Is ComboBox Then
                AddHandler DirectCast(myControl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(myControl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler DirectCast(myControl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf myControl Is DateTimePicker Then
                AddHandler DirectCast(myControl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
        Next
    End Sub
    ' =================================================================================
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' A close not approved by Sub_Exit first runs the same save prompt.
        If SExit = False Then Call Sub_Exit()
        ' The close is cancelled unless Sub_Exit set SExit.
        e.Cancel = Not SExit
    End Sub
    ' =================================================================================
    Private Sub SomethingChanged()
        ' Majed only runs on the first change, because later changes leave the Save state as it
        ' is.
        If IsChanged = False Then
            IsChanged = True : Majed()
        End If
    End Sub
    ' =================================================================================
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        ' Enter commits and moves to the next cell, Escape drops the edit, and Up/Down commit and
        ' then move through the grid.
        Select Case e.KeyCode
            Case Keys.Enter
                ' The commit goes to the cell the editor was opened on, which may differ from the
                ' grid's current cell.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell gives the next column to visit after the current one, or -1 when the row
                ' has no further stop.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' At the end of a row the cell moves to the first stop, CCell(DG, -1), of the
                    ' next row.
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    ' A new line with an empty note copies the note of the line above.
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing anything to the cell.
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                ' The arrow key is replayed to the grid after focus returns, so it moves the
                ' grid's selection and not the text caret.
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    ' =================================================================================
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Same Enter handling as Text1_KeyDown, so a combo commit advances to the next cell
            ' and copies the note down.
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the combo and leaves the cell as it was.
            Case Keys.Escape : bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    ' =================================================================================
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter handling as Text1_KeyDown for the date picker.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides the picker and leaves the cell's date as it was.
            Case Keys.Escape : bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub
    ' =================================================================================
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        ' Grid shortcuts: F2 edits the cell, F3 copies the value from the row above, F4 opens the
        ' lookup or editor for the column, F8 deletes the current row, and Enter moves to the next
        ' stop.
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' Chr(0) tells pEditGrid to keep the cell's value instead of starting from a typed
                ' key.
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 is ignored on the first row, which has no row above; the totals are
                ' recomputed in case an amount or rate was copied.
                DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SumNumbers() : SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                ' Row 0 is passed, but the dialog replaces it with the current row because no
                ' editor is open.
                Activation_FrmAL01(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                ' F4 on the note or currency column opens the combo with the cell's current value.
                Read_Text(ACombo1, "ACC_X", "Note")
                Activation_Item(1) : ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo1)
                Activation_Item(1) : ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(3)
                If DG.Item(9, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = Now.Date
                Else
                    TDate.Value = CDate(DG.Item(9, DG.CurrentRow.Index).Value)
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 removes the row, renumbers the rest through SumNumbers and marks the form
                ' changed.
                DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers() : SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' Suppressing the key stops the grid's own Enter handling and the KeyPress that
                ' would reach pEditGrid.
                e.SuppressKeyPress = True
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                ' Pending messages are processed so the new current cell is shown before the
                ' handler returns.
                System.Windows.Forms.Application.DoEvents()
            End If
        End If
    End Sub
    ' =================================================================================
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' A double-click opens the same lookups and editors as F4 for each column.
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1) : ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1)
            Activation_Item(1) : ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(3)
            If DG.Item(9, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = Now.Date
            Else
                TDate.Value = CDate(DG.Item(9, DG.CurrentRow.Index).Value)
            End If
        End If
    End Sub
    ' =================================================================================
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking another cell while an editor is open commits that editor to the cell it belongs
        ' to.
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
    End Sub
    ' =================================================================================
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        ' Every typed character on the grid opens an editor for the current cell; pEditGrid
        ' ignores Enter and Escape.
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    ' =================================================================================
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' The colours are reassigned on every formatting event, giving alternating green and white
        ' rows.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    ' =================================================================================
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        ' Does nothing on an empty grid or in history mode.
        If DG.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim Hit As DataGridView.HitTestInfo = DG.HitTest(e.X, e.Y)
        ' A right-click first makes the cell under the pointer current, so the menu acts on that
        ' row.
        If e.Button = Windows.Forms.MouseButtons.Right And Hit.RowIndex > -1 And Hit.ColumnIndex > -1 Then DG.CurrentCell = DG.Item(Hit.ColumnIndex, Hit.RowIndex)
        ' --------------------------------------------------------------------------------------
        If DG.Item(2, DG.CurrentRow.Index).Value = "" Then Exit Sub
        ' --------------------------------------------------------------------------------------
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The popup opens on rows that have an account code; rows without one return before
            ' this point.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The row's code is looked up exactly in ACC_A to find that account's UUID.
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(2, DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
            ' T_UUID is cleared first, so it stays empty when no account has that code.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()
            ' The code is also left in the shared tCode alongside T_UUID.
            tCode = DG.Item(2, DG.CurrentRow.Index).Value
        End If
    End Sub
    '================================================================================== Edit_Accounts A
    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Opens the ACC_A editing form. Slot 0 of the shared New_Edit, GSearch and Is_Save is
        ' prepared before it is shown.
        Dim j As New FrmANA01
        New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False
        ' Users_Check(10) chooses a modeless window; otherwise the form is shown modally and
        ' blocks this one.
        If Users_Check(10) Then
            j.Show(Me)
        Else
            j.ShowDialog(Me)
        End If
    End Sub
    ' =================================================================================
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim j As New FrmAAA11
        ' The same Users_Check(10) setting picks modeless or modal display for this form.
        If Users_Check(10) Then
            j.Show(Me)
        Else
            j.ShowDialog(Me)
        End If
    End Sub
    ' =================================================================================
End Class
