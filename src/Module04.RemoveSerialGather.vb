' Reverses or reapplies one invoice line's effect on a stock item, and checks a code for overdue
' unpaid documents before work goes on. Remove_Items_Gather11 loads the item's StockAB row into
' the shared Stock_A_* and Stock_B_* variables through Read_StockAB. It converts the line total
' into the item's currency, moves the incoming or outgoing counters in three linked units,
' recomputes the balances and writes them back with UpDate_Stock_A_B. Is_Paid queries Stock_F or
' Stock_L for overdue rows and lets the user decide whether to continue. Both methods use the
' module-level DS dataset and clear it after their queries, including on error.
Imports ACCOUNT.MdlConnection
Imports System.Data.OleDb
Partial Module Module04

    ''' <summary>
    ''' Qty is counted in whichever of the item's three units SType names. Serial is used as-is for
    ''' the other unit's change and is not derived from Qty.
    ''' </summary>
    Public Sub Remove_Items_Gather11(ByVal CodeInv As Byte, ByVal Money As String, ByVal SolM As Double, ByVal Send As Boolean, ByVal BCode As String, ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal Gather As Boolean, ByVal UUID As String, ByVal Serial As Double)
        ' Any error abandons the update, so the stock row is not written back.
        On Error GoTo Stock_Error
        ' Only BCode is quote-escaped here. Every later read of the item's fields goes through row
        ' 0 of this result.
        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "StockAB", DS)

        ' When no stock row matches, nothing is recalculated or written, and DS is only cleared.
        If DS.Tables("StockAB").Rows.Count > 0 Then
            Read_StockAB(DS)
            ' Starts MSolM equal to SolM, so when the currencies match, or no rate is found, the
            ' ratio below works out to 1 for any nonzero SolM.
            MSolM = SolM

            ' The item is kept in a different currency, so the rate stored in Stock_D for this
            ' document (NumInv = UUID) and the item's currency replaces the default.
            If DS.Tables("StockAB").Rows(0)("Money").ToString <> Money Then
                Read_To_DataSet("SELECT * FROM [Stock_D] Where CodeB = 'AA' And [Money] = '" & DS.Tables("StockAB").Rows(0)("Money").ToString & "' And [NumInv] = '" & Replace(UUID, "'", "''") & "'", "Stock_D", DS)

                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    MSolM = CDbl(DS.Tables("Stock_D").Rows(0)("SolM").ToString)
                End If

                ' Cleared so that the next query into the shared DS starts without these rows.
                DS.Tables("Stock_D").Clear()
            End If

            ' Users_Check(33) picks the direction of the conversion. For example, with SolM 3.75
            ' and a stored rate of 1, the factor is 3.75 when it is set and about 0.2667 when it
            ' is not.
            If Users_Check(33) Then
                MSolM = SolM / MSolM
            Else
                MSolM = MSolM / SolM
            End If

            ' Gather chooses which side moves: the NumIn counters and Rased1, or the NumOut
            ' counters and Rased2.
            If Gather Then

                Select Case CodeInv
                    ' For these document codes the line's quantities and value are taken back out
                    ' of the counters.
                    Case 1, 5, 7, 16, 39

                        ' Send controls only the Rased value and the NumIn counters. The UNumIn
                        ' counters below change whether or not Send is set.
                        If Send Then
                            ' The value is Total times the currency factor, rounded to
                            ' Users_Digits. For example, Total 100 with factor 3.75 takes 375 off
                            ' Rased1.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM), Users_Digits)

                            ' Unit conversion: with NumType1 = 12 and NumType2 = 10, Qty 2 in the
                            ' first unit takes off 2, 24 (2×12) and 240 (2×12×10) across the three
                            ' counters.
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                ' In the second unit, the first-unit counter is reduced by the
                                ' caller's Serial rather than by Qty divided by NumType1.
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - (Qty * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type3 = SType Then
                                ' In the third unit, Serial is the second-unit change and Serial /
                                ' NumType1 gives the first-unit change. With Serial 24 and
                                ' NumType1 12, that is 2.
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - (Serial / Stock_A_NumType1), 3)
                            End If

                        End If

                        ' The U-prefixed counters always follow the same unit rules, with no Send
                        ' check.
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

                    ' These codes mirror the branch above with additions, so the same arguments
                    ' fed here put back exactly what that branch removed, up to rounding to 3
                    ' decimals.
                    Case 3, 6, 8

                        If Send Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM), Users_Digits)

                            If Stock_A_Type1 = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + (Serial / Stock_A_NumType1), 3)
                            End If

                        End If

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

                    ' Codes 2 and 4, and any code not listed, change no counters, yet the balances
                    ' are still recomputed and the row is still written back.
                    Case 2

                    Case 4

                End Select

            Else
                ' Outgoing side: the same unit conversions as above, applied to the NumOut and
                ' UNumOut counters and to Rased2.
                Select Case CodeInv
                    Case 1, 5, 7, 16, 39

                        If Send Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM), Users_Digits)

                            If Stock_A_Type1 = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Serial, 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (Qty * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Serial, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - (Serial / Stock_A_NumType1), 3)
                            End If

                        End If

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

                    ' Adds back to the outgoing counters, mirroring the subtraction for codes 1,
                    ' 5, 7, 16 and 39.
                    Case 3, 6, 8

                        If Send Then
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

                    Case 2

                    Case 4

                End Select
            End If

            ' Each balance is in plus the matching FNum figure minus out. For example, in 50, FNum
            ' 10 and out 20 give 40. Only the Send-dependent counters are recomputed here.
            If Send Then
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
            End If

            ' The U balances are always recomputed, because their counters change whatever Send
            ' is.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)

            UpDate_Stock_A_B(BCode)

        End If

        DS.Clear()
        Exit Sub

