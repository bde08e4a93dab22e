' Handles user input on the account grid DG2 and on several labels, menus and navigation buttons
' of the form, passing work to shared helpers and other forms through form and module state. Keys
' and double-clicks in DG2 go by column to pEditGrid, to the FrmAL01 or FrmAL04 lookups, or to the
' shared ACombo2 and TDate2 editors. Right-clicks on DG2, Label11 and Label9 set MenuType, T_UUID
' and tCode before PopMnu opens, and EditAC_Click and MoveAC_Click later read MenuType to choose
' which form to open. Record navigation walks the Id_Number list that FillDataSetAndView fills
' from the query text in GSearch(5), calling Check_For_Edit before Fill_Card loads the new record.
Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    Private Sub DG2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DG2.KeyDown
        ' Because of On Error Resume Next, a statement that fails, such as one reading an absent
        ' current cell, is skipped and the handler carries on.
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                ' F2 sends Chr(0) to pEditGrid, where a typed key from DG2_KeyPress would send the
                ' real character, for grid 2 at the current cell.
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value from the same column of the row above, so it needs RowIndex
                ' > 0.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value = DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' F4 on columns 2 to 9 uses the same column-to-editor mapping as
                ' DG2_CellDoubleClick: in columns 2 and 3, and in 4 and 5, the cell value goes in
                ' as the first or the second argument.
                Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' Column 6 refills ACombo2 with the Note texts of ACC_X before Activation_Item
                ' shows it, and only then puts in the cell's current text.
                Read_Text(ACombo2, "ACC_X", "Note")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(2, 3)
                ' A blank date cell makes the picker start at the document date SDate instead.
                If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                    TDate2.Value = SDate.Value
                Else
                    TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
                End If
            ElseIf e.KeyCode = Keys.F8 Then
                ' F8 deletes the current row, and grid 2's totals are summed again at once so they
                ' match the remaining rows.
                DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
                SomethingChanged()
            ElseIf e.KeyCode = Keys.Enter Then
                e.SuppressKeyPress = True
                'Move To The Next Cell And Next Row When Enter Key Pressed
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                System.Windows.Forms.Application.DoEvents() 'To Prevent From System.Windows.Forms.Screen Movement
            End If
        End If
    End Sub

    Private Sub DG2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        ' Header clicks have RowIndex -1 and are ignored.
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

    Private Sub DG2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG2.CellClick
        ' When bDoNotEdit is set, a click passes the stored LastCol and LastRow of grid 2 to
        ' PSetCellValue.
        If bDoNotEdit Then PSetCellValue(2, LastCol, LastRow)
    End Sub

    Private Sub DG2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then
            ' Each typed character goes to pEditGrid with grid number 2 and the current cell
            ' position.
            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub DG2_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' The grid-wide styles are set again on every formatting event, which gives rows
        ' alternating between yellow and white.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub

    Private Sub DG2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        ' HitTest returns -1 for clicks outside any row, so the current row is used instead.
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        ' Rows with no code in column 2 get no menu.
        If DG2.Item(2, R).Value = "" Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices01(46)
            MoveAC.Text = TInvoices01(47)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The code is looked up in ACC_A with single quotes doubled, so a code such as O'B is
            ' matched literally.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Convert.ToString(DG2.Item(2, R).Value), "'", "''") & "'", "ACC_A", DS)
            ' If no account matches, T_UUID is cleared so no earlier account id is used.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then

                T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
            End If
            ' DS is cleared so the shared dataset starts empty for its next use.
            DS.Clear()
            ' tCode keeps the grid code for the form that the menu opens.
            tCode = DG2.Item(2, R).Value
        End If
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' TableType 0, 1 and 2 map to MenuType 0, 1 and 2, each with its own captions and edit
            ' permission. Other values leave MenuType and the captions from the last menu that was
            ' shown.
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
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The menu acts on the current document's account, so NumCode and SCode.Text are used
            ' here instead of a grid row.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then

            EditAC.Text = TInvoices01(54)
            MoveAC.Text = TInvoices01(55)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 3 marks the customer menu, which MoveAC_Click sends to FrmAAE12.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Each MenuType uses its own slots in the shared arrays: 0 uses New_Edit(0), GSearch(0)
        ' and Is_Save(0); 1 uses 4, 1 and 4; 2 uses 5, 2 and 5; 3 uses 1, 3 and 1; 4 uses 3, 4 and
        ' 3. The slots are set before the form is shown.
        If MenuType = 0 Then
            Dim T As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            ' Users_Check(10) chooses a modeless window owned by this form; otherwise the form
            ' opens as a modal dialog.
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim T As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim T As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim T As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim T As New FrmBNE1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        ' Menu types 0 to 2 share FrmAAE11.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim T As New FrmAAE11
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim T As New FrmAAE12
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim T As New FrmBAE44
            ' For type 4, CCode and SCode go through the shared tColor and tGroup before the form
            ' opens.
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) = True Then
                T.Show(Me)
            Else
                T.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub Label21_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label21.Click
        Print_Invoice_Payment(UUID, 0)
    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        On Error Resume Next
        If OpenHistory Then Exit Sub
        Dim T As New FrmSLE00
        ' The picker gets the invoice shortcut through its Tag.
        T.Tag = Inv_Rec.Shortcut2
        If T.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            T_UUID = UUID
            ' UUID is pointed at the chosen row's id only for the Ref(1) call and is then
            ' restored, so the open document keeps its own id.
            UUID = T.DG.Item(0, T.DG.CurrentRow.Index).Value
            Ref(1)
            UUID = T_UUID
            ' The rows loaded into DG1 are recalculated one by one, and then both grid totals are
            ' summed again.
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            ' A non-empty LastDataBase on the picker reconnects to DataName.
            If T.LastDataBase.Text <> "" Then GeneralConnection(DataName, False)
        End If
        ' The picker is disposed whether or not the user confirmed.
        T.Dispose()
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        On Error Resume Next
        If MsgBox(LMessage(223), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                Me.Cursor = Cursors.WaitCursor
                For i As Integer = 0 To .RowCount - 1
                    If .Item(2, i).Value <> "" Then
                        ' Only rows with a code in column 2 are repriced: column 11 gets
                        ' Get_UPrice for that code and the row's column 9 value, and
                        ' Collect_Numbers then recalculates the row.
                        .Item(11, i).Value = Get_UPrice(.Item(2, i).Value, SCode.Text, .Item(9, i).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                        ' DoEvents lets the form repaint while a long grid is repriced.
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
                Me.Cursor = Cursors.Default
            End With
        End If
    End Sub

    Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' The money form opens only for a saved record (NumRec not 0) outside history mode. Date,
        ' shortcut, document id and LNumInv reach it through shared variables set just before.
        If NumRec <> 0 And Not OpenHistory Then
            Dim T As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Inv_Rec.Shortcut2
            T_UUID = UUID
            tTPay = LNumInv
            T.Tag = "Stock_F"
            T.ShowDialog(Me)
            T.Dispose()
        End If
    End Sub

    Private Sub SolNet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolNet.Click
        ' Runs only when the tax field can be edited and there is a net total to work from.
        If SolH.ReadOnly = False And Val(SolNet.Text) <> 0 Then
            Dim TN As Double
            Dim TAX As Double
            Dim TV As Double
            ' These three fields are zeroed before the prompt, and put back if the user cancels
            ' or enters 0.
            Dim OldDiscount As String = Discount.Text, OldSolH As String = SolH.Text, OldSolOther As String = SolOther.Text
            Discount.Text = 0 : SolH.Text = 0 : SolOther.Text = 0
            TN = Val(InputBox(LMessage(204), STitle, SolNet.Text))
            If TN = 0 Then
                Discount.Text = OldDiscount : SolH.Text = OldSolH : SolOther.Text = OldSolOther
            Else
                ' TAX is the VAT share of the net in percent, and SolH gets the net minus the
                ' entered target minus the VAT on that difference. Example: SolNet 1150, MVAT 150,
                ' TN 1000 gives TAX ≈ 13.04, TV ≈ 19.57 and SolH ≈ 130.43.
                TAX = Val(MVAT.Text) * 100 / Val(SolNet.Text)
                TV = (Val(SolNet.Text) - TN) * (TAX / 100)
                SolH.Text = Val(SolNet.Text) - TN - TV
            End If
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' GSearch(5) holds the query text whose rows make up the navigation list. Without it, or
        ' without a current UUID, the navigation panel is hidden and the two TSaleE controls move
        ' 300 pixels right.
        If UUID <> "" And GSearch(5) <> "" Then
            ' Sorting is turned off so the list keeps the order the query returns.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(5), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable.[Select](Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString picks the first item that starts with UUID. If none does it returns -1,
            ' which leaves nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300 : TSaleE1.Left += 300
        End If
    End Sub

    Private Sub ShowPosition()
        ' Example: the third of ten items shows "3  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  " & "Of" & "  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then  ' Move To First record
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then  'Move To Previous record
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = (Id_Number.SelectedIndex - 1)
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then  'Move To Next record
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = (Id_Number.SelectedIndex + 1)
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then  'Move To Last record
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        ' First (when the list has entries) and Last always set Ok, even when already on that
        ' record. Previous and Next only set it when the index can move.
        If Ok = True Then
            ' Check_For_Edit runs while UUID still holds the record being left. Only after that
            ' are NewEdit reset from New_Edit(9) and UUID set to the newly selected id for
            ' Fill_Card.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 5, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(9)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseDown, Label2.MouseDown, Label1.MouseDown, Label17.MouseDown, Label7.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label12.MouseDown, Label10.MouseDown, Label15.MouseDown, Label24.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' Each label's Tag is its index into TInvoices01, which EditLabel_Click renames.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditLabel.Click
        Dim MyNoInv As String = TInvoices01(T_NumRec)
        MyNoInv = InputBox(LMessage(36), STitle, MyNoInv)
        ' An empty reply, including the empty string InputBox returns on Cancel, leaves the
        ' caption as it was.
        If MyNoInv.Trim() <> "" Then
            Dim SafeNoInv As String = Replace(MyNoInv.Trim, "'", "''")
            ' The new caption is stored in the language column Note plus xLang of the matching
            ' Invoices row, with single quotes doubled.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SafeNoInv & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            ' The List update finds rows by the old caption, so it must run before TInvoices01 is
            ' overwritten two lines below.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeNoInv & "', [Field_Caption2] = '" & SafeNoInv & "', [Def_Field_Caption2] = '" & SafeNoInv & "'", " Where [Table_Number] = 106 And [Field_Caption1] = '" & Replace(TInvoices01(T_NumRec), "'", "''") & "'")
            TInvoices01(T_NumRec) = MyNoInv.Trim
            ' C_Labels then shows the new caption on the form.
            C_Labels()
        End If
    End Sub
End Class
