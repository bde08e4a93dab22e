' Drives an entry form for ACC_D records: it loads a record, fills a grid with its lines, lets the
' user step between records and edit grid cells through overlay editors, and asks about saving on
' close. The Id_Number list holds the record UUIDs in query order, and UUID names the record that
' Fill_Card shows. Each move to another record calls Check_For_Edit for the current one first,
' resets NewEdit from New_Edit(10), and only then changes UUID and refills. The shared flags
' SExit, Ok and IsChanged tie the exit prompt, the closing event and change tracking together, and
' DS is cleared after every read.
Imports System.ComponentModel, Microsoft.VisualBasic
Imports ACCOUNT.MdlConnection
Imports ZXing

Partial Public Class FrmQNA1
    Inherits Form
#Region "Methods"
    Private Sub Sub_Exit()
        ' The prompt appears only while saving is possible and Users_Check(3) is set; otherwise
        ' the form closes at once with SExit already true.
        If CmdSave.Enabled And (Users_Check(3) = True) Then
            ' The style values add up to AbortRetryIgnore (2) plus OkCancel (1), which is 3, the
            ' YesNoCancel set; that is why the answer is compared with Cancel and Yes.
            Dim I As Integer = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, STitle)
            If I = MsgBoxResult.Cancel Then Exit Sub
            ' Ok starts true, so a No answer closes without saving. After a Yes, SExit takes
            ' whatever Ok holds once S_Save returns, and the form closes only if it is still true.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If I = MsgBoxResult.Yes Then S_Save(False)
            Me.Cursor = Cursors.Default
            ' SExit is set before Close, so the FormClosing handler that Close raises neither
            ' prompts again nor cancels.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(8) <> "" Then
            ' Sorting stays off so the list keeps the query's row order, which the
            ' First/Previous/Next/Last buttons walk through by index.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(8), "ACC_D", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_D").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' If the current UUID is not in the list, FindString returns -1 and nothing is
            ' selected; ShowPosition then reads "0  Of  n".
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            ' With no UUID or no query to list records, the navigation panel is hidden and the
            ' grid is repositioned and made taller.
            FlowLayoutPanel1.Visible = False
            DG.Top = 93
            DG.Height = DG.Height + 23
        End If
    End Sub
    Private Sub ShowPosition()
        ' Index and count are shown one-based, so index 2 in a five-item list reads "3  Of  5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub
#End Region

#Region "Events 1"

