' Moves item records between three grids, DG1, DG2 and DG3, and edits them in place; each grid
' uses the same 15-column layout, with the quantity in column 8, unit price in 10, total in 11 and
' two dates in 13 and 14. The cut handlers copy the current row of DG2 or DG3 into the shared
' CardG_* variables and blank that row. The paste handlers then insert one or more copies of those
' values into any of the three grids. The delete, find and quantity-multiply handlers act on the
' grid their button belongs to. Every handler that changes a grid finishes by calling SumNumbers
' with that grid's number, 1 to 3.
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    Private Sub CmdCut2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut2.Click
        ' On Error Resume Next lets any failing statement be skipped so the rest of the copy and
        ' clear still runs, for example when no row is current.
        On Error Resume Next

        ' An empty grid has no current row to cut, so the handler leaves the clipboard variables
        ' unchanged.
        If DG2.RowCount = 0 Then Exit Sub

        ' The CardG_* variables act as a one-record clipboard shared by every cut and paste
        ' handler; a new cut overwrites whatever an earlier cut stored.
        CardG_Stock = CStr(DG2.Item(0, DG2.CurrentRow.Index).Value)
        CardG_Group = CStr(DG2.Item(1, DG2.CurrentRow.Index).Value)
        CardG_Code = CStr(DG2.Item(2, DG2.CurrentRow.Index).Value)
        CardG_Name = CStr(DG2.Item(3, DG2.CurrentRow.Index).Value)
        CardG_Money = CStr(DG2.Item(4, DG2.CurrentRow.Index).Value)
        CardG_RMoney = CStr(DG2.Item(5, DG2.CurrentRow.Index).Value)
        CardG_Mensure = CStr(DG2.Item(6, DG2.CurrentRow.Index).Value)
        CardG_Color = CStr(DG2.Item(7, DG2.CurrentRow.Index).Value)
        ' Quantity, unit price and total are parsed with Val, so blank or non-numeric text becomes
        ' 0 instead of raising an error.
        CardG_Qty = Val(DG2.Item(8, DG2.CurrentRow.Index).Value)
        CardG_Type = CStr(DG2.Item(9, DG2.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG2.Item(10, DG2.CurrentRow.Index).Value)
        CardG_Total = Val(DG2.Item(11, DG2.CurrentRow.Index).Value)
        CardG_Note = CStr(DG2.Item(12, DG2.CurrentRow.Index).Value)

        ' A blank date cell is replaced by the form's SDate value, so a pasted row always gets a
        ' date in R_Date format.
        If DG2.Item(13, DG2.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG2.Item(13, DG2.CurrentRow.Index).Value, R_Date)
        End If

        If DG2.Item(14, DG2.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG2.Item(14, DG2.CurrentRow.Index).Value, R_Date)
        End If

        ' The cells are blanked but the row itself stays in the grid; only the delete handler
        ' removes rows.
        DG2.Item(0, DG2.CurrentRow.Index).Value = ""
        DG2.Item(1, DG2.CurrentRow.Index).Value = ""
        DG2.Item(2, DG2.CurrentRow.Index).Value = ""
        DG2.Item(3, DG2.CurrentRow.Index).Value = ""
        DG2.Item(4, DG2.CurrentRow.Index).Value = ""
        DG2.Item(5, DG2.CurrentRow.Index).Value = ""
        DG2.Item(6, DG2.CurrentRow.Index).Value = ""
        DG2.Item(7, DG2.CurrentRow.Index).Value = ""
        DG2.Item(8, DG2.CurrentRow.Index).Value = ""
        DG2.Item(9, DG2.CurrentRow.Index).Value = ""
        DG2.Item(10, DG2.CurrentRow.Index).Value = ""
        DG2.Item(11, DG2.CurrentRow.Index).Value = ""
        DG2.Item(12, DG2.CurrentRow.Index).Value = ""
        DG2.Item(13, DG2.CurrentRow.Index).Value = ""
        DG2.Item(14, DG2.CurrentRow.Index).Value = ""
        ' Totals are refreshed for grid 2 because its cells have just changed.
        SumNumbers(2)

    End Sub

    Private Sub CmdCut3_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdCut3.Click
        On Error Resume Next

        ' Works like CmdCut2_Click but reads and blanks the current row of DG3.
        If DG3.RowCount = 0 Then Exit Sub

        CardG_Stock = CStr(DG3.Item(0, DG3.CurrentRow.Index).Value)
        CardG_Group = CStr(DG3.Item(1, DG3.CurrentRow.Index).Value)
        CardG_Code = CStr(DG3.Item(2, DG3.CurrentRow.Index).Value)
        CardG_Name = CStr(DG3.Item(3, DG3.CurrentRow.Index).Value)
        CardG_Money = CStr(DG3.Item(4, DG3.CurrentRow.Index).Value)
        CardG_RMoney = CStr(DG3.Item(5, DG3.CurrentRow.Index).Value)
        CardG_Mensure = CStr(DG3.Item(6, DG3.CurrentRow.Index).Value)
        CardG_Color = CStr(DG3.Item(7, DG3.CurrentRow.Index).Value)
        CardG_Qty = Val(DG3.Item(8, DG3.CurrentRow.Index).Value)
        CardG_Type = CStr(DG3.Item(9, DG3.CurrentRow.Index).Value)
        CardG_UPrice = Val(DG3.Item(10, DG3.CurrentRow.Index).Value)
        CardG_Total = Val(DG3.Item(11, DG3.CurrentRow.Index).Value)
        CardG_Note = CStr(DG3.Item(12, DG3.CurrentRow.Index).Value)

        ' As in DG2, a blank date falls back to SDate.Value formatted with R_Date.
        If DG3.Item(13, DG3.CurrentRow.Index).Value = "" Then
            CardG_Date1 = Format(SDate.Value, R_Date)
        Else
            CardG_Date1 = Format(DG3.Item(13, DG3.CurrentRow.Index).Value, R_Date)
        End If

        If DG3.Item(14, DG3.CurrentRow.Index).Value = "" Then
            CardG_Date2 = Format(SDate.Value, R_Date)
        Else
            CardG_Date2 = Format(DG3.Item(14, DG3.CurrentRow.Index).Value, R_Date)
        End If

        DG3.Item(0, DG3.CurrentRow.Index).Value = ""
        DG3.Item(1, DG3.CurrentRow.Index).Value = ""
        DG3.Item(2, DG3.CurrentRow.Index).Value = ""
        DG3.Item(3, DG3.CurrentRow.Index).Value = ""
        DG3.Item(4, DG3.CurrentRow.Index).Value = ""
        DG3.Item(5, DG3.CurrentRow.Index).Value = ""
        DG3.Item(6, DG3.CurrentRow.Index).Value = ""
        DG3.Item(7, DG3.CurrentRow.Index).Value = ""
        DG3.Item(8, DG3.CurrentRow.Index).Value = ""
        DG3.Item(9, DG3.CurrentRow.Index).Value = ""
        DG3.Item(10, DG3.CurrentRow.Index).Value = ""
        DG3.Item(11, DG3.CurrentRow.Index).Value = ""
        DG3.Item(12, DG3.CurrentRow.Index).Value = ""
        DG3.Item(13, DG3.CurrentRow.Index).Value = ""
        DG3.Item(14, DG3.CurrentRow.Index).Value = ""
        ' The refresh uses grid number 3, matching DG3.
        SumNumbers(3)

    End Sub

    Private Sub CmdPast1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast1.Click
        On Error Resume Next

        ' i is not declared in this handler, so the count is kept in a variable shared with other
        ' code; cancelling the box or typing text gives 0.
        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1"))

        ' With a count of 0 or less the loop body never runs, yet SumNumbers(1) is still called
        ' below.
        For N As Integer = 1 To i

            ' An empty grid has no current row, so the first copy goes in at index 0 and becomes
            ' the current cell.
            If DG1.RowCount = 0 Then
                DG1.Rows.Insert(0)
                DG1.CurrentCell = DG1.Rows(0).Cells(0)
            Else
                ' The new row goes right after the current one, and the current cell then moves to
                ' it in the same column. Repeated copies therefore stack downward in order: with
                ' row 4 current and a count of 3, copies land at rows 5, 6 and 7.
                DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
                DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
            End If

            DG1.Item(0, DG1.CurrentRow.Index).Value = CardG_Stock
            DG1.Item(1, DG1.CurrentRow.Index).Value = CardG_Group
            DG1.Item(2, DG1.CurrentRow.Index).Value = CardG_Code
            DG1.Item(3, DG1.CurrentRow.Index).Value = CardG_Name
            DG1.Item(4, DG1.CurrentRow.Index).Value = CardG_Money
            ' Column 5 receives Ins_Num's result for the stored value; when that result is blank,
            ' the raw stored value is written instead.
            DG1.Item(5, DG1.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
            If DG1.Item(5, DG1.CurrentRow.Index).Value = "" Then
                DG1.Item(5, DG1.CurrentRow.Index).Value = CardG_RMoney
            End If
            ' The value that ended up in column 5 is saved back into CardG_RMoney, so each later
            ' copy, in this loop or a later paste, starts from it.
            CardG_RMoney = CStr(DG1.Item(5, DG1.CurrentRow.Index).Value)
            DG1.Item(6, DG1.CurrentRow.Index).Value = CardG_Mensure
            DG1.Item(7, DG1.CurrentRow.Index).Value = CardG_Color
            DG1.Item(8, DG1.CurrentRow.Index).Value = CardG_Qty
            DG1.Item(9, DG1.CurrentRow.Index).Value = CardG_Type
            DG1.Item(10, DG1.CurrentRow.Index).Value = CardG_UPrice
            DG1.Item(11, DG1.CurrentRow.Index).Value = CardG_Total
            DG1.Item(12, DG1.CurrentRow.Index).Value = CardG_Note
            ' Dates are written as the formatted strings that the cut handler stored.
            DG1.Item(13, DG1.CurrentRow.Index).Value = CardG_Date1
            DG1.Item(14, DG1.CurrentRow.Index).Value = CardG_Date2

        Next N
        ' Totals for grid 1 are refreshed once, after all copies have been inserted.
        SumNumbers(1)

    End Sub

    Private Sub CmdPast2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast2.Click
        On Error Resume Next

        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1"))

        ' The same insert-after-current logic as CmdPast1_Click, applied to DG2.
        For N As Integer = 1 To i

            If DG2.RowCount = 0 Then
                DG2.Rows.Insert(0)
                DG2.CurrentCell = DG2.Rows(0).Cells(0)
            Else
                DG2.Rows.Insert(DG2.CurrentRow.Index + 1)
                DG2.CurrentCell = DG2.Rows(DG2.CurrentRow.Index + 1).Cells(DG2.CurrentCell.ColumnIndex)
            End If

            DG2.Item(0, DG2.CurrentRow.Index).Value = CardG_Stock
            DG2.Item(1, DG2.CurrentRow.Index).Value = CardG_Group
            DG2.Item(2, DG2.CurrentRow.Index).Value = CardG_Code
            DG2.Item(3, DG2.CurrentRow.Index).Value = CardG_Name
            DG2.Item(4, DG2.CurrentRow.Index).Value = CardG_Money
            ' Same Ins_Num step and blank fallback as in DG1; the cell value is then written back
            ' to CardG_RMoney.
            DG2.Item(5, DG2.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
            If DG2.Item(5, DG2.CurrentRow.Index).Value = "" Then
                DG2.Item(5, DG2.CurrentRow.Index).Value = CardG_RMoney
            End If
            CardG_RMoney = CStr(DG2.Item(5, DG2.CurrentRow.Index).Value)
            DG2.Item(6, DG2.CurrentRow.Index).Value = CardG_Mensure
            DG2.Item(7, DG2.CurrentRow.Index).Value = CardG_Color
            DG2.Item(8, DG2.CurrentRow.Index).Value = CardG_Qty
            DG2.Item(9, DG2.CurrentRow.Index).Value = CardG_Type
            DG2.Item(10, DG2.CurrentRow.Index).Value = CardG_UPrice
            DG2.Item(11, DG2.CurrentRow.Index).Value = CardG_Total
            DG2.Item(12, DG2.CurrentRow.Index).Value = CardG_Note
            DG2.Item(13, DG2.CurrentRow.Index).Value = CardG_Date1
            DG2.Item(14, DG2.CurrentRow.Index).Value = CardG_Date2

        Next N
        ' Totals are refreshed for grid 2 after the insert loop.
        SumNumbers(2)

    End Sub

    Private Sub CmdPast3_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdPast3.Click
        On Error Resume Next

        i = Val(InputBox("... أدخل عدد السجلات التي تريد إدراجها", STitle, "1"))

        ' The same insert-after-current logic, applied to DG3; a count of 0 inserts nothing.
        For N As Integer = 1 To i

            If DG3.RowCount = 0 Then
                DG3.Rows.Insert(0)
                DG3.CurrentCell = DG3.Rows(0).Cells(0)
            Else
                DG3.Rows.Insert(DG3.CurrentRow.Index + 1)
                DG3.CurrentCell = DG3.Rows(DG3.CurrentRow.Index + 1).Cells(DG3.CurrentCell.ColumnIndex)
            End If

            DG3.Item(0, DG3.CurrentRow.Index).Value = CardG_Stock
            DG3.Item(1, DG3.CurrentRow.Index).Value = CardG_Group
            DG3.Item(2, DG3.CurrentRow.Index).Value = CardG_Code
            DG3.Item(3, DG3.CurrentRow.Index).Value = CardG_Name
            DG3.Item(4, DG3.CurrentRow.Index).Value = CardG_Money
            ' Same Ins_Num step and fallback for column 5 of DG3.
            DG3.Item(5, DG3.CurrentRow.Index).Value = Ins_Num(CardG_RMoney)
            If DG3.Item(5, DG3.CurrentRow.Index).Value = "" Then
                DG3.Item(5, DG3.CurrentRow.Index).Value = CardG_RMoney
            End If
            CardG_RMoney = CStr(DG3.Item(5, DG3.CurrentRow.Index).Value)
            DG3.Item(6, DG3.CurrentRow.Index).Value = CardG_Mensure
            DG3.Item(7, DG3.CurrentRow.Index).Value = CardG_Color
            DG3.Item(8, DG3.CurrentRow.Index).Value = CardG_Qty
            DG3.Item(9, DG3.CurrentRow.Index).Value = CardG_Type
            DG3.Item(10, DG3.CurrentRow.Index).Value = CardG_UPrice
            DG3.Item(11, DG3.CurrentRow.Index).Value = CardG_Total
            DG3.Item(12, DG3.CurrentRow.Index).Value = CardG_Note
            DG3.Item(13, DG3.CurrentRow.Index).Value = CardG_Date1
            DG3.Item(14, DG3.CurrentRow.Index).Value = CardG_Date2

        Next N
        ' Totals are refreshed for grid 3.
        SumNumbers(3)

    End Sub

    Private Sub CmdDel1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel1.Click
        ' No error trap is set here, so the empty-grid check is what keeps the current row
        ' reference from being used when there are no rows.
        If DG1.RowCount = 0 Then Exit Sub

        ' The row is removed only if the user confirms with Yes; answering No changes nothing.
        If MsgBox("هل أنت متأكد من الحذف ؟", vbYesNo + vbCritical, STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            ' After the removal, totals are recomputed for grid 1 and focus goes back to the grid
            ' so the keyboard can keep working in it.
            SumNumbers(1)
            DG1.Focus()
        End If
    End Sub

    Private Sub CmdDel2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel2.Click
        ' The same confirm-then-remove flow as CmdDel1_Click, on DG2.
        If DG2.RowCount = 0 Then Exit Sub

        If MsgBox("هل أنت متأكد من الحذف ؟", vbYesNo + vbCritical, STitle) = vbYes Then
            DG2.Rows.RemoveAt(DG2.CurrentRow.Index)
            SumNumbers(2)
            DG2.Focus()
        End If
    End Sub

    Private Sub CmdDel3_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdDel3.Click
        ' The same confirm-then-remove flow, on DG3, refreshing totals with 3.
        If DG3.RowCount = 0 Then Exit Sub

        If MsgBox("هل أنت متأكد من الحذف ؟", vbYesNo + vbCritical, STitle) = vbYes Then
            DG3.Rows.RemoveAt(DG3.CurrentRow.Index)
            SumNumbers(3)
            DG3.Focus()
        End If
    End Sub

    Private Sub CmdFind1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind1.Click
        ' These local i and j hide any shared variables of the same names while the search runs.
        Dim i As Integer, C As Integer, j As Integer

        If DG1.RowCount = 0 Then Exit Sub

        ' The last search text is offered as the default, so pressing OK repeats the search and
        ' moves on to the next match.
        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind <> "" Then

            ' The search starts in the column after the current cell, so a match in the current
            ' cell is never found again. With the current cell at row 2, column 3, the scan covers
            ' row 2 from column 4 and then each later row from column 0.
            C = DG1.CurrentCell.ColumnIndex + 1

            ' The scan only runs forward to the last row and does not wrap to the top; when
            ' nothing matches, the selection is left unchanged.
            For i = DG1.CurrentRow.Index To DG1.RowCount - 1
                For j = C To DG1.ColumnCount - 1

                    ' Hidden columns are skipped so the search never lands on a cell the user
                    ' cannot see.
                    If DG1.Columns(j).Visible = False Then GoTo NextField

                    ' The text shown in the cell (FormattedValue) is what gets searched, and
                    ' CompareMethod.Binary makes the match case-sensitive.
                    Ok = InStr(CStr(DG1.Rows(i).Cells(j).FormattedValue), SFind, CompareMethod.Binary)
                    If Ok <> 0 Then
                        DG1.CurrentCell = DG1.Rows(i).Cells(j)
                        DG1.Rows(i).Cells(j).Selected = True
                        DG1.Focus()
                        Exit Sub
                    End If
NextField:
                Next

                ' After the first row, every row is scanned from column 0.
                C = 0
                ' DoEvents runs once per row so the window stays responsive while a large grid is
                ' scanned.
                Application.DoEvents()
            Next

        End If


    End Sub

    Private Sub CmdFind2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind2.Click
        Dim i As Integer, C As Integer, j As Integer

        If DG2.RowCount = 0 Then Exit Sub

        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind <> "" Then

            ' Same forward, non-wrapping search as CmdFind1_Click, applied to DG2.
            C = DG2.CurrentCell.ColumnIndex + 1

            For i = DG2.CurrentRow.Index To DG2.RowCount - 1
                For j = C To DG2.ColumnCount - 1

                    If DG2.Columns(j).Visible = False Then GoTo NextField

                    ' The match is case-sensitive and runs against the displayed text.
                    Ok = InStr(CStr(DG2.Rows(i).Cells(j).FormattedValue), SFind, CompareMethod.Binary)
                    If Ok <> 0 Then
                        DG2.CurrentCell = DG2.Rows(i).Cells(j)
                        DG2.Rows(i).Cells(j).Selected = True
                        DG2.Focus()
                        Exit Sub
                    End If
NextField:
                Next

                ' Later rows are searched from their first column.
                C = 0
                Application.DoEvents()
            Next

        End If


    End Sub

    Private Sub CmdFind3_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdFind3.Click
        Dim i As Integer, C As Integer, j As Integer

        If DG3.RowCount = 0 Then Exit Sub

        SFind = InputBox("... أدخل الجملة المطلوبة", STitle, SFind)
        If SFind <> "" Then

            ' The same forward search, applied to DG3.
            C = DG3.CurrentCell.ColumnIndex + 1

            For i = DG3.CurrentRow.Index To DG3.RowCount - 1
                For j = C To DG3.ColumnCount - 1

                    If DG3.Columns(j).Visible = False Then GoTo NextField

                    ' The match is case-sensitive and runs against the displayed text.
                    Ok = InStr(CStr(DG3.Rows(i).Cells(j).FormattedValue), SFind, CompareMethod.Binary)
                    If Ok <> 0 Then
                        DG3.CurrentCell = DG3.Rows(i).Cells(j)
                        DG3.Rows(i).Cells(j).Selected = True
                        DG3.Focus()
                        Exit Sub
                    End If
NextField:
                Next

                ' Later rows are searched from column 0, with the UI pumped after each row.
                C = 0
                Application.DoEvents()
            Next

        End If

    End Sub

    Private Sub CmdQty1_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty1.Click
        ' Errors are skipped statement by statement, so a cell that fails to update does not stop
        ' the remaining rows.
        On Error Resume Next

        If DG1.RowCount > 0 Then
            ' j is not declared in this handler, so the multiplier is kept in a variable shared
            ' with other code; cancelling gives 0.
            j = Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1"))
            ' A multiplier of 0 leaves the grid untouched, so quantities are never wiped out this
            ' way.
            If j <> 0 Then

                With DG1
                    For R As Integer = 0 To .RowCount - 1
                        ' Rows whose quantity is blank or 0 are skipped and keep all their values.
                        If Val(.Item(8, R).Value) = 0 Then GoTo NextRecord

                        .Item(8, R).Value = Val(.Item(8, R).Value) * j
                        ' With a unit price present, the total is recomputed from it. Example:
                        ' quantity 3 times 2 gives 6, and at unit price 2.5 the total becomes 15,
                        ' rounded to Users_Digits places.
                        If Val(.Item(10, R).Value) <> 0 Then
                            .Item(11, R).Value = Math.Round(Val(.Item(8, R).Value) * Val(.Item(10, R).Value), Users_Digits)
                        Else
                            ' With no unit price, the existing total is kept and the unit price is
                            ' derived from it instead. Example: total 12 and quantity 3 times 2
                            ' gives a unit price of 12 / 6 = 2.
                            If Val(.Item(8, R).Value) <> 0 Then
                                .Item(10, R).Value = Math.Round(Val(.Item(11, R).Value) / Val(.Item(8, R).Value), Users_Digits)
                            End If
                        End If
NextRecord:
                    Next R
                End With
                ' Totals for grid 1 are refreshed only when a nonzero multiplier was applied.
                SumNumbers(1)

            End If
        End If
    End Sub

    Private Sub CmdQty2_Click(ByVal Sender As System.Object, ByVal e As System.EventArgs) Handles CmdQty2.Click
        On Error Resume Next

        If DG2.RowCount > 0 Then
            ' Same multiplier prompt as CmdQty1_Click; a zero or cancelled entry skips every
            ' change.
            j = Val(InputBox("... أدخل العدد الذي تريد ضربه بالكميات", STitle, "1"))
            If j <> 0 Then

                With DG2
                    For R As Integer = 0 To .RowCount - 1
                        ' Rows with a zero or blank quantity are left as they are.
                        If Val(.Item(8, R).Value) = 0 Then GoTo NextRecord

                        ' The quantity is scaled first, so the price or total derived next uses
                        ' the new quantity.
                        .Item(8, R).Value = Val(.Item(8, R).Value) * j
                        If Val(.Item(10, R).Value) <> 0 Then
                            .Item(11, R).Value = Math.Round(Val(.Item(8, R).Value) * Val(.Item(10, R).Value), Users_Digits)
                        Else
                            If Val(.Item(8, R).Value) <> 0 Then
                                ' The unit price is derived as total divided by the new quantity,
                                ' rounded to Users_Digits places.
                                .Item(10, R).Value = Math.Round(Val(.Item(11, R).Value) / Val(.Item(8, R).Value), Users_Digits)
                            End If
                        End If
NextRecord:
                    Next R
                End With
                ' Totals are refreshed for grid 2.
                SumNumbers(2)

            End If
        End If
    End Sub

End Class
