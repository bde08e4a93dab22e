' Recomputes the dependent numeric cells of one DataGridView row after a cell in it changes, with
' the column layout chosen by an Index from 1 to 6. The edited column decides the direction:
' editing a total back-solves the per-unit value, while editing anything else rebuilds totals from
' quantity times unit value. Layouts 1 and 5 also split an amount into a base, a percentage add-on
' and their sum, and Audit decides whether the price excludes or includes that add-on. Money
' results are rounded to Users_Digits places and derived quantities to three places.
Partial Module Module08

    ''' <summary>
    ''' Writes straight into the grid's cells for the given Col and Row. Cells are read with Val, so
    ''' blank or non-numeric text counts as 0. An Index outside 1 to 6 leaves the row untouched.
    ''' </summary>
    Public Sub Collect_Numbers(ByRef DG As DataGridView, Audit As Boolean, Col As Integer, Row As Integer, VAT As Boolean, VATGift As Boolean, Index As Integer)
        ' Any statement that raises an error, such as reading a column the grid lacks, is skipped
        ' and execution continues with the next statement.
        On Error Resume Next
        With DG
            If Index = 1 Then
                ' A row whose column 2 is empty is left alone, so blank entry rows never receive
                ' computed zeros.
                If .Item(2, Row).Value = "" Then Exit Sub
                ' Column 8 becomes column 7 times the factor in column 24, rounded to three
                ' places. This runs before the price logic below, so the totals are rebuilt from
                ' the new column 8 in the same call. Both conversion steps are skipped when
                ' Users_Check(11) is True.
                If (Col = 7 Or Col = 24) And Users_Check(11) = False Then .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(24, Row).Value), 3)
                ' Editing column 8 directly back-solves the factor instead. For example, 12 in
                ' column 8 with 4 in column 7 gives 3. A zero in column 7 skips the step, so there
                ' is no division by zero.
                If Col = 8 And Val(.Item(7, Row).Value) <> 0 And Users_Check(11) = False Then .Item(24, Row).Value = Math.Round(Val(.Item(8, Row).Value) / Val(.Item(7, Row).Value), 3)

                ' When column 15 is typed with no rate in column 12, or with VAT False, the base
                ' equals the total and the add-on in column 13 is zero. The unit value is the
                ' total divided by column 8.
                If Col = 15 And Val(.Item(8, Row).Value) <> 0 And (Val(.Item(12, Row).Value) = 0 Or VAT = False) Then
                    .Item(11, Row).Value = Math.Round(Val(.Item(15, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                    .Item(14, Row).Value = .Item(15, Row).Value : .Item(13, Row).Value = 0
                ElseIf Col = 15 And Val(.Item(8, Row).Value) <> 0 And Val(.Item(12, Row).Value) <> 0 And Audit = True And VAT = True Then
                    .Item(14, Row).Value = Math.Round(Val(.Item(15, Row).Value) / (1 + Val(.Item(12, Row).Value) / 100), Users_Digits)
                    .Item(11, Row).Value = Math.Round(Val(.Item(14, Row).Value) / Val(.Item(8, Row).Value), Users_Digits) : .Item(13, Row).Value = Math.Round(Val(.Item(15, Row).Value) - Val(.Item(14, Row).Value), Users_Digits)
                ElseIf Col = 15 And Val(.Item(8, Row).Value) <> 0 And Val(.Item(12, Row).Value) <> 0 And Audit = False And VAT = True Then
                    .Item(14, Row).Value = Math.Round(Val(.Item(15, Row).Value) / (1 + Val(.Item(12, Row).Value) / 100), Users_Digits)
                    .Item(11, Row).Value = Math.Round(Val(.Item(15, Row).Value) / Val(.Item(8, Row).Value), Users_Digits) : .Item(13, Row).Value = Math.Round(Val(.Item(15, Row).Value) - Val(.Item(14, Row).Value), Users_Digits)
                Else
                    ' Reached for every other edit. It is also reached for a column 15 edit when
                    ' column 8 is zero, in which case column 15 is rebuilt from quantity times
                    ' price.
                    Dim unit_price As Double = Val(.Item(11, Row).Value)
                    ' A positive percentage in column 10 reduces the price only while that column
                    ' is visible. For example, 50 less 10% gives 45.
                    If .Item(10, Row).Visible = True And Val(.Item(10, Row).Value) > 0 Then unit_price = Math.Round((Val(.Item(11, Row).Value) - (Val(.Item(11, Row).Value) * Val(.Item(10, Row).Value) / 100)), Users_Digits)
                    If Val(.Item(12, Row).Value) = 0 Or VAT = False Then
                        .Item(14, Row).Value = Math.Round(Val(.Item(8, Row).Value) * unit_price, Users_Digits) : .Item(15, Row).Value = .Item(14, Row).Value : .Item(13, Row).Value = 0
                    ElseIf Val(.Item(12, Row).Value) <> 0 And Audit = True And VAT = True Then
                        .Item(14, Row).Value = Math.Round(Val(.Item(8, Row).Value) * unit_price, Users_Digits) : .Item(13, Row).Value = Math.Round(Val(.Item(14, Row).Value) * Val(.Item(12, Row).Value) / 100, Users_Digits)
                        .Item(15, Row).Value = Math.Round(Val(.Item(14, Row).Value) + Val(.Item(13, Row).Value), Users_Digits)
                    ElseIf Val(.Item(12, Row).Value) <> 0 And Audit = False And VAT = True Then
                        .Item(15, Row).Value = Math.Round(Val(.Item(8, Row).Value) * unit_price, Users_Digits) : .Item(14, Row).Value = Math.Round(Val(.Item(15, Row).Value) / (1 + Val(.Item(12, Row).Value) / 100), Users_Digits)
                        .Item(13, Row).Value = Math.Round(Val(.Item(15, Row).Value) - Val(.Item(14, Row).Value), Users_Digits)
                    End If
                    ' For a zero-priced row marked "G" in column 23, only the add-on in column 13
                    ' is recomputed, from quantity times column 22. Base and total stay as set
                    ' above. For example, 3 × 20 at 15% gives 9.
                    If VATGift = True And unit_price = 0 And .Item(23, Row).Value = "G" Then
                        unit_price = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(22, Row).Value), Users_Digits)
                        .Item(13, Row).Value = Math.Round(unit_price * Val(.Item(12, Row).Value) / 100, Users_Digits)
                    End If
                End If
            ElseIf Index = 2 Then
                If .Item(2, Row).Value = "" Then Exit Sub
                ' Layouts 2, 3 and 4 share one pattern and differ only in the factor column (18,
                ' 22 or 21). They have no rate handling.
                If (Col = 7 Or Col = 18) And Users_Check(11) = False Then .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(18, Row).Value), 3)
                If Col = 8 And Val(.Item(7, Row).Value) <> 0 And Users_Check(11) = False Then .Item(18, Row).Value = Math.Round(Val(.Item(8, Row).Value) / Val(.Item(7, Row).Value), 3)

                ' Editing the total in column 11 back-solves column 10 per unit, so 30 over
                ' quantity 4 gives 7.5. Any other edit, or a zero quantity, sets column 11 to
                ' quantity times column 10.
                If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                    .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                Else
                    .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                End If
            ElseIf Index = 3 Then
                If .Item(2, Row).Value = "" Then Exit Sub
                If (Col = 7 Or Col = 22) And Users_Check(11) = False Then .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(22, Row).Value), 3)
                If Col = 8 And Val(.Item(7, Row).Value) <> 0 And Users_Check(11) = False Then .Item(22, Row).Value = Math.Round(Val(.Item(8, Row).Value) / Val(.Item(7, Row).Value), 3)

                If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                    .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                Else
                    .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                End If
            ElseIf Index = 4 Then
                If .Item(2, Row).Value = "" Then Exit Sub
                If (Col = 7 Or Col = 21) And Users_Check(11) = False Then .Item(8, Row).Value = Math.Round(Val(.Item(7, Row).Value) * Val(.Item(21, Row).Value), 3)
                If Col = 8 And Val(.Item(7, Row).Value) <> 0 And Users_Check(11) = False Then .Item(21, Row).Value = Math.Round(Val(.Item(8, Row).Value) / Val(.Item(7, Row).Value), 3)

                If Col = 11 And Val(.Item(8, Row).Value) <> 0 Then
                    .Item(10, Row).Value = Math.Round(Val(.Item(11, Row).Value) / Val(.Item(8, Row).Value), Users_Digits)
                Else
                    .Item(11, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(10, Row).Value), Users_Digits)
                End If
            ElseIf Index = 5 Then
                ' Layout 5 repeats the layout 1 rate logic on shifted columns: quantity 3, price
                ' 5, rate 6, add-on 7, base 8 and total 9, keyed on column 0. It has no factor
                ' conversion, discount or "G" handling.
                If .Item(0, Row).Value = "" Then Exit Sub
                If Col = 9 And Val(.Item(3, Row).Value) <> 0 And (Val(.Item(6, Row).Value) = 0 Or VAT = False) Then
                    .Item(5, Row).Value = Math.Round(Val(.Item(9, Row).Value) / Val(.Item(3, Row).Value), Users_Digits)
                    .Item(8, Row).Value = .Item(9, Row).Value : .Item(7, Row).Value = 0
                ElseIf Col = 9 And Val(.Item(3, Row).Value) <> 0 And Val(.Item(6, Row).Value) <> 0 And Audit = True And VAT = True Then
                    .Item(8, Row).Value = Math.Round(Val(.Item(9, Row).Value) / (1 + Val(.Item(6, Row).Value) / 100), Users_Digits)
                    .Item(5, Row).Value = Math.Round(Val(.Item(8, Row).Value) / Val(.Item(3, Row).Value), Users_Digits) : .Item(7, Row).Value = Math.Round(Val(.Item(9, Row).Value) - Val(.Item(8, Row).Value), Users_Digits)
                ElseIf Col = 9 And Val(.Item(3, Row).Value) <> 0 And Val(.Item(6, Row).Value) <> 0 And Audit = False And VAT = True Then
                    .Item(8, Row).Value = Math.Round(Val(.Item(9, Row).Value) / (1 + Val(.Item(6, Row).Value) / 100), Users_Digits)
                    .Item(5, Row).Value = Math.Round(Val(.Item(9, Row).Value) / Val(.Item(3, Row).Value), Users_Digits) : .Item(7, Row).Value = Math.Round(Val(.Item(9, Row).Value) - Val(.Item(8, Row).Value), Users_Digits)
                Else
                    Dim unit_price As Double = Val(.Item(5, Row).Value)
                    If Val(.Item(6, Row).Value) = 0 Or VAT = False Then
                        .Item(8, Row).Value = Math.Round(Val(.Item(3, Row).Value) * unit_price, Users_Digits) : .Item(9, Row).Value = .Item(8, Row).Value : .Item(7, Row).Value = 0
                    ElseIf Val(.Item(6, Row).Value) <> 0 And Audit = True And VAT = True Then
                        .Item(8, Row).Value = Math.Round(Val(.Item(3, Row).Value) * unit_price, Users_Digits) : .Item(7, Row).Value = Math.Round(Val(.Item(8, Row).Value) * Val(.Item(6, Row).Value) / 100, Users_Digits)
                        .Item(9, Row).Value = Math.Round(Val(.Item(8, Row).Value) + Val(.Item(7, Row).Value), Users_Digits)
                    ElseIf Val(.Item(6, Row).Value) <> 0 And Audit = False And VAT = True Then
                        .Item(9, Row).Value = Math.Round(Val(.Item(3, Row).Value) * unit_price, Users_Digits) : .Item(8, Row).Value = Math.Round(Val(.Item(9, Row).Value) / (1 + Val(.Item(6, Row).Value) / 100), Users_Digits)
                        .Item(7, Row).Value = Math.Round(Val(.Item(9, Row).Value) - Val(.Item(8, Row).Value), Users_Digits)
                    End If
                End If
            ElseIf Index = 6 Then
                ' Layout 6 is the simplest. Editing column 3 divides it by column 1 into column 2;
                ' otherwise column 3 becomes column 1 times column 2.
                If .Item(0, Row).Value = "" Then Exit Sub
                If Col = 3 And Val(.Item(1, Row).Value) <> 0 Then
                    .Item(2, Row).Value = Math.Round(Val(.Item(3, Row).Value) / Val(.Item(1, Row).Value), Users_Digits)
                Else
                    .Item(3, Row).Value = Math.Round(Val(.Item(1, Row).Value) * Val(.Item(2, Row).Value), Users_Digits)
                End If
            End If
        End With
    End Sub


End Module
