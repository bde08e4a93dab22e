' Records stock movements for an item and, when Gather and Ok say so, for each of the parts listed
' for it in Stock_C, keeping the shared Stock_A_ and Stock_B_ counters in step. Add_Gather_Items
' picks one of three paths from Gather and Ok: an outflow for each listed part, an outflow for the
' single item, or an inflow for the single item that also refreshes its purchase prices. Each path
' that finds the item's Stock_A row calls Read_Stock_A, then Open_Stock_B, then changes the module
' counters, then calls UpDate_Stock_A_B, so that order must be kept. All loaded tables live in the
' shared DS dataset and are cleared before the method returns. Quote_Text escapes text spliced
' into the Stock_G insert.
Imports ACCOUNT.MdlConnection
Imports ADODB
Imports System.Math
Partial Module Module4

#Region " Stock Transaction "

#Region " Stock Item Tranaction "

    ''' <summary>
    ''' TTotal is ByRef: the parts path resets it and returns the summed value of all parts, while
    ''' the other two paths only read it as the value supplied by the caller. Qty is the count of
    ''' the item being moved and, in the parts path, multiplies each part's own quantity.
    ''' </summary>
    Public Sub Add_Gather_Items(ByVal NumRec As Integer, ByVal Send As Boolean, ByVal NumCode As Integer, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal Gather As Boolean, ByRef TTotal As Double, ByVal Ok As Boolean)
        ' A runtime error skips only the failing statement, and the next one still runs.
        On Error Resume Next
        ' With Gather False and Ok True the item is broken into its Stock_C rows. With Gather
        ' False and Ok False only the single item is counted out. With Gather True, Ok is ignored
        ' and the item is counted in.
        If Gather = False And Ok = True Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_C] Where [Number] = " & NumCode & "", GSQLConnection)
                Adapt.Fill(DS, "Stock_C")
                TTotal = 0
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_C] Where [Number] = " & NumCode & "", AccessConnection)
                AAdapt.Fill(DS, "Stock_C")
                TTotal = 0
            End If
            Dim CRecNum As Integer
            Dim UPrice As Double
            Dim TUPrice As Double
            Dim UQty As Double
            ' An item with no Stock_C rows skips the loop, so TTotal stays 0 and no Stock_G rows
            ' are written.
            For CRecNum = 0 To DS.Tables("Stock_C").Rows.Count - 1
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & DS.Tables("Stock_C").Rows(CRecNum).Item("NumCode").ToString, GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                    Adapt.Dispose()
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & DS.Tables("Stock_C").Rows(CRecNum).Item("NumCode").ToString, AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                    AAdapt.Dispose()
                End If
                ' A part whose Stock_A row is missing is skipped: it gets no price, no Stock_G row
                ' and no counter change, but the clears after this block still run.
                If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
                    Read_Stock_A()
                    ' MSolM starts at the user's own rate, so when the item's Money matches
                    ' Users_Money, or ACC_Y has no row for it, the ratio computed below is 1.
                    MSolM = Users_SolM
                    Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, DS.Tables("Stock_C").Rows(CRecNum).Item("Mensure").ToString, DS.Tables("Stock_C").Rows(CRecNum).Item("Color").ToString)
                    If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Users_Money Then
                        If DatabaseType = True Then
                            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                            Adapt.Fill(DS, "ACC_Y")
                            Adapt.Dispose()
                        Else
                            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                            AAdapt.Fill(DS, "ACC_Y")
                            AAdapt.Dispose()
                        End If
                        If DS.Tables("ACC_Y").Rows.Count > 0 Then
                            MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                        End If
                        ' Fill appends rows, so ACC_Y is emptied here so that the next lookup
                        ' reads its own rate from Rows(0).
                        DS.Tables("ACC_Y").Clear()
                    End If
                    ' The ratio converts values into the user's money. For example, with
                    ' Users_SolM 1 and an item rate of 0.25, MSolM becomes 4, and a part worth 27
                    ' adds 108 to Rased2.
                    MSolM = Users_SolM / MSolM
                    ' NumP is a module counter shared across calls. It is raised before the insert
                    ' so that each Stock_G row under NumRec gets the next Num.
                    NumP += 1
                    UPrice = Get_Price(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, DS.Tables("Stock_C").Rows(CRecNum).Item("Type").ToString, DS.Tables("Stock_C").Rows(CRecNum).Item("TPrice").ToString, Users_SolM, Users_Money)
                    ' Val reads the leading number of the part quantity and gives 0 for
                    ' non-numeric text. For example, a part quantity of 2 with Qty 3 gives UQty 6;
                    ' at a UPrice of 4.5, TUPrice is 27, which is added to TTotal.
                    UQty = Round(Val(DS.Tables("Stock_C").Rows(CRecNum).Item("Qty").ToString) * Qty, Users_Digits)
                    TUPrice = Round(UPrice * UQty, Users_Digits)
                    TTotal = Round(TTotal + TUPrice, Users_Digits)
                    ' Writes one line per part with today's date in both date fields, the fixed
                    ' TypeE 'X', zero discount, VAT, TVAT and SolRet, and Gather set to False.
                    ' Every text value goes through Quote_Text so that embedded quotes do not end
                    ' the literal.
                    Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", NumRec & ", " & NumP & ", '" & Quote_Text(Stock) & "', '" & Quote_Text(DS.Tables("Stock_A").Rows(0).Item("Group").ToString) & "', " & DS.Tables("Stock_A").Rows(0).Item("Number").ToString & ", '" & Quote_Text(DS.Tables("Stock_A").Rows(0).Item("Code").ToString) & "', '" & Quote_Text(DS.Tables("Stock_A").Rows(0).Item("NameA").ToString) & "', '', '', '', '" & Quote_Text(DS.Tables("Stock_C").Rows(CRecNum).Item("Mensure").ToString) & "', '" & Quote_Text(DS.Tables("Stock_C").Rows(CRecNum).Item("Color").ToString) & "', '" & Format(Now.Date, S_Date) & "', '" & Format(Now.Date, S_Date) & "', '" & Quote_Text(DS.Tables("Stock_C").Rows(CRecNum).Item("Type").ToString) & "', 'X', 0, 0, " & UQty & ", " & UPrice & ", " & TUPrice & ", 0, 0, " & Change_To_String(False) & "")
                    ' Send controls only the Rased and NumOut counters. The UNumOut counters below
                    ' change whether or not Send is True.
                    If Send = True Then
                        Stock_A_Rased2 = Round(Stock_A_Rased2 + (TUPrice * MSolM), Users_Digits)
                        Stock_B_Rased2 = Round(Stock_B_Rased2 + (TUPrice * MSolM), Users_Digits)
                        ' The part's Type decides which unit counter takes UQty. If it matches
                        ' neither Type1 nor Type2, no quantity changes, but Rased2 has already
                        ' grown.
                        If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = DS.Tables("Stock_C").Rows(CRecNum).Item("Type").ToString Then
                            Stock_A_NumOut1 = Round(Stock_A_NumOut1 + (UQty), Users_Digits)
                            Stock_B_NumOut1 = Round(Stock_B_NumOut1 + (UQty), Users_Digits)
                        ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = DS.Tables("Stock_C").Rows(CRecNum).Item("Type").ToString Then
                            Stock_A_NumOut2 = Round(Stock_A_NumOut2 + (UQty), Users_Digits)
                            Stock_B_NumOut2 = Round(Stock_B_NumOut2 + (UQty), Users_Digits)
                        End If
                        ' All four NumNow values are rebuilt as NumIn + FNum - NumOut, so both
                        ' units of A and B stay consistent even when only one counter moved.
                        Stock_A_NumNow1 = Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                        Stock_A_NumNow2 = Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                        Stock_B_NumNow1 = Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                        Stock_B_NumNow2 = Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                    End If
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = DS.Tables("Stock_C").Rows(CRecNum).Item("Type").ToString Then
                        Stock_A_UNumOut1 = Round(Stock_A_UNumOut1 + (UQty), Users_Digits)
                        Stock_B_UNumOut1 = Round(Stock_B_UNumOut1 + (UQty), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = DS.Tables("Stock_C").Rows(CRecNum).Item("Type").ToString Then
                        Stock_A_UNumOut2 = Round(Stock_A_UNumOut2 + (UQty), Users_Digits)
                        Stock_B_UNumOut2 = Round(Stock_B_UNumOut2 + (UQty), Users_Digits)
                    End If
                    Stock_A_UNumNow1 = Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                    Stock_A_UNumNow2 = Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                    Stock_B_UNumNow1 = Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                    Stock_B_UNumNow2 = Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                    ' This write-back must happen before Stock_A and Stock_B are cleared, because
                    ' it relies on the values loaded for this part.
                    UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, DS.Tables("Stock_C").Rows(CRecNum).Item("Mensure").ToString, DS.Tables("Stock_C").Rows(CRecNum).Item("Color").ToString)
                End If
                ' Clearing both tables lets the next part's Fill land in Rows(0) instead of after
                ' this part's row.
                DS.Tables("Stock_A").Clear()
                DS.Tables("Stock_B").Clear()
            Next
        ElseIf Gather = False And Ok = False Then
            If DatabaseType = True Then
                ' NumCode is the item's own Number here, and the caller-supplied Stock, Mensure
                ' and SColor select the Stock_B row.
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode & "", GSQLConnection)
                Adapt.Fill(DS, "Stock_A")
                Adapt.Dispose()
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode & "", AccessConnection)
                AAdapt.Fill(DS, "Stock_A")
                AAdapt.Dispose()
            End If
            If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
                Read_Stock_A()
                MSolM = Users_SolM
                Open_Stock_B(NumCode, DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure, SColor)
                If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Users_Money Then
                    If DatabaseType = True Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                        Adapt.Fill(DS, "ACC_Y")
                        Adapt.Dispose()
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                        AAdapt.Fill(DS, "ACC_Y")
                        AAdapt.Dispose()
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    End If
                    DS.Tables("ACC_Y").Clear()
                End If
                ' The same currency ratio as in the parts path: it is 1 when the item uses the
                ' user's money.
                MSolM = Users_SolM / MSolM
                If Send = True Then
                    ' In this path, TTotal is taken as the full value of the outgoing quantity,
                    ' unlike the inflow path, where it is multiplied by Qty.
                    Stock_A_Rased2 = Round(Stock_A_Rased2 + (TTotal * MSolM), Users_Digits)
                    Stock_B_Rased2 = Round(Stock_B_Rased2 + (TTotal * MSolM), Users_Digits)
                    ' SType chooses the unit counter. If it matches neither Type1 nor Type2, only
                    ' Rased2 changes.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_NumOut1 = Round(Stock_A_NumOut1 + (Qty), Users_Digits)
                        Stock_B_NumOut1 = Round(Stock_B_NumOut1 + (Qty), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_NumOut2 = Round(Stock_A_NumOut2 + (Qty), Users_Digits)
                        Stock_B_NumOut2 = Round(Stock_B_NumOut2 + (Qty), Users_Digits)
                    End If
                    Stock_A_NumNow1 = Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    Stock_A_NumNow2 = Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                    Stock_B_NumNow1 = Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    Stock_B_NumNow2 = Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                End If
                ' The UNumOut counters move regardless of Send, mirroring the parts path.
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_A_UNumOut1 = Round(Stock_A_UNumOut1 + (Qty), Users_Digits)
                    Stock_B_UNumOut1 = Round(Stock_B_UNumOut1 + (Qty), Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_A_UNumOut2 = Round(Stock_A_UNumOut2 + (Qty), Users_Digits)
                    Stock_B_UNumOut2 = Round(Stock_B_UNumOut2 + (Qty), Users_Digits)
                End If
                Stock_A_UNumNow1 = Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                Stock_A_UNumNow2 = Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                Stock_B_UNumNow1 = Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                Stock_B_UNumNow2 = Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure, SColor)
            End If
            ' These clears run even when no Stock_A row was found, which leaves DS empty for the
            ' final DS.Clear.
            DS.Tables("Stock_A").Clear()
            DS.Tables("Stock_B").Clear()
        ElseIf Gather = True Then
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode & "", GSQLConnection)
                Adapt.Fill(DS, "Stock_A")
                Adapt.Dispose()
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & NumCode & "", AccessConnection)
                AAdapt.Fill(DS, "Stock_A")
                AAdapt.Dispose()
            End If
            If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
                Read_Stock_A()
                MSolM = Users_SolM
                Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0).Item("Number").ToString), DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure, SColor)
                If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> Users_Money Then
                    If DatabaseType = True Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                        Adapt.Fill(DS, "ACC_Y")
                        Adapt.Dispose()
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                        AAdapt.Fill(DS, "ACC_Y")
                        AAdapt.Dispose()
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    End If
                    DS.Tables("ACC_Y").Clear()
                End If
                ' The ratio converts the incoming price into the user's money, and is 1 when the
                ' currencies match.
                MSolM = Users_SolM / MSolM
                ' TTotal is treated here as a unit price. For example, with TTotal 27, Qty 2 and
                ' MSolM 1, TUPrice is 27, UTUPrice is 54, and Rased1 grows by 54.
                Dim TUPrice As Double = Round(TTotal * MSolM, Users_Digits)
                Dim UTUPrice As Double = Round(TTotal * Qty, Users_Digits)
                If Send = True Then
                    Stock_A_Rased1 = Round(Stock_A_Rased1 + (UTUPrice * MSolM), Users_Digits)
                    Stock_B_Rased1 = Round(Stock_B_Rased1 + (UTUPrice * MSolM), Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                        Stock_A_NumIn1 = Round(Stock_A_NumIn1 + (Qty), Users_Digits)
                        Stock_B_NumIn1 = Round(Stock_B_NumIn1 + (Qty), Users_Digits)
                        ' A zero-priced receipt still adds quantity but leaves all Pur prices
                        ' unchanged.
                        If TUPrice <> 0 Then
                            ' Pur01 and Pur02 take the latest price, Pur03 keeps the highest price
                            ' seen, Pur04 becomes an average, and Pur05 keeps the lowest price,
                            ' with 0 treated as not yet set.
                            Pur01 = TUPrice
                            Pur02 = TUPrice
                            If Pur03 <= TUPrice Then Pur03 = TUPrice
                            ' UTUPrice is reused as the total quantity held in unit 1, after
                            ' Rased1 has already consumed its earlier value. For example, with
                            ' NumIn1 8 after this receipt, FNum1 2, NumIn2 24, FNum2 0 and NumType
                            ' 12, the total is 8 + 2 + 2 + 0 = 12, so Rased1 1000 gives a Pur04 of
                            ' 83.33 at two digits.
                            UTUPrice = Round(Stock_A_NumIn1 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("NumIn2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            ' A zero total quantity sets Pur04 to 0 instead of dividing.
                            If UTUPrice = 0 Then Pur04 = 0 Else Pur04 = Round(Stock_A_Rased1 / UTUPrice, Users_Digits)
                            If Pur05 >= TUPrice Or Pur05 = 0 Then Pur05 = TUPrice
                            ' Unit-2 prices are unit-1 prices divided by NumType. For example,
                            ' Pur01 60 with NumType 12 gives Pur11 5.
                            Pur11 = Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur12 = Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur13 = Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur14 = Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur15 = Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                        End If
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                        Stock_A_NumIn2 = Round(Stock_A_NumIn2 + (Qty), Users_Digits)
                        Stock_B_NumIn2 = Round(Stock_B_NumIn2 + (Qty), Users_Digits)
                        If TUPrice <> 0 Then
                            Pur11 = TUPrice
                            Pur12 = TUPrice
                            If Pur13 <= TUPrice Then Pur13 = TUPrice
                            ' This mirrors the unit-1 branch: the total is counted in unit 2, so
                            ' unit-1 quantities are multiplied by NumType.
                            UTUPrice = Round(Stock_A_NumIn2 + Val(DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("NumIn1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString) + Val(DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            If UTUPrice = 0 Then Pur14 = 0 Else Pur14 = Round(Stock_A_Rased1 / UTUPrice, Users_Digits)
                            If Pur15 >= TUPrice Or Pur15 = 0 Then Pur15 = TUPrice
                            ' Unit-1 prices are derived back from the unit-2 prices by multiplying
                            ' by NumType, so both price sets always describe the same cost.
                            Pur01 = Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur02 = Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur03 = Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur04 = Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                            Pur05 = Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0).Item("NumType").ToString), Users_Digits)
                        End If
                    End If
                    ' Rebuilds NumNow for both units, even though only the NumIn counter for one
                    ' unit moved.
                    Stock_A_NumNow1 = Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                    Stock_A_NumNow2 = Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)
                    Stock_B_NumNow1 = Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                    Stock_B_NumNow2 = Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
                End If
                ' The UNumIn counters move regardless of Send, as the UNumOut counters do in the
                ' outflow paths.
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_A_UNumIn1 = Round(Stock_A_UNumIn1 + (Qty), Users_Digits)
                    Stock_B_UNumIn1 = Round(Stock_B_UNumIn1 + (Qty), Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_A_UNumIn2 = Round(Stock_A_UNumIn2 + (Qty), Users_Digits)
                    Stock_B_UNumIn2 = Round(Stock_B_UNumIn2 + (Qty), Users_Digits)
                End If
                Stock_A_UNumNow1 = Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
                Stock_A_UNumNow2 = Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)
                Stock_B_UNumNow1 = Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
                Stock_B_UNumNow2 = Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
                ' Unlike the other paths, Stock_A and Stock_B are not cleared here, and the
                ' DS.Clear below empties them instead.
                UpDate_Stock_A_B(DS.Tables("Stock_A").Rows(0).Item("Code").ToString, Stock, Mensure, SColor)
            End If
        End If
        ' DS.Clear removes the rows of every table in the shared dataset, including Stock_C from
        ' the parts path, so the next call's fills start from empty tables.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal. For example,
    ''' it's becomes it''s, and text without quotes is returned unchanged.
    ''' </summary>
    Private Function Quote_Text(ByVal Value As String) As String
        Return Value.Replace("'", "''")
    End Function

#End Region

#End Region

End Module
