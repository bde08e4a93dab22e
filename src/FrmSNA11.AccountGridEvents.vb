' Handles keyboard, mouse and click events for the DG2 grid and several labels on this form. Grid
' handlers choose an action by column, such as opening a lookup form, filling ACombo2 or TDate2
' for in-place editing, copying or deleting rows and moving the cursor. Right-click handlers set
' MenuType, T_UUID and tCode and show PopMnu, and EditAC_Click and MoveAC_Click later read
' MenuType to decide which form to open. Other handlers reprice DG1 rows, back-compute a discount
' from a target net, step through the record UUIDs loaded into Id_Number, and rename label
' captions in two tables.
Imports System.Data.SqlClient
Imports System.Runtime.Remoting
Imports System.Web
Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F2 starts editing, F3 copies from the row above, F4 opens a picker for columns 2–7 and 9, F8
    ''' deletes the row, and Enter moves the cursor.
    ''' </summary>
    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        ' With On Error Resume Next, a statement that fails, for example because an index is out
        ' of range, is skipped and the handler carries on.
        On Error Resume Next
        If DG2.RowCount <= 0 Then Exit Sub

        If e.KeyCode = Keys.F2 Then
            ' Passes Chr(0) where DG2_KeyPress passes the typed character, so pEditGrid gets the
            ' same grid and cell but no key.
            pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
            ' Only from the second row on: the cell takes the value of the same column one row up,
            ' e.g. row 3 column 6 gets row 2 column 6.
            DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value : SomethingChanged()
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
            ' Columns 2 and 3 call the same form, passing the cell value as the first argument for
            ' column 2 and as the second for column 3. Columns 4 and 5 follow the same pattern
            ' with Activation_FrmAL04.
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
            ' ACombo2 is filled before Activation_Item(2, 1), and its text is set last, so the
            ' editor opens showing the cell's current value.
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
        ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
            ' Column 9 uses the date editor, and an empty cell starts from the value of SDate.
            Activation_Item(2, 3)
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
            End If
        ElseIf e.KeyCode = Keys.F8 Then
            ' Totals for grid 2 are recomputed after the removal so they leave out the deleted
            ' row.
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2, False)
            SomethingChanged()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Suppressing the key stops the grid's own Enter handling, so the next cell comes from
            ' CCell alone.
            e.SuppressKeyPress = True
            i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
            ' A result of -1 moves to the next row, at the column that CCell returns for -1. Any
            ' other result stays on the row and moves to column i.
            If i = -1 Then
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
            Else
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
            End If
            ' Processes pending messages so the change of current cell is handled before the
            ' handler returns.
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Repeats the F4 branches of DG2_KeyDown for the same columns, but has no copy, delete or move
    ''' actions.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Exits on a header double-click (RowIndex -1) or when there is no current cell. The
        ' branches then read the current cell rather than e.ColumnIndex.
        If e.RowIndex < 0 Or DG2.CurrentCell Is Nothing Then Exit Sub

        If DG2.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 5 Then
            Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
        ElseIf DG2.CurrentCell.ColumnIndex = 6 Then
            Read_Text(ACombo2, "ACC_X", "Note")
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 7 Then
            Read_SMoney(ACombo2)
            Activation_Item(2, 1)
            ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
        ElseIf DG2.CurrentCell.ColumnIndex = 9 Then
            Activation_Item(2, 3)
            If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                TDate2.Value = SDate.Value
            Else
                TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
            End If

        End If
    End Sub

    Private Sub DG2_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellClick
        ' While bDoNotEdit is set, any click passes the stored LastCol/LastRow position to
        ' PSetCellValue.
        If bDoNotEdit Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        ' Every typed character goes to pEditGrid with grid number 2 and the current cell's
        ' position.
        If DG2.RowCount > 0 Then pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
    End Sub

    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' Sets grid-wide styles on each formatting event, so rows alternate between yellow and
        ' white.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        ' HitTest returns -1 when the pointer is not over a row, and the current row is used in
        ' that case.
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        ' Rows with an empty column 2 get no menu.
        If DG2.Item(2, R).Value = "" Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' MenuType 0 makes EditAC and MoveAC act on this account. Captions come from
            ' TInvoices01 entries 46 and 47, and the items are enabled by permissions 2 and 153.
            EditAC.Text = TInvoices01(46) : MoveAC.Text = TInvoices01(47)
            EditAC.Enabled = Users_CheckL(2) : MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Single quotes in the code are doubled for the SQL literal, and the trailing & ""
            ' turns a Nothing cell value into an empty string.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            ' When no account matches, T_UUID is cleared so no earlier account id is used.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows().Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            DS.Clear()

            ' tCode is kept with T_UUID for the menu item handlers.
            tCode = DG2.Item(2, R).Value

        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' TableType 0, 1 or 2 picks MenuType, captions and permission together. Any other
            ' value leaves the previous MenuType and captions unchanged.
            If Inv_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Text = TInvoices01(46)
                MoveAC.Text = TInvoices01(47)
                EditAC.Enabled = Users_CheckL(2)
            ElseIf Inv_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Text = TInvoices01(50)
                MoveAC.Text = TInvoices01(51)
                EditAC.Enabled = Users_EmpChk(52)
            ElseIf Inv_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Text = TInvoices01(52)
                MoveAC.Text = TInvoices01(53)
                EditAC.Enabled = Users_EmpChk(62)
            End If
            ' MoveAC depends on permission 153 whatever the table type.
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_UUID and tCode are set here for the menu item handlers, whatever type was chosen.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        ' Needs a customer (NCustomer) to be set, and the menu uses MenuType 3 with CCode as the
        ' code.
        If NCustomer = "" Or OpenHistory Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices01(54)
            MoveAC.Text = TInvoices01(55)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next

        ' Each MenuType resets its own slots before opening its form: type 0 uses New_Edit(0),
        ' GSearch(0) and Is_Save(0); type 1 uses 4, 1 and 4; type 2 uses 5, 2 and 5; type 3 uses
        ' 1, 3 and 1; type 4 uses 3, 4 and 3. Users_Check(10) chooses a modeless Show over a modal
        ' ShowDialog.
        If MenuType = 0 Then
            Dim TFrmA As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = "" : Is_Save(0) = False
            If Users_Check(10) Then
                TFrmA.Show(Me)
            Else
                TFrmA.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim TFrmB As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = "" : Is_Save(4) = False
            If Users_Check(10) Then
                TFrmB.Show(Me)
            Else
                TFrmB.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim TFrmC As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = "" : Is_Save(5) = False
            If Users_Check(10) Then
                TFrmC.Show(Me)
            Else
                TFrmC.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim TFrmD As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = "" : Is_Save(1) = False
            If Users_Check(10) Then
                TFrmD.Show(Me)
            Else
                TFrmD.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim TFrmE As New FrmBNA1
            Is_Save(3) = False
            GSearch(4) = "" : New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then
                TFrmE.Show(Me)
            Else
                TFrmE.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Types 0 to 2 share FrmAAA11, type 3 opens FrmAAA12, and type 4 opens FrmBAA44 after
        ' copying CCode and SCode into tColor and tGroup.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim TFrmF As New FrmAAA11
            If Users_Check(10) Then
                TFrmF.Show(Me)
            Else
                TFrmF.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim TFrmG As New FrmAAA12
            If Users_Check(10) Then
                TFrmG.Show(Me)
            Else
                TFrmG.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim TFrmL As New FrmBAA44
            tColor = CCode.Text : tGroup = SCode.Text
            If Users_Check(10) Then
                TFrmL.Show(Me)
            Else
                TFrmL.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        ' Prints the record held in UUID with a second argument of 0.
        Print_Invoice_Payment(UUID, 0)
    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        On Error Resume Next
        If OpenHistory Then Exit Sub

        Dim TFrmH As New FrmSLA00
        TFrmH.Tag = Inv_Rec.Shortcut1
        ' On OK, UUID is switched for a moment to the chosen row's column 0 so that Ref(1) uses
        ' it, then restored from T_UUID. This overwrites any T_UUID set by the menu handlers.
        If TFrmH.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            T_UUID = UUID
            UUID = TFrmH.DG.Item(0, TFrmH.DG.CurrentRow.Index).Value
            Ref(1)
            UUID = T_UUID
            ' Every DG1 row is recomputed before both totals are summed, so the totals reflect the
            ' values brought in by Ref(1).
            For R As Integer = 0 To DG1.RowCount() - 1
                Collect_Numbers(DG1, Audit.Checked, 0, R, Not (TSaleE2.Checked), Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)

            ' GeneralConnection(DataName, False) is called only when the picker's LastDataBase
            ' text is not empty.
            If TFrmH.LastDataBase.Text <> "" Then
                GeneralConnection(DataName, False)
            End If
        End If
        ' A form shown with ShowDialog is not disposed on close, so it is released here.
        TFrmH.Dispose()
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next
        ' After a Yes answer, each DG1 row with a non-empty column 2 gets a new price in column 11
        ' from Get_UPrice and is recalculated. Both totals are summed after the loop.
        If MsgBox(LMessage(223), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                Cursor = Cursors.WaitCursor
                For R As Integer = 0 To .RowCount() - 1
                    If .Item(2, R).Value <> "" Then
                        .Item(11, R).Value = Get_UPrice(.Item(2, R).Value, SCode.Text, .Item(9, R).Value, TSale.Text, CDbl(SolM.Text), SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, Audit.Checked, 0, R, Not (TSaleE2.Checked), Inv_Rec.Check(30), 1) : Application.DoEvents()
                    End If
                Next
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
                Cursor = Cursors.Default
            End With
        End If
    End Sub

    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Needs a saved record (NumRec not 0). The date, Inv_Rec.Shortcut1, UUID and LNumInv are
        ' passed to FrmMoneyA through shared variables.
        If NumRec = 0 Or OpenHistory Then Exit Sub

        Dim TFrmI As New FrmMoneyA
        F_Date = SDate.Value : tNoInv = Inv_Rec.Shortcut1
        T_UUID = UUID : tTPay = LNumInv
        TFrmI.Tag = "Stock_F"
        TFrmI.ShowDialog(Me)
        TFrmI.Dispose()
    End Sub

    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        ' Runs only when SolH is editable and SolNet is non-zero, which keeps the division in TG2
        ' away from zero.
        If SolH.ReadOnly = False And Val(SolNet.Text) <> 0 Then
            ' The discount fields are cleared before the prompt. If the prompt is cancelled or
            ' returns 0, they are put back.
            Dim OldDiscount As String = Discount.Text, OldSolH As String = SolH.Text, OldSolOther As String = SolOther.Text
            Discount.Text = 0 : SolH.Text = 0 : SolOther.Text = 0

            ' Val turns a cancelled prompt (empty text) into 0, which restores the saved values.
            Dim SolNets As Double = Val(InputBox(LMessage(204), STitle, SolNet.Text))

            If SolNets = 0 Then Discount.Text = OldDiscount : SolH.Text = OldSolH : SolOther.Text = OldSolOther : Exit Sub

            ' TG2 is VAT as a percentage of the net. With SolNet 115, MVAT 15 and a target of 100:
            ' TG2 ≈ 13.043, TG3 = 15 × 0.13043 ≈ 1.957, SolH = 115 − 100 − 1.957 ≈ 13.043.
            Dim TG2 As Double = Val(MVAT.Text) * 100 / Val(SolNet.Text)
            Dim TG3 As Double = (Val(SolNet.Text) - SolNets) * (TG2 / 100)
            SolH.Text = Val(SolNet.Text) - SolNets - TG3
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' With a record and a stored query in GSearch(5), every returned UUID is appended to
        ' Id_Number. Otherwise the navigation panel is hidden and TSaleE2 and TSaleE1 move 300
        ' pixels to the right.
        If UUID <> "" And GSearch(5) <> "" Then
            ' Unsorted, so the list positions follow the query order that navigation steps
            ' through.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(5), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(
                      Function(row)
                          Return row.Field(Of String)("UUID")
                      End Function).ToArray)
            ' FindString matches by prefix and gives -1 when nothing matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300 : TSaleE1.Left += 300
        End If
    End Sub

    Private Sub ShowPosition()
        ' Shows a 1-based position, e.g. index 4 of 10 items gives "5  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveNext.Click, MovePrevious.Click, MoveLast.Click
        ' Ok is set only when a selection is made. First and Previous/Next check their bounds,
        ' while Last sets Count − 1 unconditionally.
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True
        ElseIf sender.Name = "MovePrevious" Then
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

        If Ok Then
            ' Check_For_Edit runs while UUID still holds the record being left. UUID then takes
            ' the newly selected item and the card is refilled.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 5, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(9) : UUID = Id_Number.Text : Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label17.MouseDown, Label4.MouseDown, Label18.MouseDown, Label2.MouseDown, Label19.MouseDown, Label7.MouseDown, Label20.MouseDown, Label12.MouseDown, Label21.MouseDown, Label10.MouseDown, Label24.MouseDown, Label15.MouseDown
        ' The label's Tag becomes T_NumRec, the TInvoices01 index that EditLabel_Click renames.
        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        ' A blank answer, including a cancelled prompt, changes nothing.
        Dim tName As String = TInvoices01(T_NumRec)

        tName = InputBox(LMessage(36), STitle, tName)
        If tName.Trim <> "" Then
            ' The List update matches rows by the old caption, so it must run before
            ' TInvoices01(T_NumRec) is overwritten. C_Labels then runs with the new text.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & Replace(tName.Trim, "'", "''") & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(tName.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(tName.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(tName.Trim, "'", "''") & "'", " Where [Table_Number] = 6 And [Field_Caption1] = '" & Replace(TInvoices01(T_NumRec), "'", "''") & "'")
            TInvoices01(T_NumRec) = tName.Trim
            C_Labels()
        End If
    End Sub

End Class
