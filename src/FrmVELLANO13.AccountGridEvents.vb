' Routes user input on the DG2 grid and on several labels of the form to cell edits, lookup
' windows, record navigation and context menus. The right-click handlers and the popup menu items
' share state. A handler sets MenuType, the captions and enabled state of EditAC and MoveAC,
' T_UUID and tCode. EditAC_Click and MoveAC_Click then read MenuType to choose which form to open.
' Record navigation works over the Id_Number list that FillDataSetAndView fills. Each move checks
' the record being left through Check_For_Edit before Fill_Card loads the new one.
Imports System.ComponentModel

Partial Public Class FrmVELLANO13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F2 sends Chr(0) to pEditGrid, the same routine KeyPress feeds with typed characters. F4 on
    ''' columns 2 to 9 repeats the double-click actions. F8 deletes the row, and Enter moves to the
    ''' next cell chosen by CCell.
    ''' </summary>
    Private Sub DG2_KeyDown(sender As Object, e As KeyEventArgs) Handles DG2.KeyDown
        ' With On Error Resume Next, a statement that throws is skipped and the next one runs. For
        ' example, Enter on the last row fails to index the next row, so the current cell stays
        ' where it was.
        On Error Resume Next
        If DG2.RowCount > 0 Then
            If e.KeyCode = Keys.F2 Then
                pEditGrid(2, Chr(0), DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
            ElseIf e.KeyCode = Keys.F3 And DG2.CurrentCell.RowIndex > 0 Then
                ' F3 copies the value of the same column from the row above. For example, row 4,
                ' column 6 receives row 3, column 6. The RowIndex > 0 test keeps row 0 out, since
                ' it has no row above.
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index).Value =
                DG2.Item(DG2.CurrentCell.ColumnIndex, DG2.CurrentRow.Index - 1).Value
                SomethingChanged()
            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 2 Then
                ' Columns 2 and 3 both open FrmAL01, and columns 4 and 5 both open FrmAL04. The
                ' left column's value goes in the first argument and the right column's value goes
                ' in the second, with the other argument empty.
                Activation_FrmAL01(DG2.Item(2, DG2.CurrentRow.Index).Value, "", 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 3 Then
                Activation_FrmAL01("", DG2.Item(3, DG2.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 4 Then
                Activation_FrmAL04(DG2.Item(4, DG2.CurrentRow.Index).Value, "", 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 5 Then
                Activation_FrmAL04("", DG2.Item(5, DG2.CurrentRow.Index).Value, 0)

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 6 Then
                ' ACombo2's item list is loaded before Activation_Item and before the cell value
                ' goes into its Text. The cell's value is therefore set against the freshly loaded
                ' list.
                Read_Text(ACombo2, "ACC_X", "Note")
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(6, DG2.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 7 Then
                Read_SMoney(ACombo2)
                Activation_Item(2, 1)
                ACombo2.Text = DG2.Item(7, DG2.CurrentRow.Index).Value

            ElseIf e.KeyCode = Keys.F4 And DG2.CurrentCell.ColumnIndex = 9 Then
                Activation_Item(2, 3)
                ' An empty date cell starts the picker at the document date in SDate. Otherwise
                ' the picker takes the cell's own value.
                If DG2.Item(9, DG2.CurrentRow.Index).Value = "" Then
                    TDate2.Value = SDate.Value
                Else
                    TDate2.Value = DG2.Item(9, DG2.CurrentRow.Index).Value
                End If

            ElseIf e.KeyCode = Keys.F8 Then
                ' After the row is removed, SumNumbers(2, False) recomputes the totals for grid 2,
                ' so the deleted row no longer counts.
                DG2.Rows().RemoveAt(DG2.CurrentRow.Index)
                SumNumbers(2, False)
                SomethingChanged()

            ElseIf e.KeyCode = Keys.Enter Then
                ' SuppressKeyPress stops the grid's own move down and keeps KeyPress from firing.
                ' Because of this, pEditGrid never receives the Enter character.
                e.SuppressKeyPress = True
                ' i is not declared in this method. CCell returns the next column to visit, or -1
                ' when the row has no further one. In that case the cursor wraps to the next row
                ' at the column CCell gives for -1.
                i = CCell(DG2, DG2.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(CCell(DG2, -1))
                Else
                    DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index).Cells(i)
                End If
                Application.DoEvents()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Header rows (RowIndex -1) are ignored. The branches use CurrentCell rather than
    ''' e.ColumnIndex, so they act on the cell the click has made current.
    ''' </summary>
    Private Sub DG2_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG2.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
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
        ' While bDoNotEdit is set, a click hands the last recorded column and row (LastCol,
        ' LastRow) of grid 2 to PSetCellValue.
        If bDoNotEdit Then
            PSetCellValue(2, LastCol, LastRow)
        End If
    End Sub
    Private Sub DG2_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG2.KeyPress
        If DG2.RowCount > 0 Then
            ' Every typed character, with the current column and row, goes to pEditGrid with grid
            ' number 2.
            pEditGrid(2, e.KeyChar, DG2.CurrentCell.ColumnIndex, DG2.CurrentCell.RowIndex)
        End If
    End Sub
    Private Sub DG2_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG2.CellFormatting
        ' These styles are reset on each formatting event. Rows alternate yellow and white.
        DG2.DefaultCellStyle.BackColor = Color.Yellow
        DG2.AlternatingRowsDefaultCellStyle.BackColor = Color.White
    End Sub
    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        If DG2.RowCount = 0 Or OpenHistory Then
            Return
        End If
        ' HitTest returns -1 when the pointer is below the last row or on a header. The current
        ' row is used instead in that case.
        Dim R As Integer = DG2.HitTest(e.X, e.Y).RowIndex
        If R < 0 Then R = DG2.CurrentRow.Index
        ' A row with no account code in column 2 gives no menu.
        If DG2.Item(2, R).Value = "" Then
            Return
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices03(46)
            MoveAC.Text = TInvoices03(47)
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 0 makes EditAC open FrmANE01 and makes MoveAC open FrmAAE11.
            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' PopMnu.Show returns at once, so this lookup and the tCode assignment finish before a
            ' menu item can be picked. If no account matches, T_UUID is left
            ' empty.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, R).Value & "", "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            End If
            ' The shared DS is emptied so the next Read_To_DataSet starts clean.
            DS.Clear()
            tCode = DG2.Item(2, R).Value
        End If
    End Sub
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' The menu needs a loaded record (NumCode) and is blocked while OpenHistory is set.
        If NumCode = "" Or OpenHistory Then
            Return
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Inv_Rec.TableType selects MenuType 0, 1 or 2, each with its own captions and edit
            ' permission. Any other value leaves MenuType and the captions as the last handler set
            ' them.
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
            ' These values are assigned after PopMnu.Show has returned, yet before any item can be
            ' clicked.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then
            Return
        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices03(54)
            MoveAC.Text = TInvoices03(55)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 3 makes EditAC open FrmANE04 and MoveAC open FrmAAE12, for the customer
            ' held in NCustomer and CCode.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub
    ''' <summary>
    ''' Each MenuType uses its own slots in New_Edit, GSearch and Is_Save, and the indices differ
    ''' per array. For example, MenuType 1 uses New_Edit(4), GSearch(1) and Is_Save(4).
    ''' Users_Check(10) decides whether the form opens modeless or modal.
    ''' </summary>
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim FormX As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim FormX As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim FormX As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FormX As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FormX As New FrmBNE1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' MenuTypes 0, 1 and 2 share FrmAAE11.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim FormX As New FrmAAE11
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FormX As New FrmAAE12
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FormX As New FrmBAE44
            ' For MenuType 4, CCode and SCode are copied into tColor and tGroup before FrmBAE44 is
            ' created and shown.
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) = True Then
                FormX.Show(Me)
            Else
                FormX.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        ' Prints the current record, identified by UUID, with mode 0.
        Print_Invoice_Payment(UUID, 0)
    End Sub
    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click
        On Error Resume Next
        If OpenHistory Then
            Return
        End If
        ' The picker gets Inv_Rec.Shortcut2 in its Tag.
        Dim FormX = New FrmSLE00
        FormX.Tag = Inv_Rec.Shortcut2
        If FormX.ShowDialog(Me) = DialogResult.OK Then
            ' UUID is swapped for the picked row's first column only while Ref(1) runs, then
            ' restored. T_UUID serves as the holding slot, so it overwrites whatever a context
            ' menu left there. Each DG1 row is then recomputed, followed by both totals.
            T_UUID = UUID
            UUID = FormX.DG(0, FormX.DG.CurrentRow.Index).Value
            Ref(1)
            UUID = T_UUID
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            ' A non-empty LastDataBase on the picker leads to reconnecting to DataName.
            If FormX.LastDataBase.Text <> "" Then
                GeneralConnection(DataName, False)
            End If
        End If
    End Sub
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next
        ' After a Yes answer, each DG1 row with a code in column 2 gets a new price in column 11
        ' from Get_UPrice, and then that row is recomputed. Rows with an empty code are left
        ' untouched.
        If MsgBox(LMessage(223), vbQuestion + vbYesNo, STitle) = vbYes Then
            Dim DG As DataGridView = DG1
            Cursor = Cursors.WaitCursor
            For i As Integer = 0 To DG.RowCount - 1
                If DG.Item(2, i).Value <> "" Then
                    DG.Item(11, i).Value =
                        Get_UPrice(DG.Item(2, i).Value, SCode.Text, DG.Item(9, i).Value, TSale.Text, SolM.Text, SMoney.Text, True,
                                   UUID)
                    Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                    ' DoEvents keeps the form painting during long runs.
                    Application.DoEvents()
                End If
            Next
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
            Cursor = Cursors.Default
            DG = Nothing
        End If
    End Sub
    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Runs only for a saved record (NumRec not 0) outside history. The shared values are set
        ' before the modal FrmMoneyE opens with Tag "Stock_F".
        If NumRec <> 0 And Not OpenHistory Then
            Dim FormX As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Inv_Rec.Shortcut2
            T_UUID = UUID
            tTPay = LNumInv
            FormX.Tag = "Stock_F"
            FormX.ShowDialog(Me)
        End If
    End Sub
    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        Dim SKest As Double
        Dim V As Double
        Dim D1 As Double

        If SolH.ReadOnly = False Then
            ' A zero net is excluded, which also keeps the division in V from dividing by zero.
            If Val(SolNet.Text) <> 0 Then
                ' The three adjustment boxes are cleared before the prompt. Cancelling or entering
                ' 0 puts them back and returns.
                Dim OldDiscount As String = Discount.Text
                Dim OldSolH As String = SolH.Text
                Dim OldSolOther As String = SolOther.Text
                Discount.Text = 0
                SolH.Text = 0
                SolOther.Text = 0
                ' Val turns Cancel (an empty string) or non-numeric text into 0, so both take the
                ' restore path.
                SKest = Val(InputBox(LMessage(204), STitle, SolNet.Text))
                If SKest = 0 Then
                    Discount.Text = OldDiscount
                    SolH.Text = OldSolH
                    SolOther.Text = OldSolOther
                    Return
                End If
                ' V is the VAT as a percentage of the net, and D1 is that share of the reduction.
                ' For example, a net of 1000 with MVAT 150 gives V = 15. Entering 800 gives D1 =
                ' 200 * 0.15 = 30, so SolH = 1000 - 800 - 30 = 170.
                V = (Val(MVAT.Text) * 100) / Val(SolNet.Text)
                D1 = ((Val(SolNet.Text)) - SKest) * (V / 100)
                SolH.Text = Val(SolNet.Text) - SKest - D1
            End If
        End If
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The query in GSearch(7) fills Id_Number with the UUIDs it returns. Sorted is turned off
        ' so the query's order is kept.
        If UUID <> "" And GSearch(7) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(7), "Stock_F", DS)
            Id_Number.Items.AddRange(
                (From row In DS.Tables("Stock_F")
                 Select row.Field(Of String)("UUID")).ToArray())
            ' FindString does a prefix match and yields -1 when no entry matches, which leaves
            ' nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            ' Without a current UUID and a search, the navigation panel is hidden and the two
            ' checkboxes shift 300 pixels right.
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300
            TSaleE1.Left += 300
        End If
    End Sub
    Private Sub ShowPosition()
        ' SelectedIndex 2 of 10 items shows "3  Of  10". With no selection, -1 shows as 0.
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count()
    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        ' One handler serves all four buttons, told apart by control name. Previous and Next do
        ' nothing at either end of the list, while First (when the list has entries) and Last
        ' always reload.
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count() - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count() - 1
            Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs while UUID still names the record being left. UUID and NewEdit
            ' are updated only after that, and Fill_Card then loads the selected entry.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 6, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(7)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label4.MouseDown, Label2.MouseDown, Label7.MouseDown, Label12.MouseDown, Label10.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label24.MouseDown, Label15.MouseDown
        ' Right-click with Users_CheckL(0) stores the label's Tag in T_NumRec. EditLabel_Click
        ' later uses it as the index into TInvoices03.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim tEmlNote As String = TInvoices03(T_NumRec)
        ' The prompt is prefilled with the current caption. A blank or cancelled entry changes
        ' nothing.
        tEmlNote = InputBox(LMessage(36), STitle, tEmlNote)
        If tEmlNote.Trim <> "" Then
            Dim tSafeNote As String = tEmlNote.Trim.Replace("'", "''")
            ' Single quotes are doubled before the text goes into the SQL. The Note column is
            ' picked by the xLang suffix, for rows with Number 3 and NumP equal to the label
            ' index.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & tSafeNote & "'",
                            " Where [Number] = 3 And [NumP] = " & T_NumRec)
            ' The List rows are matched by the old caption, so this must run before TInvoices03
            ' takes the new text on the next line. C_Labels then redraws the labels.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & tSafeNote &
                            "', [Field_Caption2] = '" & tSafeNote &
                            "', [Def_Field_Caption2] = '" & tSafeNote &
                            "'", " Where [Table_Number] = 110 And [Field_Caption1] = '" &
                            Replace(TInvoices03(T_NumRec) & "", "'", "''") & "'")
            TInvoices03(T_NumRec) = tEmlNote.Trim
            C_Labels()
        End If
    End Sub
End Class
