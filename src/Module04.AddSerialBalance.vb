' Posts one invoice line for one item code into that item's running stock counters and price
' statistics, which live in module-level variables shared with the rest of Module04. The item's
' StockAB row is loaded into the shared DataSet DS and handed to Read_StockAB first. Then a
' conversion factor MSolM is worked out, and the line's share of the invoice-level extras is
' apportioned. The line's movement code picks which In, Out or F counters change, at all three
' unit levels, and which purchase or sale price fields are recalculated. Balances are then
' totalled, PassGo is set, and UpDate_Stock_A_B is called last. The same DS is cleared at the end.
Partial Module Module04
    ''' <summary>
    ''' CodeInv picks the kind of movement and Qty is in the unit named by SType. Serial carries the
    ''' matching quantity at another unit level. SolRet is ByRef and returns the line's profit
    ''' figure for outgoing kinds, or 0. When Send is False, only the U-prefixed counters move. The
    ''' value totals, prices and the other counters are left alone. If the item code has no StockAB
    ''' row, nothing is changed except that DS is cleared, and SolRet keeps the value it came in
    ''' with.
    ''' </summary>
    Public Sub Add_Items_Balance11(ByVal CodeInv As Byte, ByVal Money As String, ByVal SolM As Double, ByVal RMoney As String, ByVal Send As Boolean, ByVal BCode As String, ByVal SType As String, ByVal Qty As Double, ByVal UPrice As Double, ByVal Total As Double, ByRef SolRet As Double, ByVal UUID As String, ByVal SDate As Date, ByVal STotal As Double, ByVal SolOther As Double, ByVal SolH As Double, ByVal MVAT As Double, ByVal Serial As Double)
        ' With On Error Resume Next, any statement that throws is skipped and the method carries
        ' on with the next one, so a failed read or conversion never leaves the method early.
        On Error Resume Next
        ' SolIn becomes the per-unit amount of this line, including its share of extras. Later it
        ' is scaled by MSolM so it can be compared with the stored price fields.
        Dim SolIn As Double = 0
        ' SolOut holds this line's share of the extras weighted by RMoney characters 3 to 5. The
        ' outgoing cases add it to Stock_A_Rased2, and afterwards it is reused as a divisor.
        Dim SolOut As Double = 0
        ' SolOut2 holds the share weighted by RMoney characters 7 to 9, which the incoming cases
        ' add to Stock_A_Rased1. After that it is reused to hold the quantity divisor for the
        ' average price.
        Dim SolOut2 As Double = 0
        ' Single quotes in the item code are doubled so the value stays inside the SQL string
        ' literal. The result lands in the "StockAB" table of the shared DataSet DS.
        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" + Replace(BCode, "'", "''") + "'", "StockAB", DS)
        ' Everything up to the final DS.Clear depends on this row existing. Only Rows(0) is ever
        ' read, so if several rows match the code, the first one wins.
        If DS.Tables.Contains("StockAB") AndAlso DS.Tables("StockAB").Rows.Count > 0 Then
            ' Read_StockAB gets the loaded DataSet before any module-level counter or price is
            ' read or changed below. The rest of the method works on whatever it leaves in those
            ' fields.
            Read_StockAB(DS)
            ' MSolM starts as the invoice's own factor. When the item's stored Money matches the
            ' invoice Money, it stays that way, and the division below gives exactly 1.
            MSolM = SolM
            ' The item's stored Money column is compared with the invoice's Money as text. Only a
            ' mismatch triggers the extra Stock_D lookup.
            If DS.Tables("StockAB").Rows(0)("Money").ToString <> Money Then
                ' Add_Money_To_Stock_D receives the invoice money, date and UUID together with the
                ' item's stored money. The Stock_D query that follows looks for a row keyed on
                ' that same stored money and UUID.
                Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0)("Money").ToString, True)
                ' The row looked for has CodeB 'AA', the item's stored Money, and NumInv equal to
                ' this invoice's UUID. Its SolM becomes the factor for the stored money.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" + Replace(DS.Tables("StockAB").Rows(0)("Money").ToString, "'", "''") + "' And [NumInv] = '" + Replace(UUID, "'", "''") + "'", "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    ' The SolM cell is read as text and converted implicitly to the Double MSolM.
                    MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                End If
                ' The Stock_D rows are cleared so that no later read of that table in DS can pick
                ' up this lookup's result.
                DS.Tables("Stock_D").Clear()
            End If
            ' This turns the two factors into one ratio whose direction depends on user setting
            ' 33. Example: with invoice SolM = 4 and stored MSolM = 2, the setting on gives 4 / 2
            ' = 2 and the setting off gives 2 / 4 = 0.5. Every amount below is multiplied or
            ' divided by this ratio.
            If Users_Check(33) = True Then
                MSolM = SolM / MSolM
            Else
                MSolM = MSolM / SolM
            End If
            ' STotal is the invoice total used as the denominator. When it is 0, SolOut stays 0
            ' and no extras are apportioned.
            If STotal <> 0 Then
                ' Each of the three extras counts only where the matching RMoney character (5 for
                ' SolOther, 3 for MVAT, 4 for SolH) is a digit. SolH is subtracted. Example: Total
                ' 100, SolOther 10, MVAT 5, SolH 2, all three flags "1", STotal 500 gives 100 ×
                ' (10 + 5 − 2) / 500 = 2.6.
                SolOut = Math.Round(Total * ((SolOther * Val(Mid(RMoney, 5, 1))) + (MVAT * Val(Mid(RMoney, 3, 1))) - (SolH * Val(Mid(RMoney, 4, 1)))) / STotal, Users_Digits)
            End If
            ' CostPrice is chosen from the price set of the unit level that matches SType and
            ' divided by MSolM. The item's own RMoney column picks which price of that set is
            ' used.
            If Stock_A_Type1 = SType Then
                ' An RMoney value of "0" to "4" selects the second to sixth price of the set, for
                ' example Pur02 to Pur06. Any other value leaves CostPrice as it was before the
                ' call.
                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                    CostPrice = Math.Round(Pur02 / MSolM, Users_Digits)
                Else
                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                        CostPrice = Math.Round(Pur03 / MSolM, Users_Digits)
                    Else
                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                            CostPrice = Math.Round(Pur04 / MSolM, Users_Digits)
                        Else
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                CostPrice = Math.Round(Pur05 / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                    CostPrice = Math.Round(Pur06 / MSolM, Users_Digits)
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ' The middle unit level reads the Pur12 to Pur16 set with the same "0" to "4"
                ' mapping.
                If Stock_A_Type2 = SType Then
                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                        CostPrice = Math.Round(Pur12 / MSolM, Users_Digits)
                    Else
                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                            CostPrice = Math.Round(Pur13 / MSolM, Users_Digits)
                        Else
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                CostPrice = Math.Round(Pur14 / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                    CostPrice = Math.Round(Pur15 / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                        CostPrice = Math.Round(Pur16 / MSolM, Users_Digits)
                                    End If
                                End If
                            End If
                        End If
                    End If
                Else
                    ' The smallest unit level reads the B_Pur02 to B_Pur06 set. If SType matches
                    ' none of the three types, CostPrice is not touched here.
                    If Stock_A_Type3 = SType Then
                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                            CostPrice = Math.Round(B_Pur02 / MSolM, Users_Digits)
                        Else
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                CostPrice = Math.Round(B_Pur03 / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                    CostPrice = Math.Round(B_Pur04 / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                        CostPrice = Math.Round(B_Pur05 / MSolM, Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                            CostPrice = Math.Round(B_Pur06 / MSolM, Users_Digits)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' This is the incoming counterpart of the apportioning above, with the same STotal
            ' guard against dividing by zero.
            If STotal <> 0 Then
                ' Here RMoney characters 9, 7 and 8 weight SolOther, MVAT and SolH. Example: Total
                ' 100, SolOther 10 with flag 1, MVAT 5 with flag 0, SolH 2 with flag 1, STotal 500
                ' gives 100 × (10 + 0 − 2) / 500 = 1.6.
                SolOut2 = Math.Round(Total * ((SolOther * Val(Mid(RMoney, 9, 1))) + (MVAT * Val(Mid(RMoney, 7, 1))) - (SolH * Val(Mid(RMoney, 8, 1)))) / STotal, Users_Digits)
            End If
            ' These are the outgoing kinds: they use SolOut and clear SolRet. For codes 16 and 17,
            ' MVAT acts as a 0/1 switch that flips the direction, so 16 with MVAT 0 is outgoing
            ' here while 16 with MVAT 1 is incoming in the next branch. A Qty of 0 skips both
            ' branches, which avoids dividing by zero.
            If Qty <> 0 And (CodeInv = 1 Or CodeInv = 3 Or CodeInv = 5 Or CodeInv = 6 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 39 Or (CodeInv = 16 And MVAT = 0) Or (CodeInv = 17 And MVAT = 1)) Then
                ' SolIn is the per-unit amount including the extras share. Example: Total 100,
                ' SolOut 2.6, Qty 4 gives (2.6 + 100) / 4 = 25.65.
                SolIn = (SolOut + Total) / Qty
                SolRet = 0
            ElseIf Qty <> 0 And (CodeInv = 0 Or CodeInv = 2 Or CodeInv = 4 Or CodeInv = 10 Or CodeInv = 38 Or (CodeInv = 16 And MVAT = 1) Or (CodeInv = 17 And MVAT = 0)) Then
                SolIn = (SolOut2 + Total) / Qty
                SolRet = 0
                ' Incoming kinds report no cost price, so the value picked above is discarded.
                CostPrice = 0
            ElseIf CodeInv = 18 Then
                CostPrice = UPrice
            Else
                SolIn = 0
                SolRet = 0
                CostPrice = 0
            End If
            ' All three amounts are multiplied by MSolM from here on. That puts them on the same
            ' scale as the stored Pur and Sale fields they are added to or compared with. Example:
            ' SolIn 25.65 with MSolM 2 becomes 51.3.
            SolOut = Math.Round(SolOut * MSolM, Users_Digits)
            SolOut2 = Math.Round(SolOut2 * MSolM, Users_Digits)
            SolIn = Math.Round(SolIn * MSolM, Users_Digits)
            ' Codes not listed below, and codes whose case is empty, change no counters. The
            ' balance totals, PassGo and UpDate_Stock_A_B after this block still run for them.
            Select Case CodeInv
                ' These codes add to the incoming value and quantities. Code 10 goes to the F
                ' counters instead of the In counters.
                Case 0, 4, 10, 38 ' Pur - In - D
                    ' Send gates the value total, the Num and F counters, and the price
                    ' recalculation. The U counters after this block are updated either way.
                    If Send = True Then
                        ' Stock_A_Rased1 accumulates incoming value: the line total scaled by
                        ' MSolM plus the incoming extras share. It is updated before SolOut2 is
                        ' reused as a divisor.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM) + SolOut2, Users_Digits)
                        ' Every counter at all three levels is kept in step. NumType1 is the count
                        ' of middle units per top unit and NumType2 is the count of smallest units
                        ' per middle unit. Example: Qty 2, NumType1 12, NumType2 10 adds 2, 24 and
                        ' 240.
                        If Stock_A_Type1 = SType Then
                            ' Code 10 quantities go to the FNum counters, and the other incoming
                            ' codes go to NumIn. Both kinds are summed later into the current
                            ' balance.
                            If CodeInv = 10 Then
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Qty, 3)
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            Else
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            End If
                            ' Prices are recalculated only for a nonzero unit price, so a free
                            ' line moves quantities but leaves every Pur field as it was.
                            If UPrice <> 0 Then
                                ' Pur03 keeps the highest per-unit cost seen. It is replaced only
                                ' when the new SolIn is at least as large.
                                If Pur03 <= SolIn Then
                                    Pur03 = SolIn
                                End If
                                ' RMoney character 6 being "1" is the switch that lets this line
                                ' overwrite the stored unit price. Code 10 is excluded here
                                ' because it writes PurF12 instead.
                                If Not CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                ' For code 10 the per-unit cost is kept apart in PurF12.
                                If CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    PurF12 = SolIn
                                End If
                                ' Pur02 takes the latest per-unit cost, but only when character 6
                                ' allows it, just like Pur01.
                                If Mid(RMoney, 6, 1) = "1" Then
                                    Pur02 = Math.Round(SolIn, Users_Digits)
                                End If
                                ' SolOut2 is reused here as the total top-level quantity, In plus
                                ' F. The increments above have already been applied, so this line
                                ' is included.
                                SolOut2 = Stock_A_NumIn1 + Stock_A_FNum1
                                If SolOut2 <> 0 Then
                                    ' Pur04 is the average: all incoming value divided by all
                                    ' incoming quantity. Example: Rased1 1200 over 100 units gives
                                    ' 12. A zero quantity sets it to 0 instead of dividing.
                                    Pur04 = Math.Round(Stock_A_Rased1 / SolOut2, Users_Digits)
                                Else
                                    Pur04 = 0
                                End If
                                ' Pur05 keeps the lowest per-unit cost. A 0 is treated as "not yet
                                ' set" and is replaced by any SolIn.
                                If Pur05 >= SolIn Or Pur05 = 0 Then
                                    Pur05 = SolIn
                                End If
                                ' The middle-level prices are derived by dividing by NumType1.
                                ' Example: Pur02 120 with NumType1 12 gives Pur12 10. Pur06 and
                                ' Pur16 are not derived here; they are only read above.
                                Pur11 = Math.Round(Pur01 / Stock_A_NumType1, Users_Digits)
                                Pur12 = Math.Round(Pur02 / Stock_A_NumType1, Users_Digits)
                                Pur13 = Math.Round(Pur03 / Stock_A_NumType1, Users_Digits)
                                Pur14 = Math.Round(Pur04 / Stock_A_NumType1, Users_Digits)
                                Pur15 = Math.Round(Pur05 / Stock_A_NumType1, Users_Digits)
                                ' PurF22 is only refreshed for code 10, so for other codes it
                                ' keeps its earlier value.
                                If CodeInv = 10 Then
                                    PurF22 = Math.Round(PurF12 / Stock_A_NumType1, Users_Digits)
                                End If
                                ' The smallest-level prices divide the middle-level prices by
                                ' NumType2. Example: Pur12 10 with NumType2 10 gives B_Pur01
                                ' source 1.
                                B_Pur01 = Math.Round(Pur11 / Stock_A_NumType2, Users_Digits)
                                B_Pur02 = Math.Round(Pur12 / Stock_A_NumType2, Users_Digits)
                                B_Pur03 = Math.Round(Pur13 / Stock_A_NumType2, Users_Digits)
                                B_Pur04 = Math.Round(Pur14 / Stock_A_NumType2, Users_Digits)
                                B_Pur05 = Math.Round(Pur15 / Stock_A_NumType2, Users_Digits)
                                If CodeInv = 10 Then
                                    B_PurF12 = Math.Round(PurF22 / Stock_A_NumType2, Users_Digits)
                                End If
                            End If
                        ElseIf Stock_A_Type2 = SType Then
                            If CodeInv = 10 Then
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Qty, 3)
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Serial, 3)
                                ' Example: Qty 24 middle units with NumType2 10 adds 240 smallest
                                ' units.
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + (Qty * Stock_A_NumType2), 3)
                            Else
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * Stock_A_NumType2), 3)
                            End If
                            ' This branch uses the same max, last, average and min rules as the
                            ' top level, applied to the middle-level fields Pur11 to Pur15.
                            If UPrice <> 0 Then
                                If Pur13 <= SolIn Then
                                    Pur13 = SolIn
                                End If
                                If Not CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    Pur11 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    PurF22 = SolIn
                                End If
                                If Mid(RMoney, 6, 1) = "1" Then
                                    Pur12 = Math.Round(SolIn, Users_Digits)
                                End If
                                ' The average divides by the middle-level In plus F counts. Pur14
                                ' is therefore a per-middle-unit figure.
                                SolOut2 = Stock_A_NumIn2 + Stock_A_FNum2
                                If SolOut2 <> 0 Then
                                    Pur14 = Math.Round(Stock_A_Rased1 / SolOut2, Users_Digits)
                                Else
                                    Pur14 = 0
                                End If
                                If Pur15 >= SolIn Or Pur15 = 0 Then
                                    Pur15 = SolIn
                                End If
                                ' Prices here are derived upward by multiplying by NumType1.
                                ' Example: Pur12 10 with NumType1 12 gives Pur02 120.
                                Pur01 = Math.Round(Pur11 * Stock_A_NumType1, Users_Digits)
                                Pur02 = Math.Round(Pur12 * Stock_A_NumType1, Users_Digits)
                                Pur03 = Math.Round(Pur13 * Stock_A_NumType1, Users_Digits)
                                Pur04 = Math.Round(Pur14 * Stock_A_NumType1, Users_Digits)
                                Pur05 = Math.Round(Pur15 * Stock_A_NumType1, Users_Digits)
                                If CodeInv = 10 Then
                                    PurF12 = Math.Round(PurF22 * Stock_A_NumType1, Users_Digits)
                                End If
                                ' The smallest level is still derived downward from the middle
                                ' level.
                                B_Pur01 = Math.Round(Pur11 / Stock_A_NumType2, Users_Digits)
                                B_Pur02 = Math.Round(Pur12 / Stock_A_NumType2, Users_Digits)
                                B_Pur03 = Math.Round(Pur13 / Stock_A_NumType2, Users_Digits)
                                B_Pur04 = Math.Round(Pur14 / Stock_A_NumType2, Users_Digits)
                                B_Pur05 = Math.Round(Pur15 / Stock_A_NumType2, Users_Digits)
                                If CodeInv = 10 Then
                                    B_PurF12 = Math.Round(PurF22 / Stock_A_NumType2, Users_Digits)
                                End If
                            End If
                        ElseIf Stock_A_Type3 = SType Then
                            If CodeInv = 10 Then
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Qty, 3)
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Serial, 3)
                                ' The rounding to three decimals keeps fractional top-level
                                ' quantities when Serial is not a multiple of NumType1.
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + (Serial / Stock_A_NumType1), 3)
                            Else
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + (Serial / Stock_A_NumType1), 3)
                            End If
                            ' This is the smallest-level version of the price rules, working on
                            ' B_Pur01 to B_Pur05 and B_PurF12.
                            If UPrice <> 0 Then
                                If B_Pur03 <= SolIn Then
                                    B_Pur03 = SolIn
                                End If
                                If Not CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    B_Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    B_PurF12 = SolIn
                                End If
                                If Mid(RMoney, 6, 1) = "1" Then
                                    B_Pur02 = Math.Round(SolIn, Users_Digits)
                                End If
                                ' The average here is per smallest unit, using the B-level In plus
                                ' F counts as the divisor.
                                SolOut2 = Stock_B_NumIn1 + Stock_B_FNum1
                                If SolOut2 <> 0 Then
                                    B_Pur04 = Math.Round(Stock_A_Rased1 / SolOut2, Users_Digits)
                                Else
                                    B_Pur04 = 0
                                End If
                                If B_Pur05 >= SolIn Or B_Pur05 = 0 Then
                                    B_Pur05 = SolIn
                                End If
                                ' The middle level is rebuilt by multiplying by NumType2, then the
                                ' top level by multiplying by NumType1. Example: B_Pur02 1,
                                ' NumType2 10, NumType1 12 gives 10 and then 120.
                                Pur11 = Math.Round(B_Pur01 * Stock_A_NumType2, Users_Digits)
                                Pur12 = Math.Round(B_Pur02 * Stock_A_NumType2, Users_Digits)
                                Pur13 = Math.Round(B_Pur03 * Stock_A_NumType2, Users_Digits)
                                Pur14 = Math.Round(B_Pur04 * Stock_A_NumType2, Users_Digits)
                                Pur15 = Math.Round(B_Pur05 * Stock_A_NumType2, Users_Digits)
                                If CodeInv = 10 Then
                                    PurF22 = Math.Round(B_PurF12 * Stock_A_NumType2, Users_Digits)
                                End If
                                Pur01 = Math.Round(Pur11 * Stock_A_NumType1, Users_Digits)
                                Pur02 = Math.Round(Pur12 * Stock_A_NumType1, Users_Digits)
                                Pur03 = Math.Round(Pur13 * Stock_A_NumType1, Users_Digits)
                                Pur04 = Math.Round(Pur14 * Stock_A_NumType1, Users_Digits)
                                Pur05 = Math.Round(Pur15 * Stock_A_NumType1, Users_Digits)
                                If CodeInv = 10 Then
                                    PurF12 = Math.Round(PurF22 * Stock_A_NumType1, Users_Digits)
                                End If
                            End If
                        End If
                    End If
                    ' The U counters move whether or not Send is True, so they track every line,
                    ' while the Num counters only track lines with Send set. Non-10 codes go to
                    ' UNumIn.
                    If Stock_A_Type1 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + (Qty * Stock_A_NumType1), 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Serial, 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv <> 10 Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Serial, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + (Serial / Stock_A_NumType1), 3)
                    ElseIf Stock_A_Type1 = SType And CodeInv = 10 Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Qty, 3)
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + (Qty * Stock_A_NumType1), 3)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = SType And CodeInv = 10 Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Qty, 3)
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Serial, 3)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv = 10 Then
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Qty, 3)
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Serial, 3)
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + (Serial / Stock_A_NumType1), 3)
                    End If
                ' These are the outgoing sale kinds. They add to outgoing value and quantities and
                ' to the sale price statistics.
                Case 1, 5, 7, 39 ' SalesR - Out - DP
                    If Send = True Then
                        ' Stock_A_Rased2 accumulates outgoing value plus the outgoing extras
                        ' share. It is the numerator of the ASale averages below.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Total * MSolM) + SolOut, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + (Qty * Stock_A_NumType1), 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ' The sale statistics are refreshed only for a nonzero unit price.
                            ' LSale is the last price, OSale the highest and WSale the lowest,
                            ' where 0 means unset.
                            If UPrice <> 0 Then
                                LSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale1 <= UPrice * MSolM Then
                                    OSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If WSale1 >= UPrice * MSolM Or WSale1 = 0 Then
                                    WSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                ' SolOut is reused as the divisor, the top-level outgoing count,
                                ' after its value has already been added to Rased2.
                                SolOut = Stock_A_NumOut1
                                If SolOut <> 0 Then
                                    ' ASale1 is the average outgoing value per top unit. Example:
                                    ' Rased2 600 over 40 units gives 15. A zero count sets it to
                                    ' 0.
                                    ASale1 = Math.Round(Stock_A_Rased2 / SolOut, Users_Digits)
                                Else
                                    ASale1 = 0
                                End If
                                ' The lower levels divide by NumType1 and then by NumType2, the
                                ' same as the purchase prices.
                                LSale2 = Math.Round(LSale1 / Stock_A_NumType1, Users_Digits)
                                OSale2 = Math.Round(OSale1 / Stock_A_NumType1, Users_Digits)
                                WSale2 = Math.Round(WSale1 / Stock_A_NumType1, Users_Digits)
                                ASale2 = Math.Round(ASale1 / Stock_A_NumType1, Users_Digits)
                                B_LSale1 = Math.Round(LSale2 / Stock_A_NumType2, Users_Digits)
                                B_OSale1 = Math.Round(OSale2 / Stock_A_NumType2, Users_Digits)
                                B_WSale1 = Math.Round(WSale2 / Stock_A_NumType2, Users_Digits)
                                B_ASale1 = Math.Round(ASale2 / Stock_A_NumType2, Users_Digits)
                            End If
                            ' SolRet is (per-unit amount − chosen cost) × Qty, divided by MSolM to
                            ' undo the scaling applied to SolIn. Example: SolIn 30, Pur02 20, Qty
                            ' 2, MSolM 2 gives 10 × 2 / 2 = 10. With Send False it stays 0 from
                            ' the earlier branch.
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = Math.Round((SolIn - Pur02) * Qty / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                    SolRet = Math.Round((SolIn - Pur03) * Qty / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                        SolRet = Math.Round((SolIn - Pur04) * Qty / MSolM, Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                            SolRet = Math.Round((SolIn - Pur05) * Qty / MSolM, Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                                SolRet = Math.Round((SolIn - Pur06) * Qty / MSolM, Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type2 = SType Then
                            ' Qty is in middle units here, with Serial feeding the top-level out
                            ' count, as in the incoming case.
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Serial, 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * Stock_A_NumType2), 3)
                            If UPrice <> 0 Then
                                LSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale2 <= UPrice * MSolM Then
                                    OSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If WSale2 >= UPrice * MSolM Or WSale2 = 0 Then
                                    WSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                ' The average here is per middle unit, using the middle-level out
                                ' count.
                                SolOut = Stock_A_NumOut2
                                If SolOut <> 0 Then
                                    ASale2 = Math.Round(Stock_A_Rased2 / SolOut, Users_Digits)
                                Else
                                    ASale2 = 0
                                End If
                                ' The top level is derived by multiplying by NumType1 and the
                                ' smallest level by dividing by NumType2.
                                LSale1 = Math.Round(LSale2 * Stock_A_NumType1, Users_Digits)
                                OSale1 = Math.Round(OSale2 * Stock_A_NumType1, Users_Digits)
                                WSale1 = Math.Round(WSale2 * Stock_A_NumType1, Users_Digits)
                                ASale1 = Math.Round(ASale2 * Stock_A_NumType1, Users_Digits)
                                B_LSale1 = Math.Round(LSale2 / Stock_A_NumType2, Users_Digits)
                                B_OSale1 = Math.Round(OSale2 / Stock_A_NumType2, Users_Digits)
                                B_WSale1 = Math.Round(WSale2 / Stock_A_NumType2, Users_Digits)
                                B_ASale1 = Math.Round(ASale2 / Stock_A_NumType2, Users_Digits)
                            End If
                            ' The profit uses the middle-level cost set with the same RMoney "0"
                            ' to "4" mapping as CostPrice.
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = Math.Round((SolIn - Pur12) * Qty / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                    SolRet = Math.Round((SolIn - Pur13) * Qty / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                        SolRet = Math.Round((SolIn - Pur14) * Qty / MSolM, Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                            SolRet = Math.Round((SolIn - Pur15) * Qty / MSolM, Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                                SolRet = Math.Round((SolIn - Pur16) * Qty / MSolM, Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type3 = SType Then
                            ' Qty is in smallest units, Serial is the middle count, and the top
                            ' level gets Serial / NumType1.
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Serial, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + (Serial / Stock_A_NumType1), 3)
                            If UPrice <> 0 Then
                                B_LSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If B_OSale1 <= UPrice * MSolM Then
                                    B_OSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If B_WSale1 >= UPrice * MSolM Or B_WSale1 = 0 Then
                                    B_WSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                SolOut = Stock_B_NumOut1
                                If SolOut <> 0 Then
                                    B_ASale1 = Math.Round(Stock_A_Rased2 / SolOut, Users_Digits)
                                Else
                                    B_ASale1 = 0
                                End If
                                ' The middle level is rebuilt by multiplying by NumType2 and the
                                ' top level by multiplying by NumType1.
                                LSale2 = Math.Round(B_LSale1 * Stock_A_NumType2, Users_Digits)
                                OSale2 = Math.Round(B_OSale1 * Stock_A_NumType2, Users_Digits)
                                WSale2 = Math.Round(B_WSale1 * Stock_A_NumType2, Users_Digits)
                                ASale2 = Math.Round(B_ASale1 * Stock_A_NumType2, Users_Digits)
                                LSale1 = Math.Round(LSale2 * Stock_A_NumType1, Users_Digits)
                                OSale1 = Math.Round(OSale2 * Stock_A_NumType1, Users_Digits)
                                WSale1 = Math.Round(WSale2 * Stock_A_NumType1, Users_Digits)
                                ASale1 = Math.Round(ASale2 * Stock_A_NumType1, Users_Digits)
                            End If
                            ' The profit uses the smallest-level cost set B_Pur02 to B_Pur06.
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = Math.Round((SolIn - B_Pur02) * Qty / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                    SolRet = Math.Round((SolIn - B_Pur03) * Qty / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                        SolRet = Math.Round((SolIn - B_Pur04) * Qty / MSolM, Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                            SolRet = Math.Round((SolIn - B_Pur05) * Qty / MSolM, Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                                SolRet = Math.Round((SolIn - B_Pur06) * Qty / MSolM, Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' The outgoing U counters move for these codes regardless of Send.
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + (Qty * Stock_A_NumType1), 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Serial, 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Serial, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + (Serial / Stock_A_NumType1), 3)
                    End If
                ' Purchase returns reverse the incoming value and the NumIn counts. No Pur price
                ' is recalculated, so the max, min, last and average prices stay as they were.
                Case 2 ' Pur Ret - In - D
                    If Send = True Then
                        ' SolOut2 was taken from the incoming branch above, because code 2 is
                        ' listed with the incoming kinds.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM) - SolOut2, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - (Qty * Stock_A_NumType1), 3)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Serial, 3)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - (Qty * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Serial, 3)
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - (Serial / Stock_A_NumType1), 3)
                        End If
                    End If
                    ' UNumIn drops by the same amounts, regardless of Send.
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - (Qty * Stock_A_NumType1), 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Serial, 3)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Serial, 3)
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - (Serial / Stock_A_NumType1), 3)
                    End If
                ' Sale returns reverse the outgoing value and the NumOut counts. The sale price
                ' statistics are left unchanged.
                Case 3, 6, 8 ' Sales Ret - Out - DP
                    If Send = True Then
                        ' SolOut is used here because codes 3, 6 and 8 are in the outgoing group
                        ' that computed it.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM) - SolOut, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - (Qty * Stock_A_NumType1), 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                ' The profit formula is the same as for sales, but negated, so the
                                ' return takes its profit back out of Stock_A_SolRet.
                                SolRet = -Math.Round((SolIn - Pur02) * Qty / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                    SolRet = -Math.Round((SolIn - Pur03) * Qty / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                        SolRet = -Math.Round((SolIn - Pur04) * Qty / MSolM, Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                            SolRet = -Math.Round((SolIn - Pur05) * Qty / MSolM, Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                                SolRet = -Math.Round((SolIn - Pur06) * Qty / MSolM, Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Serial, 3)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (Qty * Stock_A_NumType2), 3)
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = -Math.Round((SolIn - Pur12) * Qty / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                    SolRet = -Math.Round((SolIn - Pur13) * Qty / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                        SolRet = -Math.Round((SolIn - Pur14) * Qty / MSolM, Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                            SolRet = -Math.Round((SolIn - Pur15) * Qty / MSolM, Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                                SolRet = -Math.Round((SolIn - Pur16) * Qty / MSolM, Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Serial, 3)
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - (Serial / Stock_A_NumType1), 3)
                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "0" Then
                                SolRet = -Math.Round((SolIn - B_Pur02) * Qty / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "1" Then
                                    SolRet = -Math.Round((SolIn - B_Pur03) * Qty / MSolM, Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "2" Then
                                        SolRet = -Math.Round((SolIn - B_Pur04) * Qty / MSolM, Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "3" Then
                                            SolRet = -Math.Round((SolIn - B_Pur05) * Qty / MSolM, Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0)("RMoney").ToString = "4" Then
                                                SolRet = -Math.Round((SolIn - B_Pur06) * Qty / MSolM, Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' The UNumOut counters are reduced regardless of Send.
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - (Qty * Stock_A_NumType1), 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Serial, 3)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - (Qty * Stock_A_NumType2), 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, 3)
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Serial, 3)
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - (Serial / Stock_A_NumType1), 3)
                    End If
                ' MVAT, read as 0 or 1, decides whether codes 16 and 17 move stock out or in,
                ' matching the split made when SolIn was computed.
                Case 16, 17, 18 ' Tahwel - Damage
                    If (CodeInv = 16 And MVAT = 0) Or (CodeInv = 17 And MVAT = 1) Then
                        If Send = True Then
                            ' The outgoing side adds only the scaled line total. It includes no
                            ' extras share and updates no sale prices.
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Total * MSolM), Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Serial, 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Serial, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + (Serial / Stock_A_NumType1), 3)
                            End If
                        End If
                        ' The unconditional outgoing counters are updated for the outgoing
                        ' direction of 16 and 17.
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + (Qty * Stock_A_NumType1), 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Serial, 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Serial, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + (Serial / Stock_A_NumType1), 3)
                        End If
                    ElseIf (CodeInv = 16 And MVAT = 1) Or (CodeInv = 17 And MVAT = 0) Then
                        If Send = True Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM) + SolOut2, Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                                ' These are the same price rules as a normal purchase, except that
                                ' there are no F counters or PurF fields, since code 10 never
                                ' reaches here.
                                If UPrice <> 0 Then
                                    If Pur03 <= SolIn Then
                                        Pur03 = SolIn
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur02 = Math.Round(SolIn, Users_Digits)
                                    End If
                                    ' The divisor still adds the F count, so the average stays
                                    ' consistent with the one computed for code 10 lines.
                                    SolOut2 = Stock_A_NumIn1 + Stock_A_FNum1
                                    If SolOut2 <> 0 Then
                                        Pur04 = Math.Round(Stock_A_Rased1 / SolOut2, Users_Digits)
                                    Else
                                        Pur04 = 0
                                    End If
                                    If Pur05 >= SolIn Or Pur05 = 0 Then
                                        Pur05 = SolIn
                                    End If
                                    Pur11 = Math.Round(Pur01 / Stock_A_NumType1, Users_Digits)
                                    Pur12 = Math.Round(Pur02 / Stock_A_NumType1, Users_Digits)
                                    Pur13 = Math.Round(Pur03 / Stock_A_NumType1, Users_Digits)
                                    Pur14 = Math.Round(Pur04 / Stock_A_NumType1, Users_Digits)
                                    Pur15 = Math.Round(Pur05 / Stock_A_NumType1, Users_Digits)
                                    B_Pur01 = Math.Round(Pur11 / Stock_A_NumType2, Users_Digits)
                                    B_Pur02 = Math.Round(Pur12 / Stock_A_NumType2, Users_Digits)
                                    B_Pur03 = Math.Round(Pur13 / Stock_A_NumType2, Users_Digits)
                                    B_Pur04 = Math.Round(Pur14 / Stock_A_NumType2, Users_Digits)
                                    B_Pur05 = Math.Round(Pur15 / Stock_A_NumType2, Users_Digits)
                                End If
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * Stock_A_NumType2), 3)
                                If UPrice <> 0 Then
                                    If Pur13 <= SolIn Then
                                        Pur13 = SolIn
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur11 = Math.Round(UPrice * MSolM, Users_Digits)
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur12 = Math.Round(SolIn, Users_Digits)
                                    End If
                                    SolOut2 = Stock_A_NumIn2 + Stock_A_FNum2
                                    If SolOut2 <> 0 Then
                                        Pur14 = Math.Round(Stock_A_Rased1 / SolOut2, Users_Digits)
                                    Else
                                        Pur14 = 0
                                    End If
                                    If Pur15 >= SolIn Or Pur15 = 0 Then
                                        Pur15 = SolIn
                                    End If
                                    Pur01 = Math.Round(Pur11 * Stock_A_NumType1, Users_Digits)
                                    Pur02 = Math.Round(Pur12 * Stock_A_NumType1, Users_Digits)
                                    Pur03 = Math.Round(Pur13 * Stock_A_NumType1, Users_Digits)
                                    Pur04 = Math.Round(Pur14 * Stock_A_NumType1, Users_Digits)
                                    Pur05 = Math.Round(Pur15 * Stock_A_NumType1, Users_Digits)
                                    B_Pur01 = Math.Round(Pur11 / Stock_A_NumType2, Users_Digits)
                                    B_Pur02 = Math.Round(Pur12 / Stock_A_NumType2, Users_Digits)
                                    B_Pur03 = Math.Round(Pur13 / Stock_A_NumType2, Users_Digits)
                                    B_Pur04 = Math.Round(Pur14 / Stock_A_NumType2, Users_Digits)
                                    B_Pur05 = Math.Round(Pur15 / Stock_A_NumType2, Users_Digits)
                                End If
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + (Serial / Stock_A_NumType1), 3)
                                If UPrice <> 0 Then
                                    If B_Pur03 <= SolIn Then
                                        B_Pur03 = SolIn
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        B_Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        B_Pur02 = Math.Round(SolIn, Users_Digits)
                                    End If
                                    SolOut2 = Stock_B_NumIn1 + Stock_B_FNum1
                                    If SolOut2 <> 0 Then
                                        B_Pur04 = Math.Round(Stock_A_Rased1 / SolOut2, Users_Digits)
                                    Else
                                        B_Pur04 = 0
                                    End If
                                    If B_Pur05 >= SolIn Or B_Pur05 = 0 Then
                                        B_Pur05 = SolIn
                                    End If
                                    Pur11 = Math.Round(B_Pur01 * Stock_A_NumType2, Users_Digits)
                                    Pur12 = Math.Round(B_Pur02 * Stock_A_NumType2, Users_Digits)
                                    Pur13 = Math.Round(B_Pur03 * Stock_A_NumType2, Users_Digits)
                                    Pur14 = Math.Round(B_Pur04 * Stock_A_NumType2, Users_Digits)
                                    Pur15 = Math.Round(B_Pur05 * Stock_A_NumType2, Users_Digits)
                                    Pur01 = Math.Round(Pur11 * Stock_A_NumType1, Users_Digits)
                                    Pur02 = Math.Round(Pur12 * Stock_A_NumType1, Users_Digits)
                                    Pur03 = Math.Round(Pur13 * Stock_A_NumType1, Users_Digits)
                                    Pur04 = Math.Round(Pur14 * Stock_A_NumType1, Users_Digits)
                                    Pur05 = Math.Round(Pur15 * Stock_A_NumType1, Users_Digits)
                                End If
                            End If
                        End If
                        ' The unconditional incoming counters are updated for the incoming
                        ' direction of 16 and 17.
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + (Qty * Stock_A_NumType1), 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Serial, 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Serial, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + (Serial / Stock_A_NumType1), 3)
                        End If
                    ElseIf CodeInv = 18 Then
                        If Send = True Then
                            ' The sign of Qty picks add or subtract, and Math.Abs keeps the
                            ' subtracted amount positive. A Qty of 0 changes nothing.
                            If Qty > 0 Then
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                ElseIf Stock_A_Type2 = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                ElseIf Stock_A_Type3 = SType Then
                                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                End If
                            ElseIf Qty < 0 Then
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Math.Abs(Qty), 3)
                                ElseIf Stock_A_Type2 = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Math.Abs(Qty), 3)
                                ElseIf Stock_A_Type3 = SType Then
                                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Math.Abs(Qty), 3)
                                End If
                            End If
                        End If
                        ' The U counterpart follows the same sign rule, regardless of Send.
                        If Qty > 0 Then
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                            End If
                        ElseIf Qty < 0 Then
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Math.Abs(Qty), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Math.Abs(Qty), 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Math.Abs(Qty), 3)
                            End If
                        End If
                    End If
                ' These codes reach only the shared closing steps below, with SolIn, SolRet and
                ' CostPrice already cleared.
                Case 9 ' Tarkeeb In

                Case 11 ' Fek Out

                Case 12 ' Takbeer In

                Case 13 ' Takbeer Out

                Case 14 ' Tohweel 1 - Mokhazin

                Case 15 ' Tohweel 2 - Motjr

            End Select
            ' The Num-side balances and the profit total are refreshed only with Send set.
            ' Otherwise they keep their earlier values, which is what the PassGo check below
            ' reads.
            If Send = True Then
                ' SolRet is multiplied back by MSolM before it is added, so the total stays on the
                ' same scale as the price fields.
                Stock_A_SolRet = Math.Round(Stock_A_SolRet + (SolRet * MSolM), Users_Digits)
                ' Each balance is In + F − Out at its own level. Example: In 50, F 5, Out 40 gives
                ' 15.
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
            End If
            ' The U balances are recomputed on every call that found the item, using the
            ' U-prefixed In, F and Out counters.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
            ' PassGo is raised only when the item's NoPec column is "0" and any Num-side balance
            ' has gone below zero. Any other NoPec value clears it.
            If DS.Tables("StockAB").Rows(0)("NoPec").ToString = "0" And (Stock_A_NumNow1 < 0 Or Stock_A_NumNow2 < 0 Or Stock_B_NumNow1 < 0) Then
                PassGo = True
            Else
                PassGo = False
            End If
            ' This is called with the item code only after every counter, price, balance and
            ' PassGo has been set, so it sees the final values of this call.
            UpDate_Stock_A_B(BCode)
        End If
        ' Every table in the shared DS is cleared, including when no item row was found, so the
        ' next caller starts from an empty DataSet.
        DS.Clear()
    End Sub

End Module