#Region "Forms Events"
    Private Sub CmdExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdExit.Click
        SExit = False
        Call Sub_Exit()
    End Sub
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG.CurrentCell IsNot Nothing Then
            Dim iNextCol As Integer = DG.CurrentCell.ColumnIndex + 1
            For iRow As Integer = DG.CurrentRow.Index To DG.RowCount - 1
                For iCol As Integer = iNextCol To DG.ColumnCount - 1
                    If DG.Columns(iCol).Visible = False Then Continue For
                    Ok = InStr(DG.Rows(iRow).Cells(iCol).FormattedValue, SFind) <> 0
                    If Ok = True Then
                        DG.CurrentCell = DG.Rows(iRow).Cells(iCol)
                        DG.Rows(iRow).Cells(iCol).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                ' Only the starting row begins mid-row; each later row is scanned from its first
                ' column.
                iNextCol = 0
            Next
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) = True Then
            If Not Label2.Font.Underline Then Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            If Not Label24.Font.Underline Then Label24.Font = New Font(Label24.Font, FontStyle.Underline)
        End If
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Read_Money(SMoney, LSolM)
        ' The record to open is handed over through the shared T_UUID before the card is filled.
        UUID = T_UUID
        Read_PartName(NameD, "ACC_D", "NameD")
        Call Auto_Size()
        Fill_Card(True)
        SFind = ""
        ' The UUID list is built after Fill_Card, so the position text reflects the record just
        ' loaded.
        FillDataSetAndView()
        Call ShowPosition()
        ' Change tracking is wired only after the first fill, so loading the initial record
        ' through these controls does not reach SomethingChanged.
        For Each _cntrl As Control In GetAllControls(Me.Controls)
            If TypeOf _cntrl Is TextBox Then
                AddHandler CType(_cntrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(_cntrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf _cntrl Is ComboBox Then
                AddHandler CType(_cntrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(_cntrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(_cntrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf _cntrl Is CheckBox Then
                AddHandler CType(_cntrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf _cntrl Is DateTimePicker Then
                AddHandler CType(_cntrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Any control marked with AccessibleName "K", whatever its type, also gets the shared
            ' Field_KeyDown handler.
            If _cntrl.AccessibleName = "K" Then AddHandler _cntrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing from the title bar or by any route other than CmdExit arrives here with SExit
        ' false and goes through the same save prompt; e.Cancel then keeps the form open on
        ' Cancel.
        If SExit = False Then Call Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then
            ' Check_For_Edit is called for the record being left only when the form really closes.
            Call Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 0, True, NameD.Text, True)
        End If
    End Sub
    Private Sub SomethingChanged()
        ' Only the first change after IsChanged was cleared calls Majed; later changes just find
        ' the flag already set.
        If IsChanged = False Then
            IsChanged = True
            Majed()
        End If
    End Sub
#End Region

#Region "Controls Events"
    Private Sub SDate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SDate.ValueChanged
        ' Saving stays enabled only while Check_For_Quarter rejects the new date and the record is
        ' in NewEdit mode.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM runs parallel to SMoney by index, so choosing a currency picks the matching value,
        ' and SolM's change then re-runs SumNumbers.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles SolM.TextChanged
        Call SumNumbers(False)
    End Sub
    Private Sub NumB_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles NumB.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            SFind = InputBox(LMessage(130), STitle, SFind)
            If Val(SFind) <> 0 Then
                ' The search number goes into the query as the numeric result of Val, not as the
                ' raw text.
                Read_To_DataSet("Select [UUID] From [ACC_D] Where [NumB] = " & Val(SFind), "ACC_D", DS)
                If DS.Tables("ACC_D").Rows.Count > 0 Then
                    ' Check_For_Edit runs for the record still on screen before UUID is replaced,
                    ' because it reads the current NumRec, date and name fields.
                    Call Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 0, True, NameD.Text, True)
                    UUID = DS.Tables("ACC_D").Rows(0).Item("UUID").ToString
                    Id_Number.SelectedIndex = Id_Number.FindString(UUID)
                    Call ShowPosition()
                    DS.Clear()
                    NewEdit = New_Edit(10)
                    Call Fill_Card(True)
                Else
                    DS.Clear()
                End If
            End If
        End If
    End Sub
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the overlay value to the cell it was opened over, then moves on.
                ' CCell gives the next column to visit, or -1 at the end of the row; in that case
                ' the cursor moves to the next row's first column, and an empty column 6 there is
                ' copied from the row above.
                Call PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor and clears bDoNotEdit without calling PSetCellValue, so
                ' the typed value is dropped.
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                ' Up and Down commit first and then pass the arrow key to the grid, so the edit
                ' ends and the cursor moves in one keystroke.
                Call PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                Call PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub
    Private Sub TDate_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TDate.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Call PSetCellValue(LastCol, LastRow) : DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub
#End Region

#Region "Grid Events"
    Private Sub DG_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DG.KeyDown
        On Error Resume Next
        ' Every key action here needs at least one row, since each reads or changes the current
        ' cell.
        If DG.RowCount <= 0 Then Exit Sub
        If e.KeyCode = Keys.F2 Then
            ' F2 opens the cell editor with Chr(0), so no typed character is passed in as it
            ' opens.
            Call pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            ' F3 copies the same column's value from the row above; the RowIndex > 0 test skips
            ' the first row.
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
            ' Column 6 is edited with a combo filled from the Note column of ACC_X before the
            ' overlay is shown, so the current cell text is applied after the list is loaded.
            Read_Text(ACombo1, "ACC_X", "Note") : Call Activation_Item(1)
            ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1) : Call Activation_Item(1)
            ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 And Users_Check(15) = True Then
            Call Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3) : Call Activation_Item(1)
            ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 And Users_Check(15) = True Then
            ' The form opened for column 10 depends on column 16 of the same row: 0 or 2 opens
            ' FrmSL1, 1 opens FrmQL5, and any other value opens nothing.
            Select Case Val(DG(16, DG.CurrentRow.Index).Value)
                Case 0, 2
                    Activation_FrmSL1(DG(10, DG.CurrentRow.Index).Value, 0)
                Case 1
                    Activation_FrmQL5(DG(10, DG.CurrentRow.Index).Value, 0)
            End Select
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 11 Then
            Read_Text(ACombo1, "ACC_E", "RMoney") : Call Activation_Item(1)
            ACombo1.Text = DG(11, DG.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 12 Then
            Call Activation_Item(3)
            ' An empty date cell starts the date editor at the document date in SDate.
            If DG(12, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG(12, DG.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F5 Then
            Call Cmd_Copy_Q1(DG, SDate)
        ElseIf e.KeyCode = Keys.F6 Then
            ' Cut and paste re-total and mark the record changed only when the helper reports
            ' success.
            If Cmd_Cut_Q1(DG, SDate) = True Then Call SumNumbers(False) : SomethingChanged()
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_Q1(DG, False) = True Then Call SumNumbers(False) : SomethingChanged()
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 deletes the current row outright, then totals are recomputed and the record is
            ' marked changed.
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            Call SumNumbers(False) : SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling, so only the column move
            ' below takes place.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG(6, DG.CurrentRow.Index).Value = "" Then DG(6, DG.CurrentRow.Index).Value = DG(6, DG.CurrentRow.Index - 1).Value
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub
    Private Sub DG_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        ' Double-clicking opens the same editors and lookups as F4 in the key handler, with the
        ' same column rules and the same Users_Check(15) condition.
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG(2, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG(3, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG(4, DG.CurrentRow.Index).Value, "", 0)
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG(5, DG.CurrentRow.Index).Value, 0)
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "ACC_X", "Note") : Call Activation_Item(1)
            ACombo1.Text = DG(6, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1) : Call Activation_Item(1)
            ACombo1.Text = DG(7, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 9 And Users_Check(15) = True Then
            Call Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3) : Call Activation_Item(1)
            ACombo1.Text = DG(9, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 10 And Users_Check(15) = True Then
            Select Case Val(DG(16, DG.CurrentRow.Index).Value)
                Case 0, 2
                    Activation_FrmSL1(DG(10, DG.CurrentRow.Index).Value, 0)
                Case 1
                    Activation_FrmQL5(DG(10, DG.CurrentRow.Index).Value, 0)
            End Select
        ElseIf DG.CurrentCell.ColumnIndex = 11 Then
            Read_Text(ACombo1, "ACC_E", "RMoney") : Call Activation_Item(1)
            ACombo1.Text = DG(11, DG.CurrentRow.Index).Value
        ElseIf DG.CurrentCell.ColumnIndex = 12 Then
            Call Activation_Item(3)
            If DG(12, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG(12, DG.CurrentRow.Index).Value
            End If
        End If
    End Sub
    Private Sub DG_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DG.CellClick
        ' Clicking elsewhere while an overlay editor is open commits its value to the cell it was
        ' opened over.
        If bDoNotEdit = True Then Call PSetCellValue(LastCol, LastRow)
    End Sub
    Private Sub DG_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DG.KeyPress
        ' Any character typed on the grid opens the editor for the current cell with that
        ' character.
        If DG.RowCount > 0 Then Call pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub
    Private Sub DG_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Both row colours are reassigned on every formatting event: rows are light green and
        ' alternate rows white.
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click outside any row falls back to the current row.
        If R < 0 Then R = DG.CurrentRow.Index
        ' Rows with an empty column 2 get no context menu.
        If DG(2, R).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The code from column 2 is quoted by doubling single quotes before it goes into the
            ' SQL text.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            ' With no matching account, T_UUID is left empty while tCode is still updated.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear() : tCode = DG(2, R).Value
        End If
    End Sub
#End Region

#Region "Pop Menu Events"
    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmEditAC As New FrmANA01()
        ' The edit flag, search text and save flag at index 0 are reset before the account form is
        ' created, so it opens in a fresh state.
        New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False
        ' With Users_Check(10) the form opens modeless and owned by this one; otherwise it opens
        ' modally and is disposed as soon as it closes.
        If Users_Check(10) = True Then
            FrmEditAC.Show(Me)
        Else
            FrmEditAC.ShowDialog(Me)
            FrmEditAC.Dispose()
        End If
    End Sub
    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveAC.Click
        Dim _Frm As New FrmAAA11
        If Users_Check(10) = True Then
            _Frm.Show(Me)
        Else
            _Frm.ShowDialog(Me)
            _Frm.Dispose()
        End If
    End Sub
#End Region

#Region "Controls Bar Events"
    Private Sub Label5_Click(ByVal sender As System.Object, e As System.EventArgs) Handles Label5.Click
        ' The money form opens only for a record that has a number and only outside history mode.
        If NumRec <> 0 And OpenHistory = False Then
            Dim FrmMoney As New FrmMoneyA()
            ' Data reaches FrmMoneyA through shared variables and the form's Tag, which must all
            ' be set before ShowDialog.
            F_Date = SDate.Value : tNoInv = OperationType1(0) : T_UUID = UUID : tTPay = SNumRec.Text : FrmMoney.Tag = "ACC_D"
            FrmMoney.ShowDialog(Me)
            FrmMoney.Dispose()
        End If
    End Sub
#End Region

#End Region

#Region "Navigate Rec"
    ''' <summary>
    ''' One handler serves all four navigation buttons and tells them apart by the sender's Name,
    ''' resolved at run time.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            ' Ok ends up true only when the selection moved; First on an empty list and Previous
            ' or Next at either end leave the record as it is.
            If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex -= 1 : Ok = True
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex += 1 : Ok = True
        ElseIf sender.Name = "MoveLast" Then
            ' Last sets Ok without a check, so on an empty list the index becomes -1 and the
            ' reload still runs.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs before UUID changes, so it acts on the record being left; the
            ' new UUID is read from the list's selected text afterwards.
            Call Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 0, True, NameD.Text, True)
            Call ShowPosition() : NewEdit = New_Edit(10)
            UUID = Id_Number.Text : Me.Fill_Card(True)
        End If
    End Sub
#End Region

End Class
