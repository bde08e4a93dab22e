Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Module Module4

    ''' <summary>
    ''' Ok is only consulted when Gather is False. TTotal is an output in the first mode (reset,
    ''' then accumulated) but an input in the other two, so callers must pass the line total there.
    ''' SolM is the numerator of the MSolM ratio, and Stock, Mensure and SColor pick the Stock_B
    ''' row. Send gates the Rased and non-U counters, while the U counters move whatever Send is.
    ''' </summary>
    Public Sub Add_Items_Gather(ByVal NumRec As Integer, ByVal NoInv As String, ByVal Money As String, ByVal SolM As Double, ByVal Send As Boolean, ByVal NumCode As Integer, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal Gather As Boolean, ByRef TTotal As Double, ByVal Ok As Boolean)
        ' Any runtime error here makes execution continue at the next statement, so a failed query
        ' or conversion leaves DS and the counters as they were and the routine keeps going.
        On Error Resume Next
        Dim Jj As Integer
        ' Component mode: NumCode is looked up as a parent in Stock_C, and each of its rows names
        ' one component item and its per-unit quantity.
        If Gather = False And Ok = True Then
            If DatabaseType = True Then
                ' NumCode is an Integer, so it is concatenated straight into the WHERE clause
                ' without quotes.
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_C] Where [Number] = " & NumCode, GSQLConnection)
                Adapt.Fill(DS, "Stock_C")
                ' TTotal is zeroed only in this mode, before the component loop adds each
                ' component's line total to it.
                TTotal = 0
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_C] Where [Number] = " & NumCode, AccessConnection)
                AAdapt.Fill(DS, "Stock_C")
                TTotal = 0
            End If
            ' With no Stock_C rows for NumCode, the loop body never runs, no Stock_G line is
            ' written and TTotal stays 0.
            For Jj = 0 To DS.Tables("Stock_C").Rows.Count - 1
                If DatabaseType = True Then
                    ' The component's own item number comes from the Stock_C column NumCode and is
                    ' matched against Stock_A.Number.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & DS.Tables("Stock_C").Rows(Jj)("NumCode").ToString(), GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                    Adapt.Dispose()
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & DS.Tables("Stock_C").Rows(Jj)("NumCode").ToString(), AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                    AAdapt.Dispose()
                End If
                ' Fill creates the Stock_A table on first use; a component missing from Stock_A is
                ' skipped silently, writing no line and adding nothing to TTotal.
                If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
                    Read_Stock_A()
                    ' MSolM starts as SolM so that, when the currencies match or no ACC_Y row is
                    ' found, the division below yields 1.
                    MSolM = SolM
                    ' Unlike the other two modes, the measure and color passed here come from the
                    ' Stock_C row, not from the Mensure and SColor parameters.
                    Open_Stock_B(DS.Tables("Stock_A").Rows(0)("Number").ToString(), DS.Tables("Stock_A").Rows(0)("Code").ToString(), Stock, DS.Tables("Stock_C").Rows(Jj)("Mensure").ToString(), DS.Tables("Stock_C").Rows(Jj)("Color").ToString())                                                                                             'Stock_B
                    ' A conversion row is fetched only when the item's currency differs from the
                    ' document currency Money.
                    If DS.Tables("Stock_A").Rows(0)("Money").ToString() <> Money Then
                        If DatabaseType = True Then
                            Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0)("Money").ToString())
                            Adapt.Fill(DS, "ACC_Y")
                            Adapt.Dispose()
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("Stock_A").Rows(0)("Money").ToString())
                            AAdapt.Fill(DS, "ACC_Y")
                            AAdapt.Dispose()
                        End If
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            ' The item currency's SolM replaces the default; with no matching
                            ' ACC_Y row, MSolM keeps the value SolM.
                            MSolM = CDbl(DS.Tables("ACC_Y").Rows(0)("SolM").ToString())
                        End If
                        ' Emptied so the next Fill into ACC_Y does not append, and Rows(0) always
                        ' belongs to the current currency.
                        DS.Tables("ACC_Y").Clear()
                    End If
                    ' Example: SolM 3.75 and an ACC_Y SolM of 1 give MSolM 3.75; with equal
                    ' currencies it is 3.75/3.75 = 1. Being Double division, a zero denominator
                    ' yields Infinity or NaN rather than an error.
                    MSolM = SolM / MSolM
                    ' NumP numbers the Stock_G lines; it is a module-level counter and is not
                    ' reset here, so it continues from its value at the caller.
                    NumP = NumP + 1
                    Dim UPrice As Double = Get_Price(DS.Tables("Stock_A").Rows(0)("Code").ToString(), DS.Tables("Stock_C").Rows(Jj)("Type").ToString(), DS.Tables("Stock_C").Rows(Jj)("TPrice").ToString(), SolM, Money)
                    ' FQty is the component quantity per parent unit times the parent quantity,
                    ' e.g. 2 per unit with Qty 3 gives 6.
                    Dim FQty As Double = Math.Round(Val(DS.Tables("Stock_C").Rows(Jj)("Qty").ToString()) * Qty, Users_Digits)
                    ' Example: UPrice 1.5 and FQty 6 give UTotal 9, which is added to TTotal and,
                    ' scaled by MSolM, to Rased2.
                    Dim UTotal As Double = Math.Round(UPrice * FQty, Users_Digits)
                    TTotal = Math.Round(TTotal + UTotal, Users_Digits)
                    ' The values list is built as SQL text: strings go through Quote_Text_Value
                    ' inside single quotes, numbers are concatenated as they format, and both
                    ' dates are today in the S_Date format. Serial, BarCode and Note are blank,
                    ' TypeE is 'X', and the discount and VAT fields are 0.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]",
                        "" & NumRec & ", " & NumP & ", '" & Quote_Text_Value(Stock) & "', '" & Quote_Text_Value(DS.Tables("Stock_A").Rows(0)("Group").ToString()) & "', " & DS.Tables("Stock_A").Rows(0)("Number").ToString() & ", '" & Quote_Text_Value(DS.Tables("Stock_A").Rows(0)("Code").ToString()) & "', '" & Quote_Text_Value(DS.Tables("Stock_A").Rows(0)("NameA").ToString()) & "', '', '', '', '" & Quote_Text_Value(DS.Tables("Stock_C").Rows(Jj)("Mensure").ToString()) & "', '" & Quote_Text_Value(DS.Tables("Stock_C").Rows(Jj)("Color").ToString()) & "', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '" & Quote_Text_Value(DS.Tables("Stock_C").Rows(Jj)("Type").ToString()) & "', 'X', 0, 0, " & FQty & ", " & UPrice & ", " & UTotal & ", 0, 0, " & Change_To_String(False))
                    ' Only the NoInv values in the two Case lists move counters; any other NoInv
                    ' still gets its Stock_G line and the Now recomputation and UpDate_Stock_A_B
                    ' call below.
                    Select Case NoInv
                        Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع"
                            ' With Send True, the value total and the non-U outgoing quantity both
                            ' move; Rased2 moves even when the Type matches neither unit.
                            If Send = True Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + UTotal * MSolM, Users_Digits)
                                Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + UTotal * MSolM, Users_Digits)
                                ' The component's Type decides which unit counter moves: Type1
                                ' selects the first-unit counters and Type2 the second; a Type
                                ' matching neither changes no quantity.
                                If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + FQty, Users_Digits)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + FQty, Users_Digits)
                                Else
                                    If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + FQty, Users_Digits)
                                        Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + FQty, Users_Digits)
                                    End If
                                End If
                            End If
                            ' The U outgoing counters follow the same Type1/Type2 choice but are
                            ' updated whether or not Send is True.
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + FQty, Users_Digits)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + FQty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + FQty, Users_Digits)
                                    Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + FQty, Users_Digits)
                                End If
                            End If
                        ' The second Case list mirrors the first with every sign reversed,
                        ' subtracting value and outgoing quantity.
                        Case "مر.مبيعات", "مر.مبيعات نقدية"
                            If Send = True Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - UTotal * MSolM, Users_Digits)
                                Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - UTotal * MSolM, Users_Digits)
                                If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - FQty, Users_Digits)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - FQty, Users_Digits)
                                Else
                                    If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - FQty, Users_Digits)
                                        Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - FQty, Users_Digits)
                                    End If
                                End If
                            End If
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - FQty, Users_Digits)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - FQty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = DS.Tables("Stock_C").Rows(Jj)("Type").ToString() Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - FQty, Users_Digits)
                                    Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - FQty, Users_Digits)
                                End If
                            End If
                    End Select
                    ' Each on-hand figure is rebuilt as In plus FNum minus Out; the non-U ones
                    ' only when Send is True, matching the counters that changed above.
                    If Send = True Then
                        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)

                        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                        Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                    End If
                    ' The U on-hand figures are always rebuilt because their Out counters change
                    ' regardless of Send.
                    Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                    Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)

                    Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                    Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                    ' Called only after all counters and Now figures are set for this component,
                    ' once per component found.
                    UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0)("Code").ToString(), Stock, DS.Tables("Stock_C").Rows(Jj)("Mensure").ToString(), DS.Tables("Stock_C").Rows(Jj)("Color").ToString())
                End If
                ' Clearing both tables each pass is what makes Rows(0) refer to the current
                ' component; without it Fill would append and every pass would reuse the first
                ' component's row.
                DS.Tables("Stock_A").Clear()
                DS.Tables("Stock_B").Clear()
            Next
        ElseIf Gather = False And Ok = False Then
            ' Single-item outgoing mode: no Stock_G line is written, and quantity and value come
            ' from the Qty and TTotal parameters.
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, GSQLConnection)
                Adapt.Fill(DS, "Stock_A")
                Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, AccessConnection)
                AAdapt.Fill(DS, "Stock_A")
                AAdapt.Dispose()
            End If
            If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
                Read_Stock_A()
                MSolM = SolM
                ' Here NumCode itself and the Mensure and SColor parameters pick the Stock_B row.
                Open_Stock_B(NumCode, DS.Tables("Stock_A").Rows(0)("Code").ToString(), Stock, Mensure, SColor)                                                                                             'Stock_B
                If DS.Tables("Stock_A").Rows(0)("Money").ToString() <> Money Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0)("Money").ToString())
                        Adapt.Fill(DS, "ACC_Y")
                        Adapt.Dispose()
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("Stock_A").Rows(0)("Money").ToString())
                        AAdapt.Fill(DS, "ACC_Y")
                        AAdapt.Dispose()
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = CDbl(DS.Tables("ACC_Y").Rows(0)("SolM").ToString())
                    End If
                    DS.Tables("ACC_Y").Clear()
                End If
                MSolM = SolM / MSolM
                ' Same Case lists as the component mode, but Qty replaces FQty and the caller's
                ' TTotal replaces UTotal.
                Select Case NoInv
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع"
                        If Send = True Then
                            ' Example: TTotal 20 with MSolM 1 adds 20 to both Rased2 figures.
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + TTotal * MSolM, Users_Digits)
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + TTotal * MSolM, Users_Digits)
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, Users_Digits)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, Users_Digits)
                                    Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, Users_Digits)
                                End If
                            End If
                        End If
                        ' As in the component mode, the U counters move regardless of Send, chosen
                        ' by whether SType matches Type1 or Type2.
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                                Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                            End If
                        End If
                    ' Return documents subtract the same quantity and value that the first Case
                    ' list adds.
                    Case "مر.مبيعات", "مر.مبيعات نقدية"
                        If Send = True Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - TTotal * MSolM, Users_Digits)
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - TTotal * MSolM, Users_Digits)
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, Users_Digits)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, Users_Digits)
                                    Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, Users_Digits)
                                End If
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                                Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                            End If
                        End If
                End Select
                ' Rebuilt as In plus FNum minus Out so the on-hand values reflect the outgoing
                ' change just made.
                If Send = True Then
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)

                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                End If
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)

                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                ' Called once, after every counter for this single item is settled.
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0)("Code").ToString(), Stock, Mensure, SColor)
            End If
            ' Stock_A and Stock_B are emptied here, and ACC_Y was already cleared, so the next
            ' call starts on empty tables; the Gather branch leaves this to the DS.Clear at the
            ' end.
            DS.Tables("Stock_A").Clear()
            DS.Tables("Stock_B").Clear()
        ElseIf Gather = True Then
            ' ToPrice is the unit price in the item's currency and ToQty is the value added to
            ' Rased1; both exist only in the incoming mode.
            Dim ToPrice As Double
            Dim ToQty As Double
            If DatabaseType = True Then
                ' Incoming mode: counters for received quantity (NumIn) move instead of the Out
                ' counters, and Rased1 instead of Rased2.
                Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, GSQLConnection)
                Adapt.Fill(DS, "Stock_A")
                Adapt.Dispose()
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode, AccessConnection)
                AAdapt.Fill(DS, "Stock_A")
                AAdapt.Dispose()
            End If
            If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
                Read_Stock_A()
                MSolM = SolM
                Open_Stock_B(DS.Tables("Stock_A").Rows(0)("Number").ToString(), DS.Tables("Stock_A").Rows(0)("Code").ToString(), Stock, Mensure, SColor)                                                                                             'Stock_B
                If DS.Tables("Stock_A").Rows(0)("Money").ToString() <> Money Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0)("Money").ToString())
                        Adapt.Fill(DS, "ACC_Y")
                        Adapt.Dispose()
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("Stock_A").Rows(0)("Money").ToString())
                        AAdapt.Fill(DS, "ACC_Y")
                        AAdapt.Dispose()
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = CDbl(DS.Tables("ACC_Y").Rows(0)("SolM").ToString())
                    End If
                    DS.Tables("ACC_Y").Clear()
                End If
                MSolM = SolM / MSolM
                ' Example: TTotal 4 and MSolM 1.5 give ToPrice 6; TTotal acts here as a unit
                ' price.
                ToPrice = Math.Round(TTotal * MSolM, Users_Digits)
                ' Example: TTotal 4 and Qty 5 give ToQty 20, which is then scaled by MSolM into
                ' Rased1.
                ToQty = Math.Round(TTotal * Qty, Users_Digits)
                Select Case NoInv
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع"
                        If Send = True Then
                            ' Rased1 grows before the Pur figures are computed, so the average
                            ' below already includes this receipt.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + ToQty * MSolM, Users_Digits)
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + ToQty * MSolM, Users_Digits)
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, Users_Digits)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)

                                ' A zero ToPrice adds quantity and value but leaves every Pur
                                ' figure as it was.
                                If ToPrice <> 0 Then
                                    ' Pur01 and Pur02 both take the latest price in the first
                                    ' unit.
                                    Pur01 = ToPrice
                                    Pur02 = ToPrice
                                    ' Pur03 only ever rises, keeping the highest price seen.
                                    If Pur03 <= ToPrice Then
                                        Pur03 = ToPrice
                                    End If
                                    ' SolM, a ByVal copy, is reused as the total quantity in first
                                    ' units: division binds before addition, so this is NumIn1 +
                                    ' FNum1 + NumIn2/NumType + FNum2/NumType. Example: 10 + 2 +
                                    ' 6/3 + 0/3 = 14. NumIn1 is the updated counter; the other
                                    ' figures come from the stored Stock_A row.
                                    SolM = Math.Round(Stock_A_NumIn1 + Val(DS.Tables("Stock_A").Rows(0)("FNum1").ToString()) + Val(DS.Tables("Stock_A").Rows(0)("NumIn2").ToString()) / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()) + Val(DS.Tables("Stock_A").Rows(0)("FNum2").ToString()) / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                    If SolM <> 0 Then
                                        ' Pur04 is the accumulated value Rased1 divided by that
                                        ' quantity, e.g. 70/14 = 5; a zero quantity gives 0
                                        ' instead.
                                        Pur04 = Math.Round(Stock_A_Rased1 / SolM, Users_Digits)
                                    Else
                                        Pur04 = 0
                                    End If
                                    ' Pur05 keeps the lowest price seen, with 0 treated as not yet
                                    ' set, so the first nonzero price always lands here.
                                    If Pur05 >= ToPrice Or Pur05 = 0 Then
                                        Pur05 = ToPrice
                                    End If
                                    ' The second-unit prices Pur11–Pur15 are the first-unit ones
                                    ' divided by NumType, e.g. 6 with NumType 3 gives 2.
                                    Pur11 = Math.Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                    Pur12 = Math.Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                    Pur13 = Math.Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                    Pur14 = Math.Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                    Pur15 = Math.Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                End If
                            Else
                                ' Receipt counted in the second unit: the same rules apply with
                                ' the roles of the two Pur groups swapped.
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, Users_Digits)
                                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)

                                    If ToPrice <> 0 Then
                                        Pur11 = ToPrice
                                        Pur12 = ToPrice
                                        If Pur13 <= ToPrice Then
                                            Pur13 = ToPrice
                                        End If
                                        ' Quantity in second units: multiplication binds before
                                        ' addition, giving NumIn2 + FNum2 + NumIn1*NumType +
                                        ' FNum1*NumType, e.g. 6 + 0 + 10*3 + 2*3 = 42.
                                        SolM = Math.Round(Stock_A_NumIn2 + Val(DS.Tables("Stock_A").Rows(0)("FNum2").ToString()) + Val(DS.Tables("Stock_A").Rows(0)("NumIn1").ToString()) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()) + Val(DS.Tables("Stock_A").Rows(0)("FNum1").ToString()) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                        If SolM <> 0 Then
                                            Pur14 = Math.Round(Stock_A_Rased1 / SolM, Users_Digits)
                                        Else
                                            Pur14 = 0
                                        End If
                                        If Pur15 >= ToPrice Or Pur15 = 0 Then
                                            Pur15 = ToPrice
                                        End If
                                        ' The first-unit prices are derived back by multiplying by
                                        ' NumType, e.g. Pur11 2 with NumType 3 gives Pur01 6.
                                        Pur01 = Math.Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                        Pur02 = Math.Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                        Pur03 = Math.Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                        Pur04 = Math.Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                        Pur05 = Math.Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString()), Users_Digits)
                                    End If
                                End If
                            End If
                        End If
                        ' The U incoming counters follow SType whatever Send is, as in the
                        ' outgoing modes.
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                            End If
                        End If
                    ' A return in this mode takes back quantity and Rased1 but leaves the Pur
                    ' figures untouched.
                    Case "مر.مبيعات", "مر.مبيعات نقدية"
                        If Send = True Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - ToQty * MSolM, Users_Digits)
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - ToQty * MSolM, Users_Digits)
                            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, Users_Digits)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                            Else
                                If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                    Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, Users_Digits)
                                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                                End If
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                        Else
                            If DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                                Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                            End If
                        End If
                End Select
                ' On-hand is rebuilt from the changed In counters with the same In plus FNum minus
                ' Out formula.
                If Send = True Then
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)

                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                End If
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)

                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                ' Called once, after the counters and any Pur changes are set.
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0)("Code").ToString(), Stock, Mensure, SColor)
            End If
        End If
        ' Removes the rows of every table in DS, Stock_C included, while keeping the tables, so
        ' the next call's Fill starts empty.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal, e.g. a'b becomes
    ''' a''b; Nothing becomes an empty string.
    ''' </summary>
    Private Function Quote_Text_Value(ByVal Value As String) As String
        If Value Is Nothing Then
            Return ""
        End If
        Return Value.Replace("'", "''")
    End Function

End Module
