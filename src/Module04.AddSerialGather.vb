' Posts one invoice line against stock counters held in module-level variables, and the Gather and
' Ok flags choose one of three paths. With Gather False and Ok True the line is an assembled item.
' Its quantity is converted to the unit its component list uses, and each component is priced,
' written as its own Stock_G row and booked as outflow, with the summed cost returned through
' TTotal. With Gather False and Ok False the item itself is booked as outflow, and with Gather
' True it is booked as inflow and its purchase prices are refreshed. Each path loads an item with
' Read_StockAB, adjusts counters by invoice code, recomputes current stock and passes the result
' to UpDate_Stock_A_B, with the shared DataSet DS holding each query's rows between steps.
Imports CrystalDecisions.CrystalReports.Engine
Imports MySql.Data.MySqlClient
Imports System.Drawing.Printing
Imports System.IO.Ports
Imports System.Math
Imports System.Management
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Web
Imports System.Web.HttpUtility
Imports System.Text.Json
Imports System.Drawing

Partial Module Module04
    ''' <summary>
    ''' Qty is an amount counted in the unit named by SType. Serial is that amount in the next unit
    ''' up the chain toward the first unit, and the second and third paths use it where the first
    ''' path divides. TTotal is read as an input value in the second and third paths and overwritten
    ''' with the component total in the first. CodeInv 1, 5, 7, 16 and 39 raise counters, 3, 6 and 8
    ''' lower them, and 2, 4 or any other code leave them unchanged.
    ''' </summary>
    Public Sub Add_Items_Gather11(ByVal UUID As String, ByVal CodeInv As Byte _
                                                       , ByVal NoInv As String, ByVal NumInv As String, ByVal Money As String _
                                                       , ByVal SolM As Double, ByVal RMoney As String, ByVal Send As Boolean _
                                                       , ByVal C_UUID As String, ByVal Stock As String _
                                                       , ByVal SType As String, ByVal Qty As Double _
                                                       , ByVal Gather As Boolean, ByRef TTotal As Double, ByVal Ok As Boolean, ByVal SDate As Date _
                                                       , ByVal BPay As String, ByVal Serial As Double, Date1 As String, Date2 As String)
        ' A failing statement raises its error to the caller, and no totals are written after it.
        On Error GoTo 0

        ' Level 0, 1 or 2 of the unit the component list is counted in. As a Byte it raises on a
        ' stored value that is not numeric or lies outside 0 to 255.
        Dim NumG As Byte
        ' Name of the assembled item, which is written into the Note column of every component row
        ' inserted below.
        Dim Type1 As String
        ' Count of level 1 units in one level 0 unit.
        Dim NumType As Double
        ' Count of level 2 units in one level 1 unit.
        Dim NoPecE As Double
        ' Assembled-item path: the line is spread over the components listed in Stock_C for
        ' C_UUID.
        If Gather = False And Ok = True Then
            ' Single quotes in the key are doubled so the value stays inside the SQL string
            ' literal; every query below builds its text the same way.
            Read_To_DataSet("SELECT * FROM [StockAB] Where UUID = '" & Replace(C_UUID, "'", "''") & "'", "StockAB", DS)
            ' Without a matching row each of these reads raises, and the error ends the sub.
            NumG = DS.Tables("StockAB").Rows(0)("NumG").ToString
            Type1 = DS.Tables("StockAB").Rows(0)("NameA").ToString
            NumType = DS.Tables("StockAB").Rows(0)("NumType").ToString
            NoPecE = DS.Tables("StockAB").Rows(0)("NoPecE").ToString

            ' Converts Qty from the unit named by SType to level NumG. For example, with NumType
            ' 12, NoPecE 10, NumG 2 and SType equal to Type1, Qty 3 becomes 3 * 12 * 10 = 360.
            ' When SType already names level NumG, no branch applies and Qty stays as passed, and
            ' since Qty is ByVal the caller's value is not changed.
            If DS.Tables("StockAB").Rows(0)("Type1").ToString = SType And NumG <> 0 Then
                If NumG = 1 Then
                    ' Level 0 to level 1, e.g. 2 * 12 = 24.
                    Qty = Math.Round((Qty * NumType), 3)
                ElseIf NumG = 2 Then
                    ' Level 0 to level 2 goes through both factors.
                    Qty = Math.Round((Qty * NumType * NoPecE), 3)
                End If
            ElseIf DS.Tables("StockAB").Rows(0)("Type2").ToString = SType And NumG <> 1 Then
                ' SType is the level 1 unit. Going to level 0 divides, e.g. 24 / 12 = 2, and going
                ' to level 2 multiplies by NoPecE.
                If NumG = 0 Then
                    Qty = Math.Round((Qty / NumType), 3)
                ElseIf NumG = 2 Then
                    Qty = Math.Round((Qty * NoPecE), 3)
                End If

            ElseIf DS.Tables("StockAB").Rows(0)("GCode").ToString = SType And NumG <> 2 Then
                ' SType matches the GCode column, the level 2 unit. Going to level 0 divides by
                ' both factors, e.g. 360 / (12 * 10) = 3, and going to level 1 divides by NoPecE
                ' only.
                If NumG = 0 Then
                    Qty = Math.Round((Qty / (NumType * NoPecE)), 3)
                ElseIf NumG = 1 Then
                    Qty = Math.Round((Qty / NoPecE), 3)
                End If
            End If


            ' Only component rows with NumCode above zero are used. Ordering by Code fixes the
            ' order in which NumP numbers the inserted rows.
            Read_To_DataSet("SELECT * FROM [Stock_C] Where [C_UUID] = '" & Replace(C_UUID, "'", "''") & "' And [NumCode] > 0 Order By [Code]", "Stock_C", DS)

            Dim Types As String
            Dim UPrice, SSql1, SS1, SS2 As Double
            ' TTotal is rebuilt here from the component costs, so any value the caller passed in
            ' is discarded on this path.
            TTotal = 0
            ' The assembled item's row is removed so that the row count tested inside the loop
            ' comes from the component lookup.
            DS.Tables("StockAB").Clear()
            Dim i As Integer
            For i = 0 To DS.Tables("Stock_C").Rows.Count - 1

                Types = DS.Tables("Stock_C").Rows(i)("Type").ToString
                ' A component with no StockAB row for its Code is skipped entirely: no Stock_G row
                ' is written, no counters change and NumP does not advance.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(DS.Tables("Stock_C").Rows(i)("Code").ToString, "'", "''") & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    ' Read_StockAB loads the component's Stock_A_, Stock_B_ and price values into
                    ' module-level variables, and the steps below change and then write back those
                    ' values.
                    Read_StockAB(DS)
                    ' MSolM is shared outside this sub. It starts at the invoice rate and is
                    ' replaced by the component currency's rate when the currencies differ.
                    MSolM = SolM
                    If DS.Tables("StockAB").Rows(0)("Money").ToString <> Money Then
                        ' When the component is priced in another currency, a rate row for that
                        ' currency is added for this invoice, and its SolM is then read back. If
                        ' no row is found, MSolM keeps the invoice rate.
                        Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0)("Money").ToString, True)
                        Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" & Replace(DS.Tables("StockAB").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = '" & Replace(UUID, "'", "''") & "'", "Stock_D", DS)

                        If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                        DS.Tables("Stock_D").Clear()

                    End If
                    ' Turns the two rates into a multiplier from invoice currency to item
                    ' currency. Same currency gives 1 either way. With an invoice rate of 3.75 and
                    ' an item rate of 1, option 33 gives 3.75 and otherwise 1 / 3.75 ≈ 0.2667.
                    If Users_Check(33) = True Then
                        MSolM = SolM / MSolM
                    Else
                        MSolM = MSolM / SolM
                    End If
                    ' A TPrice of -1 prices the component from the unit price stored on its
                    ' Stock_C row. Any other value, including an empty field that Val reads as 0,
                    ' uses the value UnitPrice1 gives for TPrice + 1.
                    If Val(DS.Tables("Stock_C").Rows(i)("TPrice").ToString) = -1 Then
                        UPrice = Get_Price(DS.Tables("StockAB").Rows(0)("Code").ToString, Types, DS.Tables("Stock_C").Rows(i)("UPrice").ToString, SolM, Money, False, UUID)
                    Else
                        UPrice = Get_Price(DS.Tables("StockAB").Rows(0)("Code").ToString, Types, UnitPrice1(Val(DS.Tables("Stock_C").Rows(i)("TPrice").ToString) + 1), SolM, Money, False, UUID)
                    End If
                    ' Component quantity per assembled unit times the converted Qty, e.g. 2 per
                    ' unit * 360 = 720, kept to three decimals.
                    SSql1 = Math.Round(Val(DS.Tables("Stock_C").Rows(i)("Qty").ToString) * Qty, 3)

                    ' SS1 is how many of the component's unit make one level 0 unit: 1 for the
                    ' first unit, NumType1 for the second and NumType2 for the third.
                    If Stock_A_Type1 = Types Then
                        SS1 = 1
                    ElseIf Stock_A_Type2 = Types Then
                        SS1 = Stock_A_NumType1
                    ElseIf Stock_A_Type3 = Types Then
                        SS1 = Stock_A_NumType2
                    End If
                    ' Component quantity divided by SS1, e.g. 720 / 12 = 60. It is stored with SS1
                    ' as the text "60*12" in the Serial column and is the next-unit-up amount for
                    ' the counters below.
                    SS2 = Math.Round(SSql1 / SS1, 3)
                    Dim Mins As Double
                    ' Line cost is rounded to the user's digit setting, and TTotal is re-rounded
                    ' after each addition, so the returned total is a sum of rounded line costs.
                    Mins = Math.Round(UPrice * SSql1, Users_Digits)
                    TTotal = Math.Round(TTotal + Mins, Users_Digits)
                    ' Writes one Stock_G row per component. The row takes NumP as Num, Val(BPay)
                    ' as NumCode, the item name as Note, fixed TypeE 'X' with zero discount and
                    ' VAT, CostPrice as SolRet and Gather stored as false. The invoice keys, code
                    ' and Send flag are passed to DataInsert alongside.
                    DataInsert("Stock_G", "[G_UUID], [Num], [Stock], SGroup , [NumCode], [Code], [Name], [Serial], [BarCode], [Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], [Total], [TVAT], [SolRet], [Gather]",
                         "'" & Replace(UUID, "'", "''") & "', " & NumP & ", '" & Replace(Stock, "'", "''") & "', '" & Replace(DS.Tables("StockAB").Rows(0)("SGroup").ToString, "'", "''") & "', " & Val(BPay) & ", '" & Replace(DS.Tables("StockAB").Rows(0)("Code").ToString, "'", "''") & "', '" & Replace(DS.Tables("StockAB").Rows(0)("NameA").ToString, "'", "''") & "', '" & SS2 & "*" & SS1 & "', '', '" & Replace(Type1, "'", "''") & "', '" & Replace(DS.Tables("Stock_C").Rows(i)("Mensure").ToString, "'", "''") & "', '" & Replace(DS.Tables("Stock_C").Rows(i)("Color").ToString, "'", "''") & "', '" & Replace(Date1, "'", "''") & "', '" & Replace(Date2, "'", "''") & "', '" & Replace(Types, "'", "''") & "', 'X', 0, 0, " & SSql1 & ", " & UPrice & ", " & Mins & ", 0, " & CostPrice & ", " & Change_To_String(False),
                         NumInv, NoInv, CodeInv, Send)

                    ' The invoice code decides the direction. The same SSql1 and SS2 values feed
                    ' both the counters gated by Send and the U-prefixed counters, which change
                    ' whenever the code matches.
                    Select Case CodeInv
                        Case 1, 5, 7, 16, 39
                            ' Counters without the U prefix and the Rased2 value move only when
                            ' Send is True; the value is converted with MSolM before it is added.
                            If Send = True Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (Mins * MSolM), Users_Digits)

                                If Stock_A_Type1 = Types Then 'اساسي
                                    ' First unit: the amount is added as is, then multiplied up
                                    ' the chain. With NumType1 12 and NumType2 10, 2 units add 2,
                                    ' 24 and 240 to the three counters.
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + SSql1, 3)
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + (SSql1 * Stock_A_NumType1), 3)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (SSql1 * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                                ElseIf Stock_A_Type2 = Types Then 'بكسر1
                                    ' Second unit: SSql1 counts here directly, SS2 (SSql1 /
                                    ' NumType1) goes to the first unit and SSql1 * NumType2 to the
                                    ' third.
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + SSql1, 3)
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + SS2, 3)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (SSql1 * Stock_A_NumType2), 3)

                                ElseIf Stock_A_Type3 = Types Then 'بكسر2
                                    ' Third unit: SSql1 counts here, SS2 (SSql1 / NumType2) goes
                                    ' to the second unit and SS2 / NumType1 to the first. For
                                    ' example, 240 gives 24 and 2.
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + SSql1, 3)
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + SS2, 3)
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + (SS2 / Stock_A_NumType1), 3)
                                End If

                            End If
                            ' The U-prefixed counters are moved by the same amounts as above, but
                            ' without the Send test.
                            If Stock_A_Type1 = Types Then 'اساسي
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + SSql1, 3)
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + (SSql1 * Stock_A_NumType1), 3)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (SSql1 * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = Types Then 'بكسر1
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + SSql1, 3)
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + SS2, 3)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (SSql1 * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type3 = Types Then 'بكسر2
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + SSql1, 3)
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + SS2, 3)
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + (SS2 / Stock_A_NumType1), 3)
                            End If

                        ' These codes reverse the outflow with the same unit arithmetic,
                        ' subtracting where the codes above add.
                        Case 3, 6, 8
                            If Send = True Then
                                Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (Mins * MSolM), Users_Digits)

                                If Stock_A_Type1 = Types Then 'اساسي
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - SSql1, 3)
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - (SSql1 * Stock_A_NumType1), 3)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (SSql1 * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                                ElseIf Stock_A_Type2 = Types Then 'بكسر1
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - SSql1, 3)
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - SS2, 3)
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (SSql1 * Stock_A_NumType2), 3)
                                ElseIf Stock_A_Type3 = Types Then 'بكسر2
                                    Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - SSql1, 3)
                                    Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - SS2, 3)
                                    Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - (SS2 / Stock_A_NumType1), 3)
                                End If
                            End If
                            If Stock_A_Type1 = Types Then 'اساسي
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - SSql1, 3)
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - (SSql1 * Stock_A_NumType1), 3)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - (SSql1 * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = Types Then 'بكسر1
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - SSql1, 3)
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - SS2, 3)
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - (SSql1 * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type3 = Types Then 'بكسر2
                                Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - SSql1, 3)
                                Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - SS2, 3)
                                Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - (SS2 / Stock_A_NumType1), 3)
                            End If

                        ' Codes 2 and 4, and any code not listed, change no counters. Current
                        ' stock is still recomputed and written back below.
                        Case 2 'تحويل من مخزن
                        Case 4 'تحويل الى مخزن
                    End Select
                    If Send = True Then
                        ' Current stock is inflow plus opening amount minus outflow, per unit. For
                        ' example, 50 + 10 - 20 = 40. These three are only recomputed when Send is
                        ' True, matching the counters they read.
                        Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                        Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                        Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
                    End If
                    ' The U-prefixed current stock is recomputed on every pass from the U-prefixed
                    ' counters.
                    Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
                    Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
                    Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
                    ' The recalculated values are handed back under the component's code before
                    ' the next component's Read_StockAB replaces them.
                    UpDate_Stock_A_B(DS.Tables("StockAB").Rows(0)("Code").ToString)
                    ' NumP advances only for components that were written, so Num values stay
                    ' consecutive across the inserted rows.
                    NumP += 1

                End If

                ' The lookup row is removed so the next component's row count and Rows(0) refer
                ' only to its own read.
                DS.Tables("StockAB").Clear()
            Next


        ElseIf Gather = False And Ok = False Then
            ' Single-item outflow: the item named by C_UUID is booked directly with no component
            ' rows and no change to NumP.
            Read_To_DataSet("SELECT * FROM [StockAB] Where UUID = '" & Replace(C_UUID, "'", "''") & "'", "StockAB", DS)
            ' If no row matches C_UUID, nothing is booked and only the table is cleared.
            If DS.Tables("StockAB").Rows.Count > 0 Then
                Read_StockAB(DS)

                MSolM = SolM
                If DS.Tables("StockAB").Rows(0)("Money").ToString <> Money Then
                    Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0)("Money").ToString, True)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" & Replace(DS.Tables("StockAB").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = '" & Replace(UUID, "'", "''") & "'", "Stock_D", DS)

                    If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                    DS.Tables("Stock_D").Clear()

                End If
                If Users_Check(33) = True Then
                    MSolM = SolM / MSolM
                Else
                    MSolM = MSolM / SolM
                End If
                ' Here Qty is booked in the SType unit as passed, with no level conversion. Serial
                ' supplies the next-unit-up amount that the first path computed as SS2.
                Select Case CodeInv
                    Case 1, 5, 7, 16, 39
                        If Send = True Then
                            ' TTotal is the caller's value, unchanged on this path, and is
                            ' converted with MSolM before it changes Rased2.
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 + (TTotal * MSolM), Users_Digits)

                            If Stock_A_Type1 = SType Then 'اساسي
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = SType Then 'بكسر1
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Qty, 3)
                                ' Second unit: Serial goes to the first-unit counter directly
                                ' instead of Qty / NumType1.
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + Serial, 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + (Qty * Stock_A_NumType2), 3)

                            ElseIf Stock_A_Type3 = SType Then 'بكسر2
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 + Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 + Serial, 3)
                                ' Third unit: Serial is the second-unit amount, and dividing it by
                                ' NumType1 gives the first-unit amount, e.g. 24 / 12 = 2.
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 + (Serial / Stock_A_NumType1), 3)
                            End If

                        End If
                        ' The U-prefixed counters follow the same rules without the Send test.
                        If Stock_A_Type1 = SType Then 'اساسي
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + (Qty * Stock_A_NumType1), 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                        ElseIf Stock_A_Type2 = SType Then 'بكسر1
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Qty, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + Serial, 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + (Qty * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type3 = SType Then 'بكسر2
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 + Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 + Serial, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 + (Serial / Stock_A_NumType1), 3)
                        End If

                    ' The same amounts with every sign reversed for codes 3, 6 and 8.
                    Case 3, 6, 8
                        If Send = True Then
                            Stock_A_Rased2 = Math.Round(Stock_A_Rased2 - (TTotal * MSolM), Users_Digits)

                            If Stock_A_Type1 = SType Then 'اساسي
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                            ElseIf Stock_A_Type2 = SType Then 'بكسر1
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Qty, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - Serial, 3)
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - (Qty * Stock_A_NumType2), 3)
                            ElseIf Stock_A_Type3 = SType Then 'بكسر2
                                Stock_B_NumOut1 = Math.Round(Stock_B_NumOut1 - Qty, 3)
                                Stock_A_NumOut2 = Math.Round(Stock_A_NumOut2 - Serial, 3)
                                Stock_A_NumOut1 = Math.Round(Stock_A_NumOut1 - (Serial / Stock_A_NumType1), 3)
                            End If
                        End If
                        If Stock_A_Type1 = SType Then 'اساسي
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - (Qty * Stock_A_NumType1), 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)
                        ElseIf Stock_A_Type2 = SType Then 'بكسر1
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Qty, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - Serial, 3)
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - (Qty * Stock_A_NumType2), 3)
                        ElseIf Stock_A_Type3 = SType Then 'بكسر2
                            Stock_B_UNumOut1 = Math.Round(Stock_B_UNumOut1 - Qty, 3)
                            Stock_A_UNumOut2 = Math.Round(Stock_A_UNumOut2 - Serial, 3)
                            Stock_A_UNumOut1 = Math.Round(Stock_A_UNumOut1 - (Serial / Stock_A_NumType1), 3)
                        End If

                    Case 2 'تحويل من مخزن
                    Case 4 'تحويل الى مخزن
                End Select
                ' Current stock per unit is inflow plus opening amount minus outflow, recomputed
                ' only under Send for the counters without the U prefix.
                If Send = True Then
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
                End If
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)
                ' The item's changed values are handed back under its code.
                UpDate_Stock_A_B(DS.Tables("StockAB").Rows(0)("Code").ToString)
            End If
            ' The lookup row is cleared whether or not a match was found.
            DS.Tables("StockAB").Clear()

        ElseIf Gather = True Then
            ' Inflow path: the item is booked into the In counters, and for raising codes its
            ' purchase prices are updated from the line's unit cost.
            Read_To_DataSet("SELECT * FROM [StockAB] Where UUID = '" & Replace(C_UUID, "'", "''") & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                Read_StockAB(DS)

                MSolM = SolM
                If DS.Tables("StockAB").Rows(0)("Money").ToString <> Money Then
                    Add_Money_To_Stock_D(Money, SDate, UUID, DS.Tables("StockAB").Rows(0)("Money").ToString, True)
                    Read_To_DataSet("SELECT * FROM [Stock_D] Where [CodeB] = 'AA' And [Money] = '" & Replace(DS.Tables("StockAB").Rows(0)("Money").ToString, "'", "''") & "' And [NumInv] = '" & Replace(UUID, "'", "''") & "'", "Stock_D", DS)

                    If DS.Tables("Stock_D").Rows.Count > 0 Then MSolM = DS.Tables("Stock_D").Rows(0)("SolM").ToString
                    DS.Tables("Stock_D").Clear()

                End If
                If Users_Check(33) = True Then
                    MSolM = SolM / MSolM
                Else
                    MSolM = MSolM / SolM
                End If
                Dim Units, TTS As Double
                Dim MyQty As Double
                ' TTotal is read as a unit cost. Units is that cost in the item's currency, and
                ' MyQty is cost times quantity, e.g. 5 * 40 = 200.
                Units = Math.Round(TTotal * MSolM, Users_Digits)
                MyQty = Math.Round(TTotal * Qty, Users_Digits)

                Select Case CodeInv
                    Case 1, 5, 7, 16, 39
                        If Send = True Then
                            ' The line value in item currency is added to the item's running
                            ' inflow value, which the average price below divides.
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 + (MyQty * MSolM), Users_Digits)
                            If Stock_A_Type1 = SType Then 'اساسي
                                ' First unit: the amount is added as is and multiplied up the
                                ' chain for the second and third units, as on the outflow side.
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)

                                ' A zero unit cost leaves every price untouched, so free lines do
                                ' not overwrite prices.
                                If Units <> 0 Then
                                    ' Keeps the highest cost seen: Pur03 rises to Units when it is
                                    ' not larger already.
                                    If Pur03 <= Units Then Pur03 = Units
                                    ' Pur01 and Pur02 follow the latest cost only when the sixth
                                    ' character of RMoney is "1". A shorter RMoney gives an empty
                                    ' Mid result, so they keep their values.
                                    If Mid(RMoney, 6, 1) = "1" Then Pur01 = Units
                                    If Mid(RMoney, 6, 1) = "1" Then Pur02 = Units
                                    ' Average cost is running inflow value over inflow plus
                                    ' opening amount, e.g. 1000 / (40 + 10) = 20. A zero count
                                    ' sets it to 0 instead of dividing.
                                    TTS = Stock_A_NumIn1 + Stock_A_FNum1
                                    If TTS <> 0 Then
                                        Pur04 = Math.Round(Stock_A_Rased1 / TTS, Users_Digits)
                                    Else
                                        Pur04 = 0
                                    End If

                                    ' Keeps the lowest cost, treating zero as not yet set, so the
                                    ' first nonzero cost always lands here.
                                    If Pur05 >= Units Or Pur05 = 0 Then Pur05 = Units

                                    ' First-unit prices are divided down the chain: second-unit
                                    ' prices by NumType1 and third-unit prices by NumType2. For
                                    ' example, 120 becomes 10 and then 1 with factors 12 and 10.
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
                            ElseIf Stock_A_Type2 = SType Then 'بكسر1
                                ' Second unit: Qty counts here, Serial goes to the first unit and
                                ' Qty * NumType2 to the third.
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + (Qty * Stock_A_NumType2), 3)

                                If Units <> 0 Then
                                    ' The same highest, latest, average and lowest rules are
                                    ' applied to the second-unit prices Pur11 to Pur15 instead.
                                    If Pur13 <= Units Then Pur13 = Units
                                    If Mid(RMoney, 6, 1) = "1" Then Pur11 = Units
                                    If Mid(RMoney, 6, 1) = "1" Then Pur12 = Units
                                    ' The average divides the same running value by the
                                    ' second-unit count, so it is a per-second-unit cost.
                                    TTS = Stock_A_NumIn2 + Stock_A_FNum2
                                    If TTS <> 0 Then
                                        Pur14 = Math.Round(Stock_A_Rased1 / TTS, Users_Digits)
                                    Else
                                        Pur14 = 0
                                    End If

                                    If Pur15 >= Units Or Pur15 = 0 Then Pur15 = Units

                                    ' First-unit prices are rebuilt by multiplying up with
                                    ' NumType1, e.g. 10 * 12 = 120, and third-unit prices by
                                    ' dividing with NumType2.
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

                            ElseIf Stock_A_Type3 = SType Then 'بكسر2
                                ' Third unit: Qty counts here, Serial goes to the second unit and
                                ' Serial / NumType1 to the first.
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 + Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 + (Serial / Stock_A_NumType1), 3)

                                If Units <> 0 Then
                                    ' The price rules are applied to the third-unit prices B_Pur01
                                    ' to B_Pur05.
                                    If B_Pur03 <= Units Then B_Pur03 = Units
                                    If Mid(RMoney, 6, 1) = "1" Then B_Pur01 = Units
                                    If Mid(RMoney, 6, 1) = "1" Then B_Pur02 = Units
                                    ' The running value is divided by the third-unit count, giving
                                    ' a per-third-unit average.
                                    TTS = Stock_B_NumIn1 + Stock_B_FNum1
                                    If TTS <> 0 Then
                                        B_Pur04 = Math.Round(Stock_A_Rased1 / TTS, Users_Digits)
                                    Else
                                        B_Pur04 = 0
                                    End If

                                    If B_Pur05 >= Units Or B_Pur05 = 0 Then B_Pur05 = Units

                                    ' Both other price sets are rebuilt by multiplying up the
                                    ' chain: first by NumType2 for the second unit, then by
                                    ' NumType1 for the first. For example, 1 gives 10 and then
                                    ' 120.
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
                        ' The U-prefixed inflow counters follow the same unit rules without the
                        ' Send test.
                        If Stock_A_Type1 = SType Then 'اساسي
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + (Qty * Stock_A_NumType1), 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)

                        ElseIf Stock_A_Type2 = SType Then 'بكسر1
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Qty, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + Serial, 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + (Qty * Stock_A_NumType2), 3)

                        ElseIf Stock_A_Type3 = SType Then 'بكسر2
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 + Serial, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 + (Serial / Stock_A_NumType1), 3)
                        End If

                    ' Codes 3, 6 and 8 take the value and amounts back out of the inflow counters
                    ' but leave every purchase price as it was.
                    Case 3, 6, 8
                        If Send = True Then
                            Stock_A_Rased1 = Math.Round(Stock_A_Rased1 - (MyQty * MSolM), Users_Digits)

                            If Stock_A_Type1 = SType Then 'اساسي
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - (Qty * Stock_A_NumType1), 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)

                            ElseIf Stock_A_Type2 = SType Then 'بكسر1
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Qty, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - Serial, 3)
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - (Qty * Stock_A_NumType2), 3)

                            ElseIf Stock_A_Type3 = SType Then 'بكسر2
                                Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, 3)
                                Stock_A_NumIn2 = Math.Round(Stock_A_NumIn2 - Serial, 3)
                                Stock_A_NumIn1 = Math.Round(Stock_A_NumIn1 - (Serial / Stock_A_NumType1), 3)
                            End If

                        End If
                        If Stock_A_Type1 = SType Then 'اساسي
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - (Qty * Stock_A_NumType1), 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - (Qty * (Stock_A_NumType1 * Stock_A_NumType2)), 3)

                        ElseIf Stock_A_Type2 = SType Then 'بكسر1
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Qty, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - Serial, 3)
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - (Qty * Stock_A_NumType2), 3)

                        ElseIf Stock_A_Type3 = SType Then 'بكسر2
                            Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, 3)
                            Stock_A_UNumIn2 = Math.Round(Stock_A_UNumIn2 - Serial, 3)
                            Stock_A_UNumIn1 = Math.Round(Stock_A_UNumIn1 - (Serial / Stock_A_NumType1), 3)
                        End If

                    Case 2 'تحويل من مخزن
                    Case 4 'تحويل الى مخزن
                End Select
                ' Current stock is recomputed from the In, opening and Out counters, under Send
                ' for the counters without the U prefix.
                If Send = True Then
                    Stock_A_NumNow1 = Math.Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, 3)
                    Stock_A_NumNow2 = Math.Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, 3)
                    Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, 3)
                End If
                Stock_A_UNumNow1 = Math.Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, 3)
                Stock_A_UNumNow2 = Math.Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, 3)
                Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, 3)

                ' The item's changed counters and prices are handed back under its code.
                UpDate_Stock_A_B(DS.Tables("StockAB").Rows(0)("Code").ToString)
            End If

        End If
        ' Removes the rows of every table in DS, so no path leaves rows behind for the next call
        ' to read.
        DS.Clear()
    End Sub
End Module
