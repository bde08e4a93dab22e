Imports System.Data.SqlClient

Partial Module Module4

    ''' <summary>
    ''' Takes one item line back out of the stock totals. It looks up the item by BCode, converts
    ''' the line's amounts into the item's own currency, adjusts the shared Stock_A_* and Stock_B_*
    ''' counters in the direction set by NoInv, and then calls UpDate_Stock_A_B. Send decides
    ''' whether the value, the posted quantities and SolRet are touched; the U-prefixed counters are
    ''' adjusted on every call that finds the item.
    ''' </summary>
    Public Sub Remove_Items_Balance(ByVal NoInv As String, ByVal Money As String, ByVal SolM As Double, ByVal TTotal As Double, ByVal SolOther As Double, ByVal SolH As Double, ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal SolRet As Double)
        ' Because of On Error Resume Next, a failing statement is skipped and the next one runs. A
        ' failed query or conversion therefore leaves the earlier values in place instead of
        ' stopping the sub.
        On Error Resume Next
        Dim Sol As Double = 0
        ' DatabaseType picks the SQL Server connection when true and the OleDb Access connection
        ' otherwise; both branches run the same parameterised lookup.
        If DatabaseType Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            ' A Nothing code is sent as an empty string, which matches no row unless a stock row
            ' has an empty Code.
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, ""))
            ' Fill appends to the shared DS table, so Rows(0) is this item only if DS is empty on
            ' entry; the Clear at the end of each call provides that, and because of Resume Next
            ' it runs even after an error.
            Adapt.Fill(DS, "Stock_A") : Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, ""))
            AAdapt.Fill(DS, "Stock_A") : AAdapt.Dispose()
        End If
        ' If the item is not found, no counter changes, but DS is still cleared below.
        If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            ' MSolM starts as the invoice rate. It keeps that value when the item's currency
            ' equals Money or no ACC_Y row is found, which makes the ratio computed below 1.
            MSolM = SolM
            ' Read_Stock_A and Open_Stock_B run before the arithmetic below, which adjusts the
            ' Stock_A_* and Stock_B_* fields in place from whatever values they hold at this
            ' point. The item's Number column goes through CInt for Open_Stock_B.
            Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), BCode, Stock, Mensure, SColor)
            ' When the item is kept in a different currency, its rate is read from ACC_Y using
            ' that currency's Money value.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                If DatabaseType Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    Adapt.Fill(DS, "ACC_Y") : Adapt.Dispose()
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    AAdapt.Fill(DS, "ACC_Y") : AAdapt.Dispose()
                End If
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    MSolM = CDbl(DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString)
                End If
                ' Clearing ACC_Y keeps the next lookup from reading this call's row as Rows(0).
                DS.Tables("ACC_Y").Clear()
            End If
            ' Converts invoice amounts into the item's currency: an invoice rate of 3.75 over an
            ' item rate of 1 gives 3.75, so a line Total of 10 counts as 37.5. A zero item rate
            ' gives Infinity or NaN, since Double division does not throw.
            MSolM = SolM / MSolM
            ' Sol is this line's share of the invoice-level difference SolOther - SolH, split by
            ' the line's part of TTotal. For example, Total 100, TTotal 200, SolOther 15, SolH 5
            ' and MSolM 1 give 100 * 10 / 200 = 5.
            If TTotal <> 0 Then
                Sol = Math.Round((Total * (SolOther - SolH) / TTotal) * MSolM, Users_Digits)
            Else
                Sol = 0
            End If
            ' NoInv selects which counters move. An unlisted value changes no counter here, though
            ' the current quantities after the Select are still recomputed.
            Select Case NoInv
                ' For these types the code subtracts from the inbound counters, and the value
                ' Rased1 loses the converted total plus Sol.
                Case "مشتريات", "إدخال", "إدخال أمانات"
                    If Send = True Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM) - Sol, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Total * MSolM) - Sol, Users_Digits)
                        ' The quantity goes to slot 1 or slot 2 depending on which of the item's
                        ' Type1 or Type2 equals SType. If neither matches, only the value changes.
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                            Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                        End If
                    End If
                    ' The U counters are adjusted regardless of Send, so they follow the line even
                    ' when the posted counters do not.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                        Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                    End If

                ' These types subtract from the outbound counters and the value Rased2, in the
                ' same pattern as the first group.
                Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع"
                    If Send = True Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM) - Sol, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (Total * MSolM) - Sol, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                    End If

                ' This type adds the converted total plus Sol back to the inbound counters, the
                ' mirror image of the first group.
                Case "مر.مشتريات"
                    If Send = True Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + ((Total * MSolM) + Sol), Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + ((Total * MSolM) + Sol), Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                            Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                        Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                    End If

                ' Likewise, these types add back to the outbound counters and Rased2.
                Case "مر.مبيعات", "مر.مبيعات نقدية"
                    If Send = True Then
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + ((Total * MSolM) + Sol), Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + ((Total * MSolM) + Sol), Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                    End If
                ' This type subtracts only the converted total, without Sol, and moves the FNum
                ' counters instead of the In or Out ones.
                Case "أول المدة"
                    If Send = True Then
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - ((Total * MSolM)), Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - ((Total * MSolM)), Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 - Qty, Users_Digits)
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 - Qty, Users_Digits)
                            Stock_B_FNum2 = Math.Round(Stock_B_FNum2 - Qty, Users_Digits)
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 - Qty, Users_Digits)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 - Qty, Users_Digits)
                        Stock_B_UFNum2 = Math.Round(Stock_B_UFNum2 - Qty, Users_Digits)
                    End If
            End Select
            ' SolRet is converted by the same ratio, and the current quantities are recomputed as
            ' In + F - Out; for example, In 10, F 5 and Out 3 give 12.
            If Send = True Then
                Stock_A_SolRet = Stock_A_SolRet - (SolRet * MSolM)
                Stock_B_SolRet = Stock_B_SolRet - (SolRet * MSolM)
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            ' The U current quantities are recomputed on every call that finds the item, using the
            ' same formula on the U counters.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)

            ' UpDate_Stock_A_B receives the same BCode, Stock, Mensure and SColor passed to
            ' Open_Stock_B.
            UpDate_Stock_A_B(BCode, Stock, Mensure, SColor)

        End If
        ' DataSet.Clear removes the rows of every table in DS but keeps the tables themselves, so
        ' the next Fill starts from empty.
        DS.Clear()
    End Sub
End Module
