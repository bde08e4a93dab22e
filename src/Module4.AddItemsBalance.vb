' Posts one invoice line for an item into the shared stock figures. It loads the item's Stock_A
' row by code through SQL Server or OleDb and builds a currency ratio from the ACC_Y rates. It
' then converts the line's amounts into the item's currency and, depending on the invoice kind in
' NoInv, adds to or subtracts from the in, out or opening counters kept in both the Stock_A_* and
' Stock_B_* module fields. When Send is True it also moves the value totals, refreshes the Pur*
' cost fields and the sale price fields, and hands back the line's margin through SolRet; the
' U-prefixed counters change whatever Send is. All state is module-level: DS holds the fetched
' tables, UpDate_Stock_A_B is called last with the same key, PassGo is then set from the new
' counts, and DS is cleared before returning.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Module Module4
    ''' <summary>
    ''' SolM is the rate of the invoice currency Money, and Total and UPrice are in that currency. R
    ''' is added to Total both when the unit cost is worked out and when value totals move. SolRet
    ''' is ByRef: it is reset to 0 only when the item row is found, so a missing item leaves the
    ''' caller's value untouched.
    ''' </summary>
    Public Sub Add_Items_Balance(ByVal NoInv As String, ByVal Money As String, ByVal SolM As Double, ByVal R As Double, ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal UPrice As Double, ByVal Total As Double, ByRef SolRet As Double)
        ' With this in force, any statement that raises an error is skipped and the next one runs,
        ' so a failed query or missing column does not stop the posting part-way through with an
        ' exception.
        On Error Resume Next
        Dim UPNow As Double = 0
        ' DatabaseType picks the provider: True uses the SqlClient connection with a named
        ' parameter, otherwise the OleDb connection with a positional ? marker; both fill the same
        ' DS table name.
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            ' A Nothing code is passed as an empty string, so the parameter always carries a
            ' string value.
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, String.Empty))
            ' Fill appends into any existing "Stock_A" table in DS, and only Rows(0) is read
            ' later. That is why DS is cleared at the end of every call; otherwise the next item
            ' would still see this row first.
            Adapt.Fill(DS, "Stock_A") : Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", If(BCode, String.Empty))
            AAdapt.Fill(DS, "Stock_A") : AAdapt.Dispose()
        End If
        ' No matching row means nothing is posted and UpDate_Stock_A_B is not called, but DS is
        ' still cleared at the end.
        If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
            ' Called before any shared counter is adjusted: every Stock_A_*, Stock_B_*, Pur* and
            ' sale field below is changed relative to whatever value it holds once these calls
            ' return.
            Read_Stock_A()
            ' MSolM is a shared field, so it is given this call's default here before the division
            ' below; otherwise a ratio left over from an earlier call would be divided into.
            MSolM = SolM
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, Stock, Mensure, SColor)
            ' The rate lookup runs only when the item's own currency differs from the invoice
            ' currency.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    Adapt.Fill(DS, "ACC_Y") : Adapt.Dispose()
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    AAdapt.Fill(DS, "ACC_Y") : AAdapt.Dispose()
                End If
                ' Only the first ACC_Y row for that currency is used; its SolM value is converted
                ' from its string form into the Double field.
                If DS.Tables("ACC_Y").Rows.Count > 0 Then MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                ' Clearing keeps the next Fill of "ACC_Y" from appending behind this row, which
                ' would leave a stale rate in Rows(0).
                DS.Tables("ACC_Y").Clear()
            End If
            ' Ratio that turns invoice amounts into the item's currency: the invoice rate over the
            ' item currency's rate. An invoice rate of 1500 and an item rate of 1 give 1500. The
            ' same currency, or no ACC_Y row, gives 1. The ratio itself is kept unrounded; the
            ' amounts derived from it are rounded to Users_Digits.
            MSolM = SolM / MSolM
            ' UPNow is the landed unit price in invoice currency, with R folded in: R = 10, Total
            ' = 90, Qty = 4 gives 25. A zero quantity gives 0 instead of dividing. Both branches
            ' set SolRet to 0, so every later SolRet assignment starts from zero.
            If Qty <> 0 Then UPNow = (R + Total) / Qty : SolRet = 0 Else UPNow = 0 : SolRet = 0
            ' After this R is in the item's currency too, which is why the value totals below add
            ' Total * MSolM + R rather than converting R again. With a ratio of 1500, R = 10
            ' becomes 15000 and UPNow = 25 becomes 37500.
            R = Math.Round(R * MSolM, Users_Digits) : UPNow = Math.Round(UPNow * MSolM, Users_Digits)
            ' Each Case group adds or subtracts Qty on a different counter family: the first on
            ' the in counters, the second on the out counters, the two return groups subtract from
            ' in or out, and the last adds to the opening counters. A NoInv value not listed
            ' changes no counter, but the totals and update after the Select still run.
            Select Case NoInv
                Case "مشتريات", "إدخال", "إدخال أمانات"
                    If Send = True Then
                        ' The value total Rased1 grows by the converted line value plus the
                        ' converted R, the same amount on the A and B sides.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Total * MSolM + R, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Total * MSolM + R, Users_Digits)
                        ' SType is compared with the item's two unit names. Type1 counters and
                        ' Pur0x fields belong to the first unit and Type2 counters and Pur1x
                        ' fields to the second; an SType matching neither unit moves no quantity
                        ' and no price.
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                            ' Prices move only when the line has a unit price. The block keeps
                            ' Pur02 as the latest cost, Pur03 as the highest, Pur05 as the lowest
                            ' (0 meaning none yet), Pur04 as value over quantity, and Pur01 as the
                            ' plain unit price without R.
                            If UPrice <> 0 Then
                                If Pur03 <= UPNow Then Pur03 = UPNow
                                Pur02 = Math.Round(UPNow, Users_Digits)
                                Pur01 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' R is reused as scratch for the item's total in-quantity in first
                                ' units. Opening and second-unit quantities come from the stored
                                ' row and are divided by NumType. For example NumIn1 = 5, FNum1 =
                                ' 1, NumIn2 = 24, FNum2 = 0, NumType = 12 gives 5 + 1 + 2 + 0 = 8.
                                R = Math.Round(Stock_A_NumIn1 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("NumIn2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                ' Average cost is the running value total over that quantity, and
                                ' 0 when there is none; Rased1 = 800 with R = 8 gives Pur04 = 100.
                                If R <> 0 Then Pur04 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur04 = 0
                                If Pur05 >= UPNow Or Pur05 = 0 Then Pur05 = UPNow
                                ' Second-unit prices are first-unit prices divided by NumType, so
                                ' NumType is the number of second units in one first unit: Pur01 =
                                ' 120 with NumType = 12 gives Pur11 = 10.
                                Pur11 = Math.Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                            Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                ' Mirror of the first-unit block: the Pur1x fields are set from
                                ' this line, and the Pur0x fields are then rebuilt from them by
                                ' multiplying by NumType.
                                If Pur13 <= UPNow Then Pur13 = UPNow
                                Pur12 = Math.Round(UPNow, Users_Digits)
                                Pur11 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' Here the total quantity is counted in second units: NumIn2 +
                                ' FNum2 + (NumIn1 + FNum1) * NumType. For example 24 + 0 + (5 + 1)
                                ' * 12 = 96, so the average is per second unit.
                                R = Math.Round(Stock_A_NumIn2 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("NumIn1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then Pur14 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur14 = 0
                                If Pur15 >= UPNow Or Pur15 = 0 Then Pur15 = UPNow
                                Pur01 = Math.Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                        End If
                    End If
                    ' These unconditional counters move even when Send is False, unlike the
                    ' counters inside the Send block.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                        Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                    End If
                Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع"
                    If Send = True Then
                        ' Out lines build the Rased2 total from the same converted amounts that in
                        ' lines use for Rased1.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + Total * MSolM + R, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + Total * MSolM + R, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                            ' LSale is the latest sale price, OSale the highest, WSale the lowest
                            ' (0 meaning none yet) and ASale the average over the total out
                            ' quantity. Comparisons use the unrounded UPrice * MSolM, and the
                            ' stored value is rounded.
                            If UPrice <> 0 Then
                                LSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale1 <= UPrice * MSolM Then OSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                If WSale1 >= UPrice * MSolM Or WSale1 = 0 Then WSale1 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' Total out quantity in first units; out counts ignore opening
                                ' quantities. NumOut1 = 3 and stored NumOut2 = 6 with NumType = 12
                                ' gives 3.5.
                                R = Math.Round(Stock_A_NumOut1 + Val(DS.Tables("Stock_A").Rows(0).Item("NumOut2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then ASale1 = Math.Round(Stock_A_Rased2 / R, Users_Digits) Else ASale1 = 0
                                LSale2 = Math.Round(LSale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                OSale2 = Math.Round(OSale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                WSale2 = Math.Round(WSale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                ASale2 = Math.Round(ASale1 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                            ' For the kind named here SolRet stays 0, so no margin is recorded,
                            ' while counts and prices still move.
                            If NoInv <> "إخراج أمانات" Then
                                ' NoTK picks the cost the margin is measured against: Pur02
                                ' (latest), Pur03 (highest), Pur04 (average), Pur05 (lowest) or
                                ' Pur06, which this routine never assigns. Any other NoTK leaves
                                ' SolRet at 0.
                                If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                    ' The margin is converted back to invoice currency by dividing
                                    ' by MSolM. UPNow = 15000, Pur02 = 12000, Qty = 2 and a ratio
                                    ' of 1500 give (3000 * 2) / 1500 = 4.
                                    SolRet = Math.Round((UPNow - Pur02) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                    SolRet = Math.Round((UPNow - Pur03) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                    SolRet = Math.Round((UPNow - Pur04) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                    SolRet = Math.Round((UPNow - Pur05) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                    SolRet = Math.Round((UPNow - Pur06) * Qty / MSolM, Users_Digits)
                                End If
                            End If
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                LSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                If OSale2 <= UPrice * MSolM Then OSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                If WSale2 >= UPrice * MSolM Or WSale2 = 0 Then WSale2 = Math.Round(UPrice * MSolM, Users_Digits)
                                ' Out quantity in second units: NumOut2 + stored NumOut1 *
                                ' NumType; the first-unit sale fields are then rebuilt by
                                ' multiplying by NumType.
                                R = Math.Round(Stock_A_NumOut2 + Val(DS.Tables("Stock_A").Rows(0).Item("NumOut1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then ASale2 = Math.Round(Stock_A_Rased2 / R, Users_Digits) Else ASale2 = 0
                                LSale1 = Math.Round(LSale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                OSale1 = Math.Round(OSale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                WSale1 = Math.Round(WSale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                ASale1 = Math.Round(ASale2 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                            ' Same cost choice as for the first unit, taken from the second-unit
                            ' fields Pur12 to Pur16.
                            If NoInv <> "إخراج أمانات" Then
                                If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                    SolRet = Math.Round((UPNow - Pur12) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                    SolRet = Math.Round((UPNow - Pur13) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                    SolRet = Math.Round((UPNow - Pur14) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                    SolRet = Math.Round((UPNow - Pur15) * Qty / MSolM, Users_Digits)
                                ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                    SolRet = Math.Round((UPNow - Pur16) * Qty / MSolM, Users_Digits)
                                End If
                            End If
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                    End If

                Case "مر.مشتريات"
                    If Send = True Then
                        ' Purchase returns take the value back out of Rased1 and reduce the in
                        ' counters. No cost fields are recalculated here, so averages are only
                        ' refreshed by a later inbound line.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - Total * MSolM - R, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Total * MSolM - R, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                            Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                        Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                    End If
                Case "مر.مبيعات", "مر.مبيعات نقدية"
                    If Send = True Then
                        ' Sales returns take the value out of Rased2 and reduce the out counters;
                        ' the sale price fields are left as they are.
                        Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - Total * MSolM - R, Users_Digits)
                        Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - Total * MSolM - R, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                            ' The margin has the same form as for a sale but is negated, so
                            ' posting the return cancels the margin its sale added: 4 becomes -4.
                            ' There is no excluded kind here.
                            If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur02) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur03) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur04) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur05) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                SolRet = -Math.Round((UPNow - Pur06) * Qty / MSolM, Users_Digits)
                            End If
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                            Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                            If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur12) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur13) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur14) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                                SolRet = -Math.Round((UPNow - Pur15) * Qty / MSolM, Users_Digits)
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                                SolRet = -Math.Round((UPNow - Pur16) * Qty / MSolM, Users_Digits)
                            End If
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                        Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                    End If

                Case "أول المدة"
                    If Send = True Then
                        ' Opening lines add only the converted Total to Rased1; R is not included,
                        ' although it still entered UPNow.
                        Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + Total * MSolM, Users_Digits)
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Total * MSolM, Users_Digits)
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_FNum1 = Math.Round(Stock_A_FNum1 + Qty, Users_Digits)
                            Stock_B_FNum1 = Math.Round(Stock_B_FNum1 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                ' PurF12 holds the opening unit cost. Latest, highest and lowest
                                ' costs follow the same rules as for purchases.
                                PurF12 = UPNow
                                Pur02 = UPNow
                                If Pur03 <= UPNow Then Pur03 = UPNow
                                ' This average counts opening quantities only: FNum1 plus stored
                                ' FNum2 over NumType. Rased1, though, is the item's whole in-value
                                ' total.
                                R = Math.Round(Stock_A_FNum1 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then Pur04 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur04 = 0
                                If Pur05 >= UPNow Or Pur05 = 0 Then Pur05 = UPNow
                                PurF22 = Math.Round(PurF12 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_FNum2 = Math.Round(Stock_A_FNum2 + Qty, Users_Digits)
                            Stock_B_FNum2 = Math.Round(Stock_B_FNum2 + Qty, Users_Digits)
                            If UPrice <> 0 Then
                                PurF22 = UPNow
                                Pur12 = UPNow
                                If Pur13 <= UPNow Then Pur13 = UPNow
                                ' Second-unit version: FNum2 + stored FNum1 * NumType. The
                                ' first-unit fields are then rebuilt by multiplying by NumType.
                                R = Math.Round(Stock_A_FNum2 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                If R <> 0 Then Pur14 = Math.Round(Stock_A_Rased1 / R, Users_Digits) Else Pur14 = 0
                                If Pur15 >= UPNow Or Pur15 = 0 Then Pur15 = UPNow
                                PurF12 = Math.Round(PurF22 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                                Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            End If
                        End If
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_UFNum1 = Math.Round(Stock_A_UFNum1 + Qty, Users_Digits)
                        Stock_B_UFNum1 = Math.Round(Stock_B_UFNum1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_UFNum2 = Math.Round(Stock_A_UFNum2 + Qty, Users_Digits)
                        Stock_B_UFNum2 = Math.Round(Stock_B_UFNum2 + Qty, Users_Digits)
                    End If
            End Select
            ' The margin is added back in item currency (4 * 1500 = 6000 in the trace above).
            ' On-hand counts are in + opening - out for each unit. Stock_A and Stock_B are
            ' recomputed separately from their own counters.
            If Send = True Then
                Stock_A_SolRet = Stock_A_SolRet + SolRet * MSolM
                Stock_B_SolRet = Stock_B_SolRet + SolRet * MSolM
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            ' The U counts are recomputed on every call, matching the U counters that each Case
            ' moves whatever Send is.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
            ' Called only after every counter and price has been recomputed, using the same code,
            ' stock, measure and color passed to Open_Stock_B.
            UpDate_Stock_A_B(BCode, Stock, Mensure, SColor)
            ' PassGo is True only when a Stock_A on-hand count is below zero, NoPec has the value
            ' tested here, and user check 18 is on. When Send is False the NumNow fields were not
            ' recomputed in this call, so the test sees their earlier values.
            If (Stock_A_NumNow1 < 0 Or Stock_A_NumNow2 < 0) And DS.Tables("Stock_A").Rows(0).Item("NoPec").ToString = "مخزنية" And Users_Check(18) = True Then PassGo = True Else PassGo = False
        End If
        ' Clearing every DS table here, found or not, lets the next call's Fill start empty so
        ' Rows(0) is that call's item.
        DS.Clear()
    End Sub
End Module