' Reached on any runtime error. The update call is skipped, so none of the changes in memory are
' saved.
Stock_Error:
        DS.Clear()

    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on. It returns False when the user answers No to the
    ''' overdue prompt or when an error occurs, because a Boolean function that is never assigned
    ''' returns False.
    ''' </summary>
    Public Function Is_Paid(ByVal CodeInv As Byte, ByVal SCode As String, ByVal STable As String) As Boolean
        On Error GoTo Paid_Error

        ' Only Stock_F with CodeInv in 0–3, 23–26 or 33–37 is checked. For example, CodeInv 24 is
        ' queried, while CodeInv 4 falls through to the final Else and returns True without a
        ' query.
        If STable = "Stock_F" And ((CodeInv >= 0 And CodeInv <= 3) Or (CodeInv >= 23 And CodeInv <= 26) Or (CodeInv >= 33 And CodeInv <= 37)) Then

            ' DatabaseType 1 gets the Access date syntax ('d' interval and #date# literal). Any
            ' other type gets the DateAdd(D, …) form with a quoted date string.
            If DatabaseType = 1 Then
                ' A row counts as overdue when SolPay is still below SolNet and its Date plus
                ' PayTime days falls before today.
                Read_To_DataSet("Select * FROM Stock_F WHERE [CodeInv] = " & CodeInv & " And [Code] = '" & Replace(SCode, "'", "''") & "' And [SolPay] < [SolNet] And DateAdd('d', [PayTime], [Date]) < #" & Format(Now.Date, R_Date) & "#", "Stock_F", DS)
            Else
                Read_To_DataSet("Select * FROM Stock_F WHERE [CodeInv] = " & CodeInv & " And [Code] = '" & Replace(SCode, "'", "''") & "' And [SolPay] < [SolNet] And DateAdd(D, [PayTime], [Date]) < '" & Format(Now.Date, R_Date) & "'", "Stock_F", DS)
            End If

            If DS.Tables("Stock_F").Rows.Count > 0 Then

                ' The message includes the count of overdue rows. Only a Yes answer sets the
                ' result, so No leaves it False.
                If MsgBox(LMessage(64) & " " & DS.Tables("Stock_F").Rows.Count & " " & LMessage(65), vbYesNo + vbQuestion, STitle) = vbYes Then
                    Is_Paid = True
                End If

            Else
                ' With no overdue rows there is nothing to confirm, so the result is True.
                Is_Paid = True
            End If

            DS.Clear()

        ElseIf STable = "Stock_L" Then

            ' For Stock_L, CodeInv is matched against NCustomer, SolD is compared with SolNet, and
            ' NumCode supplies the number of days added to Date.
            If DatabaseType = 1 Then
                Read_To_DataSet("Select * FROM Stock_L WHERE NCustomer = " & CodeInv & " And [Code] = '" & Replace(SCode, "'", "''") & "' And [SolD] < [SolNet] And DateAdd('d', [NumCode], [Date]) < #" & Format(Now.Date, R_Date) & "#", "Stock_L", DS)
            Else
                Read_To_DataSet("Select * FROM Stock_L WHERE NCustomer = " & CodeInv & " And [Code] = '" & Replace(SCode, "'", "''") & "' And [SolD] < [SolNet] And DateAdd(D, [NumCode], [Date]) < '" & Format(Now.Date, R_Date) & "'", "Stock_L", DS)
            End If

            If DS.Tables("Stock_L").Rows.Count > 0 Then

                If MsgBox(LMessage(64) & " " & DS.Tables("Stock_L").Rows.Count & " " & LMessage(66), vbYesNo + vbQuestion, STitle) = vbYes Then
                    Is_Paid = True
                End If

            Else
                Is_Paid = True
            End If

            DS.Clear()

        Else
            ' Any other table name, or a Stock_F call with a code outside the listed ranges,
            ' passes without a query.
            Is_Paid = True
        End If
        Exit Function

' Clears DS and returns without setting the result, so the caller receives False.
Paid_Error:
        DS.Clear()

    End Function

End Module
