' Turns one invoice's totals into journal-style rows on a DataGridView. Each amount is written
' twice, once in amount column 0 and once in amount column 1, against opposite accounts.
' Ins_To_Sum_Flex first strips leading rows that an earlier run tagged "Invoice" in column 13. It
' then writes a main pair for Total and, when their amounts and accounts are present, a VAT row
' and pairs for SolOther, SolH and SolD. CodeInv from 23 to 26 picks which side the party account
' SCode sits on and which LVoucher text each row gets, while every row shares SMoney, SolM and the
' formatted date.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient


Partial Module Module08

    ''' <summary>
    ''' Rows are written at a running index I, each preceded by a Chk_Line call with that index. The
    ''' number of rows written depends on which blocks apply: two for Total, one for VAT, and two
    ''' each for SolOther, SolH and SolD. Column layout: 0 and 1 amounts, 2 and 3 account code and
    ''' name, 4 and 5 CCode and Customer, 6 LVoucher text, 7 SMoney, 8 SolM, 9 date, 10 and 11
    ''' NumInv and UUID, 12 zero, 13 the "Invoice" tag. Columns 4 and 5 are filled only when
    ''' Sum_Rec.Check(12) is set for SCode rows, or Check(13) for the other rows.
    ''' </summary>
    Public Sub Ins_To_Sum_Flex(ByRef DG As DataGridView, Sum_Rec As MdlConnection.Sum_Recs, ByVal CodeInv As Byte, ByVal Audit As Boolean, ByVal Total As Double, ByVal SolOther As Double, ByVal MVAT As Double, ByVal SolH As Double, ByVal SolD As Double, ByVal SCode As String, ByVal SName As String, ByVal CCode As String, ByVal Customer As String, ByVal CodeD As String, ByVal NameD As String, ByVal SMoney As String, ByVal SolM As Double, ByVal SDate As Date, ByVal NumInv As String, ByVal UUID As String, ByVal Check11 As Boolean)
        ' Any runtime error skips to the next statement, so a failed cell write leaves that cell
        ' as it was and the method carries on without reporting it.
        On Error Resume Next
        ' Starts at -1 so the first increment lands on row 0.
        Dim I As Integer = -1
        ' With no VAT account, VAT is left out of every line.
        If Sum_Rec.Code5 = "" Then MVAT = 0
        With DG
            ' Only CodeInv 23 to 26 clears old rows; with any other value nothing is removed and
            ' no Select Case branch matches, so the written rows get only columns 7 to 13.
            If CodeInv >= 23 And CodeInv <= 26 Then
                ' Each pass removes row 0 while its column 13 is filled, which drops rows tagged
                ' "Invoice" by an earlier call. The first row with an empty tag ends the loop, and
                ' it and every row below it stay. The bound is fixed at the starting RowCount, so
                ' at most that many rows are removed.
                For J As Integer = 0 To .RowCount - 1
                    ' Always row 0, because each removal shifts the next row up into that
                    ' position.
                    If .Item(13, 0).Value <> "" And .Item(13, 0).Value <> Nothing Then
                        .Rows.RemoveAt(0)
                    Else
                        Exit For
                    End If
                Next
            End If
            ' First row of the main pair, carrying the invoice amount in column 0.
            I = I + 1 : Chk_Line(DG, I)
            ' For 23 and 26 this row goes to Sum_Rec.Code1 and the next to SCode; for 24 and 25
            ' the sides swap, with SCode first. The SCode row is the one that takes Total plus
            ' MVAT when Check11 is set.
            Select Case CodeInv
                Case 23
                    ' With no Code3 account, SolOther gets no row of its own and is folded into
                    ' the main amounts here. Example for 23 with Total 100, SolOther 5, MVAT 15
                    ' and Check11 set: this row gets 105, the SCode row gets 120, the VAT row gets
                    ' 15, and 105 + 15 matches 120 across the two columns.
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        .Item(0, I).Value = Math.Round(Total + SolOther, MdlConnection.Users_Digits)
                    Else
                        .Item(0, I).Value = Total
                    End If
                    .Item(1, I).Value = ""
                    ' An account code already in column 2 is kept; only an empty cell gets Code1
                    ' and Name1. The SCode rows, by contrast, overwrite column 2 unconditionally.
                    If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code1 : .Item(3, I).Value = Sum_Rec.Name1
                    If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    ' The LVoucher index runs 1 to 4 for CodeInv 23 to 26. The later blocks follow
                    ' the same pattern with 9-12 for VAT, 16-19 for SolOther, 23-26 for SolH and
                    ' 30-33 for SolD.
                    .Item(6, I).Value = MdlConnection.LVoucher(1)
                Case 24
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        ' MVAT is included only when Check11 is set; without it, plain Total is
                        ' written unrounded. Math.Round with Users_Digits is applied only to
                        ' summed values.
                        .Item(0, I).Value = Math.Round(Total + SolOther + MVAT, MdlConnection.Users_Digits)
                    Else
                        If Check11 Then
                            .Item(0, I).Value = Math.Round(Total + MVAT, MdlConnection.Users_Digits)
                        Else
                            .Item(0, I).Value = Total
                        End If
                    End If
                    .Item(1, I).Value = ""
                    ' For 24 and 25 the party code and name always replace whatever column 2 held.
                    .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                    If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    .Item(6, I).Value = MdlConnection.LVoucher(2)
                Case 25
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        .Item(0, I).Value = Math.Round(Total + SolOther + MVAT, MdlConnection.Users_Digits)
                    Else
                        If Check11 Then
                            .Item(0, I).Value = Math.Round(Total + MVAT, MdlConnection.Users_Digits)
                        Else
                            .Item(0, I).Value = Total
                        End If
                    End If
                    .Item(1, I).Value = ""
                    .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                    If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    .Item(6, I).Value = MdlConnection.LVoucher(3)
                Case 26
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        .Item(0, I).Value = Math.Round(Total + SolOther, MdlConnection.Users_Digits)
                    Else
                        .Item(0, I).Value = Total
                    End If
                    .Item(1, I).Value = ""
                    If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code1 : .Item(3, I).Value = Sum_Rec.Name1
                    If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    .Item(6, I).Value = MdlConnection.LVoucher(4)
            End Select
            ' Shared columns written the same way on every row this method produces.
            .Item(7, I).Value = SMoney
            .Item(8, I).Value = SolM
            ' xLang 0 gives a year-first date; any other value gives day first.
            If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
            ' The "Invoice" tag in column 13 is what the clearing loop checks on the next call, so
            ' these rows are replaced rather than piled up.
            .Item(10, I).Value = "" : .Item(11, I).Value = "" : .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"

            ' Second row of the main pair puts the matching amount in column 1 against the
            ' opposite account.
            I = I + 1 : Chk_Line(DG, I)
            Select Case CodeInv
                Case 23
                    ' For 23 the SCode row gets the gross: Total, plus MVAT when Check11 is set,
                    ' plus SolOther as well when Code3 is empty.
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        .Item(1, I).Value = Math.Round(Total + SolOther + MVAT, MdlConnection.Users_Digits)
                    Else
                        If Check11 Then
                            .Item(1, I).Value = Math.Round(Total + MVAT, MdlConnection.Users_Digits)
                        Else
                            .Item(1, I).Value = Total
                        End If
                    End If
                    .Item(0, I).Value = ""
                    .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                    If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    .Item(6, I).Value = MdlConnection.LVoucher(1)
                Case 24
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        ' For 24 the Code1 row carries Total, adding SolOther only when Code3 is
                        ' empty and Check11 is set. VAT goes on its own row below, in this same
                        ' column.
                        .Item(1, I).Value = Math.Round(Total + SolOther, MdlConnection.Users_Digits)
                    Else
                        .Item(1, I).Value = Total
                    End If
                    .Item(0, I).Value = ""
                    If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code1 : .Item(3, I).Value = Sum_Rec.Name1
                    If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    .Item(6, I).Value = MdlConnection.LVoucher(2)
                Case 25
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        .Item(1, I).Value = Math.Round(Total + SolOther, MdlConnection.Users_Digits)
                    Else
                        .Item(1, I).Value = Total
                    End If
                    .Item(0, I).Value = ""
                    If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code1 : .Item(3, I).Value = Sum_Rec.Name1
                    If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    .Item(6, I).Value = MdlConnection.LVoucher(3)
                Case 26
                    If Sum_Rec.Code3 = "" And Check11 = True Then
                        .Item(1, I).Value = Math.Round(Total + SolOther + MVAT, MdlConnection.Users_Digits)
                    Else
                        If Check11 Then
                            .Item(1, I).Value = Math.Round(Total + MVAT, MdlConnection.Users_Digits)
                        Else
                            .Item(1, I).Value = Total
                        End If
                    End If
                    .Item(0, I).Value = ""
                    .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                    If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                    .Item(6, I).Value = MdlConnection.LVoucher(4)
            End Select
            .Item(7, I).Value = SMoney
            .Item(8, I).Value = SolM
            If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
            .Item(10, I).Value = "" : .Item(11, I).Value = "" : .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
            ' A VAT row is added only when MVAT is nonzero, a Code5 account exists and Check11 is
            ' set. It sits in the same column as the Code1 row (0 for 23 and 26, 1 for 24 and 25),
            ' offsetting the SCode amount that already includes MVAT.
            If MVAT <> 0 And Sum_Rec.Code5 <> "" And Check11 = True Then
                I = I + 1 : Chk_Line(DG, I)
                Select Case CodeInv
                    Case 23
                        .Item(0, I).Value = MVAT
                        .Item(1, I).Value = ""
                        ' Code5 and Name5 are used only when column 2 is still empty.
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code5 : .Item(3, I).Value = Sum_Rec.Name5
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(9)
                    Case 24
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = MVAT
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code5 : .Item(3, I).Value = Sum_Rec.Name5
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(10)
                    Case 25
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = MVAT
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code5 : .Item(3, I).Value = Sum_Rec.Name5
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(11)
                    Case 26
                        .Item(0, I).Value = MVAT
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code5 : .Item(3, I).Value = Sum_Rec.Name5
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(12)
                End Select
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, I).Value = "" : .Item(11, I).Value = "" : .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
            End If
            ' A separate SolOther pair needs Code3 to be non-empty, while the folding in the main
            ' pair needs Code3 empty, so SolOther is never counted twice. Both paths also require
            ' Check11, so without it SolOther appears nowhere.
            If SolOther <> 0 And Sum_Rec.Code3 <> "" And Check11 = True Then
                ' The first row of the pair always uses column 0: Code3 for 23 and 26, SCode for
                ' 24 and 25.
                I = I + 1 : Chk_Line(DG, I)
                Select Case CodeInv
                    Case 23
                        .Item(0, I).Value = SolOther
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code3 : .Item(3, I).Value = Sum_Rec.Name3
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(16)
                    Case 24
                        .Item(0, I).Value = SolOther
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(17)
                    Case 25
                        .Item(0, I).Value = SolOther
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(18)
                    Case 26
                        .Item(0, I).Value = SolOther
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code3 : .Item(3, I).Value = Sum_Rec.Name3
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(19)
                End Select
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, I).Value = "" : .Item(11, I).Value = "" : .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
                ' The second row puts SolOther in column 1 against the other account and reuses
                ' the first row's LVoucher index.
                I = I + 1 : Chk_Line(DG, I)
                Select Case CodeInv
                    Case 23
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolOther
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(16)
                    Case 24
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolOther
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code3 : .Item(3, I).Value = Sum_Rec.Name3
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(17)
                    Case 25
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolOther
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code3 : .Item(3, I).Value = Sum_Rec.Name3
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(18)
                    Case 26
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolOther
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(19)
                End Select
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, I).Value = "" : .Item(11, I).Value = "" : .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
            End If
            ' The SolH pair needs only a nonzero amount and a Code2 account; unlike VAT and
            ' SolOther, it does not depend on Check11.
            If SolH <> 0 And Sum_Rec.Code2 <> "" Then
                I = I + 1 : Chk_Line(DG, I)
                ' SCode takes column 0 for 23 and 26, and Code2 does for 24 and 25.
                Select Case CodeInv
                    Case 23
                        .Item(0, I).Value = SolH
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(23)
                    Case 24
                        .Item(0, I).Value = SolH
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code2 : .Item(3, I).Value = Sum_Rec.Name2
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(24)
                    Case 25
                        .Item(0, I).Value = SolH
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code2 : .Item(3, I).Value = Sum_Rec.Name2
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(25)
                    Case 26
                        .Item(0, I).Value = SolH
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(26)
                End Select
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, I).Value = "" : .Item(11, I).Value = "" : .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
                ' The second SolH row swaps the accounts, moves SolH to column 1 and keeps the
                ' first row's LVoucher index.
                I = I + 1 : Chk_Line(DG, I)
                Select Case CodeInv
                    Case 23
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolH
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code2 : .Item(3, I).Value = Sum_Rec.Name2
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(23)
                    Case 24
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolH
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(24)
                    Case 25
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolH
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(25)
                    Case 26
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolH
                        If .Item(2, I).Value = "" Then .Item(2, I).Value = Sum_Rec.Code2 : .Item(3, I).Value = Sum_Rec.Name2
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(26)
                End Select
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, I).Value = "" : .Item(11, I).Value = "" : .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
            End If
            ' The SolD pair is written when any source for its counter account exists:
            ' Sum_Rec.Code4, the CodeD argument, or the user's Users_NPOSBox.
            If SolD <> 0 And (Sum_Rec.Code4 <> "" Or CodeD <> "" Or MdlConnection.Users_NPOSBox <> "") Then
                ' The first SolD row uses column 0: SCode for 23 and 26, the counter account for
                ' 24 and 25.
                I = I + 1 : Chk_Line(DG, I)
                Select Case CodeInv
                    Case 23
                        .Item(0, I).Value = SolD
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(30)
                    Case 24
                        .Item(0, I).Value = SolD
                        .Item(1, I).Value = ""
                        ' When column 2 is empty, the counter account is CodeD with NameD if
                        ' given, otherwise Users_CPOSBox with Users_NPOSBox when that name is set,
                        ' otherwise Code4. If CodeD and Users_NPOSBox are both empty, the entry
                        ' condition forces Code4 to be non-empty, so this fallback always has a
                        ' code.
                        If .Item(2, I).Value = "" Then
                            If CodeD = "" Then
                                If MdlConnection.Users_NPOSBox = "" Then
                                    .Item(2, I).Value = Sum_Rec.Code4 : .Item(3, I).Value = Sum_Rec.Name4
                                Else
                                    .Item(2, I).Value = MdlConnection.Users_CPOSBox : .Item(3, I).Value = MdlConnection.Users_NPOSBox
                                End If
                            Else
                                .Item(2, I).Value = CodeD : .Item(3, I).Value = NameD
                            End If
                        End If
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(31)
                    Case 25
                        .Item(0, I).Value = SolD
                        .Item(1, I).Value = ""
                        If .Item(2, I).Value = "" Then
                            If CodeD = "" Then
                                If MdlConnection.Users_NPOSBox = "" Then
                                    .Item(2, I).Value = Sum_Rec.Code4 : .Item(3, I).Value = Sum_Rec.Name4
                                Else
                                    .Item(2, I).Value = MdlConnection.Users_CPOSBox : .Item(3, I).Value = MdlConnection.Users_NPOSBox
                                End If
                            Else
                                .Item(2, I).Value = CodeD : .Item(3, I).Value = NameD
                            End If
                        End If
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(32)
                    Case 26
                        .Item(0, I).Value = SolD
                        .Item(1, I).Value = ""
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(33)
                End Select
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                ' NumInv and UUID go only on a row whose column 2 equals SCode. The test reads the
                ' cell itself, so a kept existing code equal to SCode also gets them.
                If .Item(2, I).Value = SCode Then .Item(10, I).Value = NumInv : .Item(11, I).Value = UUID Else .Item(10, I).Value = "" : .Item(11, I).Value = ""
                .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
                ' The second SolD row puts SolD in column 1: the counter account for 23 and 26,
                ' SCode for 24 and 25.
                I = I + 1 : Chk_Line(DG, I)
                Select Case CodeInv
                    Case 23
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolD
                        ' Same counter-account choice as the first row, applied only when column 2
                        ' is empty.
                        If .Item(2, I).Value = "" Then
                            If CodeD = "" Then
                                If MdlConnection.Users_NPOSBox = "" Then
                                    .Item(2, I).Value = Sum_Rec.Code4 : .Item(3, I).Value = Sum_Rec.Name4
                                Else
                                    .Item(2, I).Value = MdlConnection.Users_CPOSBox : .Item(3, I).Value = MdlConnection.Users_NPOSBox
                                End If
                            Else
                                .Item(2, I).Value = CodeD : .Item(3, I).Value = NameD
                            End If
                        End If
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(30)
                    Case 24
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolD
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(31)
                    Case 25
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolD
                        .Item(2, I).Value = SCode : .Item(3, I).Value = SName
                        If Sum_Rec.Check(12) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(32)
                    Case 26
                        .Item(0, I).Value = ""
                        .Item(1, I).Value = SolD
                        If .Item(2, I).Value = "" Then
                            If CodeD = "" Then
                                If MdlConnection.Users_NPOSBox = "" Then
                                    .Item(2, I).Value = Sum_Rec.Code4 : .Item(3, I).Value = Sum_Rec.Name4
                                Else
                                    .Item(2, I).Value = MdlConnection.Users_CPOSBox : .Item(3, I).Value = MdlConnection.Users_NPOSBox
                                End If
                            Else
                                .Item(2, I).Value = CodeD : .Item(3, I).Value = NameD
                            End If
                        End If
                        If Sum_Rec.Check(13) = True Then .Item(4, I).Value = CCode : .Item(5, I).Value = Customer
                        .Item(6, I).Value = MdlConnection.LVoucher(33)
                End Select
                .Item(7, I).Value = SMoney
                .Item(8, I).Value = SolM
                If xLang = 0 Then .Item(9, I).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, I).Value = Format(SDate, "dd/MM/yyyy")
                ' The same SCode test as the first SolD row, so only the party side of the pair
                ' carries the invoice number and UUID.
                If .Item(2, I).Value = SCode Then .Item(10, I).Value = NumInv : .Item(11, I).Value = UUID Else .Item(10, I).Value = "" : .Item(11, I).Value = ""
                .Item(12, I).Value = 0 : .Item(13, I).Value = "Invoice"
            End If

        End With
    End Sub

End Module
