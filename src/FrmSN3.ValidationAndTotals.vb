' Keeps three item grids (DG1, DG2, DG3) consistent with their totals and saves the card. All
' three grids share one column layout: column 2 must be non-empty for a row's price math to run,
' and columns 8, 10 and 11 are the ones copied as CardG_Qty, CardG_UPrice and CardG_Total. Cell
' edits go through Sum_Qty, which fills in the missing price or total and then calls SumNumbers to
' rebuild that grid's totals; S_Save recalculates all three grids before it saves. Row buttons
' insert blank rows, or copy or cut the current row into the shared CardG_ fields. Every routine
' runs under On Error Resume Next, so a failing statement is skipped and the following ones still
' run.
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saves the card. Ok, which Is_Older may set, decides whether the save goes ahead, and Send
    ''' decides whether the user is asked the question.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' Totals are rebuilt for all three grids first, so the text boxes hold current sums before
        ' SS_Save runs.
        Call SumNumbers(1) : Call SumNumbers(2) : Call SumNumbers(3)
        ' An empty card number skips the Is_Older check entirely.
        If Trim(NumInv.Text) = "" Then Ok = 1 Else Call Is_Older()
        If Ok = True Then
            If Users_Check(12) = False And Send = 0 And NoInv.Text <> "نموذج صنع" Then
                ' The style adds up to 1 + 2 + 32 = 35, which is YesNoCancel plus the question
                ' icon, so i comes back as 6 (Yes), 7 (No) or 2 (Cancel).
                i = MsgBox("هل تريد ترحيل البطاقة ؟", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question, STitle)
                ' Cancel (2) clears Ok and leaves before anything is saved; both statements sit
                ' under the single-line If.
                If i = 2 Then Ok = 0 : Exit Sub
                ' Yes sets Send to 1; No leaves it at 0, and the save still continues.
                If i = 6 Then Send = 1 Else Send = 0
            Else
                ' Without a prompt (Users_Check(12) true, Send already set, or NoInv showing that
                ' exact text), Send is forced to 1.
                Send = 1
            End If
            ' Ok is tested again because the Cancel path above may have cleared it.
            If Ok = True Then
                ' Majed runs after SS_Save so the button states reflect the post-save NumRec, and
                ' Is_Save(15) is set only once the save has gone through.
                Call SS_Save() : Call Majed() : Is_Save(15) = 1
                ' Focus always moves to NumInv; in a single-line If, all three Ref calls are
                ' conditional on IsRef.
                NumInv.Focus() : If IsRef = True Then Call Ref(1) : Call Ref(2) : Call Ref(3)
            End If
        Else : MsgBox("رقم البطاقة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
            ' Reads a new number into NumB from NoInv.Text, but copies it into NumInv only when
            ' Users_Check(4) allows it; the user must save again either way.
            Call Read_NumB_Stock_F(NoInv.Text, NumB) : If Users_Check(4) = True Then NumInv.Text = NumB
            NumInv.Focus() : Ok = False : Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Sets each toolbar control from a permission check, with the save button following
    ''' New_Edit(15).
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdSave.Enabled = New_Edit(15)
        Audit.Enabled = Users_CheckL(90)
        CmdNew.Enabled = Users_CheckL(83)
        CmdPrint.Enabled = Users_CheckL(85)
        SP.Visible = Users_CheckL(86)
        Edit_E.Enabled = Users_CheckL(12)
        Move_E.Enabled = Users_CheckL(161)
        If NumRec = 0 Then CmdPrint.Enabled = False
    End Sub

    ''' <summary>
    ''' Completes one row of grid Index (1 to 3). If the unit price (column 10) is non-zero, total =
    ''' qty × price; otherwise, if qty is non-zero, price = total ÷ qty. Example: qty 4 and price
    ''' 2.5 give a total of 10, while qty 4, price 0 and total 10 give a price of 2.5. Both results
    ''' are rounded to Users_Digits. When qty and price are both zero, nothing changes. Rows with an
    ''' empty column 2 are ignored and do not refresh the totals.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1 : If .Item(2, Row).Value <> "" Then
                    If Val(.Item(10, Row).Value) <> 0 Then
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    ElseIf Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    End If : Call SumNumbers(1)
                End If : End With
        ElseIf Index = 2 Then
            With DG2 : If .Item(2, Row).Value <> "" Then
                    If Val(.Item(10, Row).Value) <> 0 Then
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    ElseIf Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    End If : Call SumNumbers(2)
                End If : End With
        ElseIf Index = 3 Then
            With DG3 : If .Item(2, Row).Value <> "" Then
                    If Val(.Item(10, Row).Value) <> 0 Then
                        .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                    ElseIf Val(.Item(8, Row).Value) <> 0 Then
                        .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    End If : Call SumNumbers(3)
                End If : End With
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds one grid's totals: column 11 summed into TotalN and column 8 summed into SumNumN,
    ''' each rounded to Users_Digits at the end.
    ''' </summary>
    Private Sub SumNumbers(ByVal Index As Integer)
        On Error Resume Next
        Dim i As Integer, ss As Integer, vv As Integer
        ' dano acts as a re-entry guard. It is cleared while the text boxes are written and set
        ' back to 1 at the end, so a call that arrives while it is 0 returns without doing
        ' anything.
        If dano = False Then Exit Sub
        dano = 0
        If Index = 1 Then
            ' The totals start at 0, so an empty grid shows zero totals. The running sum is kept
            ' in the text box and read back with Val on each row.
            Total1.Text = 0 : SumNum1.Text = 0 : If DG1.RowCount > 0 Then
                For i = 0 To DG1.RowCount - 1
                    Total1.Text = Val(Total1.Text) + Val(DG1.Item(11, i).Value)
                    SumNum1.Text = Val(SumNum1.Text) + Val(DG1.Item(8, i).Value)
                Next : Total1.Text = Math.Round(Val(Total1.Text), Users_Digits) : SumNum1.Text = Math.Round(Val(SumNum1.Text), Users_Digits)
            End If
        ElseIf Index = 2 Then
            Total2.Text = 0 : SumNum2.Text = 0 : If DG2.RowCount > 0 Then
                For ss = 0 To DG2.RowCount - 1
                    Total2.Text = Val(Total2.Text) + Val(DG2.Item(11, ss).Value)
                    SumNum2.Text = Val(SumNum2.Text) + Val(DG2.Item(8, ss).Value)
                Next : Total2.Text = Math.Round(Val(Total2.Text), Users_Digits) : SumNum2.Text = Math.Round(Val(SumNum2.Text), Users_Digits)
            End If
        ElseIf Index = 3 Then
            Total3.Text = 0 : SumNum3.Text = 0 : If DG3.RowCount > 0 Then
                For vv = 0 To DG3.RowCount - 1
                    Total3.Text = Val(Total3.Text) + Val(DG3.Item(11, vv).Value)
                    SumNum3.Text = Val(SumNum3.Text) + Val(DG3.Item(8, vv).Value)
                Next : Total3.Text = Math.Round(Val(Total3.Text), Users_Digits) : SumNum3.Text = Math.Round(Val(SumNum3.Text), Users_Digits)
            End If
        End If : dano = 1
    End Sub

    ''' <summary>
    ''' On an empty grid, inserts row 0 and selects its first cell. Otherwise it inserts just below
    ''' the current row and keeps the same column; the current row does not shift, so its index + 1
    ''' is the new row.
    ''' </summary>
    Private Sub CmdInsert1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdInsert1.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then DG1.Rows.Insert(0) : DG1.CurrentCell = DG1.Rows(0).Cells(0) _
        Else DG1.Rows.Insert(DG1.CurrentRow.Index + 1) : DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Same insert logic as CmdInsert1_Click, applied to DG2.
    ''' </summary>
    Private Sub CmdInsert2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdInsert2.Click
        On Error Resume Next
        If DG2.RowCount = 0 Then DG2.Rows.Insert(0) : DG2.CurrentCell = DG2.Rows(0).Cells(0) _
        Else DG2.Rows.Insert(DG2.CurrentRow.Index + 1) : DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(DG2.CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Same insert logic as CmdInsert1_Click, applied to DG3.
    ''' </summary>
    Private Sub CmdInsert3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdInsert3.Click
        On Error Resume Next
        If DG3.RowCount = 0 Then DG3.Rows.Insert(0) : DG3.CurrentCell = DG3.Rows(0).Cells(0) _
        Else DG3.Rows.Insert(DG3.CurrentRow.Index + 1) : DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(DG3.CurrentCell.ColumnIndex)
    End Sub

    ''' <summary>
    ''' Copies all 15 cells of DG1's current row into the CardG_ fields, which hold their values
    ''' after this click ends. An empty grid leaves them unchanged.
    ''' </summary>
    Private Sub CmdCopy1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCopy1.Click
        On Error Resume Next
        With DG1 : If .RowCount = 0 Then Exit Sub
            CardG_Stock = .Item(0, .CurrentRow.Index).Value
            CardG_Group = .Item(1, .CurrentRow.Index).Value
            CardG_Code = .Item(2, .CurrentRow.Index).Value
            CardG_Name = .Item(3, .CurrentRow.Index).Value
            CardG_Money = .Item(4, .CurrentRow.Index).Value
            CardG_RMoney = .Item(5, .CurrentRow.Index).Value
            CardG_Mensure = .Item(6, .CurrentRow.Index).Value
            CardG_Color = .Item(7, .CurrentRow.Index).Value
            ' Qty, unit price and total are stored as numbers through Val, so a blank or
            ' non-numeric cell becomes 0.
            CardG_Qty = Val(.Item(8, .CurrentRow.Index).Value)
            CardG_Type = .Item(9, .CurrentRow.Index).Value
            CardG_UPrice = Val(.Item(10, .CurrentRow.Index).Value)
            CardG_Total = Val(.Item(11, .CurrentRow.Index).Value)
            CardG_Note = .Item(12, .CurrentRow.Index).Value
            ' An empty date cell falls back to SDate's value, and both cases are formatted with
            ' R_Date.
            If .Item(13, .CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) _
            Else CardG_Date1 = Format(.Item(13, .CurrentRow.Index).Value, R_Date)
            If .Item(14, .CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) _
            Else CardG_Date2 = Format(.Item(14, .CurrentRow.Index).Value, R_Date)
        End With
    End Sub

    ''' <summary>
    ''' Same row copy as CmdCopy1_Click, taken from DG2.
    ''' </summary>
    Private Sub CmdCopy2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCopy2.Click
        On Error Resume Next
        With DG2 : If .RowCount = 0 Then Exit Sub
            CardG_Stock = .Item(0, .CurrentRow.Index).Value
            CardG_Group = .Item(1, .CurrentRow.Index).Value
            CardG_Code = .Item(2, .CurrentRow.Index).Value
            CardG_Name = .Item(3, .CurrentRow.Index).Value
            CardG_Money = .Item(4, .CurrentRow.Index).Value
            CardG_RMoney = .Item(5, .CurrentRow.Index).Value
            CardG_Mensure = .Item(6, .CurrentRow.Index).Value
            CardG_Color = .Item(7, .CurrentRow.Index).Value
            CardG_Qty = Val(.Item(8, .CurrentRow.Index).Value)
            CardG_Type = .Item(9, .CurrentRow.Index).Value
            CardG_UPrice = Val(.Item(10, .CurrentRow.Index).Value)
            CardG_Total = Val(.Item(11, .CurrentRow.Index).Value)
            CardG_Note = .Item(12, .CurrentRow.Index).Value
            If .Item(13, .CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) _
            Else CardG_Date1 = Format(.Item(13, .CurrentRow.Index).Value, R_Date)
            If .Item(14, .CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) _
            Else CardG_Date2 = Format(.Item(14, .CurrentRow.Index).Value, R_Date)
        End With
    End Sub

    ''' <summary>
    ''' Same row copy as CmdCopy1_Click, taken from DG3.
    ''' </summary>
    Private Sub CmdCopy3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCopy3.Click
        On Error Resume Next
        With DG3 : If .RowCount = 0 Then Exit Sub
            CardG_Stock = .Item(0, .CurrentRow.Index).Value
            CardG_Group = .Item(1, .CurrentRow.Index).Value
            CardG_Code = .Item(2, .CurrentRow.Index).Value
            CardG_Name = .Item(3, .CurrentRow.Index).Value
            CardG_Money = .Item(4, .CurrentRow.Index).Value
            CardG_RMoney = .Item(5, .CurrentRow.Index).Value
            CardG_Mensure = .Item(6, .CurrentRow.Index).Value
            CardG_Color = .Item(7, .CurrentRow.Index).Value
            CardG_Qty = Val(.Item(8, .CurrentRow.Index).Value)
            CardG_Type = .Item(9, .CurrentRow.Index).Value
            CardG_UPrice = Val(.Item(10, .CurrentRow.Index).Value)
            CardG_Total = Val(.Item(11, .CurrentRow.Index).Value)
            CardG_Note = .Item(12, .CurrentRow.Index).Value
            If .Item(13, .CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) _
            Else CardG_Date1 = Format(.Item(13, .CurrentRow.Index).Value, R_Date)
            If .Item(14, .CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) _
            Else CardG_Date2 = Format(.Item(14, .CurrentRow.Index).Value, R_Date)
        End With
    End Sub

    ''' <summary>
    ''' Copies DG1's current row into the CardG_ fields exactly as CmdCopy1_Click does, then blanks
    ''' the row instead of removing it.
    ''' </summary>
    Private Sub CmdCut1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdCut1.Click
        On Error Resume Next
        With DG1 : If .RowCount = 0 Then Exit Sub
            CardG_Stock = .Item(0, .CurrentRow.Index).Value
            CardG_Group = .Item(1, .CurrentRow.Index).Value
            CardG_Code = .Item(2, .CurrentRow.Index).Value
            CardG_Name = .Item(3, .CurrentRow.Index).Value
            CardG_Money = .Item(4, .CurrentRow.Index).Value
            CardG_RMoney = .Item(5, .CurrentRow.Index).Value
            CardG_Mensure = .Item(6, .CurrentRow.Index).Value
            CardG_Color = .Item(7, .CurrentRow.Index).Value
            CardG_Qty = Val(.Item(8, .CurrentRow.Index).Value)
            CardG_Type = .Item(9, .CurrentRow.Index).Value
            CardG_UPrice = Val(.Item(10, .CurrentRow.Index).Value)
            CardG_Total = Val(.Item(11, .CurrentRow.Index).Value)
            CardG_Note = .Item(12, .CurrentRow.Index).Value
            If .Item(13, .CurrentRow.Index).Value = "" Then CardG_Date1 = Format(SDate.Value, R_Date) _
            Else CardG_Date1 = Format(.Item(13, .CurrentRow.Index).Value, R_Date)
            If .Item(14, .CurrentRow.Index).Value = "" Then CardG_Date2 = Format(SDate.Value, R_Date) _
            Else CardG_Date2 = Format(.Item(14, .CurrentRow.Index).Value, R_Date)

            ' Every one of the 15 cells is set to an empty string, so column 2 is empty and
            ' Sum_Qty will skip this row later.
            .Item(0, .CurrentRow.Index).Value = "" : .Item(1, .CurrentRow.Index).Value = "" : .Item(2, .CurrentRow.Index).Value = ""
            .Item(3, .CurrentRow.Index).Value = "" : .Item(4, .CurrentRow.Index).Value = "" : .Item(5, .CurrentRow.Index).Value = ""
            .Item(6, .CurrentRow.Index).Value = "" : .Item(7, .CurrentRow.Index).Value = "" : .Item(8, .CurrentRow.Index).Value = ""
            .Item(9, .CurrentRow.Index).Value = "" : .Item(10, .CurrentRow.Index).Value = "" : .Item(11, .CurrentRow.Index).Value = ""
            .Item(12, .CurrentRow.Index).Value = "" : .Item(13, .CurrentRow.Index).Value = "" : .Item(14, .CurrentRow.Index).Value = ""
            ' The totals are rebuilt because the row's quantity and total now count as 0.
            Call SumNumbers(1)
        End With
    End Sub

End Class
