' Keeps stock counters and sales grid rows in step with item moves and free-item rules. It reads
' item, account and card rows into the shared dataset DS through the SQL Server or the Access
' connection, chosen by DatabaseType. Remove_Moving_Items puts a quantity back on the source store
' and takes it off the destination store, saving each store through UpDate_Stock_A_B. Is_Paid asks
' for confirmation when an account has overdue unpaid invoices. Add_Free_Item adds, refreshes or
' removes a free-item row beneath the current grid line. Each method that fills DS clears it
' before returning, so later Rows(0) reads start from empty tables.
Partial Module Module4

    ''' <summary>
    ''' Undoes a move between two stores: the source store FStock gets Qty added back and the
    ''' destination TStock has it subtracted. Send decides whether the sent counters (NumIn, NumNow)
    ''' and the cost balance Rased1 change as well; the U-prefixed counters always change.
    ''' </summary>
    Public Sub Remove_Moving_Items(ByVal Send As Boolean, ByVal BCode As String, ByVal FStock As String, ByVal TStock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double)

        ' A failing statement stops the reversal and is reported, so no later step runs after it.
        On Error GoTo MoveFailed
        ' Fill appends to DS, so DS must hold no earlier Stock_A rows on entry, or Rows(0) below
        ' would read a stale item.
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, ""))
            Adapt.Fill(DS, "Stock_A") : Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, ""))
            AAdapt.Fill(DS, "Stock_A") : AAdapt.Dispose()
        End If
        ' An unknown code skips both store updates and only clears DS.
        If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            ' First store pass. The item's Number, code, measure and colour, together with FStock,
            ' select the Stock_B counters that the arithmetic below changes.
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, FStock, Mensure, SColor)
            If Send = True Then
                ' SType picks the unit: Type1 feeds the first counter set and Type2 the second. If
                ' both types equal SType, Type1 wins. If neither matches, no counter changes, yet
                ' the store is still written.
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 + Qty, Users_Digits)
                    ' The item's NoTK label picks which cost figure values the quantity: Pur02 to
                    ' Pur06 for the first unit, Pur12 to Pur16 for the second. With NoIn1 = 10,
                    ' Qty = 3 and the first label with Pur02 = 2.5, NumIn1 becomes 13 and Rased1
                    ' rises by 7.5. A label outside the five leaves Rased1 unchanged while the
                    ' quantity still moves.
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur02, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur03, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur04, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur05, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur06, Users_Digits)
                    End If
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 + Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur12, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur13, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur14, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur15, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 + Qty * Pur16, Users_Digits)
                    End If
                End If
            End If
            ' The U counters follow the same unit choice, but whether or not Send is set.
            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 + Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 + Qty, Users_Digits)
            End If
            ' Current stock is recomputed from the changed inflow: NumNow = In + FNum − Out. For
            ' example, 13 + 5 − 4 gives 14. Each step is rounded to Users_Digits.
            If Send = True Then
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
            ' The source store is written before the destination is opened, because Open_Stock_B
            ' reloads the same Stock_B globals and would replace these values.
            UpDate_Stock_A_B(BCode, FStock, Mensure, SColor)
            ' Second pass on TStock. It mirrors the first, with every addition turned into a
            ' subtraction of the same amount.
            Open_Stock_B(DS.Tables("Stock_A").Rows(0).Item("Number").ToString, BCode, TStock, Mensure, SColor)
            If Send = True Then
                If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                    Stock_B_NumIn1 = Math.Round(Stock_B_NumIn1 - Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur02, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur03, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur04, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur05, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur06, Users_Digits)
                    End If
                ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                    Stock_B_NumIn2 = Math.Round(Stock_B_NumIn2 - Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur12, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur13, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur14, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur15, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0).Item("NoTK").ToString = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Math.Round(Stock_B_Rased1 - Qty * Pur16, Users_Digits)
                    End If
                End If
            End If
            ' Same unit choice as the first pass, subtracting Qty from the U inflow counter.
            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = SType Then
                Stock_B_UNumIn1 = Math.Round(Stock_B_UNumIn1 - Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = SType Then
                Stock_B_UNumIn2 = Math.Round(Stock_B_UNumIn2 - Qty, Users_Digits)
            End If
            If Send = True Then
                Stock_B_NumNow1 = Math.Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Math.Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If
            Stock_B_UNumNow1 = Math.Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Math.Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)
            ' If a failure stops the routine before this line, the source store written earlier
            ' keeps its change.
            UpDate_Stock_A_B(BCode, TStock, Mensure, SColor)
        End If
        ' DS is cleared on both the success path and the error path, so the next caller starts
        ' empty.
        DS.Clear()
        Exit Sub
MoveFailed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Returns True when saving may go ahead. The result starts as False and stays False only when
    ''' overdue invoices exist and the user answers No.
    ''' </summary>
    Public Function Is_Paid(ByVal NoInv As String, ByVal SCode As String) As Boolean

        On Error Resume Next
        ' Only the four invoice kinds listed here are checked. Any other NoInv passes straight
        ' through as True.
        If NoInv = "مبيعات" Or NoInv = "مشتريات" Or NoInv = "مر.مبيعات" Or NoInv = "مر.مشتريات" Then
            If DatabaseType = True Then
                ' An invoice counts as overdue when SolPay is below SolNet and today is past its
                ' Date plus PayTime days. For example, with PayTime 30, it becomes overdue 31 days
                ' after its Date. The SQL Server form compares against today's date without the
                ' time of day.
                Adapt = New SqlClient.SqlDataAdapter("Select * FROM Stock_F WHERE [NoInv] = '" & NoInv & "'" _
                & " And [Code] = @Code And [SolPay] < [SolNet] And CAST(GETDATE() AS date) > DateAdd(D, [PayTime], [Date])", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                Adapt.Fill(DS, "Stock_F")
            Else
                ' The Access form does the same day arithmetic by adding PayTime to [Date] and
                ' comparing with Date().
                AAdapt = New OleDb.OleDbDataAdapter("Select * FROM Stock_F WHERE [NoInv] = '" & NoInv & "'" _
                & " And [Code] = ? And [SolPay] < [SolNet] And Date() > [Date] + [PayTime]", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                AAdapt.Fill(DS, "Stock_F")
            End If
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' The prompt shows how many overdue invoices were found. Only Yes sets the result.
                If MsgBox("يوجد " & DS.Tables("Stock_F").Rows.Count & " فاتورة لم تسدد، فهل أنت متأكد من الحفظ ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
                    Is_Paid = True
                End If
            Else
                Is_Paid = True
            End If
            DS.Clear()
        Else
            Is_Paid = True
        End If

    End Function

    ''' <summary>
    ''' Works on the current row of DG, whose column 2 holds an item code, column 8 a quantity and
    ''' column 9 a unit type. It may place a free-item row directly after that row. SCode selects
    ''' the account, and NumRec is left out of the history sums.
    ''' </summary>
    Public Sub Add_Free_Item(ByVal NumRec As Integer, ByRef DG As DataGridView, ByVal SCode As String)

        On Error Resume Next
        Dim NewRow As Boolean
        Dim Row As Boolean
        Dim Price As Double
        Dim Gift As Integer
        Dim Qty As Double
        Dim Q_Gift As Double
        Dim Quan As Double
        Dim Exp1 As String
        Dim Exp2 As String
        With DG
            ' The grid must have a current row. Every read and write below is relative to Index.
            Dim Index = .CurrentRow.Index
            Row = True
            If DatabaseType = True Then
                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                Adapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, Index).Value))
                Adapt.Fill(DS, "Stock_A")
            Else
                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                AAdapt.SelectCommand.Parameters.AddWithValue("@Code", Convert.ToString(.Item(2, Index).Value))
                AAdapt.Fill(DS, "Stock_A")
            End If
            ' From the bought item: TypeG1 and TypeG2 become the gift unit (Exp1) and the bought
            ' unit (Exp2), NumG becomes Gift, NumT the threshold Q_Gift, and the Gift column the
            ' per-threshold amount Qty.
            Exp1 = DS.Tables("Stock_A").Rows(0).Item("TypeG1").ToString
            Exp2 = DS.Tables("Stock_A").Rows(0).Item("TypeG2").ToString
            Gift = Val(DS.Tables("Stock_A").Rows(0).Item("NumG").ToString)
            Q_Gift = Val(DS.Tables("Stock_A").Rows(0).Item("NumT").ToString)
            Qty = Val(DS.Tables("Stock_A").Rows(0).Item("Gift").ToString)
            ' Only Stock_A is emptied, so the Number lookup below leaves the gift item alone in
            ' Rows(0). Later reads of Stock_A all refer to the gift item.
            DS.Tables("Stock_A").Clear()
            ' With no gift number or a zero amount, the grid is left as it is.
            If Gift <> 0 And Qty <> 0 Then
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & Gift, GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = " & Gift, AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                If DS.Tables("Stock_A").Rows.Count = 0 Then
                    DS.Clear()
                    Exit Sub
                End If
                ' If the next grid row already holds the gift item, that row is reused or removed
                ' instead of inserting a new one.
                If .Item(2, Index + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString Then
                    Row = False
                End If
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                    Adapt.Fill(DS, "ACC_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                    AAdapt.Fill(DS, "ACC_A")
                End If
                ' The account's Gift field, converted to Boolean, switches between the cumulative
                ' rule below and the single-line rule in the Else branch. An account that is not
                ' found uses the single-line rule.
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    NewRow = DS.Tables("ACC_A").Rows(0).Item("Gift").ToString
                Else
                    NewRow = False
                End If
                If NewRow = True Then
                    NewRow = False
                    ' In the cumulative rule, Price is used as a running quantity, starting from
                    ' this line's quantity.
                    Price = Val(.Item(8, Index).Value)
                    Quan = 0

                    If DatabaseType = True Then
                        ' Adds the account's earlier priced sales of the bought item in unit Exp2,
                        ' leaving out record NumRec so the invoice being edited is not counted
                        ' twice.
                        Adapt = New SqlClient.SqlDataAdapter("Select Sum([Qty]) AS Exp1 FROM CardF_G Where [Code] = @Code" _
                        & " And [G_Code] = @GCode And ([NoInv] = 'مبيعات' Or [NoInv] = 'مبيعات نقدية') And [Type" _
                        & "] = @Type And [UPrice] <> 0 And [Number] <> " & NumRec, GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                        Adapt.SelectCommand.Parameters.AddWithValue("@GCode", Convert.ToString(.Item(2, Index).Value))
                        Adapt.SelectCommand.Parameters.AddWithValue("@Type", Exp2)
                        Adapt.Fill(DS, "CardF_G")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Qty]) AS Exp1 FROM CardF_G Where [Code] = ?" _
                        & " And [G_Code] = ? And ([NoInv] = 'مبيعات' Or [NoInv] = 'مبيعات نقدية') And [Type" _
                        & "] = ? And [UPrice] <> 0 And [Number] <> " & NumRec, AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                        AAdapt.SelectCommand.Parameters.AddWithValue("@GCode", Convert.ToString(.Item(2, Index).Value))
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Type", Exp2)
                        AAdapt.Fill(DS, "CardF_G")
                    End If
                    If DS.Tables("CardF_G").Rows.Count > 0 Then
                        Price = Price + Val(DS.Tables("CardF_G").Rows(0).Item("Exp1").ToString)
                    End If
                    DS.Tables("CardF_G").Clear()

                    If DatabaseType = True Then
                        ' Subtracts the account's priced sales returns of the same item and unit.
                        ' This query has no NumRec exclusion.
                        Adapt = New SqlClient.SqlDataAdapter("Select Sum([Qty]) AS Exp1 FROM CardF_G Where [Code] = @Code" _
                        & " And [G_Code] = @GCode And ([NoInv] = 'مر.مبيعات' Or [NoInv] = 'مر.مبيعات نقدية') An" _
                        & "d [Type] = @Type And [UPrice] <> 0", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                        Adapt.SelectCommand.Parameters.AddWithValue("@GCode", Convert.ToString(.Item(2, Index).Value))
                        Adapt.SelectCommand.Parameters.AddWithValue("@Type", Exp2)
                        Adapt.Fill(DS, "CardF_G")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Qty]) AS Exp1 FROM CardF_G Where [Code] = ?" _
                        & " And [G_Code] = ? And ([NoInv] = 'مر.مبيعات' Or [NoInv] = 'مر.مبيعات نقدية') An" _
                        & "d [Type] = ? And [UPrice] <> 0", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                        AAdapt.SelectCommand.Parameters.AddWithValue("@GCode", Convert.ToString(.Item(2, Index).Value))
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Type", Exp2)
                        AAdapt.Fill(DS, "CardF_G")
                    End If
                    If DS.Tables("CardF_G").Rows.Count > 0 Then
                        Price = Price - Val(DS.Tables("CardF_G").Rows(0).Item("Exp1").ToString)
                    End If
                    DS.Tables("CardF_G").Clear()

                    ' Quan is the free quantity of the gift item, in unit Exp1, already given on
                    ' other records at a zero price.
                    If DatabaseType = True Then
                        Adapt = New SqlClient.SqlDataAdapter("Select Sum([Qty]) AS Exp1 FROM CardF_G Where [Code] = @Code" _
                        & " And [G_Code] = @GCode And ([NoInv] = 'مبيعات' Or" _
                        & " [NoInv] = 'مبيعات نقدية') And [Type] = @Type And [UPrice] = 0 And [Number] <> " & NumRec, GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                        Adapt.SelectCommand.Parameters.AddWithValue("@GCode", DS.Tables("Stock_A").Rows(0).Item("Code").ToString)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Type", Exp1)
                        Adapt.Fill(DS, "CardF_G")
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("Select Sum([Qty]) AS Exp1 FROM CardF_G Where [Code] = ?" _
                        & " And [G_Code] = ? And ([NoInv] = 'مبيعات' Or" _
                        & " [NoInv] = 'مبيعات نقدية') And [Type] = ? And [UPrice] = 0 And [Number] <> " & NumRec, AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", If(SCode, ""))
                        AAdapt.SelectCommand.Parameters.AddWithValue("@GCode", DS.Tables("Stock_A").Rows(0).Item("Code").ToString)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Type", Exp1)
                        AAdapt.Fill(DS, "CardF_G")
                    End If
                    If DS.Tables("CardF_G").Rows.Count > 0 Then
                        Quan = Val(DS.Tables("CardF_G").Rows(0).Item("Exp1").ToString)
                    End If
                    DS.Tables("CardF_G").Clear()

                    ' Each whole threshold earns Qty free units, less what was already given. With
                    ' 7 now, 18 sold earlier and 5 returned, the total is 20. Then 20 \ 10 = 2 and
                    ' 2 × 1 − 1 given leaves 1. CLng rounds before the integer division, so 24.6
                    ' counts as 25.
                    Price = CLng(Price) \ CLng(Q_Gift)
                    Price = Math.Round(Price * Qty - Quan, Users_Digits)
                    If Price > 0 Then
                        NewRow = True
                    End If
                Else
                    ' In the single-line rule, only this line counts, and only when its unit is
                    ' the bought unit Exp2. For example, 25 \ 10 = 2, and with Qty = 3 that gives
                    ' 6 free units.
                    If Val(.Item(8, Index).Value) >= Q_Gift And .Item(9, Index).Value = Exp2 Then
                        Price = CLng(Val(.Item(8, Index).Value)) \ CLng(Q_Gift)
                        Price = Math.Round(Price * Qty, Users_Digits)
                        NewRow = True
                    End If
                End If
                ' NewRow is now True only when a positive or qualifying free amount was found.
                If NewRow Then
                    ' Row is True when no gift row follows yet, so one is inserted. Otherwise the
                    ' existing next row is overwritten in place.
                    If Row Then
                        .Rows.Insert(Index + 1)
                    End If
                    .Item(0, Index + 1).Value = .Item(0, Index).Value
                    .Item(1, (Index + 1)).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    .Item(2, Index + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                    .Item(3, (Index + 1)).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                    ' The serial shown follows the gift unit: Serial1 when Type1 is Exp1,
                    ' otherwise Serial2.
                    If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = Exp1 Then
                        .Item(4, Index + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                    Else
                        .Item(4, Index + 1).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                    End If

                    .Item(8, Index + 1).Value = Price
                    .Item(9, Index + 1).Value = Exp1

                    ' Focus returns to the bought line's quantity cell after the gift row is
                    ' written.
                    .CurrentCell = .Rows(Index).Cells(8)
                Else
                    ' When the gift is no longer earned, an existing gift row after this line is
                    ' removed.
                    If Row = False Then
                        .Rows.RemoveAt(Index + 1)
                        .CurrentCell = .Rows(Index).Cells(8)
                    End If
                End If
            End If
            DS.Clear() : End With
    End Sub

End Module
