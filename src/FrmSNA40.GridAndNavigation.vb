' Handles the grid's cell editing and the record navigation bar of the invoice form.
' Double-clicking a DG1 cell picks an editor by column: most columns fill ACombo1 and call
' Activation_Item(1), and others open a price dialog, an input box or FrmBL1. A right-click stores
' the row's StockAB UUID, code and group in shared fields, which the EditAC and MoveAC menu
' handlers then read. FillDataSetAndView loads record UUIDs into Id_Number, and the Move buttons
' step through them, calling Check_For_Edit before Fill_Card reloads.
Imports System.Data.OleDb
Partial Public Class FrmSNA40
    Inherits System.Windows.Forms.Form

    Private Sub DG1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        ' Header double-clicks (RowIndex -1) and a grid with no current cell are ignored.
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        ' Only the column index picks the branch. Columns 0 and 16 both offer the stock list, and
        ' columns 5, 6, 14 and 15 need Users_Check(35).
        If DG1.CurrentCell.ColumnIndex = 0 Then
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(0, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 1 Then       'Group
            Read_SGroup(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then       'Code
            Activation_FrmBL1(DG1.Item(2, DG1.CurrentRow.Index).Value, "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 3 Then 'Name
            Activation_FrmBL1("", DG1.Item(3, DG1.CurrentRow.Index).Value, DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then 'Customers
            Activation_FrmBL1("", "", DG1.Item(1, DG1.CurrentRow.Index).Value, 0, 0)
        ElseIf DG1.CurrentCell.ColumnIndex = 5 And Users_Check(35) Then       'Mensure
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(5, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 6 And Users_Check(35) Then       'الاون
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(6, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Users_Check(35) Then
            ' Column 7 splits on permission 35: with it, a combo of serials for the row's code;
            ' without it, the free-text box in the next branch.
            Read_Special(ACombo1, DG1.Item(2, DG1.CurrentRow.Index).Value, "Serial")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(7, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 7 And Users_Check(11) And Not Users_Check(35) Then       'رقم التسلسل
            Dim YY = " "
            ' Mid keeps the first 30 characters. A cancelled or empty entry returns "", so the
            ' cell keeps its old value and cannot be cleared here.
            YY = Mid(InputBox(DG1.Columns(7).HeaderText, STitle, DG1.Item(7, DG1.CurrentRow.Index).Value), 1, 30)
            If YY <> "" Then
                DG1(7, DG1.CurrentRow.Index).Value = YY
                ' Moves the current cell to the column that CCell returns for column 7.
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
            End If
        ElseIf DG1.CurrentCell.ColumnIndex = 9 Then       'الفئة
            Read_Type(ACombo1, DG1(2, DG1.CurrentRow.Index).Value)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(9, DG1.CurrentRow.Index).Value
        ElseIf DG1(2, DG1.CurrentRow.Index).Value <> "" And DG1.CurrentCell.ColumnIndex = 10 Then 'UPrice
            Dim FrmP As New FrmPriceA
            ' FrmPriceA takes its inputs from shared fields, so these must be set before
            ' ShowDialog: code, column 9 value, SolM and SMoney.
            gStr = DG1(2, DG1.CurrentRow.Index).Value
            gStr1 = DG1(9, DG1.CurrentRow.Index).Value
            tCode = ""
            tSolM = Val(SolM.Text)
            tMoney = SMoney.Text
            If FrmP.ShowDialog(Me) = DialogResult.OK Then
                ' Val yields 0 for non-numeric text returned by CutS. The row is then recalculated
                ' and the form flagged as changed.
                DG1(10, DG1.CurrentRow.Index).Value = Val(CutS(FrmP.List1.Text))
                Sum_Qty(DG1.CurrentCell.ColumnIndex, DG1.CurrentRow.Index)
                SomethingChanged()
            End If
            ' The dialog is disposed whether or not it was confirmed.
            FrmP.Dispose()
        ElseIf DG1.CurrentCell.ColumnIndex = 13 Then
            Read_ProductStatus(ACombo1, False)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(13, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 14 And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date1")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(14, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 15 And Users_Check(35) Then
            Read_Special(ACombo1, DG1(2, DG1.CurrentRow.Index).Value, "Date2")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(15, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 16 Then       'مستودع
            Read_Stock(ACombo1)
            Activation_Item(1)
            ACombo1.Text = DG1.Item(16, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is set, any click first applies PSetCellValue to the last tracked cell
        ' position.
        If bDoNotEdit Then PSetCellValue(LastCol, LastRow)
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' Typed characters go to pEditGrid with the current cell's position. An empty grid is
        ' skipped.
        If DG1.RowCount > 0 Then pEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        Dim GClr As Color
        ' Colours are parsed by fixed offsets, with three-digit parts at 0, 5 and 10. For example
        ' "255, 128, 000" gives R 255, G 128, B 0. This runs on every formatting event.
        GClr = Color.FromArgb(Transfer_Rec.Color1.Substring(0, 3), Transfer_Rec.Color1.Substring(5, 3), Transfer_Rec.Color1.Substring(10, 3))
        DG1.DefaultCellStyle.BackColor = GClr
        GClr = Color.FromArgb(Transfer_Rec.Color2.Substring(0, 3), Transfer_Rec.Color2.Substring(5, 3), Transfer_Rec.Color2.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = GClr
    End Sub

    Private Sub DG1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DG1.MouseDown
        ' Any error resumes at the next statement instead of raising.
        On Error Resume Next
        If DG1.RowCount = 0 Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim Hit As System.Windows.Forms.DataGridView.HitTestInfo = DG1.HitTest(e.X, e.Y)
            ' A right-click first moves the current cell to the clicked cell, so the reads below
            ' use that row. Clicks outside cells leave it unchanged.
            If Hit.RowIndex >= 0 And Hit.ColumnIndex >= 0 Then DG1.CurrentCell = DG1(Hit.ColumnIndex, Hit.RowIndex)
        End If
        ' Rows without a code get no menu. Left clicks reach here but do nothing more.
        If DG1.Item(2, DG1.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(12)
            MoveAC.Enabled = Users_CheckL(161)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled so they stay literal inside the SQL string.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" &
                            Replace(DG1.Item(2, DG1.CurrentRow.Index).Value & "", "'", "''") & "'",
                            "StockAB", DS)
            ' When no StockAB row matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("StockAB").Rows.Count > 0 Then
                T_UUID = DS.Tables("StockAB").Rows(0).Item("UUID").ToString
            End If
            ' Clears every table's rows in the shared DS, so the next Read_To_DataSet starts
            ' empty.
            DS.Clear()
            ' These shared values are left for the forms opened from PopMnu.
            tCode = DG1.Item(2, DG1.CurrentRow.Index).Value
            tGroup = DG1.Item(1, DG1.CurrentRow.Index).Value
        End If
    End Sub

    Private Sub EditAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmB As New FrmBNA1
        ' Resets the shared slot 3 of Is_Save, GSearch and New_Edit before FrmBNA1 opens.
        ' Users_Check(10) chooses a modeless or modal window.
        Is_Save(3) = False
        GSearch(4) = ""
        New_Edit(3) = Users_CheckL(12)
        If Users_Check(10) Then
            FrmB.Show(Me)
        Else
            FrmB.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        Dim FrmA As New FrmBAA44
        ' tGroup set at right-click is cleared here, so only tCode still carries the row to
        ' FrmBAA44.
        tColor = ""
        tGroup = ""
        If Users_Check(10) Then
            FrmA.Show(Me)
        Else
            FrmA.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.Click
        On Error Resume Next
        ' A non-numeric SolM would make CDbl below fail, so focus moves there and nothing is
        ' repriced.
        If Not IsNumeric(SolM.Text) Then
            SolM.Focus()
            Exit Sub
        End If
        If MsgBox(LMessage(223), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            With DG1
                Me.Cursor = Cursors.WaitCursor
                For v As Integer = 0 To .RowCount - 1
                    If .Item(2, v).Value <> "" Then
                        ' Each coded row gets a new unit price from its code, column 9, TSale,
                        ' SolM, SMoney and the record UUID. Collect_Numbers recalculates that row,
                        ' and DoEvents keeps the window responsive during long loops.
                        .Item(10, v).Value = Get_UPrice(.Item(2, v).Value, "", .Item(9, v).Value, TSale.Text, CDbl(SolM.Text), SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, False, 0, v, False, False, 4)
                        Application.DoEvents()
                    End If
                Next
                ' Totals are summed once after all rows are repriced.
                SumNumbers()
                SomethingChanged()
                Me.Cursor = Cursors.Default
            End With
        End If
    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click
        On Error Resume Next
        ' Only for CodeInv 22 with no order number yet. It looks up a CodeInv 21 record with the
        ' entered number, the same customer and no order number of its own.
        If CodeInv = 22 And NumOrder.Text = "" Then
            SFind = InputBox(LMessage(164), STitle, NumOrder.Text)
            If SFind <> "" Then
                Read_To_DataSet("Select * From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [CodeInv] = 21 And [NumOrder] = '' And [Customer] = '" & Replace(Customer.Text, "'", "''") & "'", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    ' UUID is swapped to the found record so that Ref and SumNumbers load its
                    ' lines. It is then restored from T_UUID so the form keeps its own identity,
                    ' while Trf_UUID keeps the source.
                    T_UUID = UUID
                    NumOrder.Text = SFind
                    UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    Trf_UUID = UUID
                    Ref()
                    SumNumbers()
                    UUID = T_UUID
                    ' Stock and customer come from Transfer_Rec, and the remaining header fields
                    ' from the found row.
                    Stock.Text = Transfer_Rec.TStock
                    Customer.Text = Transfer_Rec.FStock
                    SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
                    SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
                    SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
                    LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
                    TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
                    SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
                    Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
                Else
                    MsgBox(LMessage(238), MsgBoxStyle.Exclamation, STitle)
                End If
                ' Runs whether or not a match was found.
                DS.Clear()
            End If
        End If
    End Sub

    Private Sub Label40_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' Only a saved record (NumRec not 0) outside history view can open payments. Date,
        ' shortcut, UUID and LNumInv are passed through shared fields, and Tag names the table.
        If NumRec <> 0 And Not OpenHistory Then
            Dim FrmM As New FrmMoneyA
            F_Date = SDate.Value
            tNoInv = Transfer_Rec.Shortcut1
            T_UUID = UUID
            tTPay = LNumInv
            FrmM.Tag = "Stock_F"
            FrmM.ShowDialog(Me)
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Needs both a current UUID and a stored query in GSearch(17); otherwise the navigation
        ' panel is hidden. Sorted is off so the query's order is kept.
        If UUID <> "" And GSearch(17) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(17), "Stock_F", DS)
            Id_Number.Items.AddRange((From row As DataRow In DS.Tables("Stock_F") Select row.Field(Of String)("UUID")).ToArray)
            ' FindString returns -1 when the UUID is absent, which leaves nothing selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, index 2 of 10 items shows "3  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        Ok = False
        ' The button is told apart by its Name. MovePrevious stops at index 0 and MoveNext at the
        ' last item, setting Ok only when a step happens.
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' The record being left goes through Check_For_Edit before UUID changes to the newly
            ' selected item and Fill_Card reloads the form.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 8, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(16)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseDown, Label9.MouseDown, Label17.MouseDown, Label19.MouseDown, Label2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' With permission 0, a right-click stores the label's numeric Tag for EditLabel_Click.
            ' A non-numeric Tag would make CInt fail.
            T_NumRec = CInt(sender.Tag)
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditLabel.Click
        ' Starts from the current caption, and a blank or cancelled entry changes nothing.
        Dim YY = TInvoices06(T_NumRec)
        YY = InputBox(LMessage(36), STitle, YY)
        If YY.Trim <> "" Then
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & Replace(YY.Trim, "'", "''") & "'", " Where [Number] = 6 And [NumP] = " & T_NumRec)
            ' The List update matches on the old caption, so it must run before TInvoices06 is
            ' overwritten. It renames the caption in tables 24, 26 and 27.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(YY.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(YY.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(YY.Trim, "'", "''") & "'", " Where ([Table_Number] = 24 Or [Table_Number] = 26 Or [Table_Number] = 27) And [Field_Caption1] = '" & Replace(TInvoices06(T_NumRec), "'", "''") & "'")
            TInvoices06(T_NumRec) = YY.Trim
            ' Refreshes the labels after the new caption is stored.
            C_Labels()
        End If
    End Sub

End Class
