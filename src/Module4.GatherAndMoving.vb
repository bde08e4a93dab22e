' Takes quantities and values off one item's stock counters, or shifts them from one store to
' another, and writes the results back through UpDate_Stock_A_B. Both methods look up the item's
' Stock_A row by code in SQL Server or Access, depending on DatabaseType. They then call
' Read_Stock_A and Open_Stock_B, adjust the shared Stock_A_ and Stock_B_ module variables, and
' save. Remove_Gather_Items lowers the In or Out side of both the item and store counters by a
' quantity and by a total scaled by a SolM ratio. Add_Moving_Items lowers one store's Stock_B_
' counters and raises another's by the same quantity and a cost-based value. The plain counters
' and Rased change only when Send is true, while the U-counters change on every call.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math

Partial Module Module4

    Public Sub Remove_Gather_Items(ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double, ByVal Total As Double, ByVal Gather As Boolean)

        ' Each statement that raises an error is skipped and execution carries on with the next,
        ' so a failed fill, conversion or lookup does not stop the method; later steps run with
        ' whatever values are then in place.
        On Error Resume Next
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            ' A Nothing code is sent as an empty string, so the query then matches only rows whose
            ' Code is empty.
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, String.Empty))
            Adapt.Fill(DS, "Stock_A")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", If(BCode, String.Empty))
            AAdapt.Fill(DS, "Stock_A")
            AAdapt.Dispose()
        End If
        ' Only row 0 is used; when the code matches no row, no counter is touched and only the
        ' final clear runs.
        If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            ' MSolM starts at the user's SolM, so when the item's Money equals Users_Money, or
            ' ACC_Y has no row for it, the ratio computed below is 1.
            MSolM = Users_SolM
            ' Number passes through text and CInt; a non-numeric value raises an error, and that
            ' statement is skipped.
            Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0)("Number").ToString()), BCode, Stock, Mensure, SColor)
            ' When the item's Money differs from the user's, ACC_Y is looked up by the item's
            ' Money to take its SolM as the divisor.
            If DS.Tables("Stock_A").Rows(0)("Money").ToString() <> Users_Money Then
                If DatabaseType Then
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
                ' Emptying ACC_Y keeps a later lookup from reading this row as its Rows(0).
                DS.Tables("ACC_Y").Clear()
            End If
            ' This is the factor applied to Total: Users_SolM 1500 and an item SolM of 1 give
            ' MSolM 1500, so a Total of 2 takes 3000 off Rased. A SolM of 0 gives Infinity through
            ' Double division rather than an error.
            MSolM = Users_SolM / MSolM
            ' Gather picks the In side (Rased1, NumIn, UNumIn), otherwise the Out side (Rased2,
            ' NumOut, UNumOut) is reduced. The Stock_A_ and Stock_B_ copies always change by the
            ' same amounts.
            If Gather Then
                If Send Then
                    ' Math.Round here rounds halves to even, so with Users_Digits 0 a result of
                    ' 2.5 becomes 2.
                    Stock_A_Rased1 = Round(Stock_A_Rased1 - (Total * MSolM), Users_Digits)
                    Stock_B_Rased1 = Round(Stock_B_Rased1 - (Total * MSolM), Users_Digits)

                    ' SType picks the unit column: Type1 adjusts the 1-counters and Type2 the
                    ' 2-counters. A type matching neither leaves the quantities alone, although
                    ' Rased has already been reduced.
                    If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                        Stock_A_NumIn1 = Round(Stock_A_NumIn1 - Qty, Users_Digits)
                        Stock_B_NumIn1 = Round(Stock_B_NumIn1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                        Stock_A_NumIn2 = Round(Stock_A_NumIn2 - Qty, Users_Digits)
                        Stock_B_NumIn2 = Round(Stock_B_NumIn2 - Qty, Users_Digits)
                    End If
                End If

                ' The U-counters are reduced whether or not Send is set.
                If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                    Stock_A_UNumIn1 = Round(Stock_A_UNumIn1 - Qty, Users_Digits)
                    Stock_B_UNumIn1 = Round(Stock_B_UNumIn1 - Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                    Stock_A_UNumIn2 = Round(Stock_A_UNumIn2 - Qty, Users_Digits)
                    Stock_B_UNumIn2 = Round(Stock_B_UNumIn2 - Qty, Users_Digits)
                End If
            Else
                If Send Then
                    Stock_A_Rased2 = Round(Stock_A_Rased2 - (Total * MSolM), Users_Digits)
                    Stock_B_Rased2 = Round(Stock_B_Rased2 - (Total * MSolM), Users_Digits)

                    If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                        Stock_A_NumOut1 = Round(Stock_A_NumOut1 - Qty, Users_Digits)
                        Stock_B_NumOut1 = Round(Stock_B_NumOut1 - Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                        Stock_A_NumOut2 = Round(Stock_A_NumOut2 - Qty, Users_Digits)
                        Stock_B_NumOut2 = Round(Stock_B_NumOut2 - Qty, Users_Digits)
                    End If
                End If

                If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                    Stock_A_UNumOut1 = Round(Stock_A_UNumOut1 - Qty, Users_Digits)
                    Stock_B_UNumOut1 = Round(Stock_B_UNumOut1 - Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                    Stock_A_UNumOut2 = Round(Stock_A_UNumOut2 - Qty, Users_Digits)
                    Stock_B_UNumOut2 = Round(Stock_B_UNumOut2 - Qty, Users_Digits)
                End If
            End If
            ' Balances are recomputed from their parts rather than adjusted directly: NumIn1 10,
            ' FNum1 5 and NumOut1 3 give NumNow1 12.
            If Send Then
                Stock_A_NumNow1 = Round((Stock_A_NumIn1 + Stock_A_FNum1) - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Round((Stock_A_NumIn2 + Stock_A_FNum2) - Stock_A_NumOut2, Users_Digits)

                Stock_B_NumNow1 = Round((Stock_B_NumIn1 + Stock_B_FNum1) - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Round((Stock_B_NumIn2 + Stock_B_FNum2) - Stock_B_NumOut2, Users_Digits)
            End If

            Stock_A_UNumNow1 = Round((Stock_A_UNumIn1 + Stock_A_UFNum1) - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Round((Stock_A_UNumIn2 + Stock_A_UFNum2) - Stock_A_UNumOut2, Users_Digits)

            Stock_B_UNumNow1 = Round((Stock_B_UNumIn1 + Stock_B_UFNum1) - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Round((Stock_B_UNumIn2 + Stock_B_UFNum2) - Stock_B_UNumOut2, Users_Digits)

            ' Writes the changed counters back for this code, store, measure and colour; it is
            ' reached only when a Stock_A row was found.
            UpDate_Stock_A_B(BCode, Stock, Mensure, SColor)
        End If
        ' Runs on both the found and not-found paths.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Moves Qty of one item from store FStock to store TStock. The source's Stock_B_ counters are
    ''' reduced and saved, then the target's are loaded, increased and saved; no Stock_A_ counter is
    ''' changed here.
    ''' </summary>
    Public Sub Add_Moving_Items(ByVal Send As Boolean, ByVal BCode As String, ByVal FStock As String, ByVal TStock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, ByVal Qty As Double)

        ' A failing statement stops the move and is reported, so no later step runs after it.
        On Error GoTo MoveFailed
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, String.Empty))
            Adapt.Fill(DS, "Stock_A")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", If(BCode, String.Empty))
            AAdapt.Fill(DS, "Stock_A")
            AAdapt.Dispose()
        End If
        ' Without a matching row neither store is touched and the method goes straight to the
        ' clear.
        If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then
            Read_Stock_A()
            ' The source store is opened first, and every adjustment up to the first
            ' UpDate_Stock_A_B call applies to FStock.
            Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0)("Number").ToString()), BCode, FStock, Mensure, SColor)
            ' With Send, both quantity and value move. The value is Qty times a price chosen by
            ' the NoTK text: Pur02 to Pur06 for Type1, Pur12 to Pur16 for Type2. For example, Qty
            ' 4 at a price of 2.5 takes 10 off Rased1.
            If Send Then
                If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                    Stock_B_NumIn1 = Round(Stock_B_NumIn1 - Qty, Users_Digits)
                    ' If NoTK matches none of the five texts, NumIn still changes but Rased1 keeps
                    ' its value.
                    If DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur02), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur03), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur04), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur05), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur06), Users_Digits)
                    End If
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                    Stock_B_NumIn2 = Round(Stock_B_NumIn2 - Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "آخر سعر تكلفة" Then
                        ' Type2 moves also change Rased1; no second value counter is used.
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur12), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur13), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur14), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur15), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 - (Qty * Pur16), Users_Digits)
                    End If
                End If
            End If

            ' U-counters change on every move, Send or not.
            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                Stock_B_UNumIn1 = Round(Stock_B_UNumIn1 - Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                Stock_B_UNumIn2 = Round(Stock_B_UNumIn2 - Qty, Users_Digits)
            End If

            ' Only the balance parts changed above are recomputed; FNum and NumOut are taken as
            ' loaded for this store.
            If Send Then
                Stock_B_NumNow1 = Round((Stock_B_NumIn1 + Stock_B_FNum1) - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Round((Stock_B_NumIn2 + Stock_B_FNum2) - Stock_B_NumOut2, Users_Digits)
            End If

            Stock_B_UNumNow1 = Round((Stock_B_UNumIn1 + Stock_B_UFNum1) - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Round((Stock_B_UNumIn2 + Stock_B_UFNum2) - Stock_B_UNumOut2, Users_Digits)

            ' The source must be saved here, before the same Stock_B_ variables are reused for the
            ' target store.
            UpDate_Stock_A_B(BCode, FStock, Mensure, SColor)

            ' The target store is opened with the same code, measure and colour. The block below
            ' mirrors the source block with additions in place of subtractions.
            Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0)("Number").ToString()), BCode, TStock, Mensure, SColor)
            If Send Then
                If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                    Stock_B_NumIn1 = Round(Stock_B_NumIn1 + Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur02), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur03), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur04), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur05), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur06), Users_Digits)
                    End If
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                    Stock_B_NumIn2 = Round(Stock_B_NumIn2 + Qty, Users_Digits)
                    If DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "آخر سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur12), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أعلى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur13), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "وسطي التكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur14), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "أدنى سعر تكلفة" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur15), Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("NoTK").ToString() = "سعر تكلفة ثابت" Then
                        Stock_B_Rased1 = Round(Stock_B_Rased1 + (Qty * Pur16), Users_Digits)
                    End If
                End If
            End If

            If DS.Tables("Stock_A").Rows(0)("Type1").ToString() = SType Then
                Stock_B_UNumIn1 = Round(Stock_B_UNumIn1 + Qty, Users_Digits)
            ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString() = SType Then
                Stock_B_UNumIn2 = Round(Stock_B_UNumIn2 + Qty, Users_Digits)
            End If

            If Send Then
                Stock_B_NumNow1 = Round((Stock_B_NumIn1 + Stock_B_FNum1) - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Round((Stock_B_NumIn2 + Stock_B_FNum2) - Stock_B_NumOut2, Users_Digits)
            End If

            Stock_B_UNumNow1 = Round((Stock_B_UNumIn1 + Stock_B_UFNum1) - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Round((Stock_B_UNumIn2 + Stock_B_UFNum2) - Stock_B_UNumOut2, Users_Digits)

            ' Saves the target store under TStock; the row for FStock was already written above.
            UpDate_Stock_A_B(BCode, TStock, Mensure, SColor)
        End If
        DS.Clear()
        ' Keeps the success path from falling into the handler.
        Exit Sub
MoveFailed:
        ' Shows the error text under STitle; the handler then runs the same clear as the success
        ' path.
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
        DS.Clear()
    End Sub

End Module
