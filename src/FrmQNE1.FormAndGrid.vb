' Runs a voucher form whose header fields sit above an editable grid, DG, and which can step
' through a list of record identifiers held in Id_Number. On load it fills lookups, loads the card
' for UUID, builds the navigation list, and then attaches change and key handlers to the input
' controls. Moving to another record, jumping by number with F4 on NumB, and closing the form all
' call Check_For_Edit on the record being left before UUID changes. Grid cells are edited through
' floating editors (Text1, ACombo1, TDate) that write back with PSetCellValue. SExit, IsChanged,
' Ok and the shared i, UUID and T_UUID fields carry state between these handlers.
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    Private Sub Sub_Exit()
        '********************** 
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            ' The style flags add up to 2 + 32 + 1 = 35, which MsgBox shows as a Yes/No/Cancel
            ' question; the answer is 6 for Yes, 7 for No and 2 for Cancel.
            Dim Ri As Integer = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, STitle)
            ' Cancel leaves the form open and leaves SExit unchanged.
            If Ri = 2 Then Exit Sub
            ' Ok is set to True first, so a No answer closes without saving, and after a Yes the
            ' value S_Save leaves in Ok decides whether the form closes.
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Ri = 6 Then S_Save(False)
            Me.Cursor = Cursors.Default
            ' SExit records that the exit was approved, so FormClosing does not ask again when
            ' Me.Close raises it.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            ' With nothing to save, or without permission 3, the form closes without asking.
            SExit = True
            Me.Close()
        End If
        '********************** 
    End Sub

    Private Sub CmdExit_Click(sender As System.Object, e As System.EventArgs) Handles CmdExit.Click
        '********************************* 
        SExit = False
        Sub_Exit()
        '********************************* 
    End Sub

    Private Sub Me_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        '************************************ 
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
            '**************************** 
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
            '**************************** 
        ElseIf e.KeyCode = Keys.F11 And SFind <> "" AndAlso DG.CurrentCell IsNot Nothing Then
            ' The search starts one column past the current cell in the current row, and S is
            ' reset to 0 for every later row. For example, from column 3 of row 5 it checks
            ' columns 4 onward in row 5 and then column 0 onward in row 6; it does not wrap back
            ' to the first row.
            Dim S As Integer = DG.CurrentCell.ColumnIndex + 1
            For CRow As Integer = DG.CurrentRow.Index To DG.RowCount - 1
                For i As Integer = S To DG.ColumnCount - 1
                    If DG.Columns(i).Visible = False Then Continue For
                    ' A match is any non-zero InStr position in the cell's displayed text, and
                    ' hidden columns are skipped.
                    Ok = InStr(DG.Rows(CRow).Cells(i).FormattedValue, SFind) <> 0
                    If Ok = True Then
                        DG.CurrentCell = DG.Rows(CRow).Cells(i)
                        DG.Rows(CRow).Cells(i).Selected = True
                        DG.Focus()
                        Exit Sub
                    End If
                Next
                S = 0
            Next
            '********************** 
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
            '*************************** 
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) = True Then
            If Not Label2.Font.Underline Then Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            If Not Label24.Font.Underline Then Label24.Font = New Font(Label24.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        '********************************* 
        Read_Money(SMoney, LSolM)
        ' T_UUID is the shared value the caller sets to choose which record opens first.
        UUID = T_UUID
        Read_PartName(NameD, "ACC_D", "NameD")
        '***************************
        Auto_Size()
        ' The card is filled before the change handlers below are attached, so the first fill does
        ' not mark the form as changed.
        Fill_Card(True)
        '-----------------------------
        SFind = ""
        ' The navigation list is built after UUID is set, because FillDataSetAndView selects that
        ' UUID in Id_Number.
        FillDataSetAndView()
        ShowPosition()
        '********************************* 
        For Each CT As Control In GetAllControls(Me.Controls)
            If TypeOf CT Is TextBox Then
                ' SomethingChanged takes no parameters and is attached through Visual Basic's
                ' relaxed delegate conversion.
                AddHandler CType(CT, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(CT, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf CT Is ComboBox Then
                AddHandler CType(CT, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(CT, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(CT, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf CT Is CheckBox Then
                AddHandler CType(CT, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf CT Is DateTimePicker Then
                AddHandler CType(CT, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            ' Controls whose AccessibleName is "K" also get Field_KeyDown, whatever their type.
            If CT.AccessibleName = "K" Then AddHandler CT.KeyDown, AddressOf Field_KeyDown
        Next
        '***********************************************
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '********************************* 
        If SExit = False Then Sub_Exit()
        '********************************* 
        e.Cancel = Not SExit
        ' On an approved close, Check_For_Edit is called for the current record with its number,
        ' date and name.
        If SExit = True Then Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 0, True, NameD.Text, True)
        '********************************* 
    End Sub

    Private Sub SomethingChanged()
        '********************************* 
        If IsChanged = False Then IsChanged = True : Majed()
        '********************************* 
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As System.EventArgs) Handles SDate.ValueChanged
        '********************************** 
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
        '*********************************** 
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        '***************************************
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        '*******************************
    End Sub

    Private Sub SolM_TextChanged(sender As System.Object, e As System.EventArgs) Handles SolM.TextChanged
        '********************************** 
        SumNumbers(False)
        '********************************** 
    End Sub

    Private Sub NumB_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles NumB.KeyDown
        '*************************
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            ' Enter moves to the next field as Tab would.
            SendKeys.Send("{TAB}")
            Exit Sub
        End If
        '*************************
        If e.KeyCode = Keys.F4 And OpenHistory = False Then
            ' F4 on NumB asks for a voucher number, but not while a history record is shown.
            SFind = InputBox(LMessage(130), STitle, SFind)
            ' Val turns the reply into a number, so text such as "12abc" becomes 12, and an empty
            ' or non-numeric reply gives 0 and stops here. Only that number is placed into the
            ' query.
            If Val(SFind) = 0 Then Exit Sub
            Read_To_DataSet("Select [UUID] From [ACC_D] Where [NumB] = " & Val(SFind), "ACC_D", DS)
            If DS.Tables("ACC_D").Rows.Count > 0 Then
                ' Check_For_Edit runs for the record being left, while NumRec and UUID still refer
                ' to it.
                Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 0, True, NameD.Text, True)
                UUID = DS.Tables("ACC_D").Rows(0)("UUID").ToString
                ' FindString matches by prefix and returns -1 when nothing matches, and
                ' ShowPosition then shows "0  Of  n".
                Id_Number.SelectedIndex = Id_Number.FindString(UUID)
                ShowPosition()
                DS.Clear()
                ' NewEdit is set again from New_Edit(10) before the card is filled, so Save and
                ' edit rights follow the record just loaded.
                NewEdit = New_Edit(10)
                Fill_Card(True)
                '*************************
            Else
                DS.Clear()
            End If
            '*************************
        End If
    End Sub

    Private Sub Text1_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        '*********************************************
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter writes the editor's value to the cell it was opened on, at LastCol and
                ' LastRow, before the grid takes focus back.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' CCell returns the next column to stop at, or -1 when the row has none left.
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' At the end of a row, the cursor moves to the first stop column of the next
                    ' row, and an empty column 6 in that row is filled from the row above. When
                    ' there is no next row, On Error Resume Next lets the failed step be skipped.
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed value is
                ' dropped.
                bDoNotEdit = False : Text1.Visible = False : DG.Focus()
            Case Keys.Up
                ' Up and Down first write the value, then send the arrow key to the grid so the
                ' grid itself moves the cursor.
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Up}")
            Case Keys.Down
                PSetCellValue(LastCol, LastRow) : DG.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    Private Sub ACombo1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        '*********************************************
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' ACombo1 commits and moves on in the same way as Text1 but has no arrow-key
                ' handling, because the combo box uses the arrows for its own list.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : ACombo1.Visible = False : DG.Focus()
        End Select
    End Sub

    Private Sub TDate_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles TDate.KeyDown
        '*********************************************
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' TDate follows the same rule as the other floating editors: Enter commits and
                ' moves on, Escape drops the value.
                PSetCellValue(LastCol, LastRow)
                DG.Focus()
                i = CCell(DG, DG.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                    If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
                Else
                    DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                bDoNotEdit = False : TDate.Visible = False : DG.Focus()
        End Select
    End Sub

    Private Sub DG_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles DG.KeyDown
        '************************************
        On Error Resume Next
        ' An empty grid has no current cell, so none of the keys below apply.
        If DG.RowCount <= 0 Then Exit Sub
        ' Chr(0) opens the editor on the current cell without a typed character.
        If e.KeyCode = Keys.F2 Then pEditGrid(Chr(0), DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        ' F2 Edit
        '****************************************
        If e.KeyCode = Keys.F3 And DG.CurrentCell.RowIndex > 0 Then
            DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index).Value = DG.Item(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index - 1).Value
            SomethingChanged()
        End If
        ' F3 Copy
        '*******************************************************
        If e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2 and 3 both open FrmAL01, with the cell value passed as the first or the
            ' second argument depending on the column, and columns 4 and 5 do the same with
            ' FrmAL04.
            Activation_FrmAL01(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            Exit Sub
            '................................
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
            Exit Sub
            '................................
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 6 Then
            ' The combo box is filled before it is shown and only then given the cell's current
            ' value, so that the value can match an item in the list.
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 9 And Users_Check(15) = True Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 10 And Users_Check(15) = True Then
            ' Column 16 of the row chooses the list form: 0 or 2 opens FrmSL1, 1 opens FrmQL5, and
            ' any other value opens nothing.
            Select Case Val(DG.Item(16, DG.CurrentRow.Index).Value)
                Case 0, 2
                    Activation_FrmSL1(DG.Item(10, DG.CurrentRow.Index).Value, 0)
                Case 1
                    Activation_FrmQL5(DG.Item(10, DG.CurrentRow.Index).Value, 0)
            End Select
            Exit Sub
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 11 Then
            Read_Text(ACombo1, "ACC_E", "RMoney")
            Activation_Item(1)
            ACombo1.Text = DG.Item(11, DG.CurrentRow.Index).Value
            '................................... 
        ElseIf e.KeyCode = Keys.F4 And DG.CurrentCell.ColumnIndex = 12 Then
            ' Activation_Item(3) shows the date editor. An empty cell starts from the voucher
            ' date, and any other value is placed into TDate as it stands.
            Activation_Item(3)
            If DG.Item(12, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(12, DG.CurrentRow.Index).Value
            End If
            Exit Sub
        End If
        '*************************************************************
        If e.KeyCode = Keys.F5 Then Cmd_Copy_Q1(DG, SDate)
        '...................................
        If e.KeyCode = Keys.F6 Then
            ' Cut and paste total the grid again and mark the form as changed only when the helper
            ' returns True.
            If Cmd_Cut_Q1(DG, SDate) = True Then SumNumbers(False) : SomethingChanged()
            '...................................
        ElseIf e.KeyCode = Keys.F7 Then
            If Cmd_Past_Q1(DG, False) = True Then SumNumbers(False) : SomethingChanged()
            '...................................
        ElseIf e.KeyCode = Keys.F8 Then
            ' F8 removes the current row at once, with no prompt, then totals again and marks the
            ' change.
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers(False)
            SomethingChanged()
            Exit Sub
        End If
        '*********************************************
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops the grid's own Enter handling, which would move down a row,
            ' so the column order from CCell applies instead.
            e.SuppressKeyPress = True
            i = CCell(DG, DG.CurrentCell.ColumnIndex)
            If i = -1 Then
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(CCell(DG, -1))
                If DG.Item(6, DG.CurrentRow.Index).Value = "" Then DG.Item(6, DG.CurrentRow.Index).Value = DG.Item(6, DG.CurrentRow.Index - 1).Value
            Else
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index).Cells(i)
            End If
            ' DoEvents lets the grid handle the cell change before the handler returns.
            Application.DoEvents()
        End If
    End Sub

    Private Sub DG_CellDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellDoubleClick
        '***************************************************************
        If DG.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG.Item(2, DG.CurrentRow.Index).Value, "", 0)
            Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG.Item(3, DG.CurrentRow.Index).Value, 0)
            Exit Sub
            '......................................
        ElseIf DG.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG.Item(4, DG.CurrentRow.Index).Value, "", 0)
            Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG.Item(5, DG.CurrentRow.Index).Value, 0)
            Exit Sub
            '......................................
        ElseIf DG.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo1, "ACC_X", "Note")
            Activation_Item(1)
            ACombo1.Text = DG.Item(6, DG.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG.Item(7, DG.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 9 And Users_Check(15) = True Then
            Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
            Activation_Item(1)
            ACombo1.Text = DG.Item(9, DG.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 10 And Users_Check(15) = True Then
            ' As with F4, column 16 decides between FrmSL1 and FrmQL5 for column 10.
            Select Case Val(DG.Item(16, DG.CurrentRow.Index).Value)
                Case 0, 2
                    Activation_FrmSL1(DG.Item(10, DG.CurrentRow.Index).Value, 0)
                Case 1
                    Activation_FrmQL5(DG.Item(10, DG.CurrentRow.Index).Value, 0)
            End Select
            Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 11 Then
            Read_Text(ACombo1, "ACC_E", "RMoney")
            Activation_Item(1)
            ACombo1.Text = DG.Item(11, DG.CurrentRow.Index).Value
            Exit Sub
        ElseIf DG.CurrentCell.ColumnIndex = 12 Then
            Activation_Item(3)
            If DG.Item(12, DG.CurrentRow.Index).Value = "" Then
                TDate.Value = SDate.Value
            Else
                TDate.Value = DG.Item(12, DG.CurrentRow.Index).Value
            End If
        End If
    End Sub

    Private Sub DG_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG.CellClick
        '************************************ 
        If bDoNotEdit = True Then PSetCellValue(LastCol, LastRow)
        '************************************ 
    End Sub

    Private Sub DG_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress
        '************************************ 
        If DG.RowCount <= 0 Then Exit Sub
        ' Each character typed on the grid opens the matching editor through pEditGrid, which
        ' receives the character.
        pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
        '************************************
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        '*********************************** 
        DG.DefaultCellStyle.BackColor = Color.LightGreen
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.White
        '*********************************** 
    End Sub

    Private Sub DG_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown
        '****************************************
        On Error Resume Next
        ' Nothing happens on an empty grid or while a history record is shown.
        If DG.RowCount = 0 Or OpenHistory = True Then Exit Sub
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' HitTest returns -1 for a point outside the rows, and then the current row is used.
        If R < 0 Then R = DG.CurrentRow.Index
        ' Only rows that have a code in column 2 offer the menu.
        If DG.Item(2, R).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The code from column 2 goes into the query with each single quote doubled, and the
            ' account found supplies its UUID.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            ' T_UUID is cleared first, so it is empty when no account matches. T_UUID and tCode
            ' are left in shared fields for the popup menu's commands.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            End If
            DS.Clear()
            tCode = DG.Item(2, R).Value
        End If
        '****************************************
    End Sub

    Private Sub EditAC_Click(sender As Object, e As System.EventArgs) Handles EditAC.Click
        '*********************************************** 
        On Error Resume Next
        Dim FAAE01 As New FrmANE01
        ' The shared slot 0 values are set before the form is created and shown.
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False
        ' With permission 10 the form opens without blocking. Otherwise it opens as a dialog, and
        ' Dispose is part of the Else branch only, so it runs after the dialog closes.
        If Users_Check(10) = True Then FAAE01.Show(Me) Else FAAE01.ShowDialog(Me) : FAAE01.Dispose()
        '*********************************************** 
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As System.EventArgs) Handles MoveAC.Click
        '*********************************************** 
        Dim FAAE11 As New FrmAAE11
        If Users_Check(10) = True Then FAAE11.Show(Me) Else FAAE11.ShowDialog(Me) : FAAE11.Dispose()
    End Sub

    Private Sub Label5_Click(sender As Object, e As System.EventArgs) Handles Label5.Click
        '****************** 
        If NumRec = 0 Or OpenHistory = True Then Exit Sub
        Dim GFF As New FrmMoneyE()
        ' The date, operation type, UUID and SNumRec text reach FrmMoneyE through shared fields,
        ' and the form's Tag names the table.
        F_Date = SDate.Value
        tNoInv = OperationType2(0)
        T_UUID = UUID
        tTPay = SNumRec.Text
        GFF.Tag = "ACC_D"
        GFF.ShowDialog(Me)
        GFF.Dispose()
        '****************************************************
    End Sub

    Private Sub FillDataSetAndView()
        '********************************** 
        On Error Resume Next
        ' GSearch(8) holds the query text that returns the UUID of each record in the browse list,
        ' and it is used only when a record is being opened.
        If UUID <> "" And GSearch(8) <> "" Then
            ' Sorting is turned off so the list keeps the query's order, and First, Previous, Next
            ' and Last step through the records in that order.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(8), "ACC_D", DS)
            ' Only the UUID column is read, with Field(Of String), into the list that
            ' MoveFirst_Click moves through.
            Id_Number.Items.AddRange(DS.Tables("ACC_D").AsEnumerable().Select(Of String)(Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            ' With no list to browse, the navigation bar is hidden and the grid moves up and grows
            ' into the freed space.
            FlowLayoutPanel1.Visible = False
            DG.Top = 93
            DG.Height += 23
        End If
        '********************************** 
    End Sub

    Private Sub ShowPosition()
        '************************************ 
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
        '************************************ 
    End Sub

    ''' <summary>
    ''' All four navigation buttons share this handler, which tells them apart by the sender's Name.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As System.EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        '************************************ 
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True
        Else
            If sender.Name = "MovePrevious" Then
                If Id_Number.SelectedIndex > 0 Then
                    Id_Number.SelectedIndex -= 1 : Ok = True
                End If
            ElseIf sender.Name = "MoveNext" Then
                If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                    Id_Number.SelectedIndex += 1 : Ok = True
                End If
            ElseIf sender.Name = "MoveLast" Then
                Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True
            End If
        End If
        '******************************************** 
        If Ok = True Then
            ' Check_For_Edit runs for the record being left: the index has already moved, but
            ' NumRec and UUID still belong to the record shown.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 0, True, NameD.Text, True)
            '*********************************
            ShowPosition()
            NewEdit = New_Edit(10)
            ' The new UUID is read from the item just selected before Fill_Card loads that record.
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

End Class
