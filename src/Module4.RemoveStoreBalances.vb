' Reverses one document line's effect on an item's stock balances. It loads the item's Stock_A row
' by code, calls Read_Stock_A and Open_Stock_B, and converts the line amount into the user's
' currency. It then subtracts value and quantity from the in or out counters that CodeInv selects,
' recomputes on-hand counts and calls UpDate_Stock_A_B. All of this works through module-level
' state: DS, the adapters, MSolM and the paired Stock_A_* and Stock_B_* fields, each of which is
' changed in place by the same amount.
Option Strict Off
Option Explicit On
Imports ADODB
Imports System.Data.SqlClient
Partial Module Module4
    Public Sub Remove_Balance_Items(ByVal CodeInv As Byte, ByVal TTotal2 As Double, ByVal SolOther As Double, _
     ByVal Send As Boolean, ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, _
     ByVal SType As String, ByVal Qty As Double, ByVal Total As Double)
        ' With this in force, a failing query, conversion or lookup does not stop the method, and
        ' the next statement runs.
        On Error Resume Next
        Dim TMasrofV As Double = 0
        ' When DatabaseType is true the SQL Server connection with a named parameter is used;
        ' otherwise the OLE DB connection with a positional "?" parameter is used.
        If (DatabaseType) Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", BCode)
            Adapt.Fill(DS, "Stock_A")
            Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", BCode)
            AAdapt.Fill(DS, "Stock_A")
            AAdapt.Dispose()
        End If
        ' Balances are changed only when the code matches a row; otherwise only the DS.Clear at
        ' the end runs.
        If (DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0) Then
            Call Read_Stock_A()
            ' MSolM starts at the user's rate, so the ratio below is 1 when the item's Money
            ' equals Users_Money or when ACC_Y has no matching row.
            MSolM = Users_SolM
            Call Open_Stock_B(CInt(DS.Tables("Stock_A").Rows(0)("Number").ToString), BCode, Stock, Mensure, SColor)
            If (Not (DS.Tables("Stock_A").Rows(0)("Money").ToString = Users_Money)) Then
                If (DatabaseType) Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0)("Money").ToString)
                    Adapt.Fill(DS, "ACC_Y")
                    Adapt.Dispose()
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("Stock_A").Rows(0)("Money").ToString)
                    AAdapt.Fill(DS, "ACC_Y")
                    AAdapt.Dispose()
                End If
                If (DS.Tables("ACC_Y").Rows.Count > 0) Then MSolM = CDbl(DS.Tables("ACC_Y").Rows(0)("SolM").ToString)
                ' ACC_Y rows are cleared here so that they do not pile up in DS for the next
                ' lookup.
                DS.Tables("ACC_Y").Clear()
            End If
            ' MSolM becomes the conversion factor for line amounts, for example Users_SolM 1 and
            ' an item SolM of 4 give 0.25, so a Total of 200 removes 50.
            MSolM = (Users_SolM / MSolM)
            ' CodeInv 0 reduces outgoing counters and Rased2, 1 reduces incoming counters and
            ' Rased1, and 2 shifts quantity between the two units; any other value changes no
            ' counter but still recomputes and saves.
            If (CodeInv = 0) Then
                ' Send gates the value and Num counters, while the UNum counters below change
                ' whether or not Send is set.
                If (Send = True) Then
                    Stock_A_Rased2 = Math.Round((Stock_A_Rased2 - (Total * MSolM)), Users_Digits)
                    Stock_B_Rased2 = Math.Round((Stock_B_Rased2 - (Total * MSolM)), Users_Digits)
                    ' Quantity goes to unit 1 or unit 2 by matching SType against Type1 or Type2;
                    ' if neither matches, only the value changes.
                    If (DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType) Then
                        Stock_A_NumOut1 = Math.Round((Stock_A_NumOut1 - Qty), Users_Digits)
                        Stock_B_NumOut1 = Math.Round((Stock_B_NumOut1 - Qty), Users_Digits)
                    ElseIf (DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType) Then
                        Stock_A_NumOut2 = Math.Round((Stock_A_NumOut2 - Qty), Users_Digits)
                        Stock_B_NumOut2 = Math.Round((Stock_B_NumOut2 - Qty), Users_Digits)
                    End If
                End If
                If (DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType) Then
                    Stock_A_UNumOut1 = Math.Round((Stock_A_UNumOut1 - Qty), Users_Digits)
                    Stock_B_UNumOut1 = Math.Round((Stock_B_UNumOut1 - Qty), Users_Digits)
                ElseIf (DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType) Then
                    Stock_A_UNumOut2 = Math.Round((Stock_A_UNumOut2 - Qty), Users_Digits)
                    Stock_B_UNumOut2 = Math.Round((Stock_B_UNumOut2 - Qty), Users_Digits)
                End If
            ElseIf (CodeInv = 1) Then
                ' TMasrofV is this line's share of the extra cost, for example Total 100, SolOther
                ' 30 and TTotal2 600 give 5, times MSolM 1. A zero TTotal2 skips the division and
                ' removes no share.
                If Not TTotal2 = 0 Then
                    TMasrofV = Math.Round(((Total * SolOther) / TTotal2) * MSolM, Users_Digits)
                Else
                    TMasrofV = 0
                End If
                If (Send = True) Then
                    Stock_A_Rased1 = Math.Round(((Stock_A_Rased1 - (Total * MSolM)) - TMasrofV), Users_Digits)
                    Stock_B_Rased1 = Math.Round(((Stock_B_Rased1 - (Total * MSolM)) - TMasrofV), Users_Digits)
                    If (DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType) Then
                        Stock_A_NumIn1 = Math.Round((Stock_A_NumIn1 - Qty), Users_Digits)
                        Stock_B_NumIn1 = Math.Round((Stock_B_NumIn1 - Qty), Users_Digits)
                    ElseIf (DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType) Then
                        Stock_A_NumIn2 = Math.Round((Stock_A_NumIn2 - Qty), Users_Digits)
                        Stock_B_NumIn2 = Math.Round((Stock_B_NumIn2 - Qty), Users_Digits)
                    End If
                End If
                If (DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType) Then
                    Stock_A_UNumIn1 = Math.Round((Stock_A_UNumIn1 - Qty), Users_Digits)
                    Stock_B_UNumIn1 = Math.Round((Stock_B_UNumIn1 - Qty), Users_Digits)
                ElseIf (DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType) Then
                    Stock_A_UNumIn2 = Math.Round((Stock_A_UNumIn2 - Qty), Users_Digits)
                    Stock_B_UNumIn2 = Math.Round((Stock_B_UNumIn2 - Qty), Users_Digits)
                End If
            ElseIf (CodeInv = 2) Then
                If (Send = True) Then
                    ' A positive Qty takes Qty off unit 1 and adds Qty times NumType to unit 2,
                    ' for example Qty 2 and NumType 12 give -2 and +24. A negative Qty does the
                    ' reverse, and a zero Qty changes nothing. Val yields 0 for non-numeric text.
                    If (Qty > 0) Then
                        Stock_A_NumIn1 = Math.Round((Stock_A_NumIn1 - Qty), Users_Digits)
                        Stock_B_NumIn1 = Math.Round((Stock_B_NumIn1 - Qty), Users_Digits)
                        Stock_A_NumIn2 = Math.Round((Stock_A_NumIn2 + Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Math.Round((Stock_B_NumIn2 + Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    ElseIf (Qty < 0) Then
                        Stock_A_NumIn1 = Math.Round((Stock_A_NumIn1 + Math.Abs(Qty)), Users_Digits)
                        Stock_B_NumIn1 = Math.Round((Stock_B_NumIn1 + Math.Abs(Qty)), Users_Digits)
                        Stock_A_NumIn2 = Math.Round((Stock_A_NumIn2 - Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Math.Round((Stock_B_NumIn2 - Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    End If
                End If
                ' The same unit shift is applied to the UNum counters regardless of Send.
                If (Qty > 0) Then
                    Stock_A_UNumIn1 = Math.Round((Stock_A_UNumIn1 - Qty), Users_Digits)
                    Stock_B_UNumIn1 = Math.Round((Stock_B_UNumIn1 - Qty), Users_Digits)
                    Stock_A_UNumIn2 = Math.Round((Stock_A_UNumIn2 + Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Math.Round((Stock_B_UNumIn2 + Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                ElseIf (Qty < 0) Then
                    Stock_A_UNumIn1 = Math.Round((Stock_A_UNumIn1 + Math.Abs(Qty)), Users_Digits)
                    Stock_B_UNumIn1 = Math.Round((Stock_B_UNumIn1 + Math.Abs(Qty)), Users_Digits)
                    Stock_A_UNumIn2 = Math.Round((Stock_A_UNumIn2 - Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Math.Round((Stock_B_UNumIn2 - Math.Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                End If
            End If
            ' On-hand is incoming plus the FNum amount minus outgoing for each unit. The Num
            ' totals are rebuilt only when Send is true, matching the counters changed above.
            If (Send = True) Then
                Stock_A_NumNow1 = Math.Round((Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1), Users_Digits)
                Stock_A_NumNow2 = Math.Round((Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2), Users_Digits)
                Stock_B_NumNow1 = Math.Round((Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1), Users_Digits)
                Stock_B_NumNow2 = Math.Round((Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2), Users_Digits)
            End If
            ' The UNum totals are always rebuilt, because their counters change on every call.
            Stock_A_UNumNow1 = Math.Round((Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1), Users_Digits)
            Stock_A_UNumNow2 = Math.Round((Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2), Users_Digits)
            Stock_B_UNumNow1 = Math.Round((Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1), Users_Digits)
            Stock_B_UNumNow2 = Math.Round((Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2), Users_Digits)
            ' The adjusted Stock_A and Stock_B figures are passed on for writing, keyed by code,
            ' store, measure and colour.
            Call UpDate_Stock_A_B(BCode, Stock, Mensure, SColor)
        End If
        ' Clearing DS empties Stock_A and any other cached table, so that the next call's Fill
        ' does not find stale rows at index 0.
        DS.Clear()
    End Sub
End Module
