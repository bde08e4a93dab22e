' Adjusts one item's counters in two parallel sets of shared module fields, Stock_A_* and
' Stock_B_*, for one invoice line. It looks up the item row by code in Stock_A, through SQL Server
' or OleDb, and calls Read_Stock_A and Open_Stock_B before changing any field. A rate factor is
' then taken from ACC_Y. Gather, Send, the invoice label in NoInv and the row's Type1/Type2 decide
' which counters get the quantity and the converted total. The on-hand figures are then recomputed
' and passed to UpDate_Stock_A_B, and the shared DataSet DS is emptied so the next call's Fill
' starts with no rows.
Imports System.Data.SqlClient
Partial Module Module4
    Public Sub Remove_Items_Gather(ByVal NoInv As String, ByVal Money As String, ByVal SolM As Double, ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal Gather As Boolean)
        ' Any runtime error, such as a table that Fill did not create, sends execution on to the
        ' next statement, so no error ever reaches the caller.
        On Error Resume Next
        ' DatabaseType True selects the SQL Server connection and anything else selects the OleDb
        ' one. A Nothing BCode is sent as an empty string.
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, String.Empty))
            Adapt.Fill(DS, "Stock_A")
            Adapt.Dispose()
        Else
            ' OleDb binds parameters to the ? markers by position, so the name "@Code" only labels
            ' the value.
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, String.Empty))
            AAdapt.Fill(DS, "Stock_A")
            AAdapt.Dispose()
        End If
        ' Work goes on only when the code matched a row. Only Rows(0) is read after this, so any
        ' extra matching rows are ignored.
        If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            MSolM = SolM
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, Stock, Mensure, SColor)
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Money Then
                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    Adapt.Fill(DS, "ACC_Y")
                    Adapt.Dispose()
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    AAdapt.Fill(DS, "ACC_Y")
                    AAdapt.Dispose()
                End If
                ' When ACC_Y has no row for the stock's currency, MSolM keeps the invoice rate and
                ' the factor again comes out as 1.
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    MSolM = CDbl(DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString)
                End If
                ' Fill appends rows, so clearing ACC_Y here keeps Rows(0) the current currency on
                ' the next lookup.
                DS.Tables("ACC_Y").Clear()
            End If
            ' Example: invoice SolM 3.75 and ACC_Y SolM 1 give a factor of 3.75, so a Total of 100
            ' moves the balances by 375.
            MSolM = SolM / MSolM
            ' Gather True touches the In counters and Rased1, while False touches the Out counters
            ' and Rased2. Both branches otherwise follow the same pattern.
            If Gather Then
                Select Case NoInv
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع" 'الفاتورة مبيعات
                        ' Send gates the valued balance and the NumIn counters. The UNumIn
                        ' counters below change whether Send is set or not.
                        If Send Then
                            ' Each step is rounded to CInt(Users_Digits) decimals with
                            ' Math.Round's default to-even rule. For example, 2 digits, Rased1 500
                            ' and a converted total of 375 give 125.00.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (Total * MSolM), CInt(Users_Digits))
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - (Total * MSolM), CInt(Users_Digits))
                            ' Type1 is tested before Type2. If SType matches neither, no quantity
                            ' counter moves, though Rased1 has already changed.
                            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, CInt(Users_Digits))
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, CInt(Users_Digits))
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, CInt(Users_Digits))
                                Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, CInt(Users_Digits))
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, CInt(Users_Digits))
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, CInt(Users_Digits))
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, CInt(Users_Digits))
                            Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, CInt(Users_Digits))
                        End If
                    ' The return labels mirror the sales branch with addition instead of
                    ' subtraction.
                    Case "مر.مبيعات", "مر.مبيعات نقدية" 'الفاتورة مرتجع مبيعات
                        If Send Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (Total * MSolM), CInt(Users_Digits))
                            Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + (Total * MSolM), CInt(Users_Digits))
                            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, CInt(Users_Digits))
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, CInt(Users_Digits))
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, CInt(Users_Digits))
                                Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, CInt(Users_Digits))
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, CInt(Users_Digits))
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, CInt(Users_Digits))
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, CInt(Users_Digits))
                            Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, CInt(Users_Digits))
                        End If
                End Select
            Else
                ' Same pattern as the Gather branch, applied to the NumOut/UNumOut counters and
                ' Rased2.
                Select Case NoInv
                    Case "مبيعات", "إخراج", "إخراج أمانات", "مبيعات نقدية", "نقاط البيع" 'الفاتورة مبيعات
                        If Send Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Total * MSolM), CInt(Users_Digits))
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 - (Total * MSolM), CInt(Users_Digits))
                            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, CInt(Users_Digits))
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, CInt(Users_Digits))
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, CInt(Users_Digits))
                                Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 - Qty, CInt(Users_Digits))
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, CInt(Users_Digits))
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, CInt(Users_Digits))
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, CInt(Users_Digits))
                            Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 - Qty, CInt(Users_Digits))
                        End If
                    ' Returns again add back what the sales labels subtract.
                    Case "مر.مبيعات", "مر.مبيعات نقدية" 'الفاتورة مرتجع مبيعات
                        If Send Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Total * MSolM), CInt(Users_Digits))
                            Stock_B_Rased2 = Math.Round(Stock_B_Rased2 + (Total * MSolM), CInt(Users_Digits))
                            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, CInt(Users_Digits))
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, CInt(Users_Digits))
                            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, CInt(Users_Digits))
                                Stock_B_NumOut2 = Math.Round(Stock_B_NumOut2 + Qty, CInt(Users_Digits))
                            End If
                        End If
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, CInt(Users_Digits))
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, CInt(Users_Digits))
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, CInt(Users_Digits))
                            Stock_B_UNumOut2 = Math.Round(Stock_B_UNumOut2 + Qty, CInt(Users_Digits))
                        End If
                End Select
            End If
            ' On-hand is In plus the F figure minus Out. For example, NumIn1 10, FNum1 2 and
            ' NumOut1 5 give NumNow1 7. These four are only recomputed when Send is set, matching
            ' the fields Send gated above.
            If Send Then
                Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, CInt(Users_Digits))
                Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, CInt(Users_Digits))
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, CInt(Users_Digits))
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, CInt(Users_Digits))
            End If
            ' The U-prefixed on-hand figures are recomputed on every call where the item was
            ' found, even if no counter changed.
            Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, CInt(Users_Digits))
            Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, CInt(Users_Digits))
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, CInt(Users_Digits))
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, CInt(Users_Digits))
            ' Receives the same key values that were passed to Open_Stock_B, so both work on the
            ' same Stock_B entry.
            UpDate_Stock_A_B(BCode, Stock, Mensure, SColor)
        End If
        ' DS.Clear removes the rows of every table in DS but keeps the tables. It also runs when
        ' the code was not found, so the next call always starts empty.
        DS.Clear()
    End Sub

End Module
