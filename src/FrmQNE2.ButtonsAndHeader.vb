' Runs the header buttons, hot keys, change tracking and in-grid editors of a document form whose
' lines live in the grid DG. Me_Load copies the document number, type and UUID out of the
' t-prefixed globals, loads the settings into Cash_Rec, and only then wires change handlers onto
' every input control. Any edit goes through SomethingChanged. New, Exit and form closing all ask
' whether to save pending changes through S_Save and its Ok flag, and SExit links Sub_Exit to
' FormClosing. Grid cells are edited through the overlay controls Text1, ACombo1 and TDate, which
' write back through PSetCellValue.
Partial Public Class FrmQNE2
    Inherits Form

    Private Sub CmdXls_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim F As New FrmExcelE()
        If F.ShowDialog(Me) = DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' Imported rows go in below the current row, or at the top of an empty grid; for
            ' example, with row 2 current and three source rows, they land at 3, 4 and 5.
            If DG.RowCount = 0 Then i = 0 Else i = DG.CurrentRow.Index
            For I1 = 0 To F.DG.RowCount - 1
                ' In an empty grid the first row goes in at 0 and i stays 0; every later row sees
                ' RowCount > 0 and moves i on by one.
                If DG.RowCount = 0 Then DG.Rows.Insert(0) Else i += 1 : DG.Rows.Insert(i)
                j = 0
                ' Source columns fill the visible target columns in display order: J1 walks
                ' display positions, k1 finds the visible column at that position, and j then
                ' moves to the next source column, so hidden columns take no source value.
                For J1 = 0 To DG.ColumnCount - 1
                    For k1 = 0 To DG.ColumnCount - 1
                        If DG.Columns(k1).DisplayIndex = J1 And DG.Columns(k1).Visible Then
                            DG(k1, i).Value = F.DG(j, I1).Value.ToString : j += 1 : Exit For
                        End If
                    Next
                Next
                ' Lets the window repaint while a large sheet is copied row by row.
                Application.DoEvents()
            Next
            SomethingChanged()
            SumNumbers(False)
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        ExpExcelE.DG = DG
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub
    Private Sub CmdFields_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' FrmFixedE edits Temp_Cash_Rec; the copy comes back into Cash_Rec only when the dialog
        ' sets PassGo.
        Temp_Cash_Rec = Cash_Rec
        FrmFixedE.Tag = "B" : T_NumRec = 111
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Cash_Rec = Temp_Cash_Rec
            ' Type 2 documents hide item 1 and type 3 documents hide item 0, by clearing the flag
            ' and setting the width to 0.
            If CodeInv = 2 Then
                Cash_Rec.Items(1) = False
                Cash_Rec.ItemsWidth(1) = 0
            ElseIf CodeInv = 3 Then
                Cash_Rec.Items(0) = False
                Cash_Rec.ItemsWidth(0) = 0
            End If
            For I As Integer = 0 To Cash_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Cash_Rec.ItemsWidth(I) & "*" & Cash_Rec.ItemsSerial(I) & "', [Note] = '" & Replace(Cash_Rec.OItemsText(I), "'", "''") & "|" & Replace(Cash_Rec.ItemsText(I), "'", "''") & "'", " Where [T_UUID] = '" & "0" & "' And [Num] = " & I + 109 & " And [NumK] = " & Cash_Rec.Rec_Number & " And [Amount] = " & CodeInv + 38)
            Next
            ' After the settings change, the grid columns are rebuilt and resized, and the cursor
            ' goes back to the first cell of row 0.
            Get_Fields()
            DG_Size()
            If DG.RowCount > 0 Then DG.CurrentCell = DG.Rows(0).Cells(CCell(DG, -1))
        End If
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' Currency, document and account rows are loaded into DS for the report; the report number
        ' is 205 + CodeInv, and DS is cleared afterwards so the next print starts empty.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        Read_To_DataSet("SELECT * FROM [ACC_D_E] Where [UUID] = '" & UUId & "'", "ACC_D_E", DS)
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "'", "ACC_A", DS)
        ClassReportE.Print_Crystal(DS, 205 + CodeInv, True)
        DS.Clear()
    End Sub
    Private Sub CmdNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNew.Click
        ' Ok is reset before the prompt and tested after the optional save, so the new record is
        ' only started while Ok is still True.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' vbOKCancel + vbAbortRetryIgnore adds up to the Yes/No/Cancel button set: 2 is
            ' Cancel, 6 is Yes (save first), and 7 is No (discard).
            Dim p As Integer = MsgBox(LMessage(18), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If p = 2 Then Exit Sub
            Cursor = Cursors.WaitCursor
            If p = 6 Then S_Save(False)
        End If
        If Ok Then
            ' The record being left is passed to Check_For_Edit, with the same arguments
            ' FormClosing uses, before the form switches to a blank new record.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 1, True, NameD.Text, True)
            NewEdit = True : UUId = ""
            SNumRec.Focus()
            Fill_Card(Not Cash_Rec.Check(1))
        End If
        Cursor = Cursors.Default
    End Sub
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
    Private Sub CmdMaster_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim F As New FrmQNE1
        ' FrmQNE1 reads its context from the globals T_UUID, GSearch(8) and New_Edit(10), so these
        ' must be set before it is shown; Users_Check(10) chooses a modeless window over a modal
        ' one.
        T_UUID = UUId
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then
            F.Show(Me)
        Else
            F.ShowDialog(Me)
        End If
    End Sub
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Nothing opens for a record that has no number; otherwise a history entry is logged and
        ' the context goes to FrmDocE through globals.
        If Not (NumRec = 0) Then
            Dim F As New FrmDocE
            History_Check(57, SNumRec.Text, Cash_Rec.Shortcut2, Maden.Text & " - " & Daen.Text & " " & SMoney.Text)
            tNoInv = NoInv : tTPay = SNumRec.Text : T_UUID = UUId : F.ShowDialog(Me)
        End If
    End Sub
    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            ' Uses the same Yes/No/Cancel set as CmdNew; on Cancel, SExit keeps its value, so a
            ' close that is already under way is cancelled by FormClosing.
            Dim o As Integer = MsgBox(LMessage(17), vbOKCancel + vbAbortRetryIgnore + vbQuestion, STitle)
            If o = 2 Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If o = 6 Then S_Save(False)
            Cursor = Cursors.Default
            ' SExit is set before Close so that FormClosing lets the close through without asking
            ' again.
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True : Close()
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' Clearing SExit first makes Sub_Exit alone decide whether the form closes.
        SExit = False : Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick() ' Hot key for New
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick() ' Hot key for Save
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG.CurrentCell IsNot Nothing Then
            ' F11 searches forward from the cell right after the current one, row by row; k drops
            ' to 0 after the first row so later rows are searched from their first column.
            Dim k = DG.CurrentCell.ColumnIndex + 1, t = DG.CurrentRow.Index
            For I As Integer = t To DG.RowCount - 1
                For J As Integer = k To DG.ColumnCount - 1
                    If DG.Columns(J).Visible = False Then Continue For
                    ' The match is case-sensitive and checks formatted text in visible columns
                    ' only; the search stops at the last row without wrapping. It overwrites the
                    ' shared Ok flag.
                    Ok = InStr(DG.Rows(I).Cells(J).FormattedValue, SFind, CompareMethod.Binary) <> 0
                    If Ok Then DG.CurrentCell = DG.Rows(I).Cells(J) : DG.Rows(I).Cells(J).Selected = True : DG.Focus() : Exit Sub
                Next
                k = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick() ' Hot key for Exit
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            If Not Label2.Font.Underline Then Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            If Not Label24.Font.Underline Then Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            If Not Label3.Font.Underline Then Label3.Font = New Font(Label3.Font, FontStyle.Underline)
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' NoInv and CodeInv must be set before Read_Cash_Rec, which loads the settings for this
        ' document number and type.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUId = T_UUID
        Read_PartName(NameD, "ACC_D", "NameD")
        SFind = "" : Read_Cash_Rec(0, NoInv, CodeInv, Cash_Rec)
        Auto_Size()
        Read_Money(SMoney, LSolM)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        ' The change handlers are added only after Fill_Card and FillDataSetAndView, so filling
        ' the form on load does not go through them; handlers declared with Handles, such as
        ' SDate_ValueChanged, are not covered by this.
        For Each control1 As Control In GetAllControls(Me.Controls)
            If TypeOf control1 Is TextBox Then
                Dim Txt = DirectCast(control1, TextBox)
                AddHandler Txt.KeyPress, AddressOf Field_KeyPress
                AddHandler Txt.TextChanged, (Sub() SomethingChanged)
            ElseIf TypeOf control1 Is ComboBox Then
                Dim c = DirectCast(control1, ComboBox)
                AddHandler c.KeyPress, AddressOf Field_KeyPress
                AddHandler c.TextChanged, (Sub() SomethingChanged)
                AddHandler c.SelectedIndexChanged, (Sub() SomethingChanged)
            ElseIf TypeOf control1 Is CheckBox Then
                Dim CB = DirectCast(control1, CheckBox)
                AddHandler CB.CheckedChanged, (Sub() SomethingChanged)
            ElseIf TypeOf control1 Is DateTimePicker Then
                Dim d = DirectCast(control1, DateTimePicker)
                AddHandler d.ValueChanged, (Sub() SomethingChanged)
            End If
            ' Controls whose AccessibleName is "K" also get the shared Field_KeyDown handler.
            If control1.AccessibleName = "K" Then AddHandler control1.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close that does not come through Sub_Exit, such as the title-bar button, asks about
        ' saving here; the close is cancelled unless SExit ends up True.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 1, True, NameD.Text, True)
    End Sub
    Private Sub SomethingChanged()
        ' Majed runs only on the first change until IsChanged is cleared.
        If Not IsChanged Then IsChanged = True : Me.Majed()
    End Sub
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Setting IsChanged directly here skips Majed. Save stays enabled only while
        ' Check_For_Quarter is false and NewEdit is true.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit : IsChanged = True
    End Sub
    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM is kept on the same index as SMoney, and SolM takes its text; that change fires
        ' SolM_TextChanged, which totals the grid again.
        LSolM.SelectedIndex = SMoney.SelectedIndex : SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        SumNumbers(False)
    End Sub
    Private Sub CodeD_TextChanged(sender As Object, e As EventArgs) Handles CodeD.TextChanged
        On Error Resume Next
        If CodeD.Text <> "" Then
            ' For DatabaseType 1 the NoName test uses a bare False literal; any other type
            ' compares it with the quoted string 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = " & "False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = " & "'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SNameD.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                ' The balance line is the label TVoucher02(25) followed by the Rased and SRasedE
                ' fields; an unknown or empty code clears both name and balance.
                Balance.Text = TVoucher02(25) & " : " & DS.Tables("ACC_A").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0)("SRasedE").ToString
            Else
                SNameD.Text = ""
                Balance.Text = ""
            End If
            ' Clearing the table after reading leaves DS empty for the next lookup.
            DS.Tables("ACC_A").Clear()
        Else
            SNameD.Text = ""
            Balance.Text = ""
        End If
    End Sub
    Private Sub CodeD_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CodeD.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Not OpenHistory Then
            Dim p As New FrmALE01
            ' CInt of the dialog result is 1 for OK and 6 for Yes; either one copies column 1 of
            ' the chosen row into CodeD, which fires the lookup above.
            tCode = CodeD.Text : tName = SNameD.Text : i = CInt(p.ShowDialog(Me))
            If i = 1 Or i = 6 Then CodeD.Text = p.DG(1, p.DG.CurrentRow.Index).Value
            p.Dispose()
        End If
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the editor's value to the cell it was opened on, LastCol/LastRow,
                ' before focus moves.
                PSetCellValue(LastCol, LastRow)
                DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                ' When CCell returns -1 (no column left on this row), the cursor goes to the first
                ' column of the next row, and an empty column 6 there takes the value from the row
                ' above.
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor and clears bDoNotEdit without writing the value back.
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                ' Up and Down commit first and then pass the arrow key to the grid, so the move
                ' happens from the cell that was just edited.
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape closes the combo editor without writing its text to the cell.
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(LastCol, LastRow)
                DG.Focus() : i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape closes the date editor without writing its value to the cell.
                bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        If DG.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 opens the editor for the current cell; Chr(0) is passed as the typed
                ' character.
                pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value of the same column from the row above; row 0 is skipped
                ' because it has no row above.
                DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
                ' F4 opens a picker that depends on the column: lookup forms for columns 2 to 5
                ' and 10, the combo editor for 6, 7, 9 and 11, and the date editor for 12.
                Activation_FrmAL01(DG(2, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG(3, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG(4, DG.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG(5, DG.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
                Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 Then
                Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3) : Activation_Item(1) : ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 Then
                ' For column 10 the picker depends on column 16: 0 or 2 opens FrmSL1 and 1 opens
                ' FrmQL5. Val of an empty cell is 0, and any other value opens nothing.
                Select Case Val(DG(16, DG.CurrentRow.Index).Value)
                    Case 0, 2
                        Activation_FrmSL1(DG(10, DG.CurrentRow.Index).Value, 0)
                    Case 1
                        Activation_FrmQL5(DG(10, DG.CurrentRow.Index).Value, 0)
                End Select
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 11 Then
                Read_Text(ACombo1, "ACC_E", "RMoney") : Activation_Item(1) : ACombo1.Text = DG(11, DG.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 12 Then
                ' An empty date cell starts the date editor on the document date.
                Activation_Item(3) : If DG(12, DG.CurrentRow.Index).Value = "" Then TDate.Value = SDate.Value Else TDate.Value = CDate(DG(12, DG.CurrentRow.Index).Value)
            ElseIf e.KeyCode = Keys.F5 Then
                Cmd_Copy_Q1(DG, SDate)
            ElseIf e.KeyCode = Keys.F6 Then
                ' Cut and paste total the grid again and mark the form changed only when they
                ' return True; F5 copy changes nothing.
                If Cmd_Cut_Q1(DG, SDate) Then SumNumbers(False) : SomethingChanged()
            ElseIf e.KeyCode = Keys.F7 Then
                If Cmd_Past_Q1(DG, False) Then SumNumbers(False) : SomethingChanged()
            ElseIf e.KeyCode = Keys.F8 Then
                DG.Rows.RemoveAt(DG.CurrentRow.Index) : SumNumbers(False) : SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own Enter move, so the cursor follows CCell's
                ' column order.
                e.SuppressKeyPress = True : i = CCell(DG, DG.CurrentCell.ColumnIndex)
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
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-clicking opens the same picker that F4 opens for the current column.
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG(4, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG(5, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1) : Activation_Item(1) : ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 9 Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3) : Activation_Item(1) : ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 10 Then
            Select Case Val(DG(16, DG.CurrentRow.Index).Value)
                Case 0, 2
                    Activation_FrmSL1(DG(10, DG.CurrentRow.Index).Value, 0)
                Case 1
                    Activation_FrmQL5(DG(10, DG.CurrentRow.Index).Value, 0)
            End Select
        ElseIf DG.CurrentCell.ColumnIndex = 11 Then
            Read_Text(ACombo1, "ACC_E", "RMoney") : Activation_Item(1) : ACombo1.Text = DG(11, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 12 Then
            Activation_Item(3) : If DG(12, DG.CurrentRow.Index).Value = "" Then TDate.Value = SDate.Value Else TDate.Value = CDate(DG(12, DG.CurrentRow.Index).Value)
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        ' While an overlay editor is open, a click elsewhere first commits its value to
        ' LastCol/LastRow.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub
End Class
