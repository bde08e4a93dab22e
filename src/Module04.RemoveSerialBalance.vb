' Reverses or applies one invoice line against a stock item's stored balances. The routine loads
' the item row by code and works out a currency ratio, then splits the line's extra charges into a
' cost share and a value share. It then adds or subtracts the quantity and value in the in, out or
' opening counters chosen by the invoice code. It converts the quantity between three unit levels,
' recomputes the on-hand figures and hands the item code to UpDate_Stock_A_B. The
' Stock_A_/Stock_B_ counters it edits are module-level state, so Read_StockAB must run first and
' UpDate_Stock_A_B last.
Partial Module Module04
    ''' <summary>
    ''' Serial carries the quantity already expressed in the next larger unit; it is subtracted or
    ''' added directly instead of being derived from Qty. Send decides whether the posted counters
    ''' and value totals change, while the U-prefixed counters change on every call.
    ''' </summary>
    Public Sub Remove_Items_Balance11(ByVal CodeInv As Byte, ByVal VAT As Double, ByVal Money As String, ByVal SolM As Double, ByVal RMoney As String, ByVal STotal As Double, ByVal SolNet As Double, ByVal SolOther As Double, ByVal SolH As Double, ByVal MVAT As Double, ByVal Send As Boolean, ByVal BCode As String, ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal SolRet As Double, ByVal UUID As String, ByVal Serial As Double)
        Dim Sel_SQL As String
        On Error Resume Next
        ' All three locals are Double and start at 0, so a branch that is skipped leaves its value
        ' at zero.
        Dim AvgPrice, SolMid, SolRes As Double
        ' Quotes in the code are doubled so that a code containing an apostrophe still forms a
        ' valid literal.
        Sel_SQL = "SELECT * FROM [StockAB] Where [Code] = '" & Replace(BCode, "'", "''") & "'"
        Read_To_DataSet(Sel_SQL, "StockAB", DS)
        ' Nothing is adjusted when no item row matches BCode; the dataset is still cleared at the
        ' end.
        If DS.Tables.Contains("StockAB") AndAlso DS.Tables("StockAB").Rows.Count > 0 Then
            Call Read_StockAB(DS)
            ' MSolM starts as the rate passed in, so when the item's currency equals Money the
            ' ratio computed below is exactly 1.
            MSolM = SolM
            If DS.Tables("StockAB").Rows(0).Item("Money").ToString <> Money Then
                ' When the item is kept in another currency, the rate is taken from the Stock_D
                ' row marked 'AA' for that currency on this same invoice UUID.
                Sel_SQL = "SELECT * FROM [Stock_D] Where CodeB = 'AA' And [Money] = '" & Replace(DS.Tables("StockAB").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = '" & Replace(UUID, "'", "''") & "'"
                Read_To_DataSet(Sel_SQL, "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                ' Clearing Stock_D keeps this lookup's row from being seen by a later read into
                ' the same table.
                DS.Tables("Stock_D").Clear()
            End If
            ' Option 33 flips the direction of the ratio. With SolM 2 and a stored rate of 4, the
            ' result is 0.5 when the option is on and 2 when it is off. A zero divisor gives an
            ' infinite or NaN ratio, because this is Double division.
            If Users_Check(33) = True Then
                MSolM = SolM / MSolM
            Else
                MSolM = MSolM / SolM
            End If
            If STotal <> 0 Then
                ' Characters 5, 3 and 4 of RMoney act as multipliers for the other charges, VAT
                ' and discount; a 0, a non-digit or a short string gives 0 and drops that term.
                ' Example: Total 100, STotal 400, SolOther 20, MVAT 14, SolH 6, all three digits 1
                ' gives 100*(20+14-6)/400 = 7.
                SolMid = Math.Round(Total * (SolOther * Val(Mid(RMoney, 5, 1)) + MVAT * Val(Mid(RMoney, 3, 1)) - SolH * Val(Mid(RMoney, 4, 1))) / STotal, Users_Digits)
            End If
            If STotal <> 0 Then
                ' The value share uses the same formula but reads its multipliers from characters
                ' 9, 7 and 8 of RMoney. This lets a charge count toward cost, value, both or
                ' neither.
                SolRes = Math.Round(Total * (SolOther * Val(Mid(RMoney, 9, 1)) + MVAT * Val(Mid(RMoney, 7, 1)) - SolH * Val(Mid(RMoney, 8, 1))) / STotal, Users_Digits)
            End If
            If CodeInv = 16 And VAT = 1 And STotal <> 0 Then
                SolRes = Math.Round(Total * (SolOther * Val(Mid(RMoney, 9, 1)) + MVAT * Val(Mid(RMoney, 7, 1)) - SolH * Val(Mid(RMoney, 8, 1))) / STotal, Users_Digits)
            End If
            ' For code 17 without VAT, the line's share is taken against SolNet instead of STotal.
            ' This share is still computed when STotal is 0, as long as SolNet is nonzero.
            If CodeInv = 17 And VAT = 0 And SolNet <> 0 Then
                SolRes = Math.Round(Total * (SolOther * Val(Mid(RMoney, 9, 1)) + MVAT * Val(Mid(RMoney, 7, 1)) - SolH * Val(Mid(RMoney, 8, 1))) / SolNet, Users_Digits)
            End If
            AvgPrice = 0
            ' Only these codes get a unit cost. With SolMid 7, Total 100 and Qty 4, AvgPrice is
            ' 107/4 = 26.75. A zero Qty leaves it at 0 and avoids the division.
            If Qty <> 0 And (CodeInv = 1 Or CodeInv = 3 Or CodeInv = 5 Or CodeInv = 6 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 39) Then
                AvgPrice = (SolMid + Total) / Qty
            End If
            ' Scaling happens after AvgPrice is built, so AvgPrice uses the unscaled SolMid and is
            ' then scaled once itself.
            SolMid = Math.Round(SolMid * MSolM, Users_Digits)
            SolRes = Math.Round(SolRes * MSolM, Users_Digits)
            AvgPrice = Math.Round(AvgPrice * MSolM, Users_Digits)
            Select Case CodeInv
                ' These codes reverse an incoming entry. The first value total drops by the
                ' converted line amount plus its value share, and the in counters drop. Code 10
                ' instead lowers the opening (FNum) counters.
                Case 0, 4, 10, 38
                    If Send = True Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM - SolRes, Users_Digits)
                        ' SType is matched against the three unit levels in order, and only the
                        ' first match is changed. Example with NumType1 12 and NumType2 10: Qty 2
                        ' at level 1 removes 2, 24 and 240 from the three levels. If no level
                        ' matches, only the value total changes.
                        If Stock_A_Type1 = SType And CodeInv <> 10 Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty * Stock_A_NumType1, 3)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type2 = SType And CodeInv <> 10 Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                            ' At level 2 the level-1 counter is reduced by Serial rather than by
                            ' Qty divided by NumType1, so the caller decides the level-1 amount.
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Serial, 3)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty * Stock_A_NumType2, 3)
                        ElseIf Stock_A_Type3 = SType And CodeInv <> 10 Then
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Serial, 3)
                            ' At level 3, Serial is the level-2 amount and Serial/NumType1 the
                            ' level-1 amount. With Serial 24 and NumType1 12, level 1 drops by 2.
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - (Serial / Stock_A_NumType1), 3)
                        ElseIf Stock_A_Type1 = SType And CodeInv = 10 Then
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 - Qty, 3)
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 - Qty * Stock_A_NumType1, 3)
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type2 = SType And CodeInv = 10 Then
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 - Qty, 3)
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 - Serial, 3)
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 - Qty * Stock_A_NumType2, 3)
                        ElseIf Stock_A_Type3 = SType And CodeInv = 10 Then
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 - Qty, 3)
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 - Serial, 3)
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 - (Serial / Stock_A_NumType1), 3)
                        End If
                    End If
                    ' The U counters follow the same unit conversions as the posted ones above,
                    ' but they are adjusted whether or not Send is set.
                    If Stock_A_Type1 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty * Stock_A_NumType1, 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type2 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Serial, 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty * Stock_A_NumType2, 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv <> 10 Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Serial, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - (Serial / Stock_A_NumType1), 3)
                    ElseIf Stock_A_Type1 = SType And CodeInv = 10 Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 - Qty, 3)
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 - Qty * Stock_A_NumType1, 3)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type2 = SType And CodeInv = 10 Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 - Qty, 3)
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 - Serial, 3)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 - Qty * Stock_A_NumType2, 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv = 10 Then
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 - Qty, 3)
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 - Serial, 3)
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 - (Serial / Stock_A_NumType1), 3)
                    End If

                ' These codes reverse an outgoing entry. The second value total drops by the
                ' converted amount plus the cost share SolMid, and the out counters drop. The same
                ' three-level conversion applies.
                Case 1, 5, 7, 39
                    If Send = True Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - Total * MSolM - SolMid, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty * Stock_A_NumType1, 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Serial, 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty * Stock_A_NumType2, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Serial, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - (Serial / Stock_A_NumType1), 3)
                        End If
                    End If
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty * Stock_A_NumType1, 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Serial, 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty * Stock_A_NumType2, 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Serial, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - (Serial / Stock_A_NumType1), 3)
                    End If

                ' Code 2 mirrors the first case with the opposite sign, adding to the in counters
                ' and to the first value total. It has no opening-counter path.
                Case 2
                    If Send = True Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Total * MSolM + SolRes, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty * Stock_A_NumType1, 3)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Serial, 3)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty * Stock_A_NumType2, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Serial, 3)
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + (Serial / Stock_A_NumType1), 3)
                        End If
                    End If
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty * Stock_A_NumType1, 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Serial, 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty * Stock_A_NumType2, 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Serial, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + (Serial / Stock_A_NumType1), 3)
                    End If
                ' Codes 3, 6 and 8 add to the out counters and to the second value total,
                ' mirroring codes 1, 5, 7 and 39.
                Case 3, 6, 8
                    If Send = True Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Total * MSolM + SolMid, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty * Stock_A_NumType1, 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Serial, 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty * Stock_A_NumType2, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Serial, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + (Serial / Stock_A_NumType1), 3)
                        End If
                    End If
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty * Stock_A_NumType1, 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Serial, 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty * Stock_A_NumType2, 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Serial, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + (Serial / Stock_A_NumType1), 3)
                    End If
                Case 16, 17, 18
                    ' And binds tighter than Or, so this reads as (16 without VAT) or (17 with
                    ' VAT). Both go to the out side, and neither charge share is added to the
                    ' value removed.
                    If CodeInv = 16 And VAT = 0 Or CodeInv = 17 And VAT = 1 Then
                        If Send = True Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - Total * MSolM, Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty * Stock_A_NumType1, 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Serial, 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty * Stock_A_NumType2, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Serial, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - (Serial / Stock_A_NumType1), 3)
                            End If
                        End If
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty * Stock_A_NumType1, 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Serial, 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty * Stock_A_NumType2, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Serial, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - (Serial / Stock_A_NumType1), 3)
                        End If
                    ElseIf CodeInv = 16 And VAT = 1 Or CodeInv = 17 And VAT = 0 Then
                        If Send = True Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM - SolRes, Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty * Stock_A_NumType1, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty * Stock_A_NumType2, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - (Serial / Stock_A_NumType1), 3)
                            End If
                        End If
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty * Stock_A_NumType1, 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty * (Stock_A_NumType1 * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Serial, 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty * Stock_A_NumType2, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Serial, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - (Serial / Stock_A_NumType1), 3)
                        End If
                    ElseIf CodeInv = 18 Then
                        If Send = True Then
                            If Qty > 0 Then
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                                ElseIf Stock_A_Type2 = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                                ElseIf Stock_A_Type3 = SType Then
                                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                                End If
                            ElseIf Qty < 0 Then
                                ' For a negative Qty, adding its absolute value raises the
                                ' counter. Qty -3 adds 3.
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Math.Abs(Qty), 3)
                                ElseIf Stock_A_Type2 = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Math.Abs(Qty), 3)
                                ElseIf Stock_A_Type3 = SType Then
                                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Math.Abs(Qty), 3)
                                End If
                            End If
                        End If
                        ' The U counters for code 18 follow the same sign rule even when Send is
                        ' false.
                        If Qty > 0 Then
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                            End If
                        ElseIf Qty < 0 Then
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Math.Abs(Qty), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Math.Abs(Qty), 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Math.Abs(Qty), 3)
                            End If
                        End If
                    End If
                ' These codes change no counter here, but they still fall through to the on-hand
                ' recomputation and the update below. Codes not listed anywhere behave the same
                ' way.
                Case 9
                Case 11
                Case 12
                Case 13
                Case 14
                Case 15
            End Select
            ' The return-cost figure moves by the gap between unit cost and SolRet over the line's
            ' quantity. Dividing by MSolM undoes the scaling of AvgPrice, but SolRet is used as
            ' passed. Example: AvgPrice 26.75, SolRet 20, Qty 4, MSolM 1 gives 27, subtracted for
            ' codes 1, 5, 7 and 39 and added for codes 3, 6 and 8.
            If Send = True Then
                If CodeInv = 1 Or CodeInv = 5 Or CodeInv = 7 Or CodeInv = 39 Then
                    Stock_A_SolRet = Math.Round(Stock_A_SolRet - ((AvgPrice - SolRet) * Qty / MSolM), Users_Digits)
                ElseIf CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8 Then
                    Stock_A_SolRet = Math.Round(Stock_A_SolRet + ((AvgPrice - SolRet) * Qty / MSolM), Users_Digits)
                End If
                ' On-hand quantity per level is rebuilt from the adjusted counters as in plus
                ' opening minus out, rather than being adjusted by the same delta.
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
            End If
            ' The U on-hand figures are recomputed on every call, matching the U counters that
            ' change without regard to Send.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
            ' The item code picks which row receives the adjusted module-level values. The call
            ' must come after every counter change above.
            Call UpDate_Stock_A_B(BCode)
        End If
        ' Clearing the shared dataset empties its tables, so the next caller does not see this
        ' item's StockAB row.
        DS.Clear()
    End Sub
End Module
