Imports Microsoft.SqlServer
Imports Newtonsoft.Json
Imports System.Net.Http
Imports Zatca.EInvoice
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports Newtonsoft.Json.Linq
Imports System.Runtime.InteropServices.ComTypes
Imports System.Data.SQLite
Imports ACCOUNT.MdlConnection
Imports System.Text.Json
Imports Microsoft.SqlServer.Management.Smo
Imports System.Reflection
Imports System.Data.SqlClient
Imports System.Web
Imports System.Net.Mail
Imports RestSharp
Imports ZXing
Imports ZXing.Common
Imports UblLarsen
Partial Module Module08
    ''' <summary>
    ''' DG is passed ByRef and the figures ByVal, so changes this routine makes to MVAT, CodeD and
    ''' NameD stay local to the call. CodeInv 0 to 6 are the full invoice layouts. CodeInv 10 writes
    ''' only one pair against Users_CCapital. Any other value matches none of the branches, so its
    ''' rows get only their shared columns. The parameter Check15 turns VAT and the SolOther amount
    ''' on or off as a whole; it is separate from the record flag Inv_Rec.Check(15).
    ''' </summary>
    Public Sub Ins_To_Flex(ByRef DG As DataGridView, Inv_Rec As Inv_Recs, ByVal CodeInv As Byte, ByVal Audit As Boolean, ByVal Total As Double,
                           ByVal SolOther As Double, ByVal MVAT As Double, ByVal SolH As Double, ByVal SolD As Double, ByVal TotalGift As Double,
                           ByVal MVAT_Gift As Double, ByVal SCode As String, ByVal SName As String, ByVal CCode As String, ByVal Customer As String,
                           ByVal CodeD As String, ByVal NameD As String, ByVal SMoney As String, ByVal SolM As Double, ByVal SDate As Date,
                           ByVal NumInv As String, ByVal UUID As String, Check15 As Boolean)
        ' Any run-time error skips just the statement that raised it, and execution continues with
        ' the next one. A failing cell write leaves that cell as it was, and the rest of the
        ' journal is still written.
        On Error Resume Next
        Dim I As Integer = -1
        ' With no VAT account and no account for the other taxes, VAT is left out of every line.
        If Inv_Rec.Code5 = "" And Inv_Rec.Code13 = "" And Inv_Rec.Code14 = "" And Inv_Rec.Code15 = "" Then MVAT = 0
        With DG
            ' For types 0 to 6, rows left at the top of the grid by an earlier run are removed
            ' first. Generated rows carry text in column 13, so row 0 is dropped while that column
            ' is filled, and the loop stops at the first row whose column 13 is empty. Type 10
            ' skips this step and writes from row 0 over whatever rows are there.
            If (CodeInv >= 0 And CodeInv <= 6) Then
                For i1 = 0 To .RowCount - 1
                    ' Row 0 is tested on each pass because removing it moves the next row up. The
                    ' loop bound is taken once from the starting row count, which limits how many
                    ' passes are made.
                    If .Item(13, 0).Value <> "" And .Item(13, 0).Value <> Nothing Then
                        .Rows.RemoveAt(0)
                    Else
                        Exit For
                    End If
                Next i1
            End If
            ' First row of the main pair. The invoice total goes on the side chosen by CodeInv,
            ' against either the record's Code1 account or the party account SCode.
            I += 1 : Chk_Line(DG, I)
            ' Types 0, 3, 4 and 6 put Code1 in column 0 with the total before VAT; VAT gets its
            ' own rows later. When Code3 is empty and Check15 is on, SolOther is folded in here:
            ' Total 1000 and SolOther 50 give 1050.
            If CodeInv = 0 Then
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    ' Math.Round uses the .NET default of rounding halves to even. With
                    ' Users_Digits = 2, a value of 0.125 becomes 0.12, not 0.13.
                    .Item(0, I).Value = Math.Round(Total + SolOther, Users_Digits)
                Else
                    .Item(0, I).Value = Total
                End If
                .Item(1, I).Value = ""
                ' Code1 and its name are written only when column 2 is still empty, so an account
                ' already in this row is kept. The SCode rows below overwrite column 2 without
                ' this test.
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code1
                    .Item(3, I).Value = Inv_Rec.Name1
                End If
                ' On rows that carry one of the record's accounts, customer columns 4 and 5 follow
                ' Check(17). On rows that carry SCode they follow Check(16). When the flag is off,
                ' the columns keep whatever they held.
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                ' Main-pair descriptions come from LVoucher at index CodeInv + 1, from 1 for type
                ' 0 up to 7 for type 6. Both rows of the pair use the same index.
                .Item(6, I).Value = LVoucher(1)
            ElseIf CodeInv = 1 Then
                ' Types 1, 2 and 5 put SCode in column 0 with the gross amount. Example: Total
                ' 1000, SolOther 50, MVAT 150, Code3 empty and Check15 on give 1200 here. This is
                ' balanced in column 1 by 1050 on Code1 and 150 on the VAT rows.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(0, I).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                Else
                    ' With Check15 off, neither VAT nor SolOther is added and the pair carries the
                    ' plain Total. The VAT and SolOther blocks further down are skipped in that
                    ' case as well.
                    If Check15 = True Then
                        .Item(0, I).Value = Math.Round(Total + MVAT, Users_Digits)
                    Else
                        .Item(0, I).Value = Total
                    End If
                End If
                .Item(1, I).Value = ""
                ' SCode and SName replace any account already in the row, unlike the Code1 rows,
                ' which fill column 2 only when it is empty.
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                If Inv_Rec.Check(16) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(2)
            ElseIf CodeInv = 2 Then
                ' Type 2 lays out its rows exactly as type 1 does; only the LVoucher description
                ' index differs.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(0, I).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                Else
                    If Check15 = True Then
                        .Item(0, I).Value = Math.Round(Total + MVAT, Users_Digits)
                    Else
                        .Item(0, I).Value = Total
                    End If
                End If

                .Item(1, I).Value = ""
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                If Inv_Rec.Check(16) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(3)
            ElseIf CodeInv = 3 Then
                ' Type 3 follows the type 0 layout: Code1 in column 0 with the total before VAT.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(0, I).Value = Math.Round(Total + SolOther, Users_Digits)
                Else
                    .Item(0, I).Value = Total
                End If
                .Item(1, I).Value = ""
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code1
                    .Item(3, I).Value = Inv_Rec.Name1
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(4)
            ElseIf CodeInv = 4 Then
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(0, I).Value = Math.Round(Total + SolOther, Users_Digits)
                Else
                    .Item(0, I).Value = Total
                End If
                .Item(1, I).Value = ""
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code1
                    .Item(3, I).Value = Inv_Rec.Name1
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(5)
            ElseIf CodeInv = 5 Then
                ' Type 5 uses the type 1 layout with its own description index.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(0, I).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                Else
                    If Check15 = True Then
                        .Item(0, I).Value = Math.Round(Total + MVAT, Users_Digits)
                    Else
                        .Item(0, I).Value = Total
                    End If
                End If
                .Item(1, I).Value = ""
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                If Inv_Rec.Check(16) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(6)
            ElseIf CodeInv = 6 Then
                ' Type 6 uses the type 0 layout with its own description index.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(0, I).Value = Math.Round(Total + SolOther, Users_Digits)
                Else
                    .Item(0, I).Value = Total
                End If
                .Item(1, I).Value = ""
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code1
                    .Item(3, I).Value = Inv_Rec.Name1
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(7)
            ElseIf CodeInv = 10 Then
                ' Type 10 books Total alone against SCode in column 0, with no VAT, no SolOther
                ' and blank customer columns. Its counter-row below goes to Users_CCapital, and
                ' the routine ends after that pair.
                .Item(0, I).Value = Total
                .Item(1, I).Value = ""
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                .Item(4, I).Value = ""
                .Item(5, I).Value = ""
                .Item(6, I).Value = LVoucher(8)
            End If
            ' Columns 7 to 13 are written the same way on each generated row. Columns 10 and 11
            ' stay blank everywhere except on settlement rows whose account is SCode.
            .Item(7, I).Value = SMoney
            .Item(8, I).Value = SolM
            ' xLang = 0 gives year-first date text and any other value gives day-first. The date
            ' is stored in the cell as formatted text, not as a Date.
            If xLang = 0 Then
                .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
            Else
                .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
            End If
            .Item(10, I).Value = ""
            .Item(11, I).Value = ""
            .Item(12, I).Value = 0
            ' The text in column 13 is what the clearing loop at the top tests. A generated row
            ' without it would not be removed on the next run.
            .Item(13, I).Value = "Invoice"

            ' Second row of the main pair, on the opposite side. It balances the first row
            ' together with the VAT and other-tax rows that follow.
            I += 1 : Chk_Line(DG, I)
            If CodeInv = 0 Then
                ' For type 0 the SCode row takes the gross amount in column 1. Example: Total
                ' 1000, SolOther 50, MVAT 157.5, Code3 empty and Check15 on give 1207.5 here. That
                ' matches 1050 on Code1 plus 157.5 on the VAT rows, all in column 0.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(1, I).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                Else
                    If Check15 = True Then
                        .Item(1, I).Value = Math.Round(Total + MVAT, Users_Digits)
                    Else
                        .Item(1, I).Value = Total
                    End If
                End If
                .Item(0, I).Value = ""
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                If Inv_Rec.Check(16) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(1)

            ElseIf CodeInv = 1 Then
                ' For types 1, 2 and 5 the Code1 row is the net side, in column 1. SolOther is
                ' folded in only when Code3 is empty and Check15 is on; VAT reaches column 1
                ' through its own rows.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(1, I).Value = Math.Round(Total + SolOther, Users_Digits)
                Else
                    .Item(1, I).Value = Total
                End If

                .Item(0, I).Value = ""
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code1
                    .Item(3, I).Value = Inv_Rec.Name1
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(2)
            ElseIf CodeInv = 2 Then
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(1, I).Value = Math.Round(Total + SolOther, Users_Digits)
                Else
                    .Item(1, I).Value = Total
                End If

                .Item(0, I).Value = ""
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code1
                    .Item(3, I).Value = Inv_Rec.Name1
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(3)
            ElseIf CodeInv = 3 Then
                ' Types 3, 4 and 6 mirror type 0 here: SCode takes column 1, with VAT added when
                ' Check15 is on.
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(1, I).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                Else
                    If Check15 = True Then
                        .Item(1, I).Value = Math.Round(Total + MVAT, Users_Digits)
                    Else
                        .Item(1, I).Value = Total
                    End If
                End If
                .Item(0, I).Value = ""
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                If Inv_Rec.Check(16) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(4)
            ElseIf CodeInv = 4 Then
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(1, I).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                Else
                    If Check15 = True Then
                        .Item(1, I).Value = Math.Round(Total + MVAT, Users_Digits)
                    Else
                        .Item(1, I).Value = Total
                    End If
                End If
                .Item(0, I).Value = ""
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                If Inv_Rec.Check(16) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(5)
            ElseIf CodeInv = 5 Then
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(1, I).Value = Math.Round(Total + SolOther, Users_Digits)
                Else
                    .Item(1, I).Value = Total
                End If
                .Item(0, I).Value = ""
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code1
                    .Item(3, I).Value = Inv_Rec.Name1
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(6)
            ElseIf CodeInv = 6 Then
                If Inv_Rec.Code3 = "" And Check15 = True Then
                    .Item(1, I).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                Else
                    If Check15 = True Then
                        .Item(1, I).Value = Math.Round(Total + MVAT, Users_Digits)
                    Else
                        .Item(1, I).Value = Total
                    End If
                End If
                .Item(0, I).Value = ""
                .Item(2, I).Value = SCode
                .Item(3, I).Value = SName
                If Inv_Rec.Check(16) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                .Item(6, I).Value = LVoucher(7)
            ElseIf CodeInv = 10 Then

                ' Type 10 counter-row: Total in column 1, with Users_CCapital as the account when
                ' column 2 is empty.
                .Item(0, I).Value = ""
                .Item(1, I).Value = Total
                If .Item(2, I).Value = "" Or .Item(2, I).Value = vbNullString Then
                    .Item(2, I).Value = Users_CCapital
                    ' The name for Users_CCapital is read from ACC_A by its code. Apostrophes in
                    ' the code are doubled so the value stays inside the SQL string literal. If no
                    ' row comes back, column 3 keeps what it held.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Users_CCapital, "'", "''") & "'", "ACC_A", DS)
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        .Item(3, I).Value = DS.Tables("ACC_A").Rows(0)("Name").ToString()
                    End If
                    ' Clearing the shared ACC_A table empties it for the next lookup into the same
                    ' table, such as the commission check further down that tests its row count.
                    DS.Tables("ACC_A").Clear()
                End If
                .Item(4, I).Value = ""
                .Item(5, I).Value = ""
                .Item(6, I).Value = LVoucher(8)
            End If
            .Item(7, I).Value = SMoney
            .Item(8, I).Value = SolM
            If xLang = 0 Then
                .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
            Else
                .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
            End If
            .Item(10, I).Value = ""
            .Item(11, I).Value = ""
            .Item(12, I).Value = 0
            .Item(13, I).Value = "Invoice"

            ' Type 10 stops after its two rows; none of the later blocks apply to it.
            If CodeInv = 10 Then : Exit Sub : End If

            ''' ضريبه القيمه المضافه ''''''
            If MVAT <> 0 And Check15 = True Then
                ' VAT rows are written only when Check15 is on and MVAT is non-zero; MVAT was set
                ' to zero above when no tax account is set. T1 to T3 are the three other taxes.
                ' Their amounts are carved out of MVAT, so the VAT row carries only the remainder
                ' and the total on the gross side still balances.
                Dim T1 As Double
                Dim T2 As Double
                Dim T3 As Double

                ' The base for the other taxes depends on two record flags. With Check(29) off,
                ' SolH is taken off Total, and Check(15) on adds SolOther back. Total 1000, SolH
                ' 100, SolOther 50 and TAX1 0.05 give (1000 - 100 + 50) * 0.05 = 47.5 for T1.
                If Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = True Then
                    T1 = Math.Round(((Total - SolH) + SolOther) * Inv_Rec.TAX1, Users_Digits)
                    T2 = Math.Round(((Total - SolH) + SolOther) * Inv_Rec.TAX2, Users_Digits)
                    T3 = Math.Round(((Total - SolH) + SolOther) * Inv_Rec.TAX3, Users_Digits)
                ElseIf Inv_Rec.Check(29) = False And Inv_Rec.Check(15) = False Then
                    ' With Check(29) off and Check(15) off, the base is Total - SolH. The same
                    ' figures give (1000 - 100) * 0.05 = 45.
                    T1 = Math.Round((Total - SolH) * Inv_Rec.TAX1, Users_Digits)
                    T2 = Math.Round((Total - SolH) * Inv_Rec.TAX2, Users_Digits)
                    T3 = Math.Round((Total - SolH) * Inv_Rec.TAX3, Users_Digits)
                Else
                    ' With Check(29) on, the base is Total alone whatever Check(15) says: 1000 *
                    ' 0.05 = 50.
                    T1 = Math.Round(Total * Inv_Rec.TAX1, Users_Digits)
                    T2 = Math.Round(Total * Inv_Rec.TAX2, Users_Digits)
                    T3 = Math.Round(Total * Inv_Rec.TAX3, Users_Digits)
                End If

                ' Each tax is subtracted only when its account is set, so a tax without an account
                ' stays inside the VAT amount. Example: MVAT 142.5 with Code13 set and T1 47.5
                ' leaves 95 for Code5. The two rows still add up to the 142.5 placed on the gross
                ' side.
                If Inv_Rec.Code13 <> "" Then MVAT = Math.Round(MVAT - T1, Users_Digits)
                If Inv_Rec.Code14 <> "" Then MVAT = Math.Round(MVAT - T2, Users_Digits)
                If Inv_Rec.Code15 <> "" Then MVAT = Math.Round(MVAT - T3, Users_Digits)

                ' The VAT row is skipped when Code5 is empty, or when the other taxes have taken
                ' all of MVAT and nothing remains.
                If Inv_Rec.Code5 <> "" And MVAT <> 0 Then
                    I += 1 : Chk_Line(DG, I)
                    ' VAT goes on the same side as Code1: column 0 for types 0, 3, 4 and 6.
                    If CodeInv = 0 Then
                        .Item(0, I).Value = MVAT
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        ' VAT descriptions use LVoucher at CodeInv + 9, from 9 for type 0 to 15
                        ' for type 6.
                        .Item(6, I).Value = LVoucher(9)
                    ElseIf CodeInv = 1 Then
                        ' Types 1, 2 and 5 put VAT in column 1, opposite their SCode row.
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = MVAT
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = LVoucher(10)
                    ElseIf CodeInv = 2 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = MVAT
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = LVoucher(11)
                    ElseIf CodeInv = 3 Then
                        .Item(0, I).Value = MVAT
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = LVoucher(12)
                    ElseIf CodeInv = 4 Then
                        .Item(0, I).Value = MVAT
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = LVoucher(13)
                    ElseIf CodeInv = 5 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = MVAT
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = LVoucher(14)
                    ElseIf CodeInv = 6 Then
                        .Item(0, I).Value = MVAT
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = LVoucher(15)
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                End If
                ' A row for the first other tax appears only when Code13 is set and T1 is
                ' non-zero. It uses the same sides as the VAT row.
                If Inv_Rec.Code13 <> "" And T1 <> 0 Then
                    I += 1 : Chk_Line(DG, I)
                    If CodeInv = 0 Then
                        .Item(0, I).Value = T1
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code13
                            .Item(3, I).Value = Inv_Rec.Name13
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        ' Other-tax rows take their description from the record's OtherTAX fields,
                        ' not from LVoucher.
                        .Item(6, I).Value = Inv_Rec.OtherTAX1
                    ElseIf CodeInv = 1 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T1
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code13
                            .Item(3, I).Value = Inv_Rec.Name13
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX1
                    ElseIf CodeInv = 2 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T1
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code13
                            .Item(3, I).Value = Inv_Rec.Name13
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX1
                    ElseIf CodeInv = 3 Then
                        .Item(0, I).Value = T1
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code13
                            .Item(3, I).Value = Inv_Rec.Name13
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX1
                    ElseIf CodeInv = 4 Then
                        .Item(0, I).Value = T1
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code13
                            .Item(3, I).Value = Inv_Rec.Name13
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX1
                    ElseIf CodeInv = 5 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T1
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code13
                            .Item(3, I).Value = Inv_Rec.Name13
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX1
                    ElseIf CodeInv = 6 Then
                        .Item(0, I).Value = T1
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code13
                            .Item(3, I).Value = Inv_Rec.Name13
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX1
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                End If
                ' Second other tax: the same pattern with Code14, T2 and OtherTAX2.
                If Inv_Rec.Code14 <> "" And T2 <> 0 Then
                    I += 1 : Chk_Line(DG, I)
                    If CodeInv = 0 Then
                        .Item(0, I).Value = T2
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code14
                            .Item(3, I).Value = Inv_Rec.Name14
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX2
                    ElseIf CodeInv = 1 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T2
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code14
                            .Item(3, I).Value = Inv_Rec.Name14
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX2
                    ElseIf CodeInv = 2 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T2
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code14
                            .Item(3, I).Value = Inv_Rec.Name14
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX2
                    ElseIf CodeInv = 3 Then
                        .Item(0, I).Value = T2
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code14
                            .Item(3, I).Value = Inv_Rec.Name14
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX2
                    ElseIf CodeInv = 4 Then
                        .Item(0, I).Value = T2
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code14
                            .Item(3, I).Value = Inv_Rec.Name14
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX2
                    ElseIf CodeInv = 5 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T2
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code14
                            .Item(3, I).Value = Inv_Rec.Name14
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX2
                    ElseIf CodeInv = 6 Then
                        .Item(0, I).Value = T2
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code14
                            .Item(3, I).Value = Inv_Rec.Name14
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX2
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                End If
                ' Third other tax: the same pattern with Code15, T3 and OtherTAX3.
                If Inv_Rec.Code15 <> "" And T3 <> 0 Then
                    I += 1 : Chk_Line(DG, I)
                    If CodeInv = 0 Then
                        .Item(0, I).Value = T3
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code15
                            .Item(3, I).Value = Inv_Rec.Name15
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX3
                    ElseIf CodeInv = 1 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T3
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code15
                            .Item(3, I).Value = Inv_Rec.Name15
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX3
                    ElseIf CodeInv = 2 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T3
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code15
                            .Item(3, I).Value = Inv_Rec.Name15
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX3
                    ElseIf CodeInv = 3 Then
                        .Item(0, I).Value = T3
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code15
                            .Item(3, I).Value = Inv_Rec.Name15
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX3
                    ElseIf CodeInv = 4 Then
                        .Item(0, I).Value = T3
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code15
                            .Item(3, I).Value = Inv_Rec.Name15
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX3
                    ElseIf CodeInv = 5 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = T3
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code15
                            .Item(3, I).Value = Inv_Rec.Name15
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX3
                    ElseIf CodeInv = 6 Then
                        .Item(0, I).Value = T3
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code15
                            .Item(3, I).Value = Inv_Rec.Name15
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        .Item(6, I).Value = Inv_Rec.OtherTAX3
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                End If
            End If

            ' SolOther gets its own pair only when Code3 holds an account and Check15 is on. When
            ' Code3 is empty, the amount was folded into the main pair instead, so it is never
            ' counted twice.
            If SolOther <> 0 And Inv_Rec.Code3 <> "" And Check15 = True Then
                I += 1 : Chk_Line(DG, I)
                ' For types 0, 3, 4 and 6, Code3 takes column 0 and SCode takes column 1, matching
                ' the main pair; types 1, 2 and 5 reverse this. Both rows use LVoucher at CodeInv
                ' + 16.
                If CodeInv = 0 Then
                    .Item(0, I).Value = SolOther
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code3
                        .Item(3, I).Value = Inv_Rec.Name3
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(16)
                ElseIf CodeInv = 1 Then
                    ' Types 1, 2 and 5 put SCode in column 0 and overwrite any account already
                    ' there.
                    .Item(0, I).Value = SolOther
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(17)
                ElseIf CodeInv = 2 Then
                    .Item(0, I).Value = SolOther
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(18)
                ElseIf CodeInv = 3 Then
                    .Item(0, I).Value = SolOther
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code3
                        .Item(3, I).Value = Inv_Rec.Name3
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(19)
                ElseIf CodeInv = 4 Then
                    .Item(0, I).Value = SolOther
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code3
                        .Item(3, I).Value = Inv_Rec.Name3
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(20)
                ElseIf CodeInv = 5 Then
                    .Item(0, I).Value = SolOther
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(21)
                ElseIf CodeInv = 6 Then
                    .Item(0, I).Value = SolOther
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code3
                        .Item(3, I).Value = Inv_Rec.Name3
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(22)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, I).Value = ""
                .Item(11, I).Value = ""
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"
                ' Counter-row of the SolOther pair: the same amount on the other side, so the pair
                ' nets to zero.
                I += 1 : Chk_Line(DG, I)
                ' Type 0 counter-row: SolOther in column 1 against SCode, the same side SCode
                ' takes in the main pair.
                If CodeInv = 0 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolOther
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(16)
                ElseIf CodeInv = 1 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolOther
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code3
                        .Item(3, I).Value = Inv_Rec.Name3
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(17)
                ElseIf CodeInv = 2 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolOther
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code3
                        .Item(3, I).Value = Inv_Rec.Name3
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(18)
                ElseIf CodeInv = 3 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolOther
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(19)
                ElseIf CodeInv = 4 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolOther
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(20)
                ElseIf CodeInv = 5 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolOther
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code3
                        .Item(3, I).Value = Inv_Rec.Name3
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(21)
                ElseIf CodeInv = 6 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolOther
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(22)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, I).Value = ""
                .Item(11, I).Value = ""
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"
            End If

            ' SolH gets a pair when it is non-zero and Code2 is set, whatever Check15 says. Its
            ' sides are reversed against the main pair: types 0, 3, 4 and 6 put SCode in column 0
            ' and Code2 in column 1. Descriptions use LVoucher at CodeInv + 23.
            If SolH <> 0 And Inv_Rec.Code2 <> "" Then
                I += 1 : Chk_Line(DG, I)
                ' Type 0 puts SCode in column 0 here, while in its main pair SCode sits in column
                ' 1.
                If CodeInv = 0 Then
                    .Item(0, I).Value = SolH
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(23)
                ElseIf CodeInv = 1 Then
                    ' Types 1, 2 and 5 put Code2 in column 0, writing it only when column 2 is
                    ' empty.
                    .Item(0, I).Value = SolH
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code2
                        .Item(3, I).Value = Inv_Rec.Name2
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(24)
                ElseIf CodeInv = 2 Then
                    .Item(0, I).Value = SolH
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code2
                        .Item(3, I).Value = Inv_Rec.Name2
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(25)
                ElseIf CodeInv = 3 Then
                    .Item(0, I).Value = SolH
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(26)
                ElseIf CodeInv = 4 Then
                    .Item(0, I).Value = SolH
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(27)
                ElseIf CodeInv = 5 Then
                    .Item(0, I).Value = SolH
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code2
                        .Item(3, I).Value = Inv_Rec.Name2
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(28)
                ElseIf CodeInv = 6 Then
                    .Item(0, I).Value = SolH
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(29)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, I).Value = ""
                .Item(11, I).Value = ""
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"
                ' Counter-row of the SolH pair, with the same amount in column 1.
                I += 1 : Chk_Line(DG, I)
                If CodeInv = 0 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolH
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code2
                        .Item(3, I).Value = Inv_Rec.Name2
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(23)
                ElseIf CodeInv = 1 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolH
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(24)
                ElseIf CodeInv = 2 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolH
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(25)
                ElseIf CodeInv = 3 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolH
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code2
                        .Item(3, I).Value = Inv_Rec.Name2
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(26)
                ElseIf CodeInv = 4 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolH
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code2
                        .Item(3, I).Value = Inv_Rec.Name2
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(27)
                ElseIf CodeInv = 5 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolH
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(28)
                ElseIf CodeInv = 6 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolH
                    If .Item(2, I).Value = "" Then
                        .Item(2, I).Value = Inv_Rec.Code2
                        .Item(3, I).Value = Inv_Rec.Name2
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(29)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, I).Value = ""
                .Item(11, I).Value = ""
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"
            End If

            ' SolD gets a pair when it is non-zero and a settlement account can be found from
            ' Code4, the CodeD argument or Users_NPOSBox. SCode takes column 0 for types 0, 3, 4
            ' and 6 and column 1 for types 1, 2 and 5. Descriptions use LVoucher at CodeInv + 30.
            If SolD <> 0 And (Inv_Rec.Code4 <> "" Or CodeD <> "" Or Users_NPOSBox <> "") Then
                I += 1 : Chk_Line(DG, I)
                ' For types 0, 3, 4 and 6, SCode takes the settlement amount in column 0, and its
                ' customer columns follow Check(16).
                If CodeInv = 0 Then
                    .Item(0, I).Value = SolD
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(30)
                ElseIf CodeInv = 1 Then
                    .Item(0, I).Value = SolD
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        ' The settlement account is chosen in this order: CodeD/NameD when CodeD
                        ' is given; otherwise Users_CPOSBox/Users_NPOSBox when Users_NPOSBox is
                        ' non-empty; otherwise the record's Code4/Name4. It is written only when
                        ' column 2 is empty.
                        If CodeD = "" Then
                            ' The choice depends on whether Users_NPOSBox is empty, while the code
                            ' placed in column 2 is Users_CPOSBox.
                            If Users_NPOSBox = "" Then
                                .Item(2, I).Value = Inv_Rec.Code4
                                .Item(3, I).Value = Inv_Rec.Name4
                            Else
                                .Item(2, I).Value = Users_CPOSBox
                                .Item(3, I).Value = Users_NPOSBox
                            End If
                        Else
                            .Item(2, I).Value = CodeD
                            .Item(3, I).Value = NameD
                        End If
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(31)
                ElseIf CodeInv = 2 Then
                    .Item(0, I).Value = SolD
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        If CodeD = "" Then
                            If Users_NPOSBox = "" Then
                                .Item(2, I).Value = Inv_Rec.Code4
                                .Item(3, I).Value = Inv_Rec.Name4
                            Else
                                .Item(2, I).Value = Users_CPOSBox
                                .Item(3, I).Value = Users_NPOSBox
                            End If
                        Else
                            .Item(2, I).Value = CodeD
                            .Item(3, I).Value = NameD
                        End If
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(32)
                ElseIf CodeInv = 3 Then
                    .Item(0, I).Value = SolD
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(33)
                ElseIf CodeInv = 4 Then
                    .Item(0, I).Value = SolD
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(34)
                ElseIf CodeInv = 5 Then
                    .Item(0, I).Value = SolD
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then
                        If CodeD = "" Then
                            If Users_NPOSBox = "" Then
                                .Item(2, I).Value = Inv_Rec.Code4
                                .Item(3, I).Value = Inv_Rec.Name4
                            Else
                                .Item(2, I).Value = Users_CPOSBox
                                .Item(3, I).Value = Users_NPOSBox
                            End If
                        Else
                            .Item(2, I).Value = CodeD
                            .Item(3, I).Value = NameD
                        End If
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(35)
                ElseIf CodeInv = 6 Then
                    .Item(0, I).Value = SolD
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(36)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                ' Only a settlement row whose account equals SCode gets NumInv and UUID in columns
                ' 10 and 11. The row on the other side gets blanks.
                If .Item(2, I).Value = SCode Then
                    .Item(10, I).Value = NumInv
                    .Item(11, I).Value = UUID
                Else
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                End If
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"
                ' Counter-row of the settlement pair. The same SCode test decides columns 10 and
                ' 11 below.
                I += 1 : Chk_Line(DG, I)
                If CodeInv = 0 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolD
                    If .Item(2, I).Value = "" Then
                        If CodeD = "" Then
                            If Users_NPOSBox = "" Then
                                .Item(2, I).Value = Inv_Rec.Code4
                                .Item(3, I).Value = Inv_Rec.Name4
                            Else
                                .Item(2, I).Value = Users_CPOSBox
                                .Item(3, I).Value = Users_NPOSBox
                            End If
                        Else
                            .Item(2, I).Value = CodeD
                            .Item(3, I).Value = NameD
                        End If
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(30)
                ElseIf CodeInv = 1 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolD
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(31)
                ElseIf CodeInv = 2 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolD
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(32)
                ElseIf CodeInv = 3 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolD
                    If .Item(2, I).Value = "" Then
                        If CodeD = "" Then
                            If Users_NPOSBox = "" Then
                                .Item(2, I).Value = Inv_Rec.Code4
                                .Item(3, I).Value = Inv_Rec.Name4
                            Else
                                .Item(2, I).Value = Users_CPOSBox
                                .Item(3, I).Value = Users_NPOSBox
                            End If
                        Else
                            .Item(2, I).Value = CodeD
                            .Item(3, I).Value = NameD
                        End If
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(33)
                ElseIf CodeInv = 4 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolD
                    If .Item(2, I).Value = "" Then
                        If CodeD = "" Then
                            If Users_NPOSBox = "" Then
                                .Item(2, I).Value = Inv_Rec.Code4
                                .Item(3, I).Value = Inv_Rec.Name4
                            Else
                                .Item(2, I).Value = Users_CPOSBox
                                .Item(3, I).Value = Users_NPOSBox
                            End If
                        Else
                            .Item(2, I).Value = CodeD
                            .Item(3, I).Value = NameD
                        End If
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(34)
                ElseIf CodeInv = 5 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolD
                    .Item(2, I).Value = SCode
                    .Item(3, I).Value = SName
                    If Inv_Rec.Check(16) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(35)
                ElseIf CodeInv = 6 Then
                    .Item(0, I).Value = ""
                    .Item(1, I).Value = SolD
                    If .Item(2, I).Value = "" Then
                        If CodeD = "" Then
                            If Users_NPOSBox = "" Then
                                .Item(2, I).Value = Inv_Rec.Code4
                                .Item(3, I).Value = Inv_Rec.Name4
                            Else
                                .Item(2, I).Value = Users_CPOSBox
                                .Item(3, I).Value = Users_NPOSBox
                            End If
                        Else
                            .Item(2, I).Value = CodeD
                            .Item(3, I).Value = NameD
                        End If
                    End If
                    If Inv_Rec.Check(17) = True Then
                        .Item(4, I).Value = CCode
                        .Item(5, I).Value = Customer
                    End If
                    .Item(6, I).Value = LVoucher(36)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                If .Item(2, I).Value = SCode Then
                    .Item(10, I).Value = NumInv
                    .Item(11, I).Value = UUID
                Else
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                End If
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"

                '''''''''''''''''''''''' عموله مندوب 
                Dim SolC As Double = 0
                ' SolC is the commission on SolD and SolT is the tax on that commission. Both
                ' start at 0 and stay 0 unless a tier below applies and the checks that follow
                ' keep them.
                Dim SolT As Double = 0

                ' Two tiers apply: below LComm1 the rate is Comm1, above MComm2 it is Comm2, and
                ' between them, limits included, there is no commission. Example: LComm1 5000,
                ' Comm1 0.01 and SolD 2000 give 20. The lower test runs first, so if both could
                ' hold, Comm1 wins.
                If SolD < Inv_Rec.LComm1 Then
                    SolC = Math.Round(SolD * Inv_Rec.Comm1, Users_Digits)
                ElseIf SolD > Inv_Rec.MComm2 Then
                    SolC = Math.Round(SolD * Inv_Rec.Comm2, Users_Digits)
                End If

                ' Commission tax is ComTax times the rounded commission: SolC 20 with ComTax 0.15
                ' gives 3.
                SolT = Math.Round(SolC * Inv_Rec.ComTax, Users_Digits)

                ' The commission is kept only when Code11 is set, the tier gave a non-zero amount,
                ' and the settlement account exists in ACC_A with SNoNameE '4'. Otherwise both
                ' SolC and SolT are reset to zero.
                If Inv_Rec.Code11 <> "" And SolC <> 0 Then
                    ' CodeD and NameD are resolved with the same priority as the settlement rows
                    ' above. Because they are ByVal, the caller's values do not change.
                    If CodeD = "" Then
                        If Users_NPOSBox = "" Then
                            CodeD = Inv_Rec.Code4
                            NameD = Inv_Rec.Name4
                        Else
                            CodeD = Users_CPOSBox
                            NameD = Users_NPOSBox
                        End If
                    End If
                    ' Looks up the settlement code in ACC_A, limited to rows with SNoNameE = '4'.
                    ' Apostrophes in the code are doubled to fit the SQL literal.
                    Read_To_DataSet("SELECT [Number] FROM ACC_A Where [Code] = '" & Replace(CodeD, "'", "''") & "' And [SNoNameE] = '4'", "ACC_A", DS)
                    ' No matching account means no commission, so both amounts drop to zero.
                    If DS.Tables("ACC_A").Rows.Count = 0 Then
                        SolC = 0 : SolT = 0
                    End If
                    DS.Tables("ACC_A").Clear()
                Else
                    ' Without Code11, or with a zero amount from the tiers, both amounts are
                    ' zeroed here. This also blocks the commission-tax rows.
                    SolC = 0 : SolT = 0
                End If

                ' Commission pair. The account columns are overwritten rather than filled only
                ' when empty, the customer columns are cleared, and both rows use LVoucher(82).
                If Inv_Rec.Code11 <> "" And SolC <> 0 Then
                    I += 1 : Chk_Line(DG, I)
                    ' Types 1, 2 and 5 put the commission in column 0 against Code11 and the
                    ' settlement account in column 1.
                    If CodeInv = 1 Or CodeInv = 2 Or CodeInv = 5 Then
                        .Item(0, I).Value = SolC
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = Inv_Rec.Code11
                        .Item(3, I).Value = Inv_Rec.Name11
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(82)
                    ElseIf CodeInv = 0 Or CodeInv = 3 Or CodeInv = 4 Or CodeInv = 6 Then
                        ' Types 0, 3, 4 and 6 reverse this, with the settlement account CodeD in
                        ' column 0.
                        .Item(0, I).Value = SolC
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = CodeD
                        .Item(3, I).Value = NameD
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(82)
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                    ' Counter-row of the commission pair, with the accounts swapped.
                    I += 1 : Chk_Line(DG, I)
                    If CodeInv = 1 Or CodeInv = 2 Or CodeInv = 5 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolC
                        .Item(2, I).Value = CodeD
                        .Item(3, I).Value = NameD
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(82)
                    ElseIf CodeInv = 0 Or CodeInv = 3 Or CodeInv = 4 Or CodeInv = 6 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolC
                        .Item(2, I).Value = Inv_Rec.Code11
                        .Item(3, I).Value = Inv_Rec.Name11
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(82)
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                End If

                ' Commission-tax pair, built like the commission pair but with Code12 in place of
                ' Code11 and with LVoucher(83). It needs Code12 set and SolT non-zero, and SolT is
                ' non-zero only if the commission checks above passed.
                If Inv_Rec.Code12 <> "" And SolT <> 0 Then
                    I += 1 : Chk_Line(DG, I)
                    If CodeInv = 1 Or CodeInv = 2 Or CodeInv = 5 Then
                        .Item(0, I).Value = SolT
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = Inv_Rec.Code12
                        .Item(3, I).Value = Inv_Rec.Name12
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(83)
                    ElseIf CodeInv = 0 Or CodeInv = 3 Or CodeInv = 4 Or CodeInv = 6 Then
                        .Item(0, I).Value = SolT
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = CodeD
                        .Item(3, I).Value = NameD
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(83)
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                    I += 1 : Chk_Line(DG, I)
                    If CodeInv = 1 Or CodeInv = 2 Or CodeInv = 5 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolT
                        .Item(2, I).Value = CodeD
                        .Item(3, I).Value = NameD
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(83)
                    ElseIf CodeInv = 0 Or CodeInv = 3 Or CodeInv = 4 Or CodeInv = 6 Then
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolT
                        .Item(2, I).Value = Inv_Rec.Code12
                        .Item(3, I).Value = Inv_Rec.Name12
                        .Item(4, I).Value = ""
                        .Item(5, I).Value = ""
                        .Item(6, I).Value = LVoucher(83)
                    End If
                    .Item(7, I).Value = SMoney
                    .Item(8, I).Value = SolM
                    If xLang = 0 Then
                        .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, I).Value = ""
                    .Item(11, I).Value = ""
                    .Item(12, I).Value = 0
                    .Item(13, I).Value = "Invoice"
                End If
            End If
            ''''''''''''' تكلفة الهدايا '''''''''''''
            If TotalGift <> 0 And (CodeInv = 1 Or CodeInv = 5) And Inv_Rec.Code6 <> "" And Inv_Rec.Code7 <> "" Then
                ' Gift cost is booked only for types 1 and 5, only when TotalGift is non-zero, and
                ' only when both Code6 and Code7 hold accounts: Code6 in column 0, Code7 in column
                ' 1. This block sits outside the settlement block, so it runs whether or not SolD
                ' produced rows.
                I += 1 : Chk_Line(DG, I)
                .Item(0, I).Value = TotalGift
                .Item(1, I).Value = ""
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code6
                    .Item(3, I).Value = Inv_Rec.Name6
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                ' Type 1 uses LVoucher(37) and type 5 uses LVoucher(38) on both gift rows.
                If CodeInv = 1 Then
                    .Item(6, I).Value = LVoucher(37)
                ElseIf CodeInv = 5 Then
                    .Item(6, I).Value = LVoucher(38)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, I).Value = ""
                .Item(11, I).Value = ""
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"
                ' Counter-row for the gift cost, against Code7.
                I += 1 : Chk_Line(DG, I)
                .Item(0, I).Value = ""
                .Item(1, I).Value = TotalGift
                If .Item(2, I).Value = "" Then
                    .Item(2, I).Value = Inv_Rec.Code7
                    .Item(3, I).Value = Inv_Rec.Name7
                End If
                If Inv_Rec.Check(17) = True Then
                    .Item(4, I).Value = CCode
                    .Item(5, I).Value = Customer
                End If
                If CodeInv = 1 Then
                    .Item(6, I).Value = LVoucher(37)
                ElseIf CodeInv = 5 Then
                    .Item(6, I).Value = LVoucher(38)
                End If
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then
                    .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, I).Value = ""
                .Item(11, I).Value = ""
                .Item(12, I).Value = 0
                .Item(13, I).Value = "Invoice"
                ''''''''''''''''''''''"ضريبه القيمه المضافه للهدايا"''''''''''''''''''''''
                If Inv_Rec.Check(30) = True Then
                    ' Gift VAT needs the record flag Check(30), a non-zero MVAT_Gift and a VAT
                    ' account in Code5. It does not depend on Check15 or on the MVAT handling
                    ' above. Descriptions use LVoucher(39) for type 1 and LVoucher(40) for type 5.
                    If MVAT_Gift <> 0 And Inv_Rec.Code5 <> "" Then
                        ' First gift-VAT row: MVAT_Gift in column 0 against the gift cost account
                        ' Code6, written only when column 2 is empty.
                        I += 1 : Chk_Line(DG, I)
                        .Item(0, I).Value = MVAT_Gift
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code6
                            .Item(3, I).Value = Inv_Rec.Name6
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        If CodeInv = 1 Then
                            .Item(6, I).Value = LVoucher(39)
                        ElseIf CodeInv = 5 Then
                            .Item(6, I).Value = LVoucher(40)
                        End If
                        .Item(7, I).Value = SMoney
                        .Item(8, I).Value = SolM
                        If xLang = 0 Then
                            .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                        Else
                            .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                        End If
                        .Item(10, I).Value = ""
                        .Item(11, I).Value = ""
                        .Item(12, I).Value = 0
                        .Item(13, I).Value = "Invoice"
                        ' Counter-row for the gift VAT, against the VAT account Code5 in column 1.
                        I += 1 : Chk_Line(DG, I)
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = MVAT_Gift
                        If .Item(2, I).Value = "" Then
                            .Item(2, I).Value = Inv_Rec.Code5
                            .Item(3, I).Value = Inv_Rec.Name5
                        End If
                        If Inv_Rec.Check(17) = True Then
                            .Item(4, I).Value = CCode
                            .Item(5, I).Value = Customer
                        End If
                        If CodeInv = 1 Then
                            .Item(6, I).Value = LVoucher(39)
                        ElseIf CodeInv = 5 Then
                            .Item(6, I).Value = LVoucher(40)
                        End If
                        .Item(7, I).Value = SMoney
                        .Item(8, I).Value = SolM
                        If xLang = 0 Then
                            .Item(9, I).Value = Format(SDate, "yyyy/MM/dd")
                        Else
                            .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                        End If
                        .Item(10, I).Value = ""
                        .Item(11, I).Value = ""
                        .Item(12, I).Value = 0
                        .Item(13, I).Value = "Invoice"
                    End If
                End If
            End If
        End With
    End Sub

End Module
