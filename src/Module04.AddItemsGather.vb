Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Partial Module Module04
    Public Sub Add_Items_Gather(UUID As String, CodeInv As Byte, NoInv As String, NumInv As String,
                         Money As String, SolM As Double, RMoney As String, Send As Boolean, C_UUID As String, Stock As String,
                         SType As String, Qty As Double, Gather As Boolean, ByRef TTotal As Double, Ok As Boolean, SDate As Date,
                         BPay As String, Date1 As String, Date2 As String)
        ' A failing statement raises its error to the caller, and no totals are written after it.
        On Error GoTo 0
        Dim G As Byte, X As Double, X1 As Double
        Dim Names As String
        Dim I As Integer
        If Not Gather And Ok Then
            'Send Add Items Not Gather
            Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & C_UUID & "'", "StockAB", DS)
            G = DS.Tables("StockAB").Rows(0).Item("NumG").ToString
            Names = DS.Tables("StockAB").Rows(0).Item("NameA").ToString
            X = DS.Tables("StockAB").Rows(0).Item("NumType").ToString
            X1 = DS.Tables("StockAB").Rows(0).Item("NoPecE").ToString
            If DS.Tables("StockAB").Rows(0).Item("Type1").ToString = SType And G <> 0 Then
                If G = 1 Then
                    Qty = Math.Round(Qty * X, 3)
                ElseIf G = 2 Then
                    Qty = Math.Round(Qty * X * X1, 3)
                End If
            ElseIf DS.Tables("StockAB").Rows(0).Item("Type2").ToString = SType And G <> 1 Then
                If G = 0 Then
                    Qty = Math.Round(Qty / X, 3)
                ElseIf G = 2 Then
                    Qty = Math.Round(Qty * X1, 3)
                End If
            ElseIf DS.Tables("StockAB").Rows(0).Item("GCode").ToString = SType And G <> 2 Then
                If G = 0 Then
                    Qty = Math.Round(Qty / (X * X1), 3)
                ElseIf G = 1 Then
                    Qty = Math.Round(Qty / X1, 3)
                End If
            End If
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & C_UUID & "' And [NumCode] > 0 Order By [Code]", "Stock_C", DS)
            TTotal = 0
            DS.Tables("StockAB").Clear()
            Dim UnitPrice As Double, Totla As Double, STT As Double, [CType] As String
            For I = 0 To DS.Tables("Stock_C").Rows.Count - 1
                [CType] = DS.Tables("Stock_C").Rows(I).Item("Type").ToString
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(I).Item("Code").ToString, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_StockAB(DS)
                    MSolM = SolM
                    If DS.Tables("StockAB").Rows(0).Item("Money").ToString <> Money Then
                        Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0).Item("Money").ToString, True)
                        Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" &
                                        Replace(DS.Tables("StockAB").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = '" & UUID & "'",
                                        "Stock_D", DS)
                        If DS.Tables("Stock_D").Rows.Count > 0 Then
                            MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                        End If
                        DS.Tables("Stock_D").Clear()
                    End If
                    If Users_Check(33) Then
                        MSolM = SolM / MSolM
                    Else
                        MSolM /= SolM
                    End If
                    If Val(DS.Tables("Stock_C").Rows(I).Item("TPrice").ToString) = -1 Then
                        '-1 = Cost Price
                        'The Last Unit Price for Branch Only
                        UnitPrice = Get_Price(DS.Tables("StockAB").Rows(0).Item("Code").ToString, [CType], DS.Tables("Stock_C").Rows(I).Item("UPrice").ToString, SolM, Money, False, UUID)
                    Else
                        UnitPrice = Get_Price(DS.Tables("StockAB").Rows(0).Item("Code").ToString, [CType], UnitPrice1(Val(DS.Tables("Stock_C").Rows(I).Item("TPrice").ToString) + 1), SolM, Money, False, UUID)
                    End If
                    STT = Val(DS.Tables("Stock_C").Rows(I).Item("Qty").ToString) * Qty
                    Totla = Math.Round(UnitPrice * STT, Users_Digits)
                    TTotal = Math.Round(TTotal + Totla, Users_Digits)
                    'Add Items for Send Not Gather
                    DataInsert("Stock_G", "[G_UUID], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]", "'" & UUID & "', " & NumP & ", '" & Replace(Stock, "'", "''") & "', '" & Replace(DS.Tables("StockAB").Rows(0).Item("SGroup").ToString, "'", "''") & "', " & BPay & ", '" & Replace(DS.Tables("StockAB").Rows(0).Item("Code").ToString, "'", "''") & "', '" & Replace(DS.Tables("StockAB").Rows(0).Item("NameA").ToString, "'", "''") & "', '', '', '" & Replace(Names, "'", "''") & "', '" & Replace(DS.Tables("Stock_C").Rows(I).Item("Mensure").ToString, "'", "''") & "', '" & Replace(DS.Tables("Stock_C").Rows(I).Item("Color").ToString, "'", "''") & "', '" & Date1 & "', '" & Date2 & "', '" & Replace([CType], "'", "''") & "', 'X', 0, 0, " & STT & ", " & UnitPrice & ", " & Totla & ", 0, " & CostPrice & ", " & Change_To_String(False), NumInv, NoInv, CodeInv, Send)
                    Select Case CodeInv
                        Case 1, 5, 7, 16, 39
                            If Send Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Totla * MSolM), Users_Digits)
                                If Stock_A_Type1 = [CType] Then
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + STT, 3)
                                Else
                                    If Stock_A_Type2 = [CType] Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + STT, 3)
                                    Else
                                        If Stock_A_Type3 = [CType] Then
                                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + STT, 3)
                                        End If
                                    End If
                                End If
                            End If
                            If Stock_A_Type1 = [CType] Then
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + STT, 3)
                            Else
                                If Stock_A_Type2 = [CType] Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + STT, 3)
                                Else
                                    If Stock_A_Type3 = [CType] Then
                                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + STT, 3)
                                    End If
                                End If
                            End If
                        Case 3, 6, 8
                            If Send Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Totla * MSolM), Users_Digits)
                                If Stock_A_Type1 = [CType] Then
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - STT, 3)
                                Else
                                    If Stock_A_Type2 = [CType] Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - STT, 3)
                                    Else
                                        If Stock_A_Type3 = [CType] Then
                                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - STT, 3)
                                        End If
                                    End If
                                End If
                            End If
                            If Stock_A_Type1 = [CType] Then
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - STT, 3)
                            Else
                                If Stock_A_Type2 = [CType] Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - STT, 3)
                                Else
                                    If Stock_A_Type3 = [CType] Then
                                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - STT, 3)
                                    End If
                                End If
                            End If
                        Case 2, 4
                    End Select
                    If Send Then
                        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
                    End If
                    Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
                    Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
                    Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
                    UpDate_Stock_A_B(DS.Tables("StockAB").Rows(0).Item("Code").ToString)
                    NumP += 1
                End If
                DS.Tables("StockAB").Clear()
            Next
        Else
            If Not Gather And Not Ok Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where UUID = '" & C_UUID & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_StockAB(DS)
                    MSolM = SolM
                    If DS.Tables("StockAB").Rows(0).Item("Money").ToString <> Money Then
                        Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0).Item("Money").ToString, True)
                        Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" &
                                        Replace(DS.Tables("StockAB").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = '" & UUID & "'",
                                        "Stock_D", DS)
                        If DS.Tables("Stock_D").Rows.Count > 0 Then
                            MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                        End If
                        DS.Tables("Stock_D").Clear()
                    End If
                    If Users_Check(33) Then
                        MSolM = SolM / MSolM
                    Else
                        MSolM /= SolM
                    End If
                    Select Case CodeInv
                        Case 1, 5, 7, 16, 39
                            If Send Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (TTotal * MSolM), Users_Digits)
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                                Else
                                    If Stock_A_Type2 = SType Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                                    Else
                                        If Stock_A_Type3 = SType Then
                                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                                        End If
                                    End If
                                End If
                            End If
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                            Else
                                If Stock_A_Type2 = SType Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                                Else
                                    If Stock_A_Type3 = SType Then
                                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                                    End If
                                End If
                            End If
                        Case 3, 6, 8
                            If Send Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (TTotal * MSolM), Users_Digits)
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                                Else
                                    If Stock_A_Type2 = SType Then
                                        Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                                    Else
                                        If Stock_A_Type3 = SType Then
                                            Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                                        End If
                                    End If
                                End If
                            End If
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, 3)
                            Else
                                If Stock_A_Type2 = SType Then
                                    Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, 3)
                                Else
                                    If Stock_A_Type3 = SType Then
                                        Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, 3)
                                    End If
                                End If
                            End If
                        Case 2, 4
                    End Select
                    If Send Then
                        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
                    End If
                    Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
                    Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
                    Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
                    UpDate_Stock_A_B(DS.Tables("StockAB").Rows(0).Item("Code").ToString)
                End If
                DS.Tables("StockAB").Clear()
            ElseIf Gather Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where UUID = '" & C_UUID & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_StockAB(DS)
                    MSolM = SolM
                    If DS.Tables("StockAB").Rows(0).Item("Money").ToString <> Money Then
                        Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0).Item("Money").ToString, True)
                        Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" &
                                        Replace(DS.Tables("StockAB").Rows(0).Item("Money").ToString, "'", "''") & "' And [NumInv] = '" & UUID & "'",
                                        "Stock_D", DS)
                        If DS.Tables("Stock_D").Rows.Count > 0 Then
                            MSolM = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
                        End If
                        DS.Tables("Stock_D").Clear()
                    End If
                    If Users_Check(33) Then
                        MSolM = SolM / MSolM
                    Else
                        MSolM /= SolM
                    End If
                    X = Math.Round(TTotal * MSolM, Users_Digits)
                    X1 = Math.Round(TTotal * Qty, Users_Digits)
                    Select Case CodeInv
                        Case 1, 5, 7, 16, 39
                            If Send Then
                                Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + X1 * MSolM, Users_Digits)
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                    If X <> 0 Then
                                        If Pur03 <= X Then Pur03 = X
                                        If Mid(RMoney, 6, 1) = "1" Then Pur01 = X
                                        If Mid(RMoney, 6, 1) = "1" Then Pur02 = X
                                        SolM = Stock_A_NumIn1 + Stock_A_FNum1 + Stock_A_NumIn2 / Stock_A_NumType1 + Stock_A_FNum2 / Stock_A_NumType1 + Stock_B_NumIn1 / (Stock_A_NumType1 * Stock_A_NumType2) + Stock_B_FNum1 / (Stock_A_NumType1 * Stock_A_NumType2)
                                        If SolM <> 0 Then
                                            Pur04 = Math.Round(Stock_A_Rased1 / SolM, Users_Digits)
                                        Else
                                            Pur04 = 0
                                        End If
                                        If Pur05 >= X Or Pur05 = 0 Then
                                            Pur05 = X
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
                                Else
                                    If Stock_A_Type2 = SType Then
                                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                        If X <> 0 Then
                                            If Pur13 <= X Then Pur13 = X
                                            If Mid(RMoney, 6, 1) = "1" Then Pur11 = X
                                            If Mid(RMoney, 6, 1) = "1" Then Pur12 = X
                                            SolM = Stock_A_NumIn2 + Stock_A_FNum2 + Stock_A_NumIn1 * Stock_A_NumType1 + Stock_A_FNum1 * Stock_A_NumType1 + Stock_B_NumIn1 / Stock_A_NumType2 + Stock_B_FNum1 / Stock_A_NumType2
                                            If SolM <> 0 Then
                                                Pur14 = Math.Round(Stock_A_Rased1 / SolM, Users_Digits)
                                            Else
                                                Pur14 = 0
                                            End If
                                            If Pur15 >= X Or Pur15 = 0 Then
                                                Pur15 = X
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
                                    Else
                                        If Stock_A_Type3 = SType Then
                                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                            If X <> 0 Then
                                                If B_Pur03 <= X Then B_Pur03 = X
                                                If Mid(RMoney, 6, 1) = "1" Then B_Pur01 = X
                                                If Mid(RMoney, 6, 1) = "1" Then B_Pur02 = X
                                                SolM = Stock_B_NumIn1 + Stock_B_FNum1 + Stock_A_NumIn2 * Stock_A_NumType2 + Stock_A_FNum2 * Stock_A_NumType2 + Stock_A_NumIn1 * Stock_A_NumType1 * Stock_A_NumType2 + Stock_A_FNum1 * Stock_A_NumType1 * Stock_A_NumType2
                                                If SolM <> 0 Then
                                                    B_Pur04 = Math.Round(Stock_A_Rased1 / SolM, Users_Digits)
                                                Else
                                                    B_Pur04 = 0
                                                End If
                                                If B_Pur05 >= X Or B_Pur05 = 0 Then
                                                    B_Pur05 = X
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
                                End If
                            End If
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                            Else
                                If Stock_A_Type2 = SType Then
                                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                                Else
                                    If Stock_A_Type3 = SType Then
                                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                                    End If
                                End If
                            End If
                        Case 3, 6, 8
                            If Send Then
                                Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - X1 * MSolM, Users_Digits)
                                If Stock_A_Type1 = SType Then
                                    Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                                Else
                                    If Stock_A_Type2 = SType Then
                                        Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                                    Else
                                        If Stock_A_Type3 = SType Then
                                            Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                                        End If
                                    End If
                                End If
                            End If
                            If Stock_A_Type1 = SType Then
                                Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                            Else
                                If Stock_A_Type2 = SType Then
                                    Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                                Else
                                    If Stock_A_Type3 = SType Then
                                        Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                                    End If
                                End If
                            End If
                        Case 2, 4
                    End Select
                    If Send Then
                        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
                    End If
                    Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
                    Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
                    Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
                    UpDate_Stock_A_B(DS.Tables("StockAB").Rows(0).Item("Code").ToString)
                End If
            End If
        End If
        DS.Clear()
    End Sub
End Module
