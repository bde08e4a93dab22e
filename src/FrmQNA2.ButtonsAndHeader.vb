' Runs the toolbar buttons, keyboard shortcuts, header fields and grid navigation of an entry form
' whose detail lines live in the grid DG. Header and grid edits all lead to SomethingChanged,
' which raises IsChanged once. CmdNew, CmdExit and form closing check CmdSave.Enabled and offer to
' save through S_Save before the current record is dropped. Closing is coordinated through the
' shared SExit flag: Sub_Exit sets it, and Me_FormClosing cancels the close unless it is True.
' Grid cells are edited in floating editors (Text1, ACombo1, TDate); their Enter key writes back
' through PSetCellValue and moves on using CCell.
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Drawing.Printing
Imports ACCOUNT.ClassReportA

Partial Public Class FrmQNA2
    Inherits Form

    ''' <summary>
    ''' Imports rows from the FrmExcelA dialog only when it returns Yes. Each source row goes in
    ''' below the current row, or at index 0 in an empty grid. Source columns are mapped in order
    ''' onto the visible grid columns, taken in DisplayIndex order. Example: if the visible columns
    ''' at display positions 0, 1 and 2 are columns 3, 1 and 5, source columns 0, 1 and 2 land in
    ''' columns 3, 1 and 5.
    ''' </summary>
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim FrmExcelA As New FrmExcelA

        If FrmExcelA.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' i is the insertion anchor and moves down by one before each insert, so imported rows
            ' keep their source order. With current row 4 and three source rows, they are inserted
            ' at 5, 6 and 7. In an empty grid the first row goes to 0 and the later ones to 1, 2
            ' and so on.
            If DG.RowCount = 0 Then i = 0 Else i = DG.CurrentRow.Index
            For k As Integer = 0 To FrmExcelA.DG.RowCount - 1
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    i += 1
                    DG.Rows.Insert(i)
                End If
                j = 0
                ' The outer loop walks display positions and the inner loop finds the column shown
                ' at that position. Only visible columns consume a source value (j), so hidden
                ' columns are skipped without shifting the data.
                For l As Integer = 0 To DG.ColumnCount - 1
                    For n As Integer = 0 To DG.ColumnCount - 1
                        If DG.Columns(n).DisplayIndex = l And DG.Columns(n).Visible Then
                            DG(n, i).Value = FrmExcelA.DG(j, k).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next
                Next
                Application.DoEvents()
            Next
            ' After the import the form is flagged as changed and SumNumbers recomputes the totals
            ' over the new rows.
            SomethingChanged()
            SumNumbers(False)
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ' Gives the export dialog the grid reference itself, so it reads the rows as they
        ' currently stand on screen.
        ExpExcelA.DG = DG
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' FrmFixedA edits the working copy Temp_Cash_Rec, and the result is kept only when PassGo
        ' is set. Otherwise Cash_Rec stays as it was.
        Temp_Cash_Rec = Cash_Rec
        FrmFixedA.Tag = "B"
        T_NumRec = 11
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Cash_Rec = Temp_Cash_Rec
            ' For CodeInv 2 the entry at index 1 is forced off with width 0; for CodeInv 3 the
            ' entry at index 0 is. This holds whatever the dialog chose.
            If CodeInv = 2 Then
                Cash_Rec.Items(1) = False
                Cash_Rec.ItemsWidth(1) = 0
            ElseIf CodeInv = 3 Then
                Cash_Rec.Items(0) = False
                Cash_Rec.ItemsWidth(0) = 0
            End If
            ' Writes each entry except the last back to ACC_T. NumDoc holds "width*serial" and
            ' Note holds "text|otext", keyed by Num = index + 109 and Amount = CodeInv + 38.
            ' Example: index 0, width 80, serial 3 gives NumDoc "80*3" with Num 109. Single quotes
            ' are doubled so the text fits inside the SQL literals.
            For i As Integer = 0 To Cash_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & (Cash_Rec.ItemsWidth(i) & "*" & Cash_Rec.ItemsSerial(i)).Replace("'", "''") & "', [Note] = '" & (Cash_Rec.ItemsText(i) & "|" & Cash_Rec.OItemsText(i)).Replace("'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & i + 109 & " And [NumK] = " & Cash_Rec.Rec_Number & " And [Amount] = " & CodeInv + 38)
            Next
            ' Reloads the columns and resizes the grid, then places the cursor on row 0 in the
            ' column CCell returns for -1, the same column Enter uses when it wraps to a new row.
            Get_Fields()
            DG_Size()
            If DG.RowCount > 0 Then DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
        End If
    End Sub
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' Loads three tables into the shared DS, filtered by the currency text, the current UUID
        ' and the account code. It then prints report 5 + CodeInv (for example 7 when CodeInv is
        ' 2). DS is cleared afterwards so these rows don't remain for later queries.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & SMoney.Text.Replace("'", "''") & "'", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [UUID] = '" & UUID & "'", "ACC_D_E", DS)
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & CodeD.Text.Replace("'", "''") & "'", "ACC_A", DS)
        Print_Crystal(DS, 5 + CodeInv, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok starts True so the form resets when no prompt appears. The prompt shows only when
        ' there are unsaved edits and Users_Check(0) allows it.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' Style 35 is Yes/No/Cancel with a question icon. The result is 2 for Cancel, 6 for
            ' Yes and 7 for No.
            Dim Mess As Integer = MsgBox(LMessage(18), 35, STitle)

            If Mess = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            ' On Yes, S_Save(False) runs first; the reset below happens only if Ok is still True
            ' afterwards.
            If Mess = 6 Then S_Save(False)
        End If
        If Ok Then
            ' Check_For_Edit is called before NewEdit and UUID are reset, so it receives the
            ' outgoing record's state.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 1, True, NameD.Text, True)
            NewEdit = True
            UUID = ""
            SNumRec.Focus()
            Fill_Card(Not Cash_Rec.Check(1))
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim FrmQNA1 As New FrmQNA1

        ' Passes the current UUID to the master form through the shared T_UUID. Users_Check(10)
        ' decides between a modeless and a modal window.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            FrmQNA1.Show(Me)
        Else
            FrmQNA1.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Acts only when NumRec is non-zero. History_Check is logged first, then the shared
        ' tNoInv, tTPay and T_UUID are set before the dialog opens.
        If NumRec <> 0 Then
            Dim FrmDocA As New FrmDocA

            History_Check(7 * 8 + 1, SNumRec.Text, Cash_Rec.Shortcut1, Maden.Text & " - " & Daen.Text & " " & SMoney.Text)
            tNoInv = NoInv
            tTPay = SNumRec.Text
            T_UUID = UUID
            FrmDocA.ShowDialog(Me)
        End If
    End Sub
    Private Sub Sub_Exit()
        ' Prompts only when there are unsaved edits and Users_Check(3) allows it. On Cancel the
        ' method returns with SExit unchanged, so a close that is already underway gets cancelled.
        If CmdSave.Enabled And Users_Check(3) Then
            Dim Mess As Integer = MsgBox(LMessage(17), 35, STitle)

            If Mess = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If Mess = 6 Then S_Save(False)
            Cursor = Cursors.Default
            ' After a Yes save, SExit copies Ok, so the form closes only if Ok is still True. On
            ' No, Ok stays True and the form closes.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset so that Sub_Exit alone decides. Its Close call then reaches
        ' Me_FormClosing with SExit True, and no second prompt appears.
        SExit = False
        Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG.CurrentCell IsNot Nothing Then
            Dim k As Integer = DG.CurrentCell.ColumnIndex + 1
            For i As Integer = DG.CurrentRow.Index To DG.RowCount - 1
                For j As Integer = k To DG.ColumnCount - 1
                    If Not DG.Columns(j).Visible Then Continue For
                    ' InStr returns the 1-based position of the match, or 0 when SFind is absent
                    ' from the cell's displayed text.
                    Ok = InStr(DG.Rows(i).Cells(j).FormattedValue, SFind) <> 0
                    If Ok Then
                        DG.CurrentCell = DG.Rows(i).Cells(j)
                        DG.Rows(i).Cells(j).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                k = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            If Not Label2.Font.Underline Then Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            If Not Label24.Font.Underline Then Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            If Not Label3.Font.Underline Then Label3.Font = New Font(Label3.Font, FontStyle.Underline)
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Copies the values passed in through the shared tNoInv, tCodeInv and T_UUID before
        ' anything reads them. Read_Cash_Rec must fill Cash_Rec before Auto_Size and Fill_Card,
        ' which run after it.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        Read_PartName(NameD, "ACC_D", "NameD")
        SFind = ""
        Read_Cash_Rec(0, NoInv, CodeInv, Cash_Rec)
        Auto_Size()
        Read_Money(SMoney, LSolM)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()

        ' Change handlers are attached only after Fill_Card and FillDataSetAndView, so the initial
        ' fill does not trigger SomethingChanged through them. The scan covers nested controls as
        ' returned by GetAllControls. Controls whose AccessibleName is "K" also get Field_KeyDown.
        For Each TextField As Control In GetAllControls(Me.Controls)
            If TypeOf TextField Is TextBox Then
                AddHandler CType(TextField, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(TextField, TextBox).TextChanged, Sub() SomethingChanged()
            ElseIf TypeOf TextField Is ComboBox Then
                AddHandler CType(TextField, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(TextField, ComboBox).TextChanged, Sub() SomethingChanged()
                AddHandler CType(TextField, ComboBox).SelectedIndexChanged, Sub() SomethingChanged()
            ElseIf TypeOf TextField Is CheckBox Then
                AddHandler CType(TextField, CheckBox).CheckedChanged, Sub() SomethingChanged()
            ElseIf TypeOf TextField Is DateTimePicker Then
                AddHandler CType(TextField, DateTimePicker).ValueChanged, Sub() SomethingChanged()
            End If
            If TextField.AccessibleName = "K" Then
                AddHandler TextField.KeyDown, AddressOf Field_KeyDown
            End If
        Next
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close that did not come through Sub_Exit, such as the window's close box, runs the
        ' same save prompt here. The close is cancelled unless SExit ends up True, and
        ' Check_For_Edit is called only for a close that goes ahead.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 1, True, NameD.Text, True)
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change after IsChanged is cleared calls Majed; later changes do nothing
        ' until IsChanged is reset.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Save stays enabled only while Check_For_Quarter rejects the new date's quarter as
        ' closed... more precisely, only while Check_For_Quarter returns False for the new date
        ' and NewEdit is True. IsChanged is set directly here, without going through Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' Keeps LSolM on the same index as SMoney. Copying its text into SolM raises
        ' SolM_TextChanged, which recalculates the totals.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        SumNumbers(False)
    End Sub
    Private Sub CodeD_TextChanged(sender As Object, e As EventArgs) Handles CodeD.TextChanged
        On Error Resume Next
        ' An empty code clears the name and balance without querying. Otherwise the account is
        ' looked up with NoName false, matched as a boolean when DatabaseType is 1 and as the text
        ' 'False' for other database types.
        If CodeD.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & CodeD.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & CodeD.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SNameD.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' Shows the label TVoucher02(25), then the Rased and SRased fields of the first
                ' matching row.
                Balance.Text = TVoucher02(25) & " : " & DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            Else
                SNameD.Text = ""
                Balance.Text = ""
            End If
            ' The table is emptied so this lookup's rows do not stay in the shared DS for the next
            ' lookup.
            DS.Tables("ACC_A").Clear()
        Else
            SNameD.Text = ""
            Balance.Text = ""
        End If
    End Sub
    Private Sub CodeD_KeyDown(sender As Object, e As KeyEventArgs) Handles CodeD.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus on as if Tab were pressed. F4 opens the account picker only when
            ' Users_CheckL(1) allows it and OpenHistory is False.
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim FrmALA01 As New FrmALA01

            tCode = CodeD.Text
            tName = SNameD.Text
            i = FrmALA01.ShowDialog(Me)
            ' A result of 1 (OK) or 6 (Yes) copies column 1 of the picked row into CodeD, which in
            ' turn runs CodeD_TextChanged to fill in the name and balance.
            If i = 1 Or i = 6 Then CodeD.Text = FrmALA01.DG(1, FrmALA01.DG.CurrentRow.Index).Value
            FrmALA01.Dispose()
        End If
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor's value to the cell saved in LastCol/LastRow, then asks
                ' CCell for the next column. A result of -1 means the row is finished: the cursor
                ' wraps to the next row and, if column 6 there is empty, copies column 6 from the
                ' row above.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without writing it back and clears bDoNotEdit.
                bDoNotEdit = False
                Text1.Visible = False
                DG.Focus()
            Case Keys.Up
                ' Up and Down write the value back first, then send the arrow key to the grid so
                ' the cursor moves from the cell just written.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter and Escape handling as Text1; the combo has no Up/Down handling
                ' because it uses those keys itself.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                ACombo1.Visible = False
                DG.Focus()
        End Select
    End Sub
    Private Sub TDate_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Same Enter and Escape handling as Text1, for the date editor.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False
                TDate.Visible = False
                DG.Focus()
        End Select
    End Sub
    Private Sub DG_KeyDown(sender As Object, e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 opens the editor for the current cell with Chr(0) as its starting key. F3
                ' copies the value from the same column one row up and is ignored on row 0.
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                Activation_FrmAL01(DG(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG(3, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG(4, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG(5, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Read_Text(ACombo1, "ACC_X", "Note")
                Activation_Item(1)
                ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo1)
                Activation_Item(1)
                ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                Activation_Item(1)
                ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 Then
                ' Column 10 picks its lookup by the numeric value in column 16: 0 or 2 opens
                ' FrmSL1, 1 opens FrmQL5, and any other value opens nothing.
                Select Case Val(DG(16, DG.CurrentRow.Index).Value)
                    Case 0, 2
                        Activation_FrmSL1(DG(10, DG.CurrentRow.Index).Value, 0)
                    Case 1
                        Activation_FrmQL5(DG(10, DG.CurrentRow.Index).Value, 0)
                End Select
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 11 Then
                Read_Text(ACombo1, "ACC_E", "RMoney")
                Activation_Item(1)
                ACombo1.Text = DG(11, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 12 Then
                ' The date editor starts at the header date SDate when the cell is empty, and at
                ' the cell's value otherwise.
                Activation_Item(3)
                If DG(12, DG.CurrentRow.Index).Value = "" Then
                    TDate.Value = SDate.Value
                Else
                    TDate.Value = DG(12, DG.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_Q1(DG, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste recompute the totals and flag a change only when they return True.
                ' Copy changes nothing.
                If Cmd_Cut_Q1(DG, SDate) Then
                    SumNumbers(False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_Q1(DG, False) Then
                    SumNumbers(False)
                    SomethingChanged()
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index)
                SumNumbers(False)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' The key is suppressed so the grid's own Enter handling does not also move down a
                ' row. CCell then decides the next cell, just as in the floating editors.
                e.SuppressKeyPress = True

                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    Private Sub DG_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-click opens the same column lookups as F4 in DG_KeyDown.
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG(4, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG(5, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
            Activation_Item(1)
            ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 10 Then
            Select Case Val(DG(16, DG.CurrentRow.Index).Value)
                Case 0, 2
                    Activation_FrmSL1(DG(10, DG.CurrentRow.Index).Value, 0)
                Case 1
                    Activation_FrmQL5(DG(10, DG.CurrentRow.Index).Value, 0)
            End Select
        ElseIf DG.CurrentCell.ColumnIndex = 11 Then
            Read_Text(ACombo1, "ACC_E", "RMoney")
            Activation_Item(1)
            ACombo1.Text = DG(11, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 12 Then
            Activation_Item(3)
            If DG(12, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG(12, DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub DG_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' A click elsewhere while an editor is still pending (bDoNotEdit) writes its value to the
        ' cell saved in LastCol/LastRow.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
End Class
