' Applies one invoice line to an item's stock counters for Stock_A and Stock_B. Add_Balance_Items
' looks up the item by code and builds a multiplier from the ACC_Y SolM of the item's Money value.
' It scales the line's amounts by that multiplier, then adds the quantity to In or Out counters
' chosen by CodeInv and by which of the item's two type columns equals SType. The counters are
' shared module-level variables: Read_Stock_A and Open_Stock_B are called before the arithmetic,
' and UpDate_Stock_A_B is called after it. Every lookup fills the shared DS, which is cleared at
' the end.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Graphics
Imports ACCOUNT.MdlConnection
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports Analog


Partial Module Module4

    Public Sub Add_Balance_Items(ByVal CodeInv As Byte, ByVal R As Double, ByVal Send As Boolean, _
    ByVal BCode As String, ByVal Stock As String, ByVal Mensure As String, ByVal SColor As String, ByVal SType As String, _
    ByVal Qty As Double, ByVal UPrice As Double, ByVal Total As Double)

        ' With this in place, a statement that raises an error is skipped and execution moves to
        ' the next line, so a failed query or conversion does not stop the sub.
        On Error Resume Next
        Dim U As Double = 0

        ' DatabaseType True takes the SqlClient path and False takes the OleDb path; both fill the
        ' same "Stock_A" table in DS. BCode is passed as an empty string when it is Nothing.
        If DatabaseType = True Then
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", If(BCode, ""))
            Adapt.Fill(DS, "Stock_A")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            AAdapt.SelectCommand.Parameters.AddWithValue("?", If(BCode, ""))
            AAdapt.Fill(DS, "Stock_A")
            AAdapt.Dispose()
        End If

        ' When no item matches the code, nothing is changed or updated and the sub only clears DS.
        ' When several rows match, only row 0 is used.
        If DS.Tables.Contains("Stock_A") AndAlso DS.Tables("Stock_A").Rows.Count > 0 Then

            Read_Stock_A()
            ' MSolM starts equal to Users_SolM, so the division on the later line gives 1 unless
            ' an ACC_Y row for a different Money value supplies another SolM.
            MSolM = Users_SolM
            Open_Stock_B(DS.Tables("Stock_A").Rows(0)("Number").ToString, BCode, Stock, Mensure, SColor)

            If DS.Tables("Stock_A").Rows(0)("Money").ToString <> Users_Money Then

                If DatabaseType = True Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0)("Money").ToString)
                    Adapt.Fill(DS, "ACC_Y")
                    Adapt.Dispose()
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("Stock_A").Rows(0)("Money").ToString)
                    AAdapt.Fill(DS, "ACC_Y")
                    AAdapt.Dispose()
                End If

                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    MSolM = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                End If

                ' ACC_Y is cleared here so that a later call cannot read a stale row through
                ' Rows(0).
                DS.Tables("ACC_Y").Clear()
            End If

            ' For example, with Users_SolM 1 and an ACC_Y SolM of 4, MSolM becomes 0.25, and a
            ' Total of 100 then adds 25 to the Rased counters.
            MSolM = Users_SolM / MSolM

            ' U is the unit cost with R spread over the quantity. For example, R 5, Total 100 and
            ' Qty 10 give U 10.5. A zero Qty gives 0 instead of a division by zero.
            If Qty <> 0 Then
                U = (R + Total) / Qty
            Else
                U = 0
            End If

            ' R is scaled here before the CodeInv 1 branch adds it to Rased1. The same variable is
            ' later overwritten with a quantity total.
            R = Round(R * MSolM, Users_Digits)
            U = Round(U * MSolM, Users_Digits)

            ' CodeInv 0 adds to the Out counters, 1 adds to the In counters, and 2 moves quantity
            ' between the two In counters. No counters change for any other value. The non-U
            ' counters and Rased change only when Send is True, while the U counters change
            ' regardless of Send. If SType matches neither Type1 nor Type2, only Rased moves.
            If CodeInv = 0 Then
                If Send = True Then
                    Stock_A_Rased2 = Round(Stock_A_Rased2 + (Total * MSolM), Users_Digits)
                    Stock_B_Rased2 = Round(Stock_B_Rased2 + (Total * MSolM), Users_Digits)

                    If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                        Stock_A_NumOut1 = Round(Stock_A_NumOut1 + Qty, Users_Digits)
                        Stock_B_NumOut1 = Round(Stock_B_NumOut1 + Qty, Users_Digits)
                    ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                        Stock_A_NumOut2 = Round(Stock_A_NumOut2 + Qty, Users_Digits)
                        Stock_B_NumOut2 = Round(Stock_B_NumOut2 + Qty, Users_Digits)
                    End If
                End If

                If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                    Stock_A_UNumOut1 = Round(Stock_A_UNumOut1 + Qty, Users_Digits)
                    Stock_B_UNumOut1 = Round(Stock_B_UNumOut1 + Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                    Stock_A_UNumOut2 = Round(Stock_A_UNumOut2 + Qty, Users_Digits)
                    Stock_B_UNumOut2 = Round(Stock_B_UNumOut2 + Qty, Users_Digits)
                End If

            ElseIf CodeInv = 1 Then
                If Send = True Then
                    Stock_A_Rased1 = Round(Stock_A_Rased1 + (Total * MSolM) + R, Users_Digits)
                    Stock_B_Rased1 = Round(Stock_B_Rased1 + (Total * MSolM) + R, Users_Digits)

                    If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                        Stock_A_NumIn1 = Round(Stock_A_NumIn1 + Qty, Users_Digits)
                        Stock_B_NumIn1 = Round(Stock_B_NumIn1 + Qty, Users_Digits)

                        If UPrice <> 0 Then 'حساب سعر التكلفة لآخر شراء 
                            ' Pur03 keeps the larger of itself and U, Pur02 takes the latest U,
                            ' and Pur01 takes the scaled UPrice.
                            If Pur03 <= U Then Pur03 = U
                            Pur02 = Round(U, Users_Digits)
                            Pur01 = Round(UPrice * MSolM, Users_Digits)

                            ' Division binds before addition, so only the Type2 counts are divided
                            ' by NumType, giving a total in Type1 units. For example, NumIn1 10
                            ' (already including Qty), FNum1 2, NumIn2 24, FNum2 0 and NumType 12
                            ' give R 14. Pur04 is then Rased1 divided by that total.
                            R = Round(Stock_A_NumIn1 + Val(DS.Tables("Stock_A").Rows(0)("FNum1").ToString) + Val(DS.Tables("Stock_A").Rows(0)("NumIn2").ToString) / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString) + Val(DS.Tables("Stock_A").Rows(0)("FNum2").ToString) / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            If R <> 0 Then
                                Pur04 = Round(Stock_A_Rased1 / R, Users_Digits)
                            Else
                                Pur04 = 0
                            End If

                            ' Pur05 keeps the smaller of itself and U, and a zero value counts as
                            ' unset so the first U is taken.
                            If Pur05 >= U Or Pur05 = 0 Then Pur05 = U

                            ' The Pur1x values are the Pur0x values divided by NumType.
                            Pur11 = Round(Pur01 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur12 = Round(Pur02 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur13 = Round(Pur03 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur14 = Round(Pur04 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur15 = Round(Pur05 / Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                        End If

                    ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                        Stock_A_NumIn2 = Round(Stock_A_NumIn2 + Qty, Users_Digits)
                        Stock_B_NumIn2 = Round(Stock_B_NumIn2 + Qty, Users_Digits)

                        If UPrice <> 0 Then 'حساب سعر التكلفة لآخر شراء
                            ' This mirrors the Type1 branch in Type2 units. Here the Type1 counts
                            ' are multiplied by NumType, and the Pur0x values are then rebuilt
                            ' from the Pur1x values.
                            If Pur13 <= U Then Pur13 = U
                            Pur12 = Round(U, Users_Digits)
                            Pur11 = Round(UPrice * MSolM, Users_Digits)

                            R = Round(Stock_A_NumIn2 + Val(DS.Tables("Stock_A").Rows(0)("FNum2").ToString) + Val(DS.Tables("Stock_A").Rows(0)("NumIn1").ToString) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString) + Val(DS.Tables("Stock_A").Rows(0)("FNum1").ToString) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            If R <> 0 Then
                                Pur14 = Round(Stock_A_Rased1 / R, Users_Digits)
                            Else
                                Pur14 = 0
                            End If

                            If Pur15 >= U Or Pur15 = 0 Then Pur15 = U

                            Pur01 = Round(Pur11 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur02 = Round(Pur12 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur03 = Round(Pur13 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur04 = Round(Pur14 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                            Pur05 = Round(Pur15 * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString), Users_Digits)
                        End If

                    End If
                End If

                If DS.Tables("Stock_A").Rows(0)("Type1").ToString = SType Then
                    Stock_A_UNumIn1 = Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                    Stock_B_UNumIn1 = Round(Stock_B_UNumIn1 + Qty, Users_Digits)
                ElseIf DS.Tables("Stock_A").Rows(0)("Type2").ToString = SType Then
                    Stock_A_UNumIn2 = Round(Stock_A_UNumIn2 + Qty, Users_Digits)
                    Stock_B_UNumIn2 = Round(Stock_B_UNumIn2 + Qty, Users_Digits)
                End If

            ElseIf CodeInv = 2 Then
                If Send = True Then
                    ' A positive Qty adds Qty to NumIn1 and removes Qty times NumType from NumIn2.
                    ' For example, Qty 2 with NumType 12 gives +2 and −24. A negative Qty reverses
                    ' both moves, and a zero Qty changes nothing.
                    If Qty > 0 Then 'إضافة
                        Stock_A_NumIn1 = Round(Stock_A_NumIn1 + Qty, Users_Digits)
                        Stock_B_NumIn1 = Round(Stock_B_NumIn1 + Qty, Users_Digits)

                        Stock_A_NumIn2 = Round(Stock_A_NumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Round(Stock_B_NumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)

                    ElseIf Qty < 0 Then 'خصم
                        Stock_A_NumIn1 = Round(Stock_A_NumIn1 - Abs(Qty), Users_Digits)
                        Stock_B_NumIn1 = Round(Stock_B_NumIn1 - Abs(Qty), Users_Digits)

                        Stock_A_NumIn2 = Round(Stock_A_NumIn2 + (Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                        Stock_B_NumIn2 = Round(Stock_B_NumIn2 + (Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    End If
                End If

                If Qty > 0 Then 'إضافة
                    Stock_A_UNumIn1 = Round(Stock_A_UNumIn1 + Qty, Users_Digits)
                    Stock_B_UNumIn1 = Round(Stock_B_UNumIn1 + Qty, Users_Digits)

                    Stock_A_UNumIn2 = Round(Stock_A_UNumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Round(Stock_B_UNumIn2 - (Qty * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)

                ElseIf Qty < 0 Then 'خصم
                    Stock_A_UNumIn1 = Round(Stock_A_UNumIn1 - Abs(Qty), Users_Digits)
                    Stock_B_UNumIn1 = Round(Stock_B_UNumIn1 - Abs(Qty), Users_Digits)

                    Stock_A_UNumIn2 = Round(Stock_A_UNumIn2 + (Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                    Stock_B_UNumIn2 = Round(Stock_B_UNumIn2 + (Abs(Qty) * Val(DS.Tables("Stock_A").Rows(0)("NumType").ToString)), Users_Digits)
                End If
            End If

            ' The current counts are In plus FNum minus Out. The non-U ones are recomputed only
            ' when Send is True; the U ones are always recomputed.
            If Send = True Then
                Stock_A_NumNow1 = Round(Stock_A_NumIn1 + Stock_A_FNum1 - Stock_A_NumOut1, Users_Digits)
                Stock_A_NumNow2 = Round(Stock_A_NumIn2 + Stock_A_FNum2 - Stock_A_NumOut2, Users_Digits)

                Stock_B_NumNow1 = Round(Stock_B_NumIn1 + Stock_B_FNum1 - Stock_B_NumOut1, Users_Digits)
                Stock_B_NumNow2 = Round(Stock_B_NumIn2 + Stock_B_FNum2 - Stock_B_NumOut2, Users_Digits)
            End If

            Stock_A_UNumNow1 = Round(Stock_A_UNumIn1 + Stock_A_UFNum1 - Stock_A_UNumOut1, Users_Digits)
            Stock_A_UNumNow2 = Round(Stock_A_UNumIn2 + Stock_A_UFNum2 - Stock_A_UNumOut2, Users_Digits)

            Stock_B_UNumNow1 = Round(Stock_B_UNumIn1 + Stock_B_UFNum1 - Stock_B_UNumOut1, Users_Digits)
            Stock_B_UNumNow2 = Round(Stock_B_UNumIn2 + Stock_B_UFNum2 - Stock_B_UNumOut2, Users_Digits)

            ' This is called for every matched item, including when CodeInv selected no branch, so
            ' the recomputed totals are still written.
            UpDate_Stock_A_B(BCode, Stock, Mensure, SColor)

            ' PassGo is True only when either Stock_A non-U current count is negative, NoPec
            ' equals the literal shown, and Users_Check(18) is True. When Send is False these
            ' counts were not recomputed above and keep their earlier values.
            If (Stock_A_NumNow1 < 0 Or Stock_A_NumNow2 < 0) And DS.Tables("Stock_A").Rows(0)("NoPec").ToString = "مخزنية" And Users_Check(18) = True Then
                PassGo = True
            Else
                PassGo = False
            End If
        End If

        ' DS is cleared so that the next Fill starts from empty tables and Rows(0) refers to the
        ' new lookup rather than to appended old rows.
        DS.Clear()
    End Sub


End Module
