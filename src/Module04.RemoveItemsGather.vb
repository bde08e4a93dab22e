' Reverses or re-applies one line of a stock document on the stored totals of the item found by
' its code. The item's record is loaded into shared variables through Read_StockAB, and the line
' amount is converted into the item's own currency by a rate. Inbound or outbound figures are then
' adjusted by the line's quantity and converted amount, chosen by document kind and direction. The
' current balances are recomputed, and UpDate_Stock_A_B is called with the same code. Errors in
' any step are skipped and execution goes on to the next statement.
Imports ACCOUNT.MdlConnection

Partial Module Module04
    ''' <summary>
    ''' Gather picks the inbound (True) or outbound (False) totals. Send controls whether the amount
    ''' and the plain counts change; the U-prefixed counts change either way.
    ''' </summary>
    Sub Remove_Items_Gather(ByVal CodeInv As Byte, ByVal Money As String, ByVal SolM As Double, ByVal Send As Boolean, ByVal BCode As String,
                            ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal Gather As Boolean, ByVal UUID As String)
        On Error Resume Next
        ' Single quotes are doubled so the code can sit inside the SQL literal. If no row comes
        ' back, nothing is changed except clearing DS at the end.
        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "StockAB", DS)
        If DS.Tables.Contains("StockAB") AndAlso DS.Tables("StockAB").Rows.Count > 0 Then
            Read_StockAB(DS)
            ' When the document currency matches the item's, MSolM stays equal to SolM, and the
            ' division below gives a rate of 1.
            MSolM = SolM
            If DS.Tables("StockAB").Rows(0)("Money").ToString() <> Money Then
                ' Looks for the rate stored for the item's currency on this same document (NumInv
                ' = UUID). If no row is found, MSolM keeps SolM and the rate is again 1.
                Read_To_DataSet("SELECT * FROM [Stock_D] Where CodeB = 'AA' And [Money] = '" & Replace(DS.Tables("StockAB").Rows(0)("Money").ToString(), "'", "''") & "' And [NumInv] = '" & Replace(UUID, "'", "''") & "'", "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString()
                End If
                ' Empties Stock_D so a later lookup in the shared DataSet cannot reuse this row.
                DS.Tables("Stock_D").Clear()
            End If
            ' Turns the two rates into one factor. For example, with SolM 4 and a stored rate of
            ' 2, the first branch gives 4 / 2 = 2 and the second gives 2 / 4 = 0.5.
            If Users_Check(33) Then
                MSolM = SolM / MSolM
            Else
                MSolM /= SolM
            End If
            If Gather Then
                ' Kinds 1, 5, 7, 16 and 39 subtract the line, and kinds 3, 6 and 8 add it. Kinds 2
                ' and 4, and any other value, leave all totals as they are.
                Select Case CodeInv
                    Case 1, 5, 7, 16, 39
                        If Send Then
                            ' The amount is rounded to Users_Digits and quantities to 3 places.
                            ' SType is matched against the three unit types in order, and the
                            ' third one maps to the Stock_B fields. If no type matches, the amount
                            ' still changes but no count does.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM), Users_Digits)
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
                    Case 3, 6, 8
                        If Send Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM), Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                            End If
                        End If
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                        End If
                    Case 2
                    Case 4
                End Select
            Else
                ' Mirrors the inbound branch on the outbound (Out, Rased2) fields.
                Select Case CodeInv
                    Case 1, 5, 7, 16, 39
                        If Send Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM), Users_Digits)
                            If Stock_A_Type1 = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                            End If
                        End If
                        If Stock_A_Type1 = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, 3)
                        ElseIf Stock_A_Type2 = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, 3)
                        ElseIf Stock_A_Type3 = SType Then
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, 3)
                        End If
                    Case 3, 6, 8
                        If Send Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Total * MSolM), Users_Digits)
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
                    Case 2
                    Case 4
                End Select
            End If
            ' Balance = inbound + FNum − outbound. For example, 10 in, 2 in FNum and 5 out give 7.
            ' The plain balances are recomputed only when Send is set, matching the fields changed
            ' above.
            If Send Then
                Stock_A_NumNow1 = Math.Round((Stock_A_NumIn1 + Stock_A_FNum1) - Stock_A_NumOut1, 3)
                Stock_A_NumNow2 = Math.Round((Stock_A_NumIn2 + Stock_A_FNum2) - Stock_A_NumOut2, 3)
                Stock_B_NumNow1 = Math.Round((Stock_B_NumIn1 + Stock_B_FNum1) - Stock_B_NumOut1, 3)
            End If
            Stock_A_UNumNow1 = Math.Round((Stock_A_UNumIn1 + Stock_A_UFNum1) - Stock_A_UNumOut1, 3)
            Stock_A_UNumNow2 = Math.Round((Stock_A_UNumIn2 + Stock_A_UFNum2) - Stock_A_UNumOut2, 3)
            Stock_B_UNumNow1 = Math.Round((Stock_B_UNumIn1 + Stock_B_UFNum1) - Stock_B_UNumOut1, 3)
            UpDate_Stock_A_B(BCode)
        End If
        ' Clears every table in the shared DataSet, including StockAB, before the next call.
        DS.Clear()
    End Sub
End Module
