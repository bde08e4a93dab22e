' Handles the item grid and record navigation on the form. Double-clicking a grid cell dispatches
' on its column: most columns fill ACombo1 with a list and show it preset to the cell's value,
' while others open a dialog or an input box. A right-click on a row with a code looks up that
' code in StockAB and records the row's code and group in shared fields, which the context-menu
' handlers then open their forms with. The navigation buttons move through the UUID list that
' FillDataSetAndView loads into Id_Number, and every real move reloads the card for the newly
' selected UUID.
Partial Public Class FrmVELLANO40
    Inherits System.Windows.Forms.Form

    ' ////////////////////////////////////////////////////////////////////////////////////////////

    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        ' In each combo branch the list is filled before ACombo1.Text is assigned, so the cell's
        ' current value can match one of the loaded entries.
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Activation_FrmBL1(DG1(2, DG1.CurrentRow.Index).Value, "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then
            Activation_FrmBL1("", DG1(3, DG1.CurrentRow.Index).Value, DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Activation_FrmBL1("", "", DG1(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1)
            ACombo1.Text = DG1(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then
            ' Input is cut to its first 30 characters. An empty reply, which is also what Cancel
            ' gives, leaves the cell unchanged.
            Dim NewValue As String = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1(7, DG1.CurrentRow.Index).Value), 1, 30)
            If NewValue <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = NewValue
                ' After the edit, the current cell moves to whatever column index CCell returns
                ' for column 7.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1(9, DG1.CurrentRow.Index).Value
        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then
            Dim oPrice As New FrmPriceE
            ' These shared fields are set before ShowDialog, so they hold this row's code, type,
            ' rate and money while the dialog is open.
            gStr = DG1(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = ""
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If oPrice.ShowDialog(Me) = DialogResult.OK Then
                ' Val keeps only the leading number of the CutS result. For example, "12.5 x"
                ' gives 12.5, and text with no leading digits gives 0. Totals are recomputed only
                ' after an OK.
                DG1(10, DG1.CurrentRow.Index).Value = Val(CutS(oPrice.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            oPrice.Dispose()
        ElseIf DG1.CurrentCell.ColumnIndex = 13 Then
            Read_ProductStatus(ACombo1, False)
            Activation_Item(1)
            ACombo1.Text = DG1(13, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 14 And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1)
            ACombo1.Text = DG1(14, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 15 And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1)
            ACombo1.Text = DG1(15, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 16 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1(16, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' When bDoNotEdit is set, any click writes back to the position kept in LastCol and
        ' LastRow, not to the clicked cell.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' With no rows there is no current cell, so the guard prevents reading ColumnIndex from
        ' Nothing.
        If DG1.RowCount > 0 Then
            pEditGrid(e.KeyChar(), DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        End If
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) _
      Handles DG1.CellFormatting
        ' Each colour string is read at fixed offsets 0, 5 and 10, three characters each. For
        ' example, "012, 034, 056" yields 12, 34 and 56. This runs on every formatted cell and
        ' restyles the whole grid each time.
        DG1.DefaultCellStyle.BackColor =
      System.Drawing.Color.FromArgb(Transfer_Rec.Color1.Substring(0, 3), Transfer_Rec.Color1.Substring(5, 3), Transfer_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor =
      System.Drawing.Color.FromArgb(Transfer_Rec.Color2.Substring(0, 3), Transfer_Rec.Color2.Substring(5, 3), Transfer_Rec.Color2.Substring(10, 3))
    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        ' Any runtime error here skips to the next statement instead of aborting, so a failed
        ' lookup still lets the menu appear.
        On Error Resume Next
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
            ' Moving the current cell to the clicked position makes the checks and values below
            ' refer to the right-clicked row rather than the previously selected one.
            If Hit.RowIndex >= 0 And Hit.ColumnIndex >= 0 Then DG1.CurrentCell = DG1(Hit.ColumnIndex, Hit.RowIndex)
        End If
        ' Rows with an empty code get no menu and no lookup.
        If DG1(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' T_UUID is set only when the item exists in StockAB; otherwise it is left empty.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DG1(2, DG1.CurrentRow.Index).Value & "", "'", "''") & "'", "StockAB", DS)
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then
                T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            End If
            DS.Clear()
            ' tCode and tGroup are assigned while the menu is open, before any menu item's Click
            ' handler can run.
            tCode = DG1(2, DG1.CurrentRow.Index).Value
            tGroup = DG1(1, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim Form_New As New FrmBNE1
        ' These shared flags are reset before FrmBNE1 is created and shown.
        Is_Save(3) = False
        GSearch(1) = ""
        New_Edit(3) = Users_CheckL(12)
        ' Users_Check(10) chooses a modeless window; otherwise the form blocks until closed.
        If Users_Check(10) Then
            Form_New.Show(Me)
        Else
            Form_New.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim Form_New As New FrmBAE44
        ' tGroup, set on right-click, is cleared again here before FrmBAE44 opens.
        tColor = ""
        tGroup = ""
        If Users_Check(10) Then
            Form_New.Show(Me)
        Else
            Form_New.ShowDialog(Me)
        End If
    End Sub
    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        On Error Resume Next
        ' Repricing needs a numeric SolM, so a non-numeric value only moves focus there.
        If Not IsNumeric(SolM.Text) Then
            SolM.Focus()
            Exit Sub
        End If
        If MsgBox(LMessage(223), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                Cursor = Cursors.WaitCursor
                For RowIndex As Integer = 0 To .RowCount - 1
                    ' Only rows with a code are repriced. Each gets a unit price from its code,
                    ' its column 9 type and the header's sale type, SolM and SMoney, and then its
                    ' own numbers are recomputed.
                    If .Item(2, RowIndex).Value <> "" Then
                        .Item(10, RowIndex).Value = Get_UPrice(.Item(2, RowIndex).Value, "", .Item(9, RowIndex).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, False, 0, RowIndex, False, False, 4)
                        ' DoEvents lets the form repaint between rows during a long loop.
                        System.Windows.Forms.Application.DoEvents()
                    End If
                Next RowIndex
            End With
            ' Header totals are summed once, after every row has been updated.
            SumNumbers()
            SomethingChanged()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        On Error Resume Next
        ' Linking works only when CodeInv is 22 and no order number is set yet. The search accepts
        ' only a CodeInv 21 record with an empty NumOrder that belongs to the same customer.
        If CodeInv = 22 And NumOrder.Text = "" Then
            SFind = InputBox(LMessage(164), STitle, NumOrder.Text)
            If SFind <> "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [CodeInv] = 21 And [NumOrder] = '' And [Customer] = '" & Replace(Customer.Text, "'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' UUID is swapped to the found record just long enough for Ref() and
                    ' SumNumbers to run against it, then restored from T_UUID, so the form keeps
                    ' its own record identity.
                    T_UUID = UUID
                    NumOrder.Text = SFind
                    UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    Trf_UUID = UUID
                    Ref()
                    SumNumbers()  ' إعادة حساب مجاميع العملة
                    UUID = T_UUID
                    ' Stock and Customer take their values from Transfer_Rec only after Ref() has
                    ' run.
                    Stock.Text = Transfer_Rec.TStock ' events triggers
                    Customer.Text = Transfer_Rec.FStock
                    SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
                    SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
                    SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
                    LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
                    TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
                    SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
                    Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
                Else
                    MsgBox(LMessage(238), vbExclamation + vbOKOnly, STitle)
                End If
                ' The cleared table leaves nothing behind for the next Read_To_DataSet call.
                DS.Clear()
            End If
        End If
    End Sub
    '-----------------------------------------------------------------------------------
    Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' The payment dialog opens only for a saved record (NumRec not 0) and not while
        ' OpenHistory is set. The shared fields are filled first so they describe this invoice.
        If NumRec <> 0 And Not OpenHistory Then
            Dim oMoneyE As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Transfer_Rec.Shortcut2
            T_UUID = UUID
            tTPay = LNumInv
            oMoneyE.Tag = "Stock_F"
            oMoneyE.ShowDialog(Me)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Both a current UUID and a stored query in GSearch(17) are needed; without either, the
        ' navigation panel is hidden.
        If UUID <> "" And GSearch(17) <> "" Then
            ' Sorting is turned off so item positions follow the query's row order.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(17), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and returns -1 when nothing matches, which leaves no
            ' item selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, index 2 of 10 items shows "3  Of  10". With no selection it shows "0  Of
        ' 10".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & CStr(Id_Number.Items.Count)
    End Sub
    ' ----------------------------------------------------------
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        ' Ok stays False when Previous or Next is already at an end, so no reload happens. First
        ' reloads when the list has entries, and Last always reloads.
        Ok = False
        ' One handler serves all four buttons and tells them apart by the sender's control name.
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Not Id_Number.SelectedIndex <= 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            ' For example, with 5 items at index 4, MoveNext sees 4 >= 4 and does nothing.
            If Not Id_Number.SelectedIndex >= Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs while UUID, NumRec and NewEdit still describe the record being
            ' left. UUID takes the newly selected item only afterwards.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 8, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(16)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown, Label9.MouseDown, Label17.MouseDown, Label19.MouseDown, Label2.MouseDown
        ' Right-clicking one of these labels needs Users_CheckL(0). The label's Tag is stored in
        ' T_NumRec so the menu's rename item knows which caption to change.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditLabel.Click
        Dim Str As String = TInvoices06(T_NumRec)
        Str = InputBox(LMessage(36), STitle, Str)
        ' A blank reply, or Cancel, changes nothing.
        If Str.Trim <> "" Then
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & Replace(Str.Trim, "'", "''") & "'", " Where [Number] = 6 And [NumP] = " & T_NumRec)
            ' The List rows are matched by the old caption, so this update must run before
            ' TInvoices06 is overwritten on the next line.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(Str.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(Str.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(Str.Trim, "'", "''") & "'", " Where ([Table_Number] = 124 Or [Table_Number] = 126 Or [Table_Number] = 127) And [Field_Caption1] = '" & Replace(TInvoices06(T_NumRec), "'", "''") & "'")
            TInvoices06(T_NumRec) = Str.Trim
            ' C_Labels runs after the array holds the new caption, so the labels are refreshed
            ' with it.
            C_Labels()
        End If
    End Sub

End Class
