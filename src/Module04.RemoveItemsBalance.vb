' Adjusts one stock item's balances for a single line. It reads the item row for BCode into the
' shared DataSet DS and passes it to Read_StockAB. It then works out a currency factor MSolM and
' the line's share, Total/STotal or Total/SolNet, of the amounts SolOther, MVAT and SolH. CodeInv
' picks which shared Stock_A_/Stock_B_ counters rise or fall by Qty and which money balance moves
' by the converted Total, and Send decides whether the posted counters change alongside the
' U-prefixed ones. After the on-hand totals are rebuilt, UpDate_Stock_A_B is called for BCode, and
' DS is cleared at the end, also after an error.
Imports System.Data.OleDb
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports System.Management
Imports System.Security.Principal
Imports SDKNETFrameWorkLib
Imports System.Web
Imports System.Web.UI.WebControls
Imports MySql.Data.MySqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Common
Imports System.Net.Mail
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Data.Common
Imports System.Drawing.Imaging

Partial Module Module04

    ''' <summary>
    ''' CodeInv picks which counters move and in which direction. Send decides whether the posted
    ''' counters and the Rased and SolRet balances change too, while the U-prefixed counters change
    ''' on every call. Money amounts are rounded to Users_Digits places and quantities to three.
    ''' </summary>
    Public Sub Remove_Items_Balance(CodeInv As Byte, VAT As Double, Money As String, SolM As Double,
                                    RMoney As String, STotal As Double, SolNet As Double, SolOther As Double,
                                    SolH As Double, MVAT As Double, Send As Boolean, BCode As String, SType As String,
                                    Qty As Double, Total As Double, SolRet As Double, UUID As String)
        ' A failing statement skips the rest of the work, so no totals are saved after an earlier
        ' step failed.
        On Error GoTo Clear_Shared
        ' Each stays zero when its guard below fails, so a skipped share adds nothing to the
        ' balances, and SUnit stays zero for codes outside the unit-price list.
        Dim SUnit As Double = 0.0, SOther As Double = 0.0, SDisc As Double = 0.0

        ' Single quotes in BCode are doubled so the value stays inside the SQL string literal.
        ' When no row matches, every adjustment is skipped and only the final clear runs.
        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(BCode, "'", "''") & "'", "StockAB", DS)
        If DS.Tables("StockAB").Rows.Count > 0 Then
            ' Called with the freshly read item row before any of the shared Stock_A_ and Stock_B_
            ' fields are adjusted.
            Read_StockAB(DS)
            ' With the same currency the factor stays SolM, and either ratio below becomes 1,
            ' leaving amounts unconverted.
            MSolM = SolM
            ' When the item's stored currency differs from Money, the SolM recorded for the item's
            ' currency on this same record (NumInv equal to UUID, CodeB 'AA') replaces it. If no
            ' such row exists, MSolM keeps SolM and the ratio is 1.
            If DS.Tables("StockAB").Rows(0).Item("Money").ToString() <> Money Then
                Read_To_DataSet("SELECT * FROM [Stock_D] Where CodeB = 'AA' And [Money] = '" _
                                & Replace(DS.Tables("StockAB").Rows(0).Item("Money").ToString(), "'", "''") & "' And [NumInv] = '" & Replace(UUID, "'", "''") _
                                & "'", "Stock_D", DS)
                If DS.Tables("Stock_D").Rows.Count > 0 Then
                    MSolM = CDbl(DS.Tables("Stock_D").Rows(0).Item("SolM").ToString())
                End If
                ' Emptied right away so this lookup's row does not stay in DS alongside the item
                ' row.
                DS.Tables("Stock_D").Clear()
            End If
            ' Users_Check(33) flips the direction of the ratio. Example: SolM 3.75 and a looked-up
            ' rate of 1 give 3.75 when the check is True and about 0.2667 when it is False.
            If Users_Check(33) = True Then
                MSolM = SolM / MSolM
            Else
                MSolM = MSolM / SolM
            End If

            ' Prorates amounts onto this line by its share Total/STotal. Characters 3, 4 and 5 of
            ' RMoney are read with Val as multipliers for MVAT, SolH and SolOther, and a non-digit
            ' counts as 0. Example: Total 200, STotal 1000, SolOther 50, MVAT 150, SolH 20, with
            ' digits 1,1,1, gives 200 × (50 + 150 − 20) / 1000 = 36.
            If STotal <> 0 Then SDisc = Math.Round((Total * (SolOther * Val(Mid(RMoney, 5, 1)) + MVAT * Val(Mid(RMoney, 3, 1)) -
                                                   SolH * Val(Mid(RMoney, 4, 1))) / STotal), Users_Digits)
            ' Same proration for SOther, using characters 7, 8 and 9 of RMoney for MVAT, SolH and
            ' SolOther. A zero STotal leaves both shares at zero.
            If STotal <> 0 Then SOther = Math.Round((Total * (SolOther * Val(Mid(RMoney, 9, 1)) + MVAT * Val(Mid(RMoney, 7, 1)) -
                                                    SolH * Val(Mid(RMoney, 8, 1))) / STotal), Users_Digits)
            If CodeInv = 16 And VAT = 1.0 And STotal <> 0 Then SOther = Math.Round((Total * (SolOther * Val(Mid(RMoney, 9, 1)) + MVAT * Val(Mid(RMoney, 7, 1)) - SolH * Val(Mid(RMoney, 8, 1))) / STotal), Users_Digits)
            ' For code 17 without VAT, the share is taken against SolNet instead of STotal, so it
            ' applies even when STotal is zero.
            If CodeInv = 17 And VAT = 0.0 And SolNet <> 0 Then SOther = Math.Round((Total * (SolOther * Val(Mid(RMoney, 9, 1)) + MVAT * Val(Mid(RMoney, 7, 1)) - SolH * Val(Mid(RMoney, 8, 1))) / SolNet), Users_Digits)

            ' The unit price adds the line's SDisc share back to Total and divides by Qty, using
            ' SDisc before it is converted. Example: Total 200, SDisc 40 and Qty 4 give 60. A Qty
            ' of 0 leaves SUnit at 0 rather than dividing by zero.
            If Qty <> 0 And (CodeInv = 1 Or CodeInv = 3 Or CodeInv = 5 Or CodeInv = 6 Or CodeInv = 7 Or CodeInv = 8 Or CodeInv = 39) Then SUnit = (SDisc + Total) / Qty
            ' All three shares are converted by MSolM here, so every branch below works in
            ' converted amounts, while Total is scaled inline.
            SDisc = Math.Round(SDisc * MSolM, Users_Digits)
            SOther = Math.Round(SOther * MSolM, Users_Digits)
            SUnit = Math.Round(SUnit * MSolM, Users_Digits)
            ' Each branch moves counters only for the first slot whose Stock_A_TypeN equals SType,
            ' and Type3 maps to the Stock_B_ fields. When no slot matches, the value balance can
            ' still change while quantities stay put. Codes 9 and 11 to 15, and codes not listed,
            ' change nothing here but still reach the recomputation and update below.
            Select Case CodeInv
                Case 0, 4, 10, 38
                    If Send = True Then
                        ' Takes the line's converted value plus its SOther share off Rased1. Code
                        ' 10 moves quantity through the FNum counters instead of NumIn.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM - SOther, Users_Digits)
                        If Stock_A_Type1 = SType And CodeInv <> 10 Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                        ElseIf Stock_A_Type2 = SType And CodeInv <> 10 Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                        ElseIf Stock_A_Type3 = SType And CodeInv <> 10 Then
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                        ElseIf Stock_A_Type1 = SType And CodeInv = 10 Then
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 - Qty, 3)

                        ElseIf Stock_A_Type2 = SType And CodeInv = 10 Then
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 - Qty, 3)
                        ElseIf Stock_A_Type3 = SType And CodeInv = 10 Then
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 - Qty, 3)
                        End If
                    End If

                    ' The U-prefixed counters follow the same slot rules but change whether or not
                    ' Send is set.
                    If Stock_A_Type1 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                    ElseIf Stock_A_Type2 = SType And CodeInv <> 10 Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv <> 10 Then
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                    ElseIf Stock_A_Type1 = SType And CodeInv = 10 Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 - Qty, 3)

                    ElseIf Stock_A_Type2 = SType And CodeInv = 10 Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 - Qty, 3)
                    ElseIf Stock_A_Type3 = SType And CodeInv = 10 Then
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 - Qty, 3)
                    End If

                Case 1, 5, 7, 39
                    If Send = True Then
                        ' Codes 1, 5, 7 and 39 reduce the outgoing side: converted Total plus the
                        ' SDisc share comes off Rased2, and Qty comes off NumOut.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - Total * MSolM - SDisc, Users_Digits)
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
                Case 2
                    If Send = True Then
                        ' Code 2 runs opposite to codes 0 and 4, adding value and quantity back to
                        ' the incoming side.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Total * MSolM + SOther, Users_Digits)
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
                Case 3, 6, 8
                    If Send = True Then
                        ' Codes 3, 6 and 8 mirror codes 1, 5, 7 and 39, with additions instead of
                        ' subtractions.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Total * MSolM + SDisc, Users_Digits)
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
                Case 9

                Case 11

                Case 12

                Case 13

                Case 14

                Case 15

                Case 16, 17, 18
                    ' For codes 16 and 17 the VAT flag chooses the side. Code 16 without VAT or
                    ' code 17 with VAT moves the outgoing counters with no discount share. The
                    ' opposite pairing moves the incoming counters together with SOther. A VAT
                    ' other than 0 or 1 changes nothing.
                    If (CodeInv = 16 And VAT = 0.0) Or (CodeInv = 17 And VAT = 1.0) Then
                        If Send = True Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - Total * MSolM, Users_Digits)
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
                    ElseIf (CodeInv = 16 And VAT = 1.0) Or (CodeInv = 17 And VAT = 0.0) Then
                        If Send = True Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM - SOther, Users_Digits)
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
                    ElseIf CodeInv = 18 Then
                        ' Code 18 changes quantities only, never Rased1 or Rased2. Both sign
                        ' branches amount to subtracting Qty, so Qty −2 adds 2, and a Qty of 0
                        ' leaves the counters as they are.
                        If Send = True Then

                            If Qty > 0.0 Then
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                                ElseIf Stock_A_Type2 = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                                ElseIf Stock_A_Type3 = SType Then
                                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                                End If
                            ElseIf Qty < 0.0 Then
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Math.Abs(Qty), 3)
                                ElseIf Stock_A_Type2 = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Math.Abs(Qty), 3)
                                ElseIf Stock_A_Type3 = SType Then
                                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Math.Abs(Qty), 3)
                                End If
                            End If
                        End If

                        If Qty > 0.0 Then
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                            End If
                        ElseIf Qty < 0.0 Then
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Math.Abs(Qty), 3)
                            ElseIf Stock_A_Type2 = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Math.Abs(Qty), 3)
                            ElseIf Stock_A_Type3 = SType Then
                                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Math.Abs(Qty), 3)
                            End If
                        End If
                    End If
            End Select
            ' SolRet and the posted on-hand figures are recomputed only under Send, matching the
            ' guard on the posted counters.
            If Send = True Then
                If CodeInv = 1 Or CodeInv = 5 Or CodeInv = 7 Or CodeInv = 39 Then
                    ' The gap between the converted unit price and SolRet, times Qty, is divided
                    ' back by MSolM. Example: SUnit 60, SolRet 45, Qty 4 and MSolM 1 take 60 off
                    ' Stock_A_SolRet. Codes 3, 6 and 8 add it instead.
                    Stock_A_SolRet = Math.Round(Stock_A_SolRet - (SUnit - SolRet) * Qty / MSolM, Users_Digits)
                ElseIf CodeInv = 3 Or CodeInv = 6 Or CodeInv = 8 Then
                    Stock_A_SolRet = Math.Round(Stock_A_SolRet + (SUnit - SolRet) * Qty / MSolM, Users_Digits)
                End If
                ' On-hand quantity per slot is incoming plus FNum minus outgoing, rebuilt from the
                ' adjusted counters rather than adjusted directly. Example: NumIn 10, FNum 2 and
                ' NumOut 5 give 7.
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
            End If

            ' The U-prefixed on-hand figures are rebuilt the same way on every call.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)

            ' Called only after all adjustments and recomputations, with the same BCode used to
            ' read the item row.
            UpDate_Stock_A_B(BCode)

        End If

Clear_Shared:
        ' Reached on the normal path, after any error, and when no item row matched. Clearing DS
        ' removes the rows of all its tables before the next use of the shared DataSet.
        DS.Clear()
    End Sub

End Module
