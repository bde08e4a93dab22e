' Applies one stock movement line to the module-level totals of the single item whose code is
' BCode, then calls UpDate_Stock_A_B. Add_Items_Balance reads the item's StockAB row into the
' shared DS and calls Read_StockAB. It then derives a rate ratio MSolM, spreads extra charges over
' the line and, by CodeInv, moves inbound or outbound quantities, amounts and derived prices. Each
' price and quantity exists at three unit levels linked by Stock_A_NumType1 and Stock_A_NumType2,
' so a change at one level is recomputed at the other two. Counters without U move only when Send
' is True, while the U counters move whatever Send is.
Partial Module Module04
    ''' <summary>
    ''' CodeInv picks the posting in the Select below and the pricing branch before it. Money is
    ''' compared with the item's stored Money. SolM is the rate that MSolM starts from. RMoney is
    ''' read only by character position, as digit weights and as a "1" flag. Send gates the non-U
    ''' counters and the amounts. STotal, SolOther, SolH and MVAT feed the charge split, and MVAT
    ''' also acts as a 0/1 switch for codes 16 and 17. SolRet is ByRef and is reset, computed or
    ''' left as passed, depending on CodeInv.
    ''' </summary>
    Public Sub Add_Items_Balance(ByVal CodeInv As Byte, ByVal Money As String, ByVal SolM As Double, ByVal RMoney As String,
            ByVal Send As Boolean, ByVal BCode As String, ByVal SType As String, ByVal Qty As Double, ByVal UPrice As Double,
            ByVal Total As Double, ByRef SolRet As Double, ByVal UUID As String, ByVal SDate As Date, ByVal STotal As Double,
            ByVal SolOther As Double, ByVal SolH As Double, ByVal MVAT As Double)
        ' A failing statement raises its error to the caller, and nothing is written back.
        ' Division of Doubles by zero raises no error here; it
        ' yields Infinity or NaN.
        On Error GoTo 0
        ' Per-unit price of this line after its charge share is added. It stays 0 for code 18 and
        ' for any code that takes the last pricing branch.
        Dim MPrice As Double = 0
        ' The outbound charge share of this line. The sale branches later reuse it as a scratch
        ' total of outgoing quantity.
        Dim MCostOther As Double = 0
        ' The inbound charge share of this line. The buy branches later reuse it as a scratch
        ' total of incoming quantity.
        Dim MCostVAT As Double = 0
        ' Receives the parsed Stock_D rate. It is only copied into MSolM when TryParse succeeds.
        Dim RateSolM As Double = 0
        ' The item row is looked up by code, with single quotes doubled so the code stays inside
        ' the SQL literal. It fills the StockAB table of the shared DS, which every later RMoney
        ' and NoPec test reads from Rows(0).
        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "StockAB", DS)

        ' With no matching row, no counter or price changes, SolRet keeps the caller's value, and
        ' only DS.Clear runs.
        If DS.Tables("StockAB").Rows.Count > 0 Then
            ' Read_StockAB is called with the freshly filled DS before any module-level counter or
            ' price is read or changed below.
            Read_StockAB(DS)
            ' MSolM keeps SolM when the item's stored Money equals Money. The ratio step below
            ' then gives SolM / SolM = 1, unless SolM is 0, which gives NaN.
            MSolM = SolM
            ' When the item's stored Money differs from Money, the rate comes from a Stock_D row
            ' with CodeB 'AA', the item's Money and this UUID.
            If DS.Tables("StockAB").Rows(0).Item("Money").ToString <> Money Then
                ' Order matters here: Add_Money_To_Stock_D runs before the Stock_D lookup that
                ' follows, and it gets the same UUID and the item's stored Money.
                Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0).Item("Money").ToString, True)
                ' Both values are quote-escaped like the code above. If several rows match, only
                ' Rows(0) is used. If none match, MSolM keeps SolM.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" & Replace(DS.Tables("StockAB").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = '" & Replace(UUID, "'", "''") & "'", "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    ' The stored rate is text converted to Double. If the conversion
                    ' fails, MSolM keeps SolM.
                    If Double.TryParse(DS.Tables("Stock_D").Rows(0).Item("SolM").ToString, RateSolM) Then
                        MSolM = RateSolM
                    End If
                End If
                ' Emptying the Stock_D rows keeps this lookup's row out of the shared DS for the
                ' next read into that table.
                DS.Tables("Stock_D").Clear()
            End If
            ' Users_Check(33) decides which way the ratio runs. Example: SolM 1 and a stored rate
            ' of 4 give 1 / 4 = 0.25 when True and 4 / 1 = 4 when False. From then on, line
            ' amounts are multiplied by MSolM before they reach the item's values (Total * MSolM,
            ' UPrice * MSolM). Stored prices are divided by it on the way back (CostPrice,
            ' SolRet).
            If Users_Check(33) = True Then
                MSolM = SolM / MSolM
            Else
                MSolM = MSolM / SolM
            End If
            ' The split runs only when STotal is not 0, so it never divides by zero. Otherwise
            ' MCostOther stays 0.
            If STotal <> 0 Then
                ' Characters 5, 3 and 4 of RMoney weight SolOther, MVAT and SolH, and the SolH
                ' term is subtracted. Val turns a missing or non-digit character into 0, which
                ' drops that term. The weighted sum is then shared by Total / STotal. Example:
                ' Total 100, STotal 400, SolOther 20, MVAT 8, SolH 4 and all three digits 1 give
                ' 100 * (20 + 8 - 4) / 400 = 6.
                MCostOther = Math.Round(Total * (SolOther * Val(Mid(RMoney, 5, 1)) + MVAT * Val(Mid(RMoney, 3, 1)) - SolH * Val(Mid(RMoney, 4, 1))) / STotal, Users_Digits)
            End If
            ' CostPrice is the stored price at the item's own level, chosen by the item row's
            ' RMoney from "0" to "4" and divided back by MSolM. That value is Pur02 to Pur06 at
            ' the first level, Pur12 to Pur16 at the second and B_Pur02 to B_Pur06 at the third.
            ' Any other RMoney value, or an SType matching no level, leaves CostPrice as it was
            ' before the call.
            If Stock_A_Type1 = SType Then
                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                    ' Example: Pur02 50 and MSolM 2 give CostPrice 25.
                    CostPrice = Math.Round(Pur02 / MSolM, Users_Digits)
                Else
                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                        CostPrice = Math.Round(Pur03 / MSolM, Users_Digits)
                    Else
                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                            CostPrice = Math.Round(Pur04 / MSolM, Users_Digits)
                        Else
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                CostPrice = Math.Round(Pur05 / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                    CostPrice = Math.Round(Pur06 / MSolM, Users_Digits)
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf Stock_A_Type2 = SType Then
                ' The same choice, using the second-level prices.
                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                    CostPrice = Math.Round(Pur12 / MSolM, Users_Digits)
                Else
                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                        CostPrice = Math.Round(Pur13 / MSolM, Users_Digits)
                    Else
                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                            CostPrice = Math.Round(Pur14 / MSolM, Users_Digits)
                        Else
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                CostPrice = Math.Round(Pur15 / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                    CostPrice = Math.Round(Pur16 / MSolM, Users_Digits)
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf Stock_A_Type3 = SType Then
                ' The same choice, using the third-level prices.
                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                    CostPrice = Math.Round(B_Pur02 / MSolM, Users_Digits)
                Else
                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                        CostPrice = Math.Round(B_Pur03 / MSolM, Users_Digits)
                    Else
                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                            CostPrice = Math.Round(B_Pur04 / MSolM, Users_Digits)
                        Else
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                CostPrice = Math.Round(B_Pur05 / MSolM, Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                    CostPrice = Math.Round(B_Pur06 / MSolM, Users_Digits)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            ' This split is the same as MCostOther, but it is weighted by RMoney characters 9, 7
            ' and 8 and serves the inbound codes.
            If STotal <> 0 Then
                MCostVAT = Math.Round(Total * (SolOther * Val(Mid(RMoney, 9, 1)) + MVAT * Val(Mid(RMoney, 7, 1)) - SolH * Val(Mid(RMoney, 8, 1))) / STotal, Users_Digits)
            End If
            ' Outbound-style codes price the line with MCostOther added, and so do 16 with MVAT 0
            ' and 17 with MVAT 1. Only this path keeps the CostPrice picked above. Example: Total
            ' 100, MCostOther 6 and Qty 4 give MPrice 26.5. Qty 0 skips this division because the
            ' Qty test fails, and the code then lands in the last branch.
            If Qty <> 0 And (CodeInv = 1 Or CodeInv = 3 Or CodeInv = 5 Or CodeInv = 6 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 39 Or (CodeInv = 16 And MVAT = 0) Or (CodeInv = 17 And MVAT = 1)) Then
                MPrice = (MCostOther + Total) / Qty
                SolRet = 0
            ElseIf Qty <> 0 And (CodeInv = 0 Or CodeInv = 2 Or CodeInv = 4 Or CodeInv = 10 Or CodeInv = 38 Or (CodeInv = 16 And MVAT = 1) Or (CodeInv = 17 And MVAT = 0)) Then
                MPrice = (MCostVAT + Total) / Qty
                SolRet = 0
                CostPrice = 0
            ElseIf CodeInv = 18 Then
                CostPrice = UPrice
            Else
                MPrice = 0
                SolRet = 0
                CostPrice = 0
            End If

            ' The charges and MPrice are scaled by MSolM here, once, before any posting uses them.
            ' Example: MPrice 26.5 with MSolM 2 becomes 53.
            MCostOther = Math.Round(MCostOther * MSolM, Users_Digits)
            MCostVAT = Math.Round(MCostVAT * MSolM, Users_Digits)
            MPrice = Math.Round(MPrice * MSolM, Users_Digits)

            ' CodeInv chooses the posting. Codes 9, 11 to 15 and any unlisted code change no
            ' counter here. The later recomputation, the PassGo check and UpDate_Stock_A_B still
            ' run for them.
            Select Case CodeInv
                Case 0, 4, 10, 38 '-------------Buy
                    ' Send gates the amounts, the non-U quantities and every price. The U counters
                    ' after this If move either way.
                    If Send = True Then
                        ' Rased1 takes the scaled amount plus the scaled inbound charge. This
                        ' happens before MCostVAT is overwritten below as a quantity total, so the
                        ' average price computed below includes this line.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Total * MSolM + MCostVAT, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            ' Code 10 adds to the FNum counter and every other buy code adds to
                            ' NumIn. Both counters count as stock held in the totals below.
                            If CodeInv = 10 Then 'فاتورة أرصدة أول المده
                                Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Qty, 3)
                            Else 'فاتورة شراء
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                            End If
                            ' Prices move only when the line carries a UPrice. With UPrice 0, only
                            ' quantities and Rased1 change.
                            If UPrice <> 0 Then 'قم بتسعير الصنف
                                ' Pur03 keeps the highest MPrice seen, and an equal price rewrites
                                ' it.
                                If Pur03 <= MPrice Then
                                    Pur03 = MPrice
                                End If
                                ' When character 6 of RMoney is "1", this line overwrites Pur01
                                ' (not for code 10), PurF12 (only for code 10) and Pur02. Without
                                ' the flag, those three keep their values.
                                If CodeInv <> 10 And Mid(RMoney, 6, 1) = "1" Then
                                    Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    PurF12 = MPrice
                                End If
                                If Mid(RMoney, 6, 1) = "1" Then
                                    Pur02 = Math.Round(MPrice, Users_Digits)
                                End If
                                ' MCostVAT is reused as the total inbound quantity, in first-level
                                ' units, of opening and bought stock at all three levels. Example:
                                ' NumIn1 5, NumIn2 24, NumType1 12 and nothing else give 5 + 24 /
                                ' 12 = 7. With Rased1 700, Pur04 is then 100.
                                MCostVAT = Stock_A_NumIn1 + Stock_A_FNum1 + (Stock_A_NumIn2 / Stock_A_NumType1) + (Stock_A_FNum2 / Stock_A_NumType1) + (Stock_B_NumIn1 / (Stock_A_NumType1 * Stock_A_NumType2)) + (Stock_B_FNum1 / (Stock_A_NumType1 * Stock_A_NumType2))
                                ' A zero quantity total sets Pur04 to 0 instead of dividing.
                                If MCostVAT <> 0 Then
                                    Pur04 = Math.Round(Stock_A_Rased1 / MCostVAT, Users_Digits)
                                Else
                                    Pur04 = 0
                                End If
                                ' Pur05 keeps the lowest MPrice. A value of 0 counts as not yet
                                ' set, so the first priced line replaces it.
                                If Pur05 >= MPrice Or Pur05 = 0 Then
                                    Pur05 = MPrice
                                End If
                                ' Second-level prices are the first-level ones divided by
                                ' NumType1. The third-level ones below divide those again by
                                ' NumType2. Example: Pur02 120, NumType1 12 and NumType2 10 give
                                ' Pur12 10 and B_Pur02 1.
                                Pur11 = Math.Round(Pur01 / Stock_A_NumType1, Users_Digits)
                                Pur12 = Math.Round(Pur02 / Stock_A_NumType1, Users_Digits)
                                Pur13 = Math.Round(Pur03 / Stock_A_NumType1, Users_Digits)
                                Pur14 = Math.Round(Pur04 / Stock_A_NumType1, Users_Digits)
                                Pur15 = Math.Round(Pur05 / Stock_A_NumType1, Users_Digits)
                                ' The opening-price copy is carried down a level only on code 10
                                ' lines.
                                If CodeInv = 10 Then
                                    PurF22 = Math.Round(PurF12 / Stock_A_NumType1, Users_Digits)
                                End If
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
                            ' For a second-level line the steps are the same. The first level is
                            ' rebuilt by multiplying by NumType1, and the third by dividing by
                            ' NumType2.
                            If CodeInv = 10 Then
                                Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Qty, 3)
                            Else
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                            End If
                            ' As at the first level, UPrice 0 leaves every price untouched.
                            If UPrice <> 0 Then
                                If Pur13 <= MPrice Then
                                    Pur13 = MPrice
                                End If
                                If CodeInv <> 10 And Mid(RMoney, 6, 1) = "1" Then
                                    Pur11 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    PurF22 = MPrice
                                End If
                                If Mid(RMoney, 6, 1) = "1" Then
                                    Pur12 = Math.Round(MPrice, Users_Digits)
                                End If
                                ' The inbound quantity here is counted in second-level units.
                                ' First-level counts are multiplied by NumType1 and third-level
                                ' counts are divided by NumType2. Example: NumIn2 24, NumIn1 2 and
                                ' NumType1 12 give 48.
                                MCostVAT = Stock_A_NumIn2 + Stock_A_FNum2 + (Stock_A_NumIn1 * Stock_A_NumType1) + (Stock_A_FNum1 * Stock_A_NumType1) + (Stock_B_NumIn1 / Stock_A_NumType2) + (Stock_B_FNum1 / Stock_A_NumType2)
                                If MCostVAT <> 0 Then
                                    Pur14 = Math.Round(Stock_A_Rased1 / MCostVAT, Users_Digits)
                                Else
                                    Pur14 = 0
                                End If
                                If Pur15 >= MPrice Or Pur15 = 0 Then
                                    Pur15 = MPrice
                                End If
                                ' The first level is rebuilt from the second, so Pur01 to Pur05
                                ' follow whatever this line set at the second level.
                                Pur01 = Math.Round(Pur11 * Stock_A_NumType1, Users_Digits)
                                Pur02 = Math.Round(Pur12 * Stock_A_NumType1, Users_Digits)
                                Pur03 = Math.Round(Pur13 * Stock_A_NumType1, Users_Digits)
                                Pur04 = Math.Round(Pur14 * Stock_A_NumType1, Users_Digits)
                                Pur05 = Math.Round(Pur15 * Stock_A_NumType1, Users_Digits)
                                If CodeInv = 10 Then
                                    PurF12 = Math.Round(PurF22 * Stock_A_NumType1, Users_Digits)
                                End If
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
                            ' For a third-level line the steps are the same, and both higher
                            ' levels are rebuilt upward from the B_ prices.
                            If CodeInv = 10 Then
                                Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Qty, 3)
                            Else
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                            End If
                            If UPrice <> 0 Then
                                If B_Pur03 <= MPrice Then
                                    B_Pur03 = MPrice
                                End If
                                If CodeInv <> 10 And Mid(RMoney, 6, 1) = "1" Then
                                    B_Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If CodeInv = 10 And Mid(RMoney, 6, 1) = "1" Then
                                    B_PurF12 = MPrice
                                End If
                                If Mid(RMoney, 6, 1) = "1" Then
                                    B_Pur02 = Math.Round(MPrice, Users_Digits)
                                End If
                                ' The inbound quantity is counted in third-level units.
                                ' Second-level counts are multiplied by NumType2, and first-level
                                ' counts by both factors.
                                MCostVAT = Stock_B_NumIn1 + Stock_B_FNum1 + (Stock_A_NumIn2 * Stock_A_NumType2) + (Stock_A_FNum2 * Stock_A_NumType2) + (Stock_A_NumIn1 * Stock_A_NumType1 * Stock_A_NumType2) + (Stock_A_FNum1 * Stock_A_NumType1 * Stock_A_NumType2)
                                If MCostVAT <> 0 Then
                                    B_Pur04 = Math.Round(Stock_A_Rased1 / MCostVAT, Users_Digits)
                                Else
                                    B_Pur04 = 0
                                End If
                                If B_Pur05 >= MPrice Or B_Pur05 = 0 Then
                                    B_Pur05 = MPrice
                                End If
                                ' Prices are rebuilt upward: the third level times NumType2 gives
                                ' the second, and that times NumType1 gives the first. Each step
                                ' is rounded to Users_Digits first, so a first-level price can
                                ' differ slightly from a B_ price times both factors.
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

                    ' The U counters move whatever Send is. Code 10 goes to the UF counters and
                    ' every other buy code to UNumIn. An SType matching no level changes nothing.
                    If Stock_A_Type1 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                    ElseIf Stock_A_Type2 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv <> 10 Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                    ElseIf Stock_A_Type1 = SType And CodeInv = 10 Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Qty, 3)
                    ElseIf Stock_A_Type2 = SType And CodeInv = 10 Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Qty, 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv = 10 Then
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Qty, 3)
                    End If

                Case 1, 5, 7, 39 '-------------Sale
                    If Send = True Then
                        ' Rased2 takes the scaled amount plus the scaled outbound charge. This
                        ' happens before MCostOther is overwritten below as a quantity total.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Total * MSolM + MCostOther, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                            ' Sale prices move only when UPrice is not 0. The SolRet step after
                            ' this If runs either way.
                            If UPrice <> 0 Then
                                ' LSale1 takes the latest scaled unit price. OSale1 keeps the
                                ' highest and WSale1 the lowest, with 0 in WSale1 treated as not
                                ' yet set.
                                LSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale1 <= UPrice * MSolM Then
                                    OSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If WSale1 >= UPrice * MSolM Or WSale1 = 0 Then
                                    WSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                ' MCostOther now holds the outgoing quantity in first-level units.
                                ' ASale1 is Rased2 divided by it, or 0 when it is 0. Example:
                                ' NumOut1 3, NumOut2 12 and NumType1 12 give 3 + 1 = 4, so Rased2
                                ' 400 gives ASale1 100.
                                MCostOther = Stock_A_NumOut1 + Stock_A_NumOut2 / Stock_A_NumType1 + Stock_B_NumOut1 / (Stock_A_NumType1 * Stock_A_NumType2)
                                If MCostOther <> 0 Then
                                    ASale1 = Math.Round(Stock_A_Rased2 / MCostOther, Users_Digits)
                                Else
                                    ASale1 = 0
                                End If
                                ' The other two levels are derived by dividing by NumType1 and
                                ' then by NumType2, rounding at each step.
                                LSale2 = Math.Round(LSale1 / Stock_A_NumType1, Users_Digits)
                                OSale2 = Math.Round(OSale1 / Stock_A_NumType1, Users_Digits)
                                WSale2 = Math.Round(WSale1 / Stock_A_NumType1, Users_Digits)
                                ASale2 = Math.Round(ASale1 / Stock_A_NumType1, Users_Digits)
                                B_LSale1 = Math.Round(LSale2 / Stock_A_NumType2, Users_Digits)
                                B_OSale1 = Math.Round(OSale2 / Stock_A_NumType2, Users_Digits)
                                B_WSale1 = Math.Round(WSale2 / Stock_A_NumType2, Users_Digits)
                                B_ASale1 = Math.Round(ASale2 / Stock_A_NumType2, Users_Digits)
                            End If
                            ' SolRet is MPrice minus the stored cost price chosen by the item's
                            ' RMoney (the same pick as CostPrice), times Qty, divided back by
                            ' MSolM. Example: MPrice 53, Pur02 40, Qty 4 and MSolM 2 give (53 -
                            ' 40) * 4 / 2 = 26. Any other RMoney value leaves SolRet at the 0 set
                            ' by the pricing step.
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                                SolRet = Math.Round(((MPrice - Pur02) * Qty / MSolM), Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                                    SolRet = Math.Round(((MPrice - Pur03) * Qty / MSolM), Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                                        SolRet = Math.Round(((MPrice - Pur04) * Qty / MSolM), Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                            SolRet = Math.Round(((MPrice - Pur05) * Qty / MSolM), Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                                SolRet = Math.Round(((MPrice - Pur06) * Qty / MSolM), Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type2 = SType Then
                            ' A second-level sale updates prices the same way. The first level is
                            ' rebuilt by multiplying by NumType1 and the third by dividing by
                            ' NumType2.
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                            If UPrice <> 0 Then
                                LSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale2 <= UPrice * MSolM Then
                                    OSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If WSale2 >= UPrice * MSolM Or WSale2 = 0 Then
                                    WSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                ' The outgoing quantity is counted in second-level units:
                                ' first-level counts times NumType1, third-level counts divided by
                                ' NumType2.
                                MCostOther = Stock_A_NumOut2 + (Stock_A_NumOut1 * Stock_A_NumType1) + (Stock_B_NumOut1 / Stock_A_NumType2)
                                If MCostOther <> 0 Then
                                    ASale2 = Math.Round(Stock_A_Rased2 / MCostOther, Users_Digits)
                                Else
                                    ASale2 = 0
                                End If
                                LSale1 = Math.Round(LSale2 * Stock_A_NumType1, Users_Digits)
                                OSale1 = Math.Round(OSale2 * Stock_A_NumType1, Users_Digits)
                                WSale1 = Math.Round(WSale2 * Stock_A_NumType1, Users_Digits)
                                ASale1 = Math.Round(ASale2 * Stock_A_NumType1, Users_Digits)
                                B_LSale1 = Math.Round(LSale2 / Stock_A_NumType2, Users_Digits)
                                B_OSale1 = Math.Round(OSale2 / Stock_A_NumType2, Users_Digits)
                                B_WSale1 = Math.Round(WSale2 / Stock_A_NumType2, Users_Digits)
                                B_ASale1 = Math.Round(ASale2 / Stock_A_NumType2, Users_Digits)
                            End If
                            ' The cost price for SolRet is taken from the second-level prices.
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                                SolRet = Math.Round(((MPrice - Pur12) * Qty / MSolM), Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                                    SolRet = Math.Round(((MPrice - Pur13) * Qty / MSolM), Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                                        SolRet = Math.Round(((MPrice - Pur14) * Qty / MSolM), Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                            SolRet = Math.Round(((MPrice - Pur15) * Qty / MSolM), Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                                SolRet = Math.Round(((MPrice - Pur16) * Qty / MSolM), Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type3 = SType Then
                            ' A third-level sale sets the B_ prices first and then rebuilds both
                            ' higher levels by multiplication.
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                            If UPrice <> 0 Then
                                B_LSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If B_OSale1 <= UPrice * MSolM Then
                                    B_OSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                If B_WSale1 >= UPrice * MSolM Or B_WSale1 = 0 Then
                                    B_WSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                End If
                                ' The outgoing quantity is counted in third-level units:
                                ' second-level counts times NumType2, first-level counts times
                                ' both factors.
                                MCostOther = Stock_B_NumOut1 + (Stock_A_NumOut2 * Stock_A_NumType2) + (Stock_A_NumOut1 * Stock_A_NumType1 * Stock_A_NumType2)
                                If MCostOther <> 0 Then
                                    B_ASale1 = Math.Round(Stock_A_Rased2 / MCostOther, Users_Digits)
                                Else
                                    B_ASale1 = 0
                                End If
                                LSale2 = Math.Round(B_LSale1 * Stock_A_NumType2, Users_Digits)
                                OSale2 = Math.Round(B_OSale1 * Stock_A_NumType2, Users_Digits)
                                WSale2 = Math.Round(B_WSale1 * Stock_A_NumType2, Users_Digits)
                                ASale2 = Math.Round(B_ASale1 * Stock_A_NumType2, Users_Digits)
                                LSale1 = Math.Round(LSale2 * Stock_A_NumType1, Users_Digits)
                                OSale1 = Math.Round(OSale2 * Stock_A_NumType1, Users_Digits)
                                WSale1 = Math.Round(WSale2 * Stock_A_NumType1, Users_Digits)
                                ASale1 = Math.Round(ASale2 * Stock_A_NumType1, Users_Digits)
                            End If
                            ' The cost price for SolRet is taken from the third-level prices.
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                                SolRet = Math.Round(((MPrice - B_Pur02) * Qty / MSolM), Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                                    SolRet = Math.Round(((MPrice - B_Pur03) * Qty / MSolM), Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                                        SolRet = Math.Round(((MPrice - B_Pur04) * Qty / MSolM), Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                            SolRet = Math.Round(((MPrice - B_Pur05) * Qty / MSolM), Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                                SolRet = Math.Round(((MPrice - B_Pur06) * Qty / MSolM), Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If
                    ' The sale U counters rise whatever Send is.
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                    End If

                ' A purchase is reversed here. Rased1, NumIn and UNumIn go down, while the FNum
                ' and UF counters and every price stay as they were. Pur04 therefore keeps its old
                ' average until a later inbound line recomputes it.
                Case 2  '-------------Buy_Ret
                    If Send = True Then
                        ' MCostVAT still holds the scaled inbound charge here, because the
                        ' quantity-total reuse sits only in the buy and inward branches.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM - MCostVAT, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                        End If
                    End If
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                    End If

                ' A sale is reversed here. Rased2 and NumOut fall, SolRet gets the negated
                ' difference, and no sale price is recomputed.
                Case 3, 6, 8 '-------------Sale_Ret
                    If Send = True Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - Total * MSolM - MCostOther, Users_Digits)
                        If Stock_A_Type1 = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                                ' Example: MPrice 53, Pur02 40, Qty 4 and MSolM 2 give SolRet -26,
                                ' the opposite of the matching sale.
                                SolRet = -Math.Round(((MPrice - Pur02) * Qty / MSolM), Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                                    SolRet = -Math.Round(((MPrice - Pur03) * Qty / MSolM), Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                                        SolRet = -Math.Round(((MPrice - Pur04) * Qty / MSolM), Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                            SolRet = -Math.Round(((MPrice - Pur05) * Qty / MSolM), Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                                SolRet = -Math.Round(((MPrice - Pur06) * Qty / MSolM), Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                                SolRet = -Math.Round(((MPrice - Pur12) * Qty / MSolM), Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                                    SolRet = -Math.Round(((MPrice - Pur13) * Qty / MSolM), Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                                        SolRet = -Math.Round(((MPrice - Pur14) * Qty / MSolM), Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                            SolRet = -Math.Round(((MPrice - Pur15) * Qty / MSolM), Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                                SolRet = -Math.Round(((MPrice - Pur16) * Qty / MSolM), Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "0" Then
                                SolRet = -Math.Round(((MPrice - B_Pur02) * Qty / MSolM), Users_Digits)
                            Else
                                If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "1" Then
                                    SolRet = -Math.Round(((MPrice - B_Pur03) * Qty / MSolM), Users_Digits)
                                Else
                                    If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "2" Then
                                        SolRet = -Math.Round(((MPrice - B_Pur04) * Qty / MSolM), Users_Digits)
                                    Else
                                        If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "3" Then
                                            SolRet = -Math.Round(((MPrice - B_Pur05) * Qty / MSolM), Users_Digits)
                                        Else
                                            If DS.Tables("StockAB").Rows(0).Item("RMoney").ToString = "4" Then
                                                SolRet = -Math.Round(((MPrice - B_Pur06) * Qty / MSolM), Users_Digits)
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' The sale U counters fall whatever Send is.
                    If Stock_A_Type1 = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, 3)
                    ElseIf Stock_A_Type2 = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, 3)
                    ElseIf Stock_A_Type3 = SType Then
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, 3)
                    End If
                ' Codes 16 and 17 use MVAT as a 0/1 switch. Code 16 with 0 and code 17 with 1 post
                ' outward, while 16 with 1 and 17 with 0 post inward. Any other MVAT value posts
                ' nothing for them.
                Case 16, 17, 18 '-------------Devar_Em
                    If (CodeInv = 16 And MVAT = 0) Or (CodeInv = 17 And MVAT = 1) Then
                        If Send = True Then
                            ' The outward posting adds Total * MSolM to Rased2 without the charge
                            ' share and updates no sale price or SolRet.
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Total * MSolM, Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                            End If
                        End If
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                        End If
                    ElseIf (CodeInv = 16 And MVAT = 1) Or (CodeInv = 17 And MVAT = 0) Then
                        If Send = True Then
                            ' The inward posting follows the buy steps, without the code 10
                            ' opening-quantity and PurF paths. Rased1 takes the scaled charge, and
                            ' the character 6 flag alone decides whether Pur01 and Pur02 are
                            ' overwritten.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Total * MSolM + MCostVAT, Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                If UPrice <> 0 Then 'قم بتسعير الصنف
                                    If Pur03 <= MPrice Then
                                        Pur03 = MPrice
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur02 = Math.Round(MPrice, Users_Digits)
                                    End If
                                    ' This is the same first-level inbound quantity total as for a
                                    ' buy line.
                                    MCostVAT = Stock_A_NumIn1 + Stock_A_FNum1 + (Stock_A_NumIn2 / Stock_A_NumType1) + (Stock_A_FNum2 / Stock_A_NumType1) + (Stock_B_NumIn1 / (Stock_A_NumType1 * Stock_A_NumType2)) + (Stock_B_FNum1 / (Stock_A_NumType1 * Stock_A_NumType2))
                                    If MCostVAT <> 0 Then
                                        Pur04 = Math.Round(Stock_A_Rased1 / MCostVAT, Users_Digits)
                                    Else
                                        Pur04 = 0
                                    End If
                                    If Pur05 >= MPrice Or Pur05 = 0 Then
                                        Pur05 = MPrice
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
                                ' This follows the second-level buy steps, again without the PurF
                                ' values.
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                If UPrice <> 0 Then
                                    If Pur13 <= MPrice Then
                                        Pur13 = MPrice
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur11 = Math.Round(UPrice * MSolM, Users_Digits)
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        Pur12 = Math.Round(MPrice, Users_Digits)
                                    End If
                                    ' This is the same second-level inbound quantity total as for
                                    ' a buy line.
                                    MCostVAT = Stock_A_NumIn2 + Stock_A_FNum2 + (Stock_A_NumIn1 * Stock_A_NumType1) + (Stock_A_FNum1 * Stock_A_NumType1) + (Stock_B_NumIn1 / Stock_A_NumType2) + (Stock_B_FNum1 / Stock_A_NumType2)
                                    If MCostVAT <> 0 Then
                                        Pur14 = Math.Round(Stock_A_Rased1 / MCostVAT, Users_Digits)
                                    Else
                                        Pur14 = 0
                                    End If
                                    If Pur15 >= MPrice Or Pur15 = 0 Then
                                        Pur15 = MPrice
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
                                ' This follows the third-level buy steps, rebuilding both higher
                                ' levels upward.
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                If UPrice <> 0 Then
                                    If B_Pur03 <= MPrice Then
                                        B_Pur03 = MPrice
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        B_Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                    End If
                                    If Mid(RMoney, 6, 1) = "1" Then
                                        B_Pur02 = Math.Round(MPrice, Users_Digits)
                                    End If
                                    ' This is the same third-level inbound quantity total as for a
                                    ' buy line.
                                    MCostVAT = Stock_B_NumIn1 + Stock_B_FNum1 + (Stock_A_NumIn2 * Stock_A_NumType2) + (Stock_A_FNum2 * Stock_A_NumType2) + (Stock_A_NumIn1 * Stock_A_NumType1 * Stock_A_NumType2) + (Stock_A_FNum1 * Stock_A_NumType1 * Stock_A_NumType2)
                                    If MCostVAT <> 0 Then
                                        B_Pur04 = Math.Round(Stock_A_Rased1 / MCostVAT, Users_Digits)
                                    Else
                                        B_Pur04 = 0
                                    End If
                                    If B_Pur05 >= MPrice Or B_Pur05 = 0 Then
                                        B_Pur05 = MPrice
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

                        ' The inward U counters rise whatever Send is.
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                        End If
                    ElseIf CodeInv = 18 Then 'جرد بضاعة
                        ' Code 18 moves NumIn by the signed Qty: a positive Qty adds, a negative
                        ' one subtracts its absolute value, and 0 changes nothing. Example: NumIn1
                        ' 10 with Qty -2.5 becomes 7.5. Rased1 and every price stay untouched.
                        If Send = True Then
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
                        ' The same signed adjustment is made to the U counters whatever Send is.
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
                ' Codes 9 and 11 to 15 are matched here so that they post nothing.
                Case 9 '-------------Exch_In
                Case 11 '-------------Sale_ConIn
                Case 12 '-------------Sale_ConOut
                Case 13 '-------------Pec_Construct
                Case 14 '-------------Pec_DisConstruct
                Case 15 '-------------Buy_ConOut
            End Select

            ' With Send set, SolRet is scaled by MSolM and added to Stock_A_SolRet, and each
            ' level's current quantity is recomputed. Example: SolRet 26 with MSolM 2 adds 52. For
            ' code 18, SolRet was not reset, so the value the caller passed is what gets added.
            If Send = True Then
                Stock_A_SolRet = Math.Round(Stock_A_SolRet + SolRet * MSolM, Users_Digits)
                ' The current quantity is in plus opening minus out. Example: NumIn1 10, FNum1 2
                ' and NumOut1 4 give NumNow1 8.
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
            End If
            ' The U current quantities are recomputed on every call that found the item row.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)

            ' PassGo becomes True only when the item's NoPec column is "0" and any level's current
            ' quantity is below 0. Without Send, those quantities are not recomputed above, so the
            ' test sees them unchanged by this call.
            If DS.Tables("StockAB").Rows(0).Item("NoPec").ToString = "0" And (Stock_A_NumNow1 < 0 Or Stock_A_NumNow2 < 0 Or Stock_B_NumNow1 < 0) Then
                PassGo = True
            Else
                PassGo = False
            End If
            ' UpDate_Stock_A_B is called last with the item code, after every counter, price and
            ' PassGo has been set.
            UpDate_Stock_A_B(BCode)
        End If
        ' Every table in the shared DataSet is emptied, including StockAB, whether or not a row
        ' was found. No rows from this call are left in DS for its next user.
        DS.Clear()
    End Sub

End Module
