''' <summary>
''' Lists the accounts from ACC_A that have a nonzero balance and lets the user enter, for each row,
''' an adjustment, an offsetting account and a rate, then writes those adjustments as one voucher.
''' Ref fills the grid. Activation_Item places a floating TextBox (Text1) over the current cell to
''' edit columns 6 to 10, and PSetCellValue or Check_Wafa then commit the typed value to the cell
''' recorded in LastCol and LastRow. Editing column 6 computes the resulting balance and its type in
''' columns 11 and 12. S_Save turns each complete row into two opposite entries through Add_Rec,
''' completes an ACC_D header record and reloads the grid. IsChanged is set through SomethingChanged
''' and cleared by Ref, and it drives which buttons Majed enables.
''' </summary>
Public Class FrmQAE7
    ''' <summary>
    ''' Set True by CmdExit_Click before it saves, and read afterwards to decide whether the form
    ''' closes.
    ''' </summary>
    Dim Ok As Boolean
    ''' <summary>
    ''' Scratch DataSet shared by every query in the form; DS.Clear empties all of its tables, so no
    ''' table read in one method is kept for another.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Loaded from New_Edit(20) in C_Labels; Majed enables Save only when this is True and the grid
    ''' has unsaved changes.
    ''' </summary>
    Dim NewEdit As Boolean
    ''' <summary>
    ''' Key of the ACC_D header record for the current save; it is emptied before Add_Empty_Rec,
    ''' then used by every Add_Rec line and by the final header update.
    ''' </summary>
    Dim UUID As String = ""
    ''' <summary>
    ''' Hidden list that Read_Money fills, kept index-parallel to SMoney; the entry at the same
    ''' index is copied to SolM when the currency changes.
    ''' </summary>
    Dim LSolM As New ListBox
    ''' <summary>
    ''' Set from OperationType1(0) at the start of each save and passed to every line and to the
    ''' header.
    ''' </summary>
    Dim NoInv As String
    ''' <summary>
    ''' Passed to Read_NumB_ACC_D during a save and written into the history entry, each line and
    ''' the header.
    ''' </summary>
    Dim SNumRec As String
    '----------------------------------------------------------------------DG
    Dim LastCol As Integer
    ''' <summary>
    ''' LastCol and LastRow record the cell Text1 was opened over, so a commit reaches that cell
    ''' even after the grid's current cell has moved.
    ''' </summary>
    Dim LastRow As Integer
    ''' <summary>
    ''' True once any field or grid row has been edited; Ref resets it after reloading.
    ''' </summary>
    Dim IsChanged As Boolean = False
    ''' <summary>
    ''' True while Text1 is open over a cell; DG_CellClick uses it to commit the pending edit.
    ''' </summary>
    Dim bDoNotEdit As Boolean = False
    '---------------------------------------------------------
    Dim Maden As Double
    ''' <summary>
    ''' Maden and Daen are running totals, converted by each row's rate, that Add_Rec builds during
    ''' S_Save and the header update writes out.
    ''' </summary>
    Dim Daen As Double
    ''' <summary>
    ''' tMaden and tDaen hold the unconverted amounts of the single entry Add_Rec is writing.
    ''' </summary>
    Dim tMaden As Double
    Dim tDaen As Double
    Dim NumRec As Integer
    ''' <summary>
    ''' Form-level scratch integer, reused for dialog results and CCell column indexes.
    ''' </summary>
    Dim i As Integer
    '-------------------------------------------
    Dim NumB As Integer
    ''' <summary>
    ''' NumB and NumCodeD are passed to Read_NumB_ACC_D and written into the ACC_D header.
    ''' </summary>
    Dim NumCodeD As Integer
    '----------------------------------------------------------------------
    Private Sub C_Labels()
        '---------------------------------------------------------------------------
        SetDoubleBuffered(DG)
        '---------------------------------------------------------------------------
        Text = TVoucher06(0) & " ..."
        ' TVoucher06 entries 0 to 6 label the form, DG_Size uses 7 to 18 for the column headers,
        ' and CmdXLS uses 19.
        Label6.Text = TVoucher06(1) & " : "
        Label5.Text = TVoucher06(2) & " : "
        Label4.Text = TVoucher06(3) & " : "
        Label3.Text = TVoucher06(4) & " : "
        '-----------------------------------------------------------------------------
        EditAC.Text = TVoucher06(5)
        MoveAC.Text = TVoucher06(6)
        '----------------------------------------------------------------------------------------------------
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdPrint.Text = LCommand(16)
        CmdXLS.Text = TVoucher06(19)
        ' NewEdit is read here, so Majed's Save permission depends on C_Labels having run first.
        NewEdit = New_Edit(20)
    End Sub
    '------------------------------------------------------------------------------
    Private Sub Auto_Size()
        ' Fills the main window's area, leaving a 20-pixel margin on each side.
        Me.Top = 20
        Me.Left = 20
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        '---------------------------------------------------------------------------
        Read_TVoucher(6)
        C_Labels()
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub Majed()
        On Error Resume Next
        ' With an empty grid every action is disabled. Otherwise Save needs both unsaved changes
        ' and NewEdit, and the other buttons follow separate Users_CheckL permissions.
        If DG.RowCount > 0 Then
            If IsChanged Then
                CmdSave.Enabled = NewEdit
            Else
                CmdSave.Enabled = False
            End If
            CmdXLS.Enabled = Users_CheckL(25)
            CmdPrint.Enabled = Users_CheckL(25)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
        Else
            CmdXLS.Enabled = False
            CmdSave.Enabled = False
            CmdPrint.Enabled = False
            EditAC.Enabled = False
            MoveAC.Enabled = False
        End If
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub DG_Size()
        On Error Resume Next
        With DG
            ' Headers for columns 1 to 12 come from TVoucher06(7) to TVoucher06(18).
            For I As Integer = 1 To 12
                .Columns(I).HeaderText = TVoucher06(6 + I)
            Next I
            .Columns(1).Width = 90
            .Columns(2).Width = 180
            .Columns(3).Width = 80
            .Columns(4).Width = 80
            .Columns(5).Width = 50
            .Columns(6).Width = 80
            .Columns(7).Width = 90
            .Columns(8).Width = 180
            .Columns(10).Width = 60
            .Columns(11).Width = 80
            .Columns(12).Width = 50
            '------------------------------------------------------------------------------------
            .Columns(0).Visible = False
            ' Columns 3, 6 and 11 hold the old balance, the adjustment and the new balance, so
            ' they share the user's number format.
            .Columns(3).DefaultCellStyle.Format = Users_Format
            .Columns(6).DefaultCellStyle.Format = Users_Format
            .Columns(11).DefaultCellStyle.Format = Users_Format
            ' Column 9 has no fixed width and takes the remaining space.
            .Columns(9).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub Ref()
        On Error Resume Next
        With DG
            ' Removes index 0 once per existing row, which empties the grid before it is refilled.
            For I As Integer = 0 To .RowCount - 1 Step 1
                .Rows.RemoveAt(0)
            Next I
            DG_Size()
            Cursor = Windows.Forms.Cursors.WaitCursor
            gStr = ""
            ' When Users_CheckL(10) is off, only accounts whose Kind equals the user's part name
            ' are listed; quotes are doubled for the SQL literal.
            If Users_CheckL(10) = False Then
                gStr = " And [Kind] = '" & Users_PartName.Replace("'", "''") & "'"
            End If
            ' DatabaseType 1 compares NoName with a Boolean literal; other database types compare
            ' it with the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Rased] <> 0 And [NoName] = False" & gStr & SSP(0) & " Order By [Code]", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Rased] <> 0 And [NoName] = 'False'" & gStr & SSP(0) & " Order By [Code]", "ACC_A", DS)
            End If
            For I As Integer = 0 To DS.Tables("ACC_A").Rows.Count - 1
                ' Rows are appended one at a time; columns 6 to 12 start empty and are filled by
                ' editing.
                .RowCount = .RowCount + 1
                .Item(0, I).Value = DS.Tables("ACC_A").Rows(I).Item("UUID").ToString
                .Item(1, I).Value = DS.Tables("ACC_A").Rows(I).Item("Code").ToString
                .Item(2, I).Value = DS.Tables("ACC_A").Rows(I).Item("Name").ToString
                ' Val turns the stored balance into a number, so column 3 can be formatted and
                ' subtracted in PSetCellValue.
                .Item(3, I).Value = Val(DS.Tables("ACC_A").Rows(I).Item("Rased").ToString)
                .Item(4, I).Value = DS.Tables("ACC_A").Rows(I).Item("Money").ToString
                .Item(5, I).Value = DS.Tables("ACC_A").Rows(I).Item("SRasedE").ToString
                .Item(6, I).Value = ""
                .Item(7, I).Value = ""
                .Item(8, I).Value = ""
                .Item(9, I).Value = ""
                .Item(10, I).Value = ""
                .Item(11, I).Value = ""
                .Item(12, I).Value = ""
                Application.DoEvents()
                .Rows(I).HeaderCell.Value = (I + 1).ToString
            Next I
        End With
        DS.Clear()
        ' Setting these fields can fire the TextChanged handlers attached in Me_Load, so IsChanged
        ' is reset only afterwards; in the reverse order, a grid reloaded after a save would stay
        ' marked as changed.
        NameD.Text = Users_PartName
        SMoney.Text = Users_LMoney
        SDate.Value = Now.Date
        IsChanged = False
        Majed()
        Cursor = Windows.Forms.Cursors.Default
    End Sub
    '--------------------------------------------------------------------------------------
    Private Sub Check_Wafa(ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' For the offsetting code (7) or name (8), the typed text is matched anywhere in the
            ' field with LIKE; other columns, and empty text, are stored as typed after trimming.
            If (Col = 7 Or Col = 8) And TextValue <> "" Then
                If Col = 7 Then
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If
                ' Exactly one match fills both the code and the name, unless that account has
                ' NoName set. Zero matches or several open the picker, pre-filtered by the typed
                ' text.
                If DS.Tables("ACC_A").Rows.Count = 1 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
                        MsgBox(LMessage(125), vbExclamation, STitle)
                    Else
                        .Item(7, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                    End If
                Else
                    If Col = 7 Then
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    '-----------------------------------------------------------------------------------------------------------
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Does nothing unless Text1 is open; bDoNotEdit is cleared either way, so the grid
            ' leaves edit mode.
            If Text1.Visible Then
                If Col = 6 Then
                    ' Typing "=" sets the adjustment to the whole old balance, positive for either
                    ' balance type, so the new balance becomes zero.
                    If Text1.Text = "=" Then
                        Text1.Text = Val(.Item(3, Row).Value)
                    End If
                    ' Val turns text that is not a number into 0, and the check below treats 0 as
                    ' removing the adjustment.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    ' The rate in column 10 is filled only while it is empty or zero, from the
                    ' first ACC_Y row whose Money matches the row's currency, so a rate typed by
                    ' hand is kept.
                    If Val(.Item(10, Row).Value) = 0 Then
                        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Convert.ToString(.Item(4, Row).Value).Replace("'", "''") & "'", "ACC_Y", DS)
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            .Item(10, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        End If
                        DS.Tables("ACC_Y").Clear()
                    End If
                    ' If no offsetting account has been chosen, Users_CEquation becomes the
                    ' default code and its name is looked up.
                    If .Item(7, Row).Value = "" Then
                        .Item(7, Row).Value = Users_CEquation
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Users_CEquation & "'", "ACC_A", DS)
                        If DS.Tables("ACC_A").Rows.Count > 0 Then
                            .Item(8, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                        End If
                        DS.Clear()
                    End If
                    '-----------------------------------------------------------------------------------
                    .Item(11, Row).Value = ""
                    .Item(12, Row).Value = ""
                    ' New balance = old balance minus adjustment, rounded to Users_Digits; for
                    ' example, an old balance of 500 with an adjustment of 200 gives 300.
                    .Item(11, Row).Value = Math.Round(Val(.Item(3, Row).Value) - Val(.Item(Col, Row).Value), Users_Digits)
                    ' The sign picks the balance type. A positive result keeps the row's type; a
                    ' negative one takes the other type and is stored as its absolute value, so
                    ' 500 minus 700 gives 200 of the opposite type. A zero result leaves column 12
                    ' empty.
                    If .Item(5, Row).Value = BalanceType2(2) Then
                        If Val(.Item(11, Row).Value) > 0 Then
                            .Item(12, Row).Value = BalanceType2(2)
                        Else
                            If Val(.Item(11, Row).Value) < 0 Then
                                .Item(12, Row).Value = BalanceType2(3)
                                .Item(11, Row).Value = Math.Abs(Val(.Item(11, Row).Value))
                            End If
                        End If
                    Else
                        If .Item(5, Row).Value = BalanceType2(3) Then
                            If Val(.Item(11, Row).Value) > 0 Then
                                .Item(12, Row).Value = BalanceType2(3)
                            Else
                                If Val(.Item(11, Row).Value) < 0 Then
                                    .Item(12, Row).Value = BalanceType2(2)
                                    .Item(11, Row).Value = Math.Abs(Val(.Item(11, Row).Value))
                                End If
                            End If
                        End If
                    End If
                    ' A zero adjustment clears the whole editable part of the row, so S_Save skips
                    ' that row.
                    If Val(.Item(Col, Row).Value) = 0 Then
                        .Item(6, Row).Value = ""
                        .Item(7, Row).Value = ""
                        .Item(8, Row).Value = ""
                        .Item(9, Row).Value = ""
                        .Item(10, Row).Value = ""
                        .Item(11, Row).Value = ""
                        .Item(12, Row).Value = ""
                    End If
                Else
                    If Col = 6 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                    Else
                        ' Other columns go through Check_Wafa, which may look up the account or
                        ' open the picker.
                        Check_Wafa(Text1.Text, Col, Row)
                    End If
                End If
                Text1.Visible = False
            End If
            bDoNotEdit = False
        End With
    End Sub
    '--------------------------------------------------------------------------------------------------------
    Private Sub Activation_Item()
        On Error Resume Next
        ' Marks an edit as pending and records the target cell before Text1 is moved over it.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex
        With DG.CurrentCell
            Dim oRectangle As Drawing.Rectangle = DG.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            ' MaxLength follows the column: 9 for codes, 50 for names, 25 for column 4, 4 for
            ' columns 5 and 12, 255 for column 9 and 12 for the rest.
            If LastCol = 1 Or LastCol = 7 Then Text1.MaxLength = 9 Else If LastCol = 2 Or LastCol = 8 Then Text1.MaxLength = 50 Else If LastCol = 4 Then Text1.MaxLength = 25 Else If LastCol = 5 Or LastCol = 12 Then Text1.MaxLength = 4 Else If LastCol = 9 Then Text1.MaxLength = 255 Else Text1.MaxLength = 12
            Text1.Size = DG.CurrentCell.Size
            ' The cell rectangle is relative to the grid, so the grid's own offset is added to
            ' place Text1 over the cell.
            Text1.Left = oRectangle.Left + DG.Left
            Text1.Top = oRectangle.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End With
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' Without Users_CheckL(1) the picker is not shown and the row is left unchanged.
        If Users_CheckL(1) Then
            Dim frm As New FrmALE01
            ' tCode and tName are shared variables, set before ShowDialog to pass the search text
            ' to the picker.
            tCode = ttCode : tName = ttName
            i = frm.ShowDialog(Me)
            ' On OK or Yes, the code and name from the picker's current row are copied into
            ' columns 7 and 8 of the given row.
            If i = DialogResult.OK Or i = DialogResult.Yes Then
                SomethingChanged()
                DG.Item(7, Row).Value = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
                DG.Item(8, Row).Value = frm.DG.Item(2, frm.DG.CurrentRow.Index).Value
            End If
            ' A new picker is created for each call and disposed once its grid has been read.
            frm.Dispose()
        End If
    End Sub
    '--------------------------------------------------------------------------------------------
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Only columns 6 to 10 can be edited; Enter (13) and Escape (27) never open the editor.
        If Col < 6 Or Col > 10 Then Exit Sub
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Chr(0) is F2 as passed by DG_KeyDown. F2 edits the existing value; any other
            ' key starts empty and replays the typed character into the editor.
            If Asc(KeyCode) = 0 Then
                Activation_Item()
                Text1.Text = DG.Item(Col, Row).Value
                SendKeys.Send("{End}")
            Else
                Activation_Item()
                Text1.Text = ""
                SendKeys.Send(Key_Text(KeyCode))
                SendKeys.Send("{End}")
            End If
        End If
    End Sub
    '------------------------------------------------------------------------------------------------------------------
    Private Sub Add_Rec(ByVal Amount As Double, ByVal SCode As String, ByVal SName As String, ByVal TF As Boolean, ByVal X As Integer)
        On Error Resume Next
        ' When TF is True, Amount goes on the Maden side of this entry; when False, it goes on the
        ' Daen side, and the other side is zero.
        If TF Then
            tMaden = Amount
            tDaen = 0
        Else
            tDaen = Amount
            tMaden = 0
        End If
        ' The running totals are converted with the row's rate: Users_Check(33) multiplies,
        ' otherwise the amount is divided. For example, 100 at rate 2 adds 200 or 50.
        If Users_Check(33) Then
            Daen = Math.Round(Daen + (tDaen * Val(DG.Item(10, X).Value)), Users_Digits)
            Maden = Math.Round(Maden + (tMaden * Val(DG.Item(10, X).Value)), Users_Digits)
        Else
            Daen = Math.Round(Daen + (tDaen / Val(DG.Item(10, X).Value)), Users_Digits)
            Maden = Math.Round(Maden + (tMaden / Val(DG.Item(10, X).Value)), Users_Digits)
        End If
        ' The entry itself is written with the unconverted amounts, together with the row's note
        ' from column 9, its currency from column 4 and its rate.
        Save_Accounts_To_Vouchers(tMaden, tDaen, SCode, SName, "", "", DG.Item(9, X).Value, DG.Item(4, X).Value, Val(DG.Item(10, X).Value), "", "", 0, "", "", 0, SDate.Value, UUID, SNumRec, NoInv, SMoney.Text, SolM.Text, Users_Check(12), "", 0, "", 0)
    End Sub
    '---------------------------------------------------------------------------------
    Private Sub S_Save()
        On Error Resume Next
        ' A failed sync check, or No to the save question, clears Ok so CmdExit_Click keeps the
        ' form open.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        '-------------------------------------------------------------------------------------------
        If MsgBox(LMessage(25), vbQuestion + vbYesNo, STitle) = vbYes Then
            Cursor = Windows.Forms.Cursors.WaitCursor
            ' NoInv is set before Read_NumB_ACC_D receives it and before any line is written.
            NoInv = OperationType1(0)
            Open_Net()
            '-------------------------------------------------------------------------
            Read_NumB_ACC_D(0, NoInv, "", "000000", NumB, NumCodeD, SNumRec)
            ' The debit total of this voucher, summed as Add_Rec sums it, for the history entry.
            Maden = 0
            ' Uses absolute values, so negative adjustments add to the total just as positive ones
            ' do; rows whose column 5 matches neither balance type are left out, as in the loop
            ' below.
            For R As Integer = 0 To DG.RowCount - 1
                If Val(DG.Item(6, R).Value) <> 0 And DG.Item(7, R).Value <> "" And Val(DG.Item(10, R).Value) <> 0 And (DG.Item(5, R).Value = BalanceType2(2) Or DG.Item(5, R).Value = BalanceType2(3)) Then
                    If Users_Check(33) Then Maden = Math.Round(Maden + Math.Abs(Val(DG.Item(6, R).Value)) * Val(DG.Item(10, R).Value), Users_Digits) Else Maden = Math.Round(Maden + Math.Abs(Val(DG.Item(6, R).Value)) / Val(DG.Item(10, R).Value), Users_Digits)
                End If
            Next
            History_Check(36, SNumRec, OperationType2(0), Maden & " " & SMoney.Text)
            ' UUID is emptied first; the value it holds after Add_Empty_Rec links every line
            ' written by Add_Rec and the header update below.
            UUID = "" : NumRec = Add_Empty_Rec(12, "ACC_D", 0, SNumRec, NoInv, UUID)
            '-------------------------------------------------------------------------
            Maden = 0
            Daen = 0
            NumP = 1
            With DG
                For I As Integer = 0 To .RowCount - 1 Step 1
                    ' Rows with a zero adjustment, an empty offsetting code or no rate are skipped.
                    If Val(.Item(6, I).Value) <> 0 And .Item(7, I).Value <> "" And Val(.Item(10, I).Value) <> 0 Then
                        ' Each qualifying row writes two entries of the same amount on opposite
                        ' sides, so Maden and Daen grow equally. For BalanceType2(2), a positive
                        ' adjustment puts the offsetting account on the Maden side and the row's
                        ' account on the Daen side, and a negative one swaps them; BalanceType2(3)
                        ' mirrors this.
                        If .Item(5, I).Value = BalanceType2(2) And Val(.Item(6, I).Value) > 0 Then          'IN
                            Add_Rec(Val(.Item(6, I).Value), .Item(7, I).Value, .Item(8, I).Value, True, I)
                            Add_Rec(Val(.Item(6, I).Value), .Item(1, I).Value, .Item(2, I).Value, False, I)
                        Else
                            If .Item(5, I).Value = BalanceType2(2) And Val(.Item(6, I).Value) < 0 Then      'Out
                                Add_Rec(Math.Abs(Val(.Item(6, I).Value)), .Item(1, I).Value, .Item(2, I).Value, True, I)
                                Add_Rec(Math.Abs(Val(.Item(6, I).Value)), .Item(7, I).Value, .Item(8, I).Value, False, I)
                            Else
                                If .Item(5, I).Value = BalanceType2(3) And Val(.Item(6, I).Value) > 0 Then      'IN
                                    Add_Rec(Val(.Item(6, I).Value), .Item(1, I).Value, .Item(2, I).Value, True, I)
                                    Add_Rec(Val(.Item(6, I).Value), .Item(7, I).Value, .Item(8, I).Value, False, I)
                                Else
                                    If .Item(5, I).Value = BalanceType2(3) And Val(.Item(6, I).Value) < 0 Then  'Out
                                        Add_Rec(Math.Abs(Val(.Item(6, I).Value)), .Item(7, I).Value, .Item(8, I).Value, True, I)
                                        Add_Rec(Math.Abs(Val(.Item(6, I).Value)), .Item(1, I).Value, .Item(2, I).Value, False, I)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next I
            End With
            ' The header reserved by Add_Empty_Rec is completed last, once Maden and Daen hold the
            ' totals of all lines.
            DataUpDate("ACC_D", "[NumRec] = '" & SNumRec & "', [NumCodeD] = " & NumCodeD & ", [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [Code] = 0, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & OperationType2(0) & "', [Maden] = " & Math.Round(Maden, Users_Digits) & ", [Daen] = " & Math.Round(Daen, Users_Digits) & ", [Money] = '" & SMoney.Text.Trim.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & NameD.Text.Trim.Replace("'", "''") & "', [Send] = " & Change_To_String(Users_Check(12)) & ", [UserName] = '" & Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SNumRec, NoInv, 0, False)
            Close_Net()
            ' Ref reloads the grid and clears IsChanged, which disables Save again.
            Ref()
            Cursor = Windows.Forms.Cursors.Default
        Else
            Ok = False
        End If
    End Sub
    '---------------------------------------------------------------------------
    Private Sub CmdXls_Click(sender As System.Object, e As System.EventArgs) Handles CmdXLS.Click
        ' ExpExcelE receives the grid to export and is shown modally.
        With ExpExcelE
            .DG = DG
            .ViewHide = True
            .ShowDialog(Me)
        End With
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CmdPrint_Click(sender As System.Object, e As System.EventArgs) Handles CmdPrint.Click
        ' Header and Footer are shared settings, assigned before Print_DataGridView is called.
        Header = "* " & TVoucher06(0) & " *"
        Footer = ""
        ClassPrinterE.Print_DataGridView(DG)
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        ' The save question is asked only when Save is enabled and Users_Check(3) is on; Cancel
        ' keeps the form open.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Answer As Integer = MsgBox(LMessage(17), vbQuestion + vbYesNoCancel, STitle)
            If Answer = vbCancel Then Exit Sub
            ' Ok starts True so that answering No closes the form; S_Save sets it False when the
            ' sync check fails or its own question is answered No.
            Ok = True
            Cursor = Windows.Forms.Cursors.WaitCursor
            If Answer = vbYes Then S_Save()
            Cursor = Windows.Forms.Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    '---------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub Me_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 saves only while Save is enabled; F12 goes through CmdExit, so the unsaved-changes
        ' question still applies.
        If e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        End If
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_PartName(NameD, "ACC_D", "NameD")
        Read_Money(SMoney, LSolM)
        ' Auto_Size runs Read_TVoucher(6) and C_Labels before Ref, whose DG_Size reads TVoucher06
        ' for the column headers.
        Auto_Size()
        Ref()
        '---------------------------------------------------------
        For Each CTL As Control In GetAllControls(Controls)
            If TypeOf CTL Is TextBox Then
                AddHandler DirectCast(CTL, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(CTL, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf CTL Is ComboBox Then
                AddHandler DirectCast(CTL, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(CTL, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler DirectCast(CTL, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf CTL Is DateTimePicker Then
                AddHandler DirectCast(CTL, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown.
            If CTL.AccessibleName = "K" Then
                AddHandler CTL.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    '-------------------------------------------------------------------------------------------------------------------
    Private Sub SomethingChanged()
        ' Only the first change calls Majed; later changes do nothing until Ref resets IsChanged.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
    '-------------------------------------------------------------------------------------------------------
    Private Sub SMoney_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM is index-parallel to SMoney, so SolM shows the rate at the same index; S_Save and
        ' Add_Rec later write that rate out.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    '-------------------------------------------------------------------------------------------
    Private Sub Text1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            ' Enter commits to the recorded cell, then moves to the column CCell returns; a result
            ' of -1 moves to the next row at column CCell(DG, -1).
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            ' Escape hides Text1 without writing anything, so the cell keeps its value.
            Case Keys.Escape
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            ' Up and Down commit, then replay the arrow key to the grid so that it changes rows.
            Case Keys.Up
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    '------------------------------------------------------------------------------------------------------------
    Private Sub DG_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        With DG
            If .RowCount > 0 Then
                If e.KeyCode = Keys.F2 Then
                    pEditGrid(Chr(0), .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 7 Then
                    Activation_FrmAL01(.Item(7, .CurrentRow.Index).Value, "", .CurrentRow.Index)
                ElseIf e.KeyCode = Keys.F4 And .CurrentCell.ColumnIndex = 8 Then
                    Activation_FrmAL01("", .Item(8, .CurrentRow.Index).Value, .CurrentRow.Index)
                ElseIf e.KeyCode = Keys.F8 Then
                    ' F8 removes the current row from the grid only; nothing is written until
                    ' Save.
                    .Rows.RemoveAt(.CurrentRow.Index)
                    SomethingChanged()
                ElseIf e.KeyCode = Keys.Enter Then
                    ' SuppressKeyPress stops the grid's own Enter move, so the CCell navigation is
                    ' used instead.
                    e.SuppressKeyPress = True
                    i = CCell(DG, DG.CurrentCell.ColumnIndex)
                    If i = -1 Then
                        DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    Else
                        DG.CurrentCell = .Rows(DG.CurrentRow.Index).Cells(i)
                    End If
                    Application.DoEvents()
                End If
            End If
        End With
    End Sub
    '--------------------------------------------------------------------------------------------------------------
    Private Sub DG_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        With DG
            ' A double-click on column 7 or 8 opens the picker, as F4 does.
            If .CurrentCell.ColumnIndex = 7 Then
                Activation_FrmAL01(.Item(7, .CurrentRow.Index).Value, "", .CurrentRow.Index)
            ElseIf .CurrentCell.ColumnIndex = 8 Then
                Activation_FrmAL01("", .Item(8, .CurrentRow.Index).Value, .CurrentRow.Index)
            End If
        End With
    End Sub
    '------------------------------------------------------------------------------------------------------
    Private Sub DG_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' A pending edit is committed to the cell recorded when Text1 opened, not to the clicked
        ' cell.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
    '--------------------------------------------------------------------------------------------------------------
    Private Sub DG_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        With DG
            If .RowCount > 0 Then
                ' Every typed character is passed on, and pEditGrid decides whether it opens the
                ' editor.
                pEditGrid(e.KeyChar, .CurrentCell.ColumnIndex, .CurrentCell.RowIndex)
            End If
        End With
    End Sub
    '------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub DG_CellFormatting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        With DG
            ' Rows get light green by default, and alternating rows get white.
            .DefaultCellStyle.BackColor = Color.LightGreen
            .AlternatingRowsDefaultCellStyle.BackColor = Color.White
        End With
    End Sub
    '---------------------------------------------------------------------------------------------------------------
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        With DG
            If .RowCount = 0 Then Exit Sub
            ' Rows without a code get no menu.
            If .Item(1, .CurrentRow.Index).Value = "" Then Exit Sub
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                ' A right-click shows PopMnu and stores the row's code and UUID in the shared
                ' tCode and T_UUID.
                PopMnu.Show(MousePosition.X, MousePosition.Y)
                tCode = .Item(1, .CurrentRow.Index).Value
                T_UUID = .Item(0, .CurrentRow.Index).Value
            End If
        End With
    End Sub
    '----------------------------------------------------------------------------------------
    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim frm As New FrmANE01
        ' The shared New_Edit(0), GSearch(0) and Is_Save(0) are set before FrmANE01 opens.
        New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False
        ' With Users_Check(10) on, the form opens modeless; otherwise it is modal.
        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If
    End Sub
    '-------------------------------------------------------------------------------------------------------
    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim frm As New FrmAAE11
        ' Opened the same way as in EditAC_Click: modeless when Users_Check(10) is on, otherwise
        ' modal.
        If Users_Check(10) Then
            frm.Show(Me)
        Else
            frm.ShowDialog(Me)
        End If
    End Sub
End Class
