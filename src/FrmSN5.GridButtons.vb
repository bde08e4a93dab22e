' Handlers for the buttons around the DG line-item grid, whose 18 columns (0 to 17) carry one
' item's fields, quantity in 8, unit price in 12, total in 13 and a derived amount in 14. Copy and
' Cut load the current row into the shared CardG_* variables and Paste writes them back into newly
' inserted rows, so Paste uses whatever the last Copy or Cut stored. Handlers that change grid
' contents finish with SumNumbers so the form's totals follow the grid. The remaining handlers
' search, delete, import from or export to Excel, rescale prices or quantities, and reload column
' captions.
Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    Private Sub CmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCopy.Click
        ' Under On Error Resume Next a failing statement, such as reading CurrentRow when no row
        ' is selected, is skipped and the next one runs.
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        ' Reads the current row into the CardG_* buffer that CmdPast_Click later writes out.
        ' Numeric columns go through Val, so a blank or non-numeric cell is stored as 0.
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_Daen = Val(DG.Item(10, DG.CurrentRow.Index).Value)
        CardG_Maden = Val(DG.Item(11, DG.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG.Item(12, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(13, DG.CurrentRow.Index).Value)
        CardG_SolM = Val(DG.Item(14, DG.CurrentRow.Index).Value)
        CardG_Note = DG.Item(15, DG.CurrentRow.Index).Value
        ' A blank date cell falls back to the form's SDate value, so the buffer always holds a
        ' date formatted with R_Date.
        If DG.Item(16, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(16, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(17, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(17, DG.CurrentRow.Index).Value, R_Date)
        End If

    End Sub

    Private Sub CmdCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut.Click
        On Error Resume Next

        If DG.RowCount = 0 Then Exit Sub
        ' Fills the same buffer as CmdCopy_Click, so Paste behaves the same after either button.
        CardG_Stock = DG.Item(0, DG.CurrentRow.Index).Value
        CardG_Group = DG.Item(1, DG.CurrentRow.Index).Value
        CardG_Code = DG.Item(2, DG.CurrentRow.Index).Value
        CardG_Name = DG.Item(3, DG.CurrentRow.Index).Value
        CardG_Money = DG.Item(4, DG.CurrentRow.Index).Value
        CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
        CardG_Mensure = DG.Item(6, DG.CurrentRow.Index).Value
        CardG_Color = DG.Item(7, DG.CurrentRow.Index).Value
        CardG_Qty = Val(DG.Item(8, DG.CurrentRow.Index).Value)
        CardG_Type = DG.Item(9, DG.CurrentRow.Index).Value
        CardG_Daen = Val(DG.Item(10, DG.CurrentRow.Index).Value)
        CardG_Maden = Val(DG.Item(11, DG.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG.Item(12, DG.CurrentRow.Index).Value)
        CardG_Total = Val(DG.Item(13, DG.CurrentRow.Index).Value)
        CardG_SolM = Val(DG.Item(14, DG.CurrentRow.Index).Value)
        CardG_Note = DG.Item(15, DG.CurrentRow.Index).Value
        If DG.Item(16, DG.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG.Item(16, DG.CurrentRow.Index).Value, R_Date)
        End If
        If DG.Item(17, DG.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG.Item(17, DG.CurrentRow.Index).Value, R_Date)
        End If
        ' Blanks every cell instead of removing the row, so the row count and the positions of
        ' later rows stay the same.
        DG.Item(0, DG.CurrentRow.Index).Value = ""
        DG.Item(1, DG.CurrentRow.Index).Value = ""
        DG.Item(2, DG.CurrentRow.Index).Value = ""
        DG.Item(3, DG.CurrentRow.Index).Value = ""
        DG.Item(4, DG.CurrentRow.Index).Value = ""
        DG.Item(5, DG.CurrentRow.Index).Value = ""
        DG.Item(6, DG.CurrentRow.Index).Value = ""
        DG.Item(7, DG.CurrentRow.Index).Value = ""
        DG.Item(8, DG.CurrentRow.Index).Value = ""
        DG.Item(9, DG.CurrentRow.Index).Value = ""
        DG.Item(10, DG.CurrentRow.Index).Value = ""
        DG.Item(11, DG.CurrentRow.Index).Value = ""
        DG.Item(12, DG.CurrentRow.Index).Value = ""
        DG.Item(13, DG.CurrentRow.Index).Value = ""
        DG.Item(14, DG.CurrentRow.Index).Value = ""
        DG.Item(15, DG.CurrentRow.Index).Value = ""
        DG.Item(16, DG.CurrentRow.Index).Value = ""
        DG.Item(17, DG.CurrentRow.Index).Value = ""
        SumNumbers()

    End Sub

    Private Sub CmdPast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast.Click
        On Error Resume Next

        ' Val turns a non-numeric or cancelled entry into 0, and then the loop body never runs.
        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1"))
        For Row As Integer = 1 To i
            If DG.RowCount = 0 Then
                DG.Rows.Insert(0)
                DG.CurrentCell = DG.Rows(0).Cells(0)
            Else
                ' Each copy is inserted below the current row, and the current cell then moves
                ' onto it. Asking for 3 copies therefore stacks them downward in order beneath the
                ' original position.
                DG.Rows.Insert(DG.CurrentRow.Index + 1)
                DG.CurrentCell = DG.Rows(DG.CurrentRow.Index + 1).Cells(DG.CurrentCell.ColumnIndex)
            End If

            DG.Item(0, DG.CurrentRow.Index).Value = CardG_Stock
            DG.Item(1, DG.CurrentRow.Index).Value = CardG_Group
            DG.Item(2, DG.CurrentRow.Index).Value = CardG_Code
            DG.Item(3, DG.CurrentRow.Index).Value = CardG_Name
            DG.Item(4, DG.CurrentRow.Index).Value = CardG_Money
            ' Ins_Num's result goes in column 5, but an empty result falls back to the buffered
            ' value.
            DG.Item(5, DG.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
            If DG.Item(5, DG.CurrentRow.Index).Value = "" Then DG.Item(5, DG.CurrentRow.Index).Value = CardG_RMoney
            ' Stores the value just written back into the buffer, so the next iteration passes it
            ' to Ins_Num.
            CardG_RMoney = DG.Item(5, DG.CurrentRow.Index).Value
            DG.Item(6, DG.CurrentRow.Index).Value = CardG_Mensure
            DG.Item(7, DG.CurrentRow.Index).Value = CardG_Color
            DG.Item(8, DG.CurrentRow.Index).Value = CardG_Qty
            DG.Item(9, DG.CurrentRow.Index).Value = CardG_Type
            DG.Item(10, DG.CurrentRow.Index).Value = CardG_Daen
            DG.Item(11, DG.CurrentRow.Index).Value = CardG_Maden
            DG.Item(12, DG.CurrentRow.Index).Value = CardG_UPrice
            DG.Item(13, DG.CurrentRow.Index).Value = CardG_Total
            DG.Item(14, DG.CurrentRow.Index).Value = CardG_SolM
            DG.Item(15, DG.CurrentRow.Index).Value = CardG_Note
            DG.Item(16, DG.CurrentRow.Index).Value = CardG_Date1
            DG.Item(17, DG.CurrentRow.Index).Value = CardG_Date2

        Next Row
        SumNumbers()

    End Sub

    Private Sub CmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel.Click

        ' The delete confirmation has only Yes and No, and any answer but Yes leaves the grid
        ' unchanged.
        If DG.RowCount = 0 Then Exit Sub
        If MsgBox("هل أنت متأكد من الحذف ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, STitle) = MsgBoxResult.Yes Then
            DG.Rows.RemoveAt(DG.CurrentRow.Index)
            SumNumbers()
            DG.Focus()
        End If

    End Sub

    Private Sub CmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind.Click
        Dim i As Integer, Row As Integer

        If DG.RowCount = 0 Then Exit Sub
        ' SFind keeps the last search text as the prompt default.
        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind <> "" Then
            ' The search starts one column right of the current cell, so clicking again after a
            ' hit moves on to the next match.
            i = DG.CurrentCell.ColumnIndex + 1
            For Row = DG.CurrentRow.Index To DG.RowCount - 1
                For i = i To DG.ColumnCount - 1
                    If Not DG.Columns(i).Visible Then Continue For
                    ' The match is a substring test on the displayed (formatted) text, not the raw
                    ' cell value.
                    Ok = InStr(DG.Rows.Item(Row).Cells(i).FormattedValue, SFind) <> 0
                    If Ok Then
                        DG.CurrentCell = DG.Rows(Row).Cells(i)
                        DG.Rows(Row).Cells(i).Selected = "True"
                        DG.Focus()
                        Exit Sub
                    End If
                Next i
                ' Each row after the first is scanned from column 0.
                i = 0
                Application.DoEvents()
            Next Row
        End If

    End Sub

    Private Sub CmdCMoney_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCMoney.Click
        On Error Resume Next

        ' A zero rate would divide by zero below, so nothing happens.
        If Val(Me.SolM.Text) = 0 Then Exit Sub

        If MsgBox("هل أنت متأكد من التغيير ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            With Me.DG
                For i As Integer = 0 To .RowCount - 1
                    ' Converts each unit price from the stored rate MSolM to the rate in SolM.
                    ' Example: MSolM 1, SolM 3.75 and price 7.5 give 7.5 × 1 / 3.75 = 2.
                    .Item(12, i).Value = Math.Round((MSolM * Val(.Item(12, i).Value)) / Val(Me.SolM.Text), Users_Digits)
                    .Item(13, i).Value = Math.Round((Val(.Item(8, i).Value) * Val(.Item(12, i).Value)), Users_Digits)
                    ' The total is reduced by column 10 as a percent. Example: quantity 3 at price
                    ' 2 gives 6, and 10 in column 10 makes it 5.4.
                    .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - ((Val(.Item(13, i).Value) * Val(.Item(10, i).Value)) / 100), Users_Digits)
                    .Item(14, i).Value = Math.Round((Val(.Item(13, i).Value) * Val(.Item(11, i).Value)) / 100, Users_Digits)
                Next i
                ' The new rate becomes the reference for the next conversion, which is why it is
                ' saved only after every row is converted.
                MSolM = Val(Me.SolM.Text)
                SumNumbers()
            End With
        End If

    End Sub

    Private Sub CmdQty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty.Click
        On Error Resume Next

        If DG.RowCount <= 0 Then Exit Sub
        ' A zero or invalid multiplier exits before any row is touched.
        j = Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1"))
        If j = 0 Then Exit Sub
        With Me.DG
            For Row As Integer = 0 To .RowCount - 1
                ' Rows with zero quantity are left alone.
                If Val(.Item(8, Row).Value) = 0 Then Continue For
                .Item(8, Row).Value = Val(.Item(8, Row).Value) * j
                ' When a unit price exists, the total is rebuilt from it. Example: quantity 4 × 3
                ' = 12 at price 5 gives 60, column 10 at 10 gives 54, and column 11 at 15 puts 8.1
                ' in column 14. Without a price, the price is derived instead as total ÷ quantity.
                If Val(.Item(12, Row).Value) <> 0 Then
                    .Item(13, Row).Value = Val(.Item(8, Row).Value) * Val(.Item(12, Row).Value)
                    .Item(13, Row).Value = Math.Round(Val(.Item(13, Row).Value) - ((Val(.Item(13, Row).Value) * Val(.Item(10, Row).Value)) / 100), Users_Digits)
                    .Item(14, Row).Value = Math.Round((Val(.Item(13, Row).Value) * Val(.Item(11, Row).Value)) / 100, Users_Digits)
                ElseIf Val(.Item(8, Row).Value) <> 0 Then
                    .Item(12, Row).Value = Math.Round(Val(.Item(13, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                End If
                ' Add_Free_Item runs for each processed row, only when Users_Check(19) is set and
                ' NoInv shows that exact caption.
                If Users_Check(19) And NoInv.Text = "عرض سعر" Then Add_Free_Item(NumRec, DG, SCode.Text)
            Next Row
        End With
        SumNumbers()
    End Sub

    Private Sub CmdCDiscount_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCDiscount.Click
        On Error Resume Next

        If MsgBox("هل أنت متأكد من التغيير ؟", MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            With Me.DG
                For i As Integer = 0 To .RowCount - 1
                    ' Lowers each unit price by the Discount percent. Example: 200 at 10 gives
                    ' 180, and quantity 3 then makes a total of 540 before the column 10
                    ' deduction.
                    .Item(12, i).Value = Math.Round(Val(.Item(12, i).Value) - ((Val(.Item(12, i).Value) * Val(Me.Discount.Text)) / 100), Users_Digits)
                    .Item(13, i).Value = Val(.Item(8, i).Value) * Val(.Item(12, i).Value)
                    .Item(13, i).Value = Math.Round(Val(.Item(13, i).Value) - ((Val(.Item(13, i).Value) * Val(.Item(10, i).Value)) / 100), Users_Digits)
                    .Item(14, i).Value = Math.Round((Val(.Item(13, i).Value) * Val(.Item(11, i).Value) / 100), Users_Digits)
                Next i
                ' With Discount reset to 0, a second click without new input leaves prices
                ' unchanged.
                Discount.Text = 0
                SolH.Text = 0
                SumNumbers()
            End With
        End If

    End Sub

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls.Click
        On Error Resume Next

        Dim FrmEx As New FrmExcel
        ' Rows are imported only when FrmExcel closes with Yes.
        If FrmEx.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Cursor = Cursors.WaitCursor
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If

            For Row As Integer = 0 To FrmEx.DG.RowCount - 1
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    ' i tracks the last inserted row, so imported rows keep the source order below
                    ' the current row.
                    i = i + 1
                    DG.Rows.Insert(i)
                End If
                j = 0

                ' Source columns fill only visible grid columns, in order. If columns 0 and 1 are
                ' hidden, source column 0 lands in grid column 2.
                For Col As Integer = 0 To DG.ColumnCount - 1
                    If DG.Columns(Col).Visible Then
                        DG.Item(Col, i).Value = FrmEx.DG.Item(j, Row).Value.ToString
                        j = j + 1
                    End If
                Next Col
                Application.DoEvents()
            Next Row
            SumNumbers()
            Cursor = Cursors.Default
        End If
        FrmEx.Dispose()

    End Sub

    Private Sub CmdXls1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click

        FrmMain.SaveFileDialog1.Filter = "Excel 2007 Workbook (*.xlsx) | *.xlsx|Excel 97-2003 Workbook (*.xls) | *.xls"
        ' The file name is cleared first, so a cancelled dialog leaves it empty and the export is
        ' skipped.
        FrmMain.SaveFileDialog1.FileName = ""
        FrmMain.SaveFileDialog1.Title = "Save As ..."
        FrmMain.SaveFileDialog1.InitialDirectory = ""
        FrmMain.SaveFileDialog1.ValidateNames = False
        FrmMain.SaveFileDialog1.ShowDialog()
        Cursor = Cursors.WaitCursor
        ' FilterIndex is 1 for the .xlsx entry and 2 for .xls, following the order of the Filter
        ' string.
        If FrmMain.SaveFileDialog1.FileName <> "" Then Create_Excel_File(FrmMain.SaveFileDialog1.FileName, DG, FrmMain.SaveFileDialog1.FilterIndex)
        Cursor = Cursors.Default

    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields.Click

        T_NumRec = 23
        ' T_NumRec is set before FrmFixed opens modally, and PassGo is read only after that form
        ' closes.
        FrmFixed.ShowDialog(Me)
        If PassGo = True Then
            Get_Fields()
            DG_Size()
            For i As Integer = 0 To 17
                ' Caption2_List must hold at least 18 items, one per grid column header.
                DG.Columns(i).HeaderText = Caption2_List.Items(i)
            Next i
        End If

    End Sub

End Class
