' Keeps two grids in step on this form. DG1 holds item rows: column 2 times column 3 gives column
' 0, column 1 must be filled for a row to be priced, and column 4 is plain text. DG2 holds rows
' whose column 0 and column 1 sums, held in Maden and Daen, must match before saving. Each edit
' command rewrites DG1 cells and then calls SumNumbers with index 1 and then index 2, which
' refreshes Total and then Betwen. S_Save reports its outcome through the shared Ok flag, the cut,
' copy and paste commands share one row through the CardG_ fields, and the dano flag keeps
' SumNumbers from running inside itself.
Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        ' Recomputes before validating so the checks see current grid values; passing 1 as Sam
        ' makes the DG2 pass count only rows whose column 2 is filled.
        SumNumbers(1, 0)
        SumNumbers(2, 1)
        ' Every refusal path sets Ok to 0 and moves focus to the control that needs attention.
        If NumCode = 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون إدخال الحساب", 48, STitle)
            Ok = 0
            SCode.Focus()
            Exit Sub
        End If
        If Val(Betwen.Text) <> 0 Then
            MsgBox("لا تستطيع التخزين والترحيل دون مساواة المجاميع", 48, STitle)
            Ok = 0
            DG2.Focus()
            Exit Sub
        Else
            ' An empty number allows the save at once; otherwise the outcome follows Ok as it
            ' stands after Is_Older, and a zero Ok leads to the renumbering branch below.
            If Trim(NumInv.Text) = "" Then Ok = 1 Else Is_Older()
            If Ok Then
                If Users_Check(12) = 0 And Send = 0 Then
                    ' Style 35 is Yes/No/Cancel with a question icon. A result of 2 (Cancel)
                    ' aborts, 6 (Yes) sets Send, and No clears Send but still saves.
                    i = MsgBox("هل تريد ترحيل الفاتورة ؟", 35, STitle)
                    If i = 2 Then Ok = 0 : Exit Sub Else If i = 6 Then Send = True Else Send = 0
                Else
                    Send = True
                End If

                ' After SS_Save, MSolM records the current SolM so that a later CmdCMoney rescale
                ' starts from the saved rate.
                If Ok Then
                    SS_Save()
                    Majed()
                    MSolM = Val(SolM.Text)
                    Is_Save(13) = True
                    NumInv.Focus()
                    If IsRef = True Then Ref(1) : Ref(2)
                End If
            Else
                MsgBox("رقم الفاتورة المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", 48, STitle)
                ' NumB is only written into NumInv when Users_Check(4) is nonzero; Ok stays 0, so
                ' the user must press save again.
                Read_NumB_Stock_L(NoInv.Text, NumB)
                If Users_Check(4) Then NumInv.Text = NumB
                NumInv.Focus()
                Ok = 0
            End If
        End If
    End Sub
    Private Sub Majed()
        On Error Resume Next
        ' The last two lines must run after the permission assignments, because they turn print
        ' and master off again when NumRec or NumQ is zero.
        CmdSave.Enabled = New_Edit(13)
        Audit.Enabled = Users_CheckL(130)
        CmdNew.Enabled = Users_CheckL(123)
        CmdPrint.Enabled = Users_CheckL(125)
        SP.Visible = Users_CheckL(126)
        CmdMaster.Enabled = Users_CheckL(0)
        EditAC.Enabled = Users_CheckL(2)
        MoveAC.Enabled = Users_CheckL(153)
        EditCustomer.Enabled = Users_CheckL(2)
        EditCustomer.Enabled = Users_CheckL(12)
        If NumRec = 0 Then CmdPrint.Enabled = 0
        If NumQ = 0 Then CmdMaster.Enabled = 0
    End Sub
    ''' <summary>
    ''' If column 3 is nonzero, column 0 becomes qty × price (3 × 2.5 = 7.5). Otherwise, with
    ''' nonzero column 2, the price is derived back from the total (10 / 4 = 2.5). Rows with an
    ''' empty column 1 are left untouched.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If .Item(1, Row).Value <> "" Then
                If Val(.Item(3, Row).Value) <> 0 Then
                    .Item(0, Row).Value = Math.Round(Val(.Item(2, Row).Value) * Val(.Item(3, Row).Value), Users_Digits)
                Else
                    If Val(.Item(2, Row).Value) <> 0 Then _
                        .Item(3, Row).Value = Math.Round(Val(.Item(0, Row).Value) / Val(.Item(2, Row).Value), Users_Digits)
                End If
                SumNumbers(1, 0)
                SumNumbers(2, 0)
            End If
        End With
    End Sub
    Private Sub SumNumbers(ByVal Index As Integer, ByVal Sam As Boolean)
        On Error Resume Next
        ' dano works as a re-entry guard: it is cleared while the sums are rebuilt, so changes
        ' fired by the rebuild (such as Ins_To_Flex2 writing DG2) return at once, and it is set
        ' back at the end.
        If dano = False Then Exit Sub
        dano = 0
        If Index = 1 Then
            Dim Row1 As Integer
            ' Column 0 and column 2 are summed unrounded and rounded once after the loop. With an
            ' empty DG1 both stay 0 and Ins_To_Flex2 is not called.
            Total.Text = 0 : SumNum.Text = 0
            SolNet = 0
            If DG1.RowCount > 0 Then
                For Row1 = 0 To DG1.RowCount - 1
                    Total.Text = Val(Total.Text) + Val(DG1.Item(0, Row1).Value)
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(2, Row1).Value)
                Next Row1
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' Discount is a percentage: Total 200 and Discount 5 give SolH 10 and SolNet 190.
                ' When Discount is 0, SolH keeps its earlier value.
                If Val(Discount.Text) <> 0 Then SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
                SolNet = Math.Round(Val(Total.Text) - Val(SolH.Text), Users_Digits)
                If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then SolD.Text = 0
                Ins_To_Flex2(Sam)
            End If
        Else
            Dim Row2 As Integer
            Dim DG2Qty As Double = 0
            ' A zero SolM becomes 1 so the final division below cannot divide by zero.
            If Val(SolM.Text) = 0 Then SolM.Text = 1
            Maden.Text = 0 : Daen.Text = 0 : Betwen.Text = 0
            If DG2.RowCount > 0 Then
                For Row2 = 0 To DG2.RowCount - 1
                    ' With Sam True, rows whose column 2 is empty are skipped; with Sam False
                    ' every row counts.
                    If (Sam = True And DG2.Item(2, Row2).Value <> "") Or Sam = False Then
                        ' Rows with an empty column 6 or column 2, or whose column 6 equals
                        ' SMoney, are weighted by SolM and have column 8 set to RMoney. Other rows
                        ' use their own column 7 as the factor.
                        If DG2.Item(6, Row2).Value = "" Or DG2.Item(2, Row2).Value = "" Or DG2.Item(6, Row2).Value = SMoney.Text Then
                            DG2Qty = SolM.Text : DG2.Item(8, Row2).Value = RMoney.Text
                        Else
                            DG2Qty = Val(DG2.Item(7, Row2).Value)
                        End If
                        Maden.Text = Val(Maden.Text) + Val(DG2.Item(0, Row2).Value) * DG2Qty
                        Daen.Text = Val(Daen.Text) + Val(DG2.Item(1, Row2).Value) * DG2Qty
                    End If
                Next Row2
                ' Weighted sums are brought back to SolM units. With SolM 2, a column 0 value of
                ' 100 at SolM gives 200, and a column 1 value of 50 at factor 4 gives 200; both
                ' become 100, so Betwen is 0.
                Maden.Text = Math.Round(Val(Maden.Text) / Val(SolM.Text), Users_Digits)
                Daen.Text = Math.Round(Val(Daen.Text) / Val(SolM.Text), Users_Digits)
                Betwen.Text = Math.Round(Math.Abs(Val(Maden.Text) - Val(Daen.Text)), Users_Digits)
            End If
        End If
        dano = True
    End Sub
    Private Sub CmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            ' CurrentRow still points at the old row, so Index + 1 selects the new row and keeps
            ' the current column. The totals are not recomputed because the new row is empty.
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
    End Sub
    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        ' Numeric columns go through Val, so non-numeric text is stored as 0; CmdPast reads these
        ' fields back.
        CardG_Total = Val(DG1.Item(0, DG1.CurrentRow.Index).Value)
        CardG_Name = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(3, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(4, DG1.CurrentRow.Index).Value
    End Sub
    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then Exit Sub
        CardG_Total = Val(DG1.Item(0, DG1.CurrentRow.Index).Value)
        CardG_Name = DG1.Item(1, DG1.CurrentRow.Index).Value
        CardG_Qty = Val(DG1.Item(2, DG1.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG1.Item(3, DG1.CurrentRow.Index).Value)
        CardG_Note = DG1.Item(4, DG1.CurrentRow.Index).Value
        ' The cells are blanked instead of removing the row, so the row position stays in place.
        DG1.Item(0, DG1.CurrentRow.Index).Value = ""
        DG1.Item(1, DG1.CurrentRow.Index).Value = ""
        DG1.Item(2, DG1.CurrentRow.Index).Value = ""
        DG1.Item(3, DG1.CurrentRow.Index).Value = ""
        DG1.Item(4, DG1.CurrentRow.Index).Value = ""
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        On Error Resume Next
        ' A cancelled or non-numeric answer gives 0, so no row is inserted, but the totals are
        ' still recomputed.
        i = CInt(Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1")))
        Dim n As Integer
        For n = 1 To i
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
                DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Else
                ' Each copy goes below the current row and becomes current, so repeated copies
                ' stack downward in order.
                DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
            End If
            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Note
        Next n
        SumNumbers(1, False)
        SumNumbers(2, False)
    End Sub
    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        If MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers(1, False)
            SumNumbers(2, False)
            DG1.Focus()
        End If
    End Sub
    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim C, R As Integer
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind <> "" Then
            ' The search starts one column right of the current cell, resets to column 0 on each
            ' later row, checks only visible columns and stops at the last row without wrapping.
            ' Pressing Find again continues past the cell last found.
            C = DG1.CurrentCell.ColumnIndex + 1
            For R = DG1.CurrentRow.Index To DG1.RowCount - 1
                For C = C To DG1.ColumnCount - 1
                    If DG1.Columns(C).Visible Then
                        ' InStr on FormattedValue matches the displayed text as a substring; Ok is
                        ' reused here as the match flag.
                        Ok = InStr(DG1.Rows(R).Cells(C).FormattedValue, SFind) <> 0
                        If Ok Then
                            DG1.CurrentCell = DG1.Rows(R).Cells(C)
                            DG1.Rows(R).Cells(C).Selected = True
                            DG1.Focus()
                            Exit Sub
                        End If
                    End If
                Next C
                C = 0
                Application.DoEvents()
            Next R
        End If
    End Sub
    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next
        If Val(SolM.Text) = 0 Then Exit Sub
        If MsgBox("هل أنت متأكد من التغيير ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim R As Integer
            With DG1
                For R = 0 To .RowCount - 1
                    ' Prices are rescaled from the old rate to the new one: MSolM 1, SolM 4 and
                    ' price 20 give 5, and qty 3 then gives a total of 15.
                    .Item(3, R).Value = Math.Round(MSolM * Val(.Item(3, R).Value) / Val(SolM.Text), Users_Digits)
                    .Item(0, R).Value = Math.Round(Val(.Item(2, R).Value) * Val(.Item(3, R).Value), Users_Digits)
                Next R
                ' Updating MSolM makes a second press with the same SolM leave prices unchanged.
                MSolM = Val(SolM.Text)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End With
        End If
    End Sub
    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount > 0 Then
            ' CInt rounds a fractional multiplier to an integer; 0 or a cancelled box does
            ' nothing.
            j = CInt(Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1")))
            If j <> 0 Then
                Dim R As Integer
                With DG1
                    For R = 0 To .RowCount - 1
                        ' Only rows with a quantity are scaled; each then gets its total or its
                        ' derived price recomputed as in Sum_Qty.
                        If Val(.Item(2, R).Value) <> 0 Then
                            .Item(2, R).Value = Val(.Item(2, R).Value) * j
                            If Val(.Item(3, R).Value) <> 0 Then
                                .Item(0, R).Value = Math.Round(Val(.Item(2, R).Value) * Val(.Item(3, R).Value), Users_Digits)
                            Else
                                If Val(.Item(2, R).Value) <> 0 Then _
                                    .Item(3, R).Value = Math.Round(Val(.Item(0, R).Value) / Val(.Item(2, R).Value), Users_Digits)
                            End If
                        End If
                    Next R
                End With
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub
    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next
        If MsgBox("هل أنت متأكد من التغيير ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Dim R As Integer
            With DG1
                For R = 0 To .RowCount - 1
                    ' The discount is folded into each price (50 at 10% becomes 45, and with qty 2
                    ' the total becomes 90). Discount and SolH are then zeroed so SumNumbers does
                    ' not apply it again.
                    .Item(3, R).Value = Math.Round(Val(.Item(3, R).Value) - Val(.Item(3, R).Value) * Val(Discount.Text) / 100, Users_Digits)
                    .Item(0, R).Value = Math.Round(Val(.Item(2, R).Value) * Val(.Item(3, R).Value), Users_Digits)
                Next R
                Discount.Text = 0
                SolH.Text = 0
                SumNumbers(1, False)
                SumNumbers(2, False)
            End With
        End If
    End Sub
    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Frm As New FrmExcel
        If Frm.ShowDialog(Me) = DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            ' Imported rows go after the current row, or start at row 0 when DG1 is empty, where i
            ' stays 0 for that first row.
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            Dim R, C As Integer
            For R = 0 To Frm.DG.RowCount - 1
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i = i + 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' Source column j fills the j-th visible DG1 column, so hidden columns stay empty
                ' and extra source columns are ignored.
                For C = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(C).Visible Then
                        DG1.Item(C, i).Value = Frm.DG.Item(j, R).Value.ToString
                        j = j + 1
                    End If
                Next C
                Application.DoEvents()
            Next R
            SumNumbers(1, False)
            SumNumbers(2, False)
            Me.Cursor = Cursors.Default
        End If
        ' The dialog is disposed whether or not the import was confirmed.
        Frm.Dispose()
    End Sub
    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click
        My.Forms.FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' FileName is cleared first, so a cancelled dialog leaves it empty and the export is
        ' skipped. FilterIndex 1 or 2 tells Create_Excel_File which listed format was chosen.
        My.Forms.FrmMain.SaveFileDialog1.FileName = ""
        My.Forms.FrmMain.SaveFileDialog1.Title = "Save As ..."
        My.Forms.FrmMain.SaveFileDialog1.InitialDirectory = ""
        My.Forms.FrmMain.SaveFileDialog1.ValidateNames = False
        My.Forms.FrmMain.SaveFileDialog1.ShowDialog()
        Me.Cursor = Cursors.WaitCursor
        If My.Forms.FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(My.Forms.FrmMain.SaveFileDialog1.FileName, DG1, My.Forms.FrmMain.SaveFileDialog1.FilterIndex)
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click
        ' T_NumRec is set before FrmFixed opens. When PassGo is set, the first five Caption2_List
        ' entries become DG1's headers after the fields are reloaded and the grid is resized.
        T_NumRec = 11
        My.Forms.FrmFixed.ShowDialog(Me)
        If PassGo Then
            Get_Fields()
            DG_Size(1)
            Dim C As Integer
            For C = 0 To 4
                DG1.Columns(C).HeaderText = Caption2_List.Items(C)
            Next C
        End If
    End Sub
End Class
