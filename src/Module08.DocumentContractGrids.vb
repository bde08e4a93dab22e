' Turns document rows and contract amounts into journal rows in a DataGridView, where each posting
' is a pair of rows carrying the same amount, in column 0 on one row and column 1 on the other.
' Both routines first strip the generated rows (those with text in column 13) from the top of the
' target grid. They then write new rows from index 0 upward, passing each index to Chk_Line before
' filling its cells. Every generated row gets SMoney and SolM in columns 7 and 8, and a date in
' column 9 formatted according to xLang. Column 13 tags each row so that the next call can find
' and remove it. Ins_To_Doc_Flex works row by row over a source grid, while Ins_To_Con_Flex writes
' a fixed sequence of optional pairs for one contract, chosen by flags in Con_Rec.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Drawing.Printing
Imports zatca

Partial Module Module08
    ''' <summary>
    ''' Builds one pair of rows in DG2 for each DG1 row whose column 11 is non-zero, both holding
    ''' the DG1 column 8 amount, first in column 0 and then in column 1. CodeInv picks accounts and
    ''' tags: 3 tags rows "ReturnDoc" and, when Code2 is empty, takes the first row's account from
    ''' the source row. 1 and 2 leave the second row without back-references, and any other value
    ''' copies DG1 references into columns 10 to 14 of the second row.
    ''' </summary>
    Public Sub Ins_To_Doc_Flex(ByVal DG1 As DataGridView, ByRef DG2 As DataGridView, ByVal Doc_Rec As Doc_Recs, ByVal CodeInv As Byte, ByVal Total As Double,
                ByVal Code1 As String, ByVal Name1 As String, ByVal Code2 As String, ByVal Name2 As String, ByVal SMoney As String, ByVal SolM As Double, ByVal SDate As Date)
        ' A statement that raises an error is skipped and execution goes on with the next one, so
        ' a failing cell write leaves that cell as it was and the remaining rows are still
        ' written.
        On Error Resume Next
        ' Index of the last row written; it starts at -1 so the first increment writes row 0, and
        ' it rises by two for each source row used.
        Dim xline As Integer = -1
        With DG2
            ' Removes rows from the top while row 0 has a tag in column 13, i.e. rows produced by
            ' an earlier call; the first untagged row stops the removal, so generated rows are
            ' cleared only while they lie above any hand-entered rows. The bound is RowCount at
            ' loop entry, so at most that many rows are removed.
            For iR As Integer = 0 To .RowCount - 1
                If .Item(13, 0).Value <> "" And .Item(13, 0).Value <> Nothing Then
                    .Rows.RemoveAt(0)
                    Continue For
                Else
                    Exit For
                End If
            Next
            ' Example: DG1 rows with column 11 values 5, 0 and 2 yield DG2 rows 0-1 from the first
            ' source row and rows 2-3 from the third; the middle row is skipped.
            For iR1 As Integer = 0 To DG1.RowCount - 1
                ' Val turns empty or non-numeric text into 0, so such rows produce no lines.
                If Val(DG1.Item(11, iR1).Value) = 0 Then Continue For

                xline += 1
                ' Chk_Line is given the target index before any cell at that index is written;
                ' every row below follows the same order.
                Chk_Line(DG2, xline)
                .Item(0, xline).Value = Val(DG1.Item(8, iR1).Value)
                .Item(1, xline).Value = ""
                ' The fixed Code2 account is used unless this is a return (CodeInv 3) with no
                ' Code2; then each source row supplies its own account from column 15 and name
                ' from column 2, plus DG1 columns 13 and 3 in columns 4-5 when Doc_Rec.Check(2) is
                ' set.
                If CodeInv <> 3 Or Code2 <> "" Then
                    .Item(2, xline).Value = Code2
                    .Item(3, xline).Value = Name2
                    .Item(4, xline).Value = ""
                    .Item(5, xline).Value = ""
                Else
                    .Item(2, xline).Value = DG1.Item(15, iR1).Value
                    .Item(3, xline).Value = DG1.Item(2, iR1).Value
                    If Doc_Rec.Check(2) = True Then
                        .Item(4, xline).Value = DG1.Item(13, iR1).Value
                        .Item(5, xline).Value = DG1.Item(3, iR1).Value
                    Else
                        .Item(4, xline).Value = ""
                        .Item(5, xline).Value = ""
                    End If
                End If
                ' Description is DG1 column 0, the LVoucher(68) text, column 1, then column 3 when
                ' it has text or column 2 otherwise; the second row of the pair repeats the same
                ' rule.
                If DG1.Item(3, iR1).Value = "" Then
                    .Item(6, xline).Value = DG1.Item(0, iR1).Value & " " & LVoucher(68) & " " & DG1.Item(1, iR1).Value & " - " & DG1.Item(2, iR1).Value
                Else
                    .Item(6, xline).Value = DG1.Item(0, iR1).Value & " " & LVoucher(68) & " " & DG1.Item(1, iR1).Value & " - " & DG1.Item(3, iR1).Value
                End If

                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                ' With xLang 0 the date is stored as year/month/day, with any other value as
                ' day/month/year; every generated row in this file follows this rule.
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                ' This column 13 tag is what the removal loop at the top looks for on the next
                ' call.
                If CodeInv = 3 Then
                    .Item(13, xline).Value = "ReturnDoc"
                Else
                    .Item(13, xline).Value = "Document"
                End If
                .Item(14, xline).Value = ""

                ' Second row of the pair: the same amount in column 1 against the Code1 account,
                ' so the two rows balance.
                xline += 1
                Chk_Line(DG2, xline)
                .Item(0, xline).Value = ""
                .Item(1, xline).Value = Val(DG1.Item(8, iR1).Value)
                .Item(2, xline).Value = Code1
                .Item(3, xline).Value = Name1
                ' For CodeInv 1 or 2 this row carries no back-reference: columns 10, 11 and 14 are
                ' blank and column 12 is 0.
                If (CodeInv = 1 Or CodeInv = 2) Then
                    .Item(4, xline).Value = ""
                    .Item(5, xline).Value = ""
                    .Item(10, xline).Value = ""
                    .Item(11, xline).Value = ""
                    .Item(12, xline).Value = 0
                    If CodeInv = 3 Then
                        .Item(13, xline).Value = "ReturnDoc"
                    Else
                        .Item(13, xline).Value = "Document"
                    End If
                    .Item(14, xline).Value = ""
                Else

                    ' Otherwise columns 4-5 come from DG1 columns 13 and 3 only when
                    ' Doc_Rec.Check(3) is set.
                    If Doc_Rec.Check(3) = True Then
                        .Item(4, xline).Value = DG1.Item(13, iR1).Value
                        .Item(5, xline).Value = DG1.Item(3, iR1).Value
                    Else
                        .Item(4, xline).Value = ""
                        .Item(5, xline).Value = ""
                    End If
                    ' Columns 10, 11 and 14 copy DG1 columns 1, 12 and 14, column 12 becomes 1,
                    ' and column 13 takes the Tag of DG1 column 0 instead of a fixed text, linking
                    ' this row back to its source row.
                    .Item(10, xline).Value = DG1.Item(1, iR1).Value
                    .Item(11, xline).Value = DG1.Item(12, iR1).Value
                    .Item(12, xline).Value = 1
                    .Item(13, xline).Value = DG1.Item(0, iR1).Tag
                    .Item(14, xline).Value = DG1.Item(14, iR1).Value
                End If
                If DG1.Item(3, iR1).Value = "" Then
                    .Item(6, xline).Value = DG1.Item(0, iR1).Value & " " & LVoucher(68) & " " & DG1.Item(1, iR1).Value & " - " & DG1.Item(2, iR1).Value
                Else
                    .Item(6, xline).Value = DG1.Item(0, iR1).Value & " " & LVoucher(68) & " " & DG1.Item(1, iR1).Value & " - " & DG1.Item(3, iR1).Value
                End If
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes the contract's postings into DG as a main group of two or three rows (main amount
    ''' plus VAT), followed by up to three optional pairs for other charges, SolH and the penalty.
    ''' Each group balances between column 0 and column 1. CodeInv 0 and 1 mirror each other by
    ''' swapping which row holds the SCode account; any other CodeInv fills only the common columns,
    ''' with no amounts, accounts or descriptions. Every row is tagged "Contract".
    ''' </summary>
    Public Sub Ins_To_Con_Flex(ByRef DG As DataGridView, ByVal Con_Rec As Con_Recs, ByVal CodeInv As Byte, ByVal Total As Double, ByVal SolOther As Double, ByVal MVAT As Double, ByVal SolH As Double, ByVal Penalty As Double,
    ByVal SCode As String, ByVal SName As String, ByVal CCode As String, ByVal Customer As String, ByVal Code4 As String, ByVal Name4 As String, ByVal SMoney As String, ByVal SolM As Double, ByVal SDate As Date, ByVal RDate As Date,
    ByVal NumInv As String, ByVal NumRec As String)
        On Error Resume Next
        ' Row index as in Ins_To_Doc_Flex; starting at -1 makes the first row written row 0.
        Dim xline As Integer = -1
        ' With no VAT account, VAT is left out of every line.
        If Con_Rec.Code5 = "" Then MVAT = 0
        With DG
            ' Same top-down removal of tagged rows as in Ins_To_Doc_Flex, so rows left by an
            ' earlier call are cleared before the contract rows are regenerated.
            For iR As Integer = 0 To .RowCount - 1
                If .Item(13, 0).Value <> "" And .Item(13, 0).Value <> Nothing Then
                    .Rows.RemoveAt(0)
                    Continue For
                Else
                    Exit For
                End If
            Next
            ' The main group is written only when Con_Rec.Check(5) is set; the VAT row depends on
            ' it, but the other-charge, SolH and penalty pairs do not.
            If Con_Rec.Check(5) Then
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        ' When Check(7) is set but Code3 names no account, SolOther is folded into
                        ' the main amounts instead of getting its own pair. The separate pair
                        ' further down needs Code3, so SolOther is posted once, or not at all when
                        ' Check(7) is clear.
                        If Con_Rec.Code3 = "" And Con_Rec.Check(7) = True Then
                            ' Sums are rounded to Users_Digits decimal places, while a lone Total
                            ' is written exactly as passed.
                            .Item(0, xline).Value = Math.Round(Total + SolOther, Users_Digits)
                        Else
                            .Item(0, xline).Value = Total
                        End If
                        .Item(1, xline).Value = ""
                        ' The Code1 account is filled only if column 2 of this row is empty, so an
                        ' account already present in the row is kept; the same guard protects the
                        ' Code2, Code3, Code4 and Code5 rows below.
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Con_Rec.Code1
                            .Item(3, xline).Value = Con_Rec.Name1
                        End If
                        ' Customer fields in columns 4-5 go on the contract-account rows when
                        ' Check(9) is set and on the SCode rows when Check(8) is set, throughout
                        ' this routine.
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(69)
                    Case 1
                        If Con_Rec.Code3 = "" And Con_Rec.Check(7) = True Then
                            ' CodeInv 1 puts the VAT-inclusive amount on the SCode row in column
                            ' 0; the Code1 row below gets the amount without VAT in column 1.
                            .Item(0, xline).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                        Else
                            .Item(0, xline).Value = Math.Round(Total + MVAT, Users_Digits)
                        End If
                        .Item(1, xline).Value = ""
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(70)
                End Select

                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"

                ' Example for CodeInv 0 with Total 1000, SolOther 50, MVAT 150, Code3 empty and
                ' Check(7) set: row 0 holds 1050 in column 0 on Code1, this row holds 1200 in
                ' column 1 on SCode, and the VAT row holds 150 in column 0 on Code5, so column 0
                ' totals 1200 like column 1.
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        If Con_Rec.Code3 = "" And Con_Rec.Check(7) = True Then
                            .Item(1, xline).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                        Else
                            .Item(1, xline).Value = Math.Round(Total + MVAT, Users_Digits)
                        End If
                        .Item(0, xline).Value = ""
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(69)
                    Case 1
                        ' CodeInv 1 mirror: the Code1 row receives the net amount (plus SolOther
                        ' when folded) in column 1.
                        If Con_Rec.Code3 = "" And Con_Rec.Check(7) = True Then
                            .Item(1, xline).Value = Math.Round(Total + SolOther, Users_Digits)
                        Else
                            .Item(1, xline).Value = Total
                        End If
                        .Item(0, xline).Value = ""
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Con_Rec.Code1
                            .Item(3, xline).Value = Con_Rec.Name1
                        End If
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(70)
                End Select
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"
                ' Balances the main group: with CodeInv 0 MVAT goes in column 0 beside Code1's net
                ' amount, and with CodeInv 1 in column 1, matching the VAT-inclusive amount on the
                ' SCode row.
                If MVAT <> 0 And Con_Rec.Code5 <> "" Then
                    xline += 1
                    Chk_Line(DG, xline)
                    Select Case CodeInv
                        Case 0
                            .Item(0, xline).Value = MVAT
                            .Item(1, xline).Value = ""
                            If .Item(2, xline).Value = "" Then
                                .Item(2, xline).Value = Con_Rec.Code5
                                .Item(3, xline).Value = Con_Rec.Name5
                            End If
                            If Con_Rec.Check(9) Then

                                .Item(4, xline).Value = CCode
                                .Item(5, xline).Value = Customer
                            End If
                            .Item(6, xline).Value = LVoucher(75)
                        Case 1
                            .Item(0, xline).Value = ""
                            .Item(1, xline).Value = MVAT
                            If .Item(2, xline).Value = "" Then
                                .Item(2, xline).Value = Con_Rec.Code5
                                .Item(3, xline).Value = Con_Rec.Name5
                            End If
                            If Con_Rec.Check(9) Then
                                .Item(4, xline).Value = CCode
                                .Item(5, xline).Value = Customer
                            End If
                            .Item(6, xline).Value = LVoucher(76)
                    End Select
                    .Item(7, xline).Value = SMoney
                    .Item(8, xline).Value = SolM
                    If xLang = 0 Then
                        .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, xline).Value = ""
                    .Item(11, xline).Value = ""
                    .Item(12, xline).Value = 0
                    .Item(13, xline).Value = "Contract"
                End If
            End If
            ' Separate pair for other charges, written only when Check(7) is set and Code3 names
            ' an account, the complement of the folding case above. CodeInv 0 puts SolOther on
            ' Code3 in column 0 and on SCode in column 1; CodeInv 1 puts it on SCode in column 0
            ' and on Code3 in column 1.
            If SolOther <> 0 And Con_Rec.Check(7) = True And Con_Rec.Code3 <> "" Then
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        .Item(0, xline).Value = SolOther
                        .Item(1, xline).Value = ""
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Con_Rec.Code3
                            .Item(3, xline).Value = Con_Rec.Name3
                        End If
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(71)
                    Case 1
                        .Item(0, xline).Value = SolOther
                        .Item(1, xline).Value = ""
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(72)
                End Select
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"
                ' Second row of the other-charges pair, carrying the same amount in column 1.
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        .Item(0, xline).Value = ""
                        .Item(1, xline).Value = SolOther
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(71)
                    Case 1
                        .Item(0, xline).Value = ""
                        .Item(1, xline).Value = SolOther
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Con_Rec.Code3
                            .Item(3, xline).Value = Con_Rec.Name3
                        End If
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(72)
                End Select
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"
            End If
            ' SolH pair, written only when SolH is non-zero and Con_Rec.Code2 names an account.
            ' CodeInv 0 has SCode in column 0 and Code2 in column 1, and CodeInv 1 the reverse,
            ' which is the opposite orientation to the other-charges pair.
            If SolH <> 0 And Con_Rec.Code2 <> "" Then
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        .Item(0, xline).Value = SolH
                        .Item(1, xline).Value = ""
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(73)
                    Case 1
                        .Item(0, xline).Value = SolH
                        .Item(1, xline).Value = ""
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Con_Rec.Code2
                            .Item(3, xline).Value = Con_Rec.Name2
                        End If
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(74)
                End Select
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"
                ' Second SolH row, carrying the same amount in column 1 so the pair balances.
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        .Item(0, xline).Value = ""
                        .Item(1, xline).Value = SolH
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Con_Rec.Code2
                            .Item(3, xline).Value = Con_Rec.Name2
                        End If
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(73)
                    Case 1
                        .Item(0, xline).Value = ""
                        .Item(1, xline).Value = SolH
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(74)
                End Select
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"
            End If
            ' The penalty pair uses the Code4 and Name4 arguments rather than a Con_Rec account
            ' and needs Code4 to be non-empty; its orientation matches the SolH pair.
            If Penalty <> 0 And Code4 <> "" Then
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        .Item(0, xline).Value = Penalty
                        .Item(1, xline).Value = ""
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(80)
                    Case 1
                        .Item(0, xline).Value = Penalty
                        .Item(1, xline).Value = ""
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Code4
                            .Item(3, xline).Value = Name4
                        End If
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(81)
                End Select
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                ' Penalty rows take their date from RDate, while every other row in this routine
                ' uses SDate.
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(RDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(RDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"

                ' Second penalty row: the same amount in column 1, also dated with RDate.
                xline += 1
                Chk_Line(DG, xline)
                Select Case CodeInv
                    Case 0
                        .Item(0, xline).Value = ""
                        .Item(1, xline).Value = Penalty
                        If .Item(2, xline).Value = "" Then
                            .Item(2, xline).Value = Code4
                            .Item(3, xline).Value = Name4
                        End If
                        If Con_Rec.Check(9) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(80)
                    Case 1
                        .Item(0, xline).Value = ""
                        .Item(1, xline).Value = Penalty
                        .Item(2, xline).Value = SCode
                        .Item(3, xline).Value = SName
                        If Con_Rec.Check(8) Then
                            .Item(4, xline).Value = CCode
                            .Item(5, xline).Value = Customer
                        End If
                        .Item(6, xline).Value = LVoucher(81)
                End Select
                .Item(7, xline).Value = SMoney
                .Item(8, xline).Value = SolM
                If xLang = 0 Then
                    .Item(9, xline).Value = Format(RDate, "yyyy/MM/dd")
                Else
                    .Item(9, xline).Value = Format(RDate, "dd/MM/yyyy")
                End If
                .Item(10, xline).Value = ""
                .Item(11, xline).Value = ""
                .Item(12, xline).Value = 0
                .Item(13, xline).Value = "Contract"

            End If
        End With
    End Sub

End Module
