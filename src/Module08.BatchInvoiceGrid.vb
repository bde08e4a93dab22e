' Fills a journal grid with balanced row pairs for one invoice whose type code CodeInv is 33 to
' 37. Ins_To_Hor_Flex first removes tagged rows from the top of the grid, then writes downward
' from row 0: a main pair for the invoice total, then optional pairs for VAT, SolOther, SolH and
' SolD, each written only when its amount is non-zero and its account conditions hold. In each
' pair, one row puts the amount in column 0 and the other in column 1, so the two columns sum to
' the same figure. Which row gets SCode and which gets the Hor_Rec account depends on CodeInv.
' Before each row is written, the row index N is advanced and passed to Chk_Line, and every row
' then gets the same currency, SolM, formatted date and tag in columns 7 to 13.
Partial Module Module08
    ''' <summary>
    ''' Hor_Rec supplies the accounts as code and name pairs (Code1/Name1 for the main amount, Code2
    ''' for SolH, Code3 for SolOther, Code4 for SolD, Code5 for VAT) and the flags Check(9) and
    ''' Check(10). Check(9) decides whether customer columns are filled on SCode rows, and Check(10)
    ''' decides the same for Hor_Rec account rows. Check8 turns on VAT posting and the folding or
    ''' splitting of SolOther. The grid is changed in place.
    ''' </summary>
    Public Sub Ins_To_Hor_Flex(ByRef DG As DataGridView, ByVal Hor_Rec As Hor_Recs,
ByVal CodeInv As Byte, ByVal Audit As Boolean, ByVal Total As Double,
    ByVal SolOther As Double, ByVal MVAT As Double, ByVal SolH As Double, ByVal SolD As Double,
ByVal SCode As String, ByVal SName As String, ByVal CCode As String,
ByVal Customer As String, ByVal CodeD As String, ByVal NameD As String, ByVal SMoney As String,
       ByVal SolM As Double, ByVal SDate As Date, ByVal NumInv As String, ByVal UUID As String, ByVal Check8 As Boolean)
        ' Any failing cell access is skipped and execution continues with the next statement, so a
        ' failure can leave a row partly filled instead of stopping the method.
        On Error Resume Next
        ' Starts one below the first row so that the first increment targets row 0, which the
        ' removal loop below has just exposed.
        Dim N As Integer = -1
        ' With no VAT account, VAT is left out of every line.
        If Hor_Rec.Code5 = "" Then MVAT = 0
        With DG
            ' Only invoice types 33 to 37 clear old rows. Any other CodeInv skips the removal and
            ' matches no Case, so its rows get only the shared columns 7 to 13.
            If CodeInv >= 33 And CodeInv <= 37 Then
                ' The bound is the row count at loop start, so at most that many rows can be
                ' removed even though the grid shrinks on every pass.
                For I As Integer = 0 To .RowCount - 1
                    ' Always tests row 0, because each removal shifts the next row up. Rows tagged
                    ' in column 13, as this method tags its own rows, are dropped until the first
                    ' untagged row ends the loop.
                    If .Item(13, 0).Value <> "" And .Item(13, 0).Value <> Nothing Then .Rows.RemoveAt(0) Else Exit For
                Next
            End If
            '***********************************************************
            N += 1 : Chk_Line(DG, N)
            '***********************************************************
            Select Case CodeInv
                ' Types 33, 34 and 37 put the Hor_Rec.Code1 account in column 0 of the main pair
                ' and SCode in column 1. Types 35 and 36 do the reverse.
                Case 33, 34
                    ' With no Code3 account and Check8 set, SolOther has no pair of its own, so it
                    ' is folded into this amount. For example, Total 100 and SolOther 5 with
                    ' Users_Digits 2 give 105. Otherwise the plain Total is written.
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(0, N).Value = Math.Round(Total + SolOther, Users_Digits) Else .Item(0, N).Value = Total
                    .Item(1, N).Value = ""
                    ' The account is written only into an empty cell, so an account already
                    ' present in the row is kept. The name is written only together with the code.
                    If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code1 : .Item(3, N).Value = Hor_Rec.Name1
                    ' The customer columns go on this Hor_Rec account row only when flag 10 is
                    ' set.
                    If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    ' The description in column 6 comes from an LVoucher entry chosen by invoice
                    ' type, and types 33 and 34 share this branch but use different entries.
                    If CodeInv = 33 Then
                        .Item(6, N).Value = LVoucher(1)
                    ElseIf CodeInv = 34 Then
                        .Item(6, N).Value = LVoucher(62)
                    End If
                Case 35
                    ' On types 35 and 36 the SCode row carries the VAT as well. With Total 100,
                    ' SolOther 5, MVAT 14, no Code3 and Check8 set, this gives 119. Without Check8
                    ' only Total is written, and no VAT row follows.
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(0, N).Value = Math.Round(Total + SolOther + MVAT, Users_Digits) Else If Check8 Then .Item(0, N).Value = Math.Round(Total + MVAT, Users_Digits) Else .Item(0, N).Value = Total
                    .Item(1, N).Value = ""
                    ' The SCode account is written unconditionally, overwriting any code already
                    ' in the row, unlike the Hor_Rec accounts.
                    .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                    ' The customer columns go on this SCode row only when flag 9 is set.
                    If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    .Item(6, N).Value = LVoucher(2)
                Case 36
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(0, N).Value = Math.Round(Total + SolOther + MVAT, Users_Digits) Else If Check8 Then .Item(0, N).Value = Math.Round(Total + MVAT, Users_Digits) Else .Item(0, N).Value = Total
                    .Item(1, N).Value = ""
                    .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                    If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    .Item(6, N).Value = LVoucher(3)
                Case 37
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(0, N).Value = Math.Round(Total + SolOther, Users_Digits) Else .Item(0, N).Value = Total
                    .Item(1, N).Value = ""
                    If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code1 : .Item(3, N).Value = Hor_Rec.Name1
                    If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    .Item(6, N).Value = LVoucher(4)
            End Select
            ' Columns 7 to 13 are the same on every row this method writes: currency, SolM, date,
            ' two blank reference cells, a zero and the tag.
            .Item(7, N).Value = SMoney
            .Item(8, N).Value = SolM
            ' xLang 0 gives a year-first slash format, and any other value gives a day-first slash
            ' format, both as text.
            If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
            ' The invoice number and UUID columns stay blank here and are filled only on SolD rows
            ' posted to SCode.
            .Item(10, N).Value = ""
            .Item(11, N).Value = ""
            .Item(12, N).Value = 0
            ' This tag is what the removal loop checks in column 13, so the next call for types 33
            ' to 37 removes these rows again before writing.
            .Item(13, N).Value = "Invoice"
            '***********************************************************
            N += 1 : Chk_Line(DG, N)
            '***********************************************************
            Select Case CodeInv
                Case 33, 34
                    ' Second row of the main pair. Its column 1 amount includes the VAT while the
                    ' Code1 row excludes it, and the VAT row below makes up the difference. With
                    ' Total 100, SolOther 5, MVAT 14 and no Code3, column 0 gets 105 plus 14 and
                    ' column 1 gets 119.
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(1, N).Value = Math.Round(Total + SolOther + MVAT, Users_Digits) Else If Check8 Then .Item(1, N).Value = Math.Round(Total + MVAT, Users_Digits) Else .Item(1, N).Value = Total
                    .Item(0, N).Value = ""
                    .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                    If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    If CodeInv = 33 Then
                        .Item(6, N).Value = LVoucher(1)
                    ElseIf CodeInv = 34 Then
                        .Item(6, N).Value = LVoucher(62)
                    End If
                Case 35
                    ' For types 35 and 36 the Hor_Rec.Code1 row takes the amount without VAT in
                    ' column 1. The SCode row above already holds the VAT-inclusive figure in
                    ' column 0.
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(1, N).Value = Math.Round(Total + SolOther, Users_Digits) Else .Item(1, N).Value = Total
                    .Item(0, N).Value = ""
                    If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code1 : .Item(3, N).Value = Hor_Rec.Name1
                    If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    .Item(6, N).Value = LVoucher(2)
                Case 36
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(1, N).Value = Math.Round(Total + SolOther, Users_Digits) Else .Item(1, N).Value = Total
                    .Item(0, N).Value = ""
                    If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code1 : .Item(3, N).Value = Hor_Rec.Name1
                    If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    .Item(6, N).Value = LVoucher(3)
                Case 37
                    ' Type 37 mirrors types 33 and 34: SCode takes the VAT-inclusive amount in
                    ' column 1.
                    If Hor_Rec.Code3 = "" And Check8 Then .Item(1, N).Value = Math.Round(Total + SolOther + MVAT, Users_Digits) Else If Check8 Then .Item(1, N).Value = Math.Round(Total + MVAT, Users_Digits) Else .Item(1, N).Value = Total
                    .Item(0, N).Value = ""
                    .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                    If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                    .Item(6, N).Value = LVoucher(4)
            End Select
            .Item(7, N).Value = SMoney
            .Item(8, N).Value = SolM
            If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
            .Item(10, N).Value = ""
            .Item(11, N).Value = ""
            .Item(12, N).Value = 0
            .Item(13, N).Value = "Invoice"
            '===================================================
            If MVAT <> 0 And Hor_Rec.Code5 <> "" And Check8 Then
                '***********************************************************
                N += 1 : Chk_Line(DG, N)
                '***********************************************************
                Select Case CodeInv
                    Case 33, 34
                        ' Types 33, 34 and 37 put the VAT in column 0 beside the Code1 row, which
                        ' balances the VAT-inclusive SCode amount in column 1.
                        .Item(0, N).Value = MVAT
                        .Item(1, N).Value = ""
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code5 : .Item(3, N).Value = Hor_Rec.Name5
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        If CodeInv = 33 Then
                            .Item(6, N).Value = LVoucher(9)
                        ElseIf CodeInv = 34 Then
                            .Item(6, N).Value = LVoucher(63)
                        End If
                    Case 35
                        .Item(0, N).Value = ""
                        ' Types 35 and 36 put the VAT in column 1 beside the Code1 row, which
                        ' balances the VAT-inclusive SCode amount in column 0.
                        .Item(1, N).Value = MVAT
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code5 : .Item(3, N).Value = Hor_Rec.Name5
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(10)
                    Case 36
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = MVAT
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code5 : .Item(3, N).Value = Hor_Rec.Name5
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(11)
                    Case 37
                        .Item(0, N).Value = MVAT
                        .Item(1, N).Value = ""
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code5 : .Item(3, N).Value = Hor_Rec.Name5
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(12)
                End Select
                .Item(7, N).Value = SMoney
                .Item(8, N).Value = SolM
                If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, N).Value = ""
                .Item(11, N).Value = ""
                .Item(12, N).Value = 0
                .Item(13, N).Value = "Invoice"
            End If
            '===================================================
            If SolOther <> 0 And Hor_Rec.Code3 <> "" And Check8 Then
                '***********************************************************
                N += 1 : Chk_Line(DG, N)
                '***********************************************************
                Select Case CodeInv
                    Case 33, 34
                        ' The amount lands in column 0 for every type. Only the account differs:
                        ' Code3 for 33, 34 and 37, and SCode for 35 and 36.
                        .Item(0, N).Value = SolOther
                        .Item(1, N).Value = ""
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code3 : .Item(3, N).Value = Hor_Rec.Name3
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        If CodeInv = 33 Then
                            ' Both rows of this pair use the same LVoucher description for a given
                            ' type.
                            .Item(6, N).Value = LVoucher(16)
                        ElseIf CodeInv = 34 Then
                            .Item(6, N).Value = LVoucher(64)
                        End If
                    Case 35
                        .Item(0, N).Value = SolOther
                        .Item(1, N).Value = ""
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(17)
                    Case 36
                        .Item(0, N).Value = SolOther
                        .Item(1, N).Value = ""
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(18)
                    Case 37
                        .Item(0, N).Value = SolOther
                        .Item(1, N).Value = ""
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code3 : .Item(3, N).Value = Hor_Rec.Name3
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(19)
                End Select
                .Item(7, N).Value = SMoney
                .Item(8, N).Value = SolM
                If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, N).Value = ""
                .Item(11, N).Value = ""
                .Item(12, N).Value = 0
                .Item(13, N).Value = "Invoice"
                '***********************************************************
                N += 1 : Chk_Line(DG, N)
                '***********************************************************
                Select Case CodeInv
                    Case 33, 34
                        .Item(0, N).Value = ""
                        ' Second row of the SolOther pair, with the same amount in column 1 on
                        ' SCode, so the pair nets to zero across columns.
                        .Item(1, N).Value = SolOther
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        If CodeInv = 33 Then
                            .Item(6, N).Value = LVoucher(16)
                        ElseIf CodeInv = 34 Then
                            .Item(6, N).Value = LVoucher(64)
                        End If
                    Case 35
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolOther
                        ' For types 35 and 36 the Code3 account takes the column 1 side, reversing
                        ' the row above.
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code3 : .Item(3, N).Value = Hor_Rec.Name3
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(17)
                    Case 36
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolOther
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code3 : .Item(3, N).Value = Hor_Rec.Name3
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(18)
                    Case 37
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolOther
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(19)
                End Select
                .Item(7, N).Value = SMoney
                .Item(8, N).Value = SolM
                If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, N).Value = ""
                .Item(11, N).Value = ""
                .Item(12, N).Value = 0
                .Item(13, N).Value = "Invoice"
            End If
            '===================================================
            If SolH <> 0 And Hor_Rec.Code2 <> "" Then
                '***********************************************************
                N += 1 : Chk_Line(DG, N)
                '***********************************************************
                Select Case CodeInv
                    Case 33, 34
                        ' Types 33, 34 and 37 put SolH in column 0 on SCode and in column 1 on
                        ' Code2. Types 35 and 36 swap the accounts between the two rows.
                        .Item(0, N).Value = SolH
                        .Item(1, N).Value = ""
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        If CodeInv = 33 Then
                            .Item(6, N).Value = LVoucher(23)
                        ElseIf CodeInv = 34 Then
                            .Item(6, N).Value = LVoucher(65)
                        End If
                    Case 35
                        .Item(0, N).Value = SolH
                        .Item(1, N).Value = ""
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code2 : .Item(3, N).Value = Hor_Rec.Name2
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(24)
                    Case 36
                        .Item(0, N).Value = SolH
                        .Item(1, N).Value = ""
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code2 : .Item(3, N).Value = Hor_Rec.Name2
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(25)
                    Case 37
                        .Item(0, N).Value = SolH
                        .Item(1, N).Value = ""
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(26)
                End Select
                .Item(7, N).Value = SMoney
                .Item(8, N).Value = SolM
                If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, N).Value = ""
                .Item(11, N).Value = ""
                .Item(12, N).Value = 0
                .Item(13, N).Value = "Invoice"
                '***********************************************************
                N += 1 : Chk_Line(DG, N)
                '***********************************************************
                Select Case CodeInv
                    Case 33, 34
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolH
                        ' The matching Code2 row takes the amount in column 1, again keeping any
                        ' account already in the cell.
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code2 : .Item(3, N).Value = Hor_Rec.Name2
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        If CodeInv = 33 Then
                            .Item(6, N).Value = LVoucher(23)
                        ElseIf CodeInv = 34 Then
                            .Item(6, N).Value = LVoucher(65)
                        End If
                    Case 35
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolH
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(24)
                    Case 36
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolH
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(25)
                    Case 37
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolH
                        If .Item(2, N).Value = "" Then .Item(2, N).Value = Hor_Rec.Code2 : .Item(3, N).Value = Hor_Rec.Name2
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(26)
                End Select
                .Item(7, N).Value = SMoney
                .Item(8, N).Value = SolM
                If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, N).Value = ""
                .Item(11, N).Value = ""
                .Item(12, N).Value = 0
                .Item(13, N).Value = "Invoice"
            End If
            '===================================================
            If SolD <> 0 And (Hor_Rec.Code4 <> "" Or CodeD <> "" Or Users_NPOSBox <> "") Then
                '***********************************************************
                N += 1 : Chk_Line(DG, N)
                '***********************************************************
                Select Case CodeInv
                    Case 33, 34
                        ' Types 33, 34 and 37 put SolD in column 0 on SCode and in column 1 on the
                        ' chosen account. Types 35 and 36 reverse the accounts.
                        .Item(0, N).Value = SolD
                        .Item(1, N).Value = ""
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        If CodeInv = 33 Then
                            .Item(6, N).Value = LVoucher(30)
                        ElseIf CodeInv = 34 Then
                            .Item(6, N).Value = LVoucher(66)
                        End If
                    Case 35
                        .Item(0, N).Value = SolD
                        .Item(1, N).Value = ""
                        ' The account is chosen only for an empty cell, in this order: CodeD with
                        ' NameD when CodeD is given, otherwise the user box code and name when a
                        ' box name is set, otherwise Hor_Rec.Code4.
                        If .Item(2, N).Value = "" Then
                            If CodeD = "" Then
                                ' When a box name is set, the box code Users_CPOSBox is written
                                ' with it in place of Code4.
                                If Users_NPOSBox = "" Then .Item(2, N).Value = Hor_Rec.Code4 : .Item(3, N).Value = Hor_Rec.Name4 Else .Item(2, N).Value = Users_CPOSBox : .Item(3, N).Value = Users_NPOSBox
                            Else
                                .Item(2, N).Value = CodeD : .Item(3, N).Value = NameD
                            End If
                        End If
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(31)
                    Case 36
                        .Item(0, N).Value = SolD
                        .Item(1, N).Value = ""
                        If .Item(2, N).Value = "" Then
                            If CodeD = "" Then
                                If Users_NPOSBox = "" Then .Item(2, N).Value = Hor_Rec.Code4 : .Item(3, N).Value = Hor_Rec.Name4 Else .Item(2, N).Value = Users_CPOSBox : .Item(3, N).Value = Users_NPOSBox
                            Else
                                .Item(2, N).Value = CodeD : .Item(3, N).Value = NameD
                            End If
                        End If
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(32)
                    Case 37
                        .Item(0, N).Value = SolD
                        .Item(1, N).Value = ""
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(33)
                End Select
                .Item(7, N).Value = SMoney
                .Item(8, N).Value = SolM
                If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
                ' Only SolD rows whose account ended up equal to SCode get the invoice number and
                ' UUID. The comparison uses the cell as finally written, so a pre-filled account
                ' equal to SCode also qualifies.
                If .Item(2, N).Value = SCode Then .Item(10, N).Value = NumInv : .Item(11, N).Value = UUID Else .Item(10, N).Value = "" : .Item(11, N).Value = ""
                .Item(12, N).Value = 0
                .Item(13, N).Value = "Invoice"
                '***********************************************************
                N += 1 : Chk_Line(DG, N)
                '***********************************************************
                Select Case CodeInv
                    Case 33, 34
                        .Item(0, N).Value = ""
                        ' Second SolD row for types 33 and 34: the chosen account takes the amount
                        ' in column 1, balancing the SCode row above.
                        .Item(1, N).Value = SolD
                        ' The same account choice as for types 35 and 36 applies here, on the
                        ' opposite row.
                        If .Item(2, N).Value = "" Then
                            If CodeD = "" Then
                                If Users_NPOSBox = "" Then .Item(2, N).Value = Hor_Rec.Code4 : .Item(3, N).Value = Hor_Rec.Name4 Else .Item(2, N).Value = Users_CPOSBox : .Item(3, N).Value = Users_NPOSBox
                            Else
                                .Item(2, N).Value = CodeD : .Item(3, N).Value = NameD
                            End If
                        End If
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        If CodeInv = 33 Then
                            .Item(6, N).Value = LVoucher(30)
                        ElseIf CodeInv = 34 Then
                            .Item(6, N).Value = LVoucher(66)
                        End If
                    Case 35
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolD
                        ' For types 35 and 36 the second row returns to SCode in column 1,
                        ' opposite the chosen account row above.
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(31)
                    Case 36
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolD
                        .Item(2, N).Value = SCode : .Item(3, N).Value = SName
                        If Hor_Rec.Check(9) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(32)
                    Case 37
                        .Item(0, N).Value = ""
                        .Item(1, N).Value = SolD
                        ' Type 37 mirrors types 33 and 34, with the chosen account on the column 1
                        ' row.
                        If .Item(2, N).Value = "" Then
                            If CodeD = "" Then
                                If Users_NPOSBox = "" Then .Item(2, N).Value = Hor_Rec.Code4 : .Item(3, N).Value = Hor_Rec.Name4 Else .Item(2, N).Value = Users_CPOSBox : .Item(3, N).Value = Users_NPOSBox
                            Else
                                .Item(2, N).Value = CodeD : .Item(3, N).Value = NameD
                            End If
                        End If
                        If Hor_Rec.Check(10) Then .Item(4, N).Value = CCode : .Item(5, N).Value = Customer
                        .Item(6, N).Value = LVoucher(33)
                End Select
                .Item(7, N).Value = SMoney
                .Item(8, N).Value = SolM
                If xLang = 0 Then .Item(9, N).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, N).Value = Format(SDate, "dd/MM/yyyy")
                ' Applying the same SCode test again means that, in each SolD pair, only the SCode
                ' row carries the invoice number and UUID.
                If .Item(2, N).Value = SCode Then .Item(10, N).Value = NumInv : .Item(11, N).Value = UUID Else .Item(10, N).Value = "" : .Item(11, N).Value = ""
                .Item(12, N).Value = 0
                ' After this row, N is the index of the last row written. Rows left below it from
                ' earlier content are not touched here.
                .Item(13, N).Value = "Invoice"
            End If
        End With
    End Sub
End Module
