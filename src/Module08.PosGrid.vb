' Turns one point-of-sale invoice into rows of paired amounts in a DataGridView, with one account
' per row. Ins_To_POS_Flex first removes the leading rows tagged by an earlier run. It then writes
' downward from row 0: the main sale pair, then optional VAT and other-tax rows, then optional
' pairs for SolOther, SolH, Pay, SolD, Payment (with its commission and commission tax) and gift
' amounts. Accounts come from the POS_Recs record, the shared Users_ box and bank settings, or the
' CodeD/NameD override. CodeInv decides which amount column each side uses. Every row index goes
' to Chk_Line before its cells are set, and every row is tagged "Invoice" in column 13 so the next
' call can clear it.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports CrystalDecisions.Windows.Forms
Imports System.Data.OleDb
Imports System.Management
Partial Module Module08
    ''' <summary>
    ''' Rows are written in a fixed order, and the row index grows only when a block's condition
    ''' holds, so the grid holds just the entries that apply. Columns: 0 and 1 hold the two amount
    ''' sides; 2 and 3 the account code and name; 4 and 5 CCode and Customer on the customer rows; 6
    ''' a description; 7 SMoney; 8 SolM; 9 SDate; 10 and 11 NumInv and UUID where they apply; 12
    ''' zero; 13 the tag. The grid is passed ByRef, but all changes are made through the object
    ''' itself.
    ''' </summary>
    Public Sub Ins_To_POS_Flex(ByRef DG As DataGridView, ByVal POS_Rec As POS_Recs, ByVal CodeInv As Byte, ByVal Audit As Boolean, ByVal Total As Double, _
                            ByVal SolOther As Double, ByVal MVAT As Double, ByVal SolH As Double, ByVal Pay As Double, ByVal SolD As Double, ByVal Payment As Double, ByVal TotalGift As Double, ByVal MVAT_Gift As Double, _
                            ByVal SCode As String, ByVal SName As String, ByVal CCode As String, ByVal Customer As String, ByVal SMoney As String, ByVal SolM As Double, _
                            ByVal SDate As Date, ByVal NumInv As String, ByVal UUID As String, ByVal CodeD As String, ByVal NameD As String)

        ' Any runtime error skips only the failing statement. A bad cell write or a missing row
        ' therefore leaves that cell as it was, and the rest of the rows are still written.
        On Error Resume Next

        ' Starts at -1 because every block adds 1 before writing, so the first row written is row
        ' 0.
        Dim i As Integer = -1
        ' With no VAT account and no account for the other taxes, VAT is left out of every line.
        If POS_Rec.Code7 = "" And POS_Rec.Code13 = "" And POS_Rec.Code14 = "" And POS_Rec.Code15 = "" Then MVAT = 0
        With DG
            ' The loop bound is RowCount taken once, so at most that many rows go. Each pass looks
            ' only at row 0, which shifts up after each removal.
            For K As Integer = 0 To .RowCount - 1
                ' Clears the tagged rows at the top so a repeat call replaces the earlier posting
                ' instead of adding to it. A row whose column 13 holds any text counts as tagged,
                ' not only "Invoice".
                If .Item(13, 0).Value <> "" And .Item(13, 0).Value <> Nothing Then
                    .Rows.RemoveAt(0)
                Else
                    ' Stops at the first untagged row, so tagged rows below it are kept.
                    Exit For
                End If
            Next

            ' First row of the main pair. It carries the side that includes tax when CheckTax30 is
            ' set.
            i += 1
            ' Chk_Line always gets the new index before any cell of that row is written. Every
            ' later block keeps this order.
            Call Chk_Line(DG, i)

            ' The two cases mirror each other. Under 7 the customer row (SCode, CCode, Customer)
            ' takes column 0 and the Code1 row takes column 1; under 8 the sides swap. Any other
            ' CodeInv value matches no case, so columns 0 to 6 of these rows are not set.
            Select Case CodeInv
                Case 7
                    ' Example with Total 100, SolOther 5, MVAT 15, Code3 empty and CheckTax30 set:
                    ' this row gets 120. If Code3 is set, SolOther is left out here and gets its
                    ' own pair further down. If CheckTax30 is clear, the row gets plain Total with
                    ' no rounding.
                    If POS_Rec.Code3 = "" And POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                        .Item(0, i).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                    Else
                        If POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                            .Item(0, i).Value = Math.Round(Total + MVAT, Users_Digits)
                        Else
                            .Item(0, i).Value = Total
                        End If
                    End If
                    ' The opposite amount column is set to an empty string, not 0, so the row
                    ' shows a value on one side only.
                    .Item(1, i).Value = ""
                    .Item(2, i).Value = SCode
                    .Item(3, i).Value = SName
                    .Item(4, i).Value = CCode
                    .Item(5, i).Value = Customer
                    ' LVoucher supplies the description text by index. Each block uses its own
                    ' index, and both rows of a pair usually share it.
                    .Item(6, i).Value = LVoucher(41)

                Case 8 'جملة
                    ' This Code1 row never includes MVAT under CodeInv 8. The tax goes to the
                    ' customer row written next, and the VAT rows below sit on this row's side.
                    If POS_Rec.Code3 = "" And POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                        .Item(0, i).Value = Math.Round(Total + SolOther, Users_Digits)
                    Else
                        .Item(0, i).Value = Total
                    End If
                    .Item(1, i).Value = ""
                    .Item(2, i).Value = POS_Rec.Code1
                    .Item(3, i).Value = POS_Rec.Name1
                    .Item(4, i).Value = ""
                    .Item(5, i).Value = ""
                    .Item(6, i).Value = LVoucher(42)
            End Select

            ' Columns 7 to 13 are filled the same way on every row, whatever the CodeInv.
            .Item(7, i).Value = SMoney
            .Item(8, i).Value = SolM
            ' When xLang is 0 the date is written year first, and otherwise day first. The cell
            ' holds formatted text, not a Date value.
            If xLang = 0 Then
                .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
            Else
                .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
            End If
            ' NumInv and UUID are blank on the sale rows. Only the SolD and Payment rows whose
            ' account equals SCode carry them.
            .Item(10, i).Value = ""
            .Item(11, i).Value = ""
            .Item(12, i).Value = 0
            ' This tag is what the cleanup loop at the top checks on the next call.
            .Item(13, i).Value = "Invoice"

            ' Second row of the main pair, on the opposite side from the first.
            i += 1
            Call Chk_Line(DG, i)

            Select Case CodeInv
                Case 7
                    ' Continuing the example (Total 100, SolOther 5, MVAT 15): the Code1 row gets
                    ' 105. The 15 gap to the customer row's 120 is covered by the VAT and
                    ' other-tax rows below, which sit in this same column 1 under CodeInv 7.
                    If POS_Rec.Code3 = "" And POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                        .Item(1, i).Value = Math.Round(Total + SolOther, Users_Digits)
                    Else
                        .Item(1, i).Value = Total
                    End If
                    .Item(0, i).Value = ""
                    .Item(2, i).Value = POS_Rec.Code1
                    .Item(3, i).Value = POS_Rec.Name1
                    .Item(4, i).Value = ""
                    .Item(5, i).Value = ""
                    .Item(6, i).Value = LVoucher(41)
                Case 8 'جملة
                    ' Under CodeInv 8 the customer row carries the tax-inclusive figure, chosen by
                    ' the same rule the first row uses under CodeInv 7.
                    If POS_Rec.Code3 = "" And POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                        .Item(1, i).Value = Math.Round(Total + SolOther + MVAT, Users_Digits)
                    Else
                        If POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                            .Item(1, i).Value = Math.Round(Total + MVAT, Users_Digits)
                        Else
                            .Item(1, i).Value = Total
                        End If
                    End If
                    .Item(0, i).Value = ""
                    .Item(2, i).Value = SCode
                    .Item(3, i).Value = SName
                    .Item(4, i).Value = CCode
                    .Item(5, i).Value = Customer
                    .Item(6, i).Value = LVoucher(42)
            End Select

            .Item(7, i).Value = SMoney
            .Item(8, i).Value = SolM
            If xLang = 0 Then
                .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
            Else
                .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
            End If
            .Item(10, i).Value = ""
            .Item(11, i).Value = ""
            .Item(12, i).Value = 0
            .Item(13, i).Value = "Invoice"

            ' Tax rows are written only when MVAT is still nonzero after the opening reset and
            ' CheckTax30 is set. Otherwise no VAT or other-tax row appears, even with tax accounts
            ' set.
            If MVAT <> 0 And POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                Dim taxR1 As Double, taxR2 As Double, taxR3 As Double
                ' Inside this block CheckTax30 is known to be set. So when CheckTax37 is clear,
                ' the three rates apply to Total - SolH + SolOther; when it is set, they apply to
                ' Total alone. Example: Total 100, SolH 10, SolOther 5, TAX1 0.02 gives taxR1 = 95
                ' * 0.02 = 1.9.
                If Not POS_Rec.Check(Diagram.FormT.CheckTax37) And POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                    taxR1 = Math.Round((Total - SolH + SolOther) * POS_Rec.TAX1, Users_Digits)
                    taxR2 = Math.Round((Total - SolH + SolOther) * POS_Rec.TAX2, Users_Digits)
                    taxR3 = Math.Round((Total - SolH + SolOther) * POS_Rec.TAX3, Users_Digits)
                Else
                    If Not POS_Rec.Check(Diagram.FormT.CheckTax37) And Not POS_Rec.Check(Diagram.FormT.CheckTax30) Then
                        taxR1 = Math.Round((Total - SolH) * POS_Rec.TAX1, Users_Digits)
                        taxR2 = Math.Round((Total - SolH) * POS_Rec.TAX2, Users_Digits)
                        taxR3 = Math.Round((Total - SolH) * POS_Rec.TAX3, Users_Digits)
                    Else
                        taxR1 = Math.Round(Total * POS_Rec.TAX1, Users_Digits)
                        taxR2 = Math.Round(Total * POS_Rec.TAX2, Users_Digits)
                        taxR3 = Math.Round(Total * POS_Rec.TAX3, Users_Digits)
                    End If
                End If

                ' Each other tax whose account is set is taken out of MVAT, so the VAT row carries
                ' only the remainder. Example: MVAT 15 with taxR1 1.9 and only Code13 set leaves
                ' 13.1. The sale rows above were written before this, so they still hold the full
                ' MVAT.
                If POS_Rec.Code13 <> "" Then MVAT = Math.Round(MVAT - taxR1, Users_Digits)
                If POS_Rec.Code14 <> "" Then MVAT = Math.Round(MVAT - taxR2, Users_Digits)
                If POS_Rec.Code15 <> "" Then MVAT = Math.Round(MVAT - taxR3, Users_Digits)

                ' The VAT row is single, not a pair. It is skipped when Code7 is empty, or when
                ' the other taxes used up the whole MVAT.
                If POS_Rec.Code7 <> "" And MVAT <> 0 Then
                    i += 1
                    Call Chk_Line(DG, i)

                    ' The VAT amount goes on the side opposite the customer row: column 1 under 7
                    ' and column 0 under 8.
                    Select Case CodeInv
                        Case 7
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = MVAT
                            .Item(2, i).Value = POS_Rec.Code7
                            .Item(3, i).Value = POS_Rec.Name7
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(43)
                        Case 8
                            .Item(0, i).Value = MVAT
                            .Item(1, i).Value = ""
                            .Item(2, i).Value = POS_Rec.Code7
                            .Item(3, i).Value = POS_Rec.Name7
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(44)
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"
                End If

                ' A row for the first other tax, written only when its account is set and its
                ' rounded amount is not zero. Its description comes from POS_Rec.OtherTAX1, not
                ' from LVoucher.
                If POS_Rec.Code13 <> "" And taxR1 <> 0 Then
                    i += 1
                    Call Chk_Line(DG, i)

                    Select Case CodeInv
                        Case 7
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = taxR1
                            .Item(2, i).Value = POS_Rec.Code13
                            .Item(3, i).Value = POS_Rec.Name13
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = POS_Rec.OtherTAX1
                        Case 8
                            .Item(0, i).Value = taxR1
                            .Item(1, i).Value = ""
                            .Item(2, i).Value = POS_Rec.Code13
                            .Item(3, i).Value = POS_Rec.Name13
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = POS_Rec.OtherTAX1
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"
                End If

                ' Same single-row rule for the second other tax, using Code14, Name14 and
                ' OtherTAX2.
                If POS_Rec.Code14 <> "" And taxR2 <> 0 Then
                    i += 1
                    Call Chk_Line(DG, i)

                    Select Case CodeInv
                        Case 7
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = taxR2
                            .Item(2, i).Value = POS_Rec.Code14
                            .Item(3, i).Value = POS_Rec.Name14
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = POS_Rec.OtherTAX2
                        Case 8
                            .Item(0, i).Value = taxR2
                            .Item(1, i).Value = ""
                            .Item(2, i).Value = POS_Rec.Code14
                            .Item(3, i).Value = POS_Rec.Name14
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = POS_Rec.OtherTAX2
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"
                End If

                ' Same single-row rule for the third other tax, using Code15, Name15 and
                ' OtherTAX3.
                If POS_Rec.Code15 <> "" And taxR3 <> 0 Then
                    i += 1
                    Call Chk_Line(DG, i)

                    Select Case CodeInv
                        Case 7
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = taxR3
                            .Item(2, i).Value = POS_Rec.Code15
                            .Item(3, i).Value = POS_Rec.Name15
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = POS_Rec.OtherTAX3
                        Case 8
                            .Item(0, i).Value = taxR3
                            .Item(1, i).Value = ""
                            .Item(2, i).Value = POS_Rec.Code15
                            .Item(3, i).Value = POS_Rec.Name15
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = POS_Rec.OtherTAX3
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"
                End If
            End If

            ' This pair applies only when Code3 is set. In that case the main pair above left
            ' SolOther out, so here it moves between the customer and Code3. If Code3 is empty, no
            ' pair is written, because SolOther was already added into the main rows when
            ' CheckTax30 is set.
            If SolOther <> 0 And POS_Rec.Code3 <> "" And POS_Rec.Check(Diagram.FormT.CheckTax30) = True Then
                i += 1
                Call Chk_Line(DG, i)

                ' Under 7 the customer takes column 0 and Code3 column 1; under 8 Code3 takes
                ' column 0 and the customer column 1.
                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = SolOther
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(45)
                    Case 8
                        .Item(0, i).Value = SolOther
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = POS_Rec.Code3
                        .Item(3, i).Value = POS_Rec.Name3
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(46)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"

                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = SolOther
                        .Item(2, i).Value = POS_Rec.Code3
                        .Item(3, i).Value = POS_Rec.Name3
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(45)
                    Case 8
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = SolOther
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(46)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"
            End If

            ' A SolH pair between Code2 and the customer. It needs both a nonzero SolH and a Code2
            ' account, and it does not depend on CheckTax30.
            If SolH <> 0 And POS_Rec.Code2 <> "" Then
                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    ' Under 7, Code2 takes column 0 and the customer column 1. Under 8 the
                    ' customer comes first, in column 0.
                    Case 7
                        .Item(0, i).Value = SolH
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = POS_Rec.Code2
                        .Item(3, i).Value = POS_Rec.Name2
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(47)
                    Case 8
                        .Item(0, i).Value = SolH
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(48)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"

                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = SolH
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(47)
                    Case 8
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = SolH
                        ' Under 8 the account cells of this row are filled only when column 2 is
                        ' empty. Any code already in that cell is kept, together with whatever
                        ' name is in column 3.
                        If .Item(2, i).Value = "" Then
                            .Item(2, i).Value = POS_Rec.Code2
                            .Item(3, i).Value = POS_Rec.Name2
                        End If
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(48)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"
            End If

            ' A Pay pair between Code6 and the customer, written only when Pay is nonzero and
            ' Code6 is set. Under 7, Code6 takes column 0; under 8 the customer does.
            If Pay <> 0 And POS_Rec.Code6 <> "" Then
                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = Pay
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = POS_Rec.Code6
                        .Item(3, i).Value = POS_Rec.Name6
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(49)
                    Case 8
                        .Item(0, i).Value = Pay
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(50)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"

                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = Pay
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(49)
                    Case 8
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = Pay
                        .Item(2, i).Value = POS_Rec.Code6
                        .Item(3, i).Value = POS_Rec.Name6
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(50)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"
            End If

            ' The SolD pair is written when any of three accounts is available: Code4, the user's
            ' box setting, or the CodeD override.
            If SolD <> 0 And (POS_Rec.Code4 <> "" Or Users_NPOSBox <> "" Or CodeD <> "") Then
                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = SolD
                        .Item(1, i).Value = ""
                        ' CodeD is used for SolD only when Payment is 0. Otherwise the user's box
                        ' account is preferred to Code4. So when both SolD and Payment are
                        ' nonzero, CodeD goes to the Payment rows and SolD goes to a box account.
                        If CodeD <> "" And Payment = 0 Then
                            .Item(2, i).Value = CodeD
                            .Item(3, i).Value = NameD
                        Else
                            If Users_NPOSBox = "" Then
                                .Item(2, i).Value = POS_Rec.Code4
                                .Item(3, i).Value = POS_Rec.Name4
                            Else
                                .Item(2, i).Value = Users_CPOSBox
                                .Item(3, i).Value = Users_NPOSBox
                            End If
                        End If
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(51)
                    Case 8
                        .Item(0, i).Value = SolD
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(52)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                ' NumInv and UUID are copied onto whichever row of the pair has SCode as its
                ' account. Example: under 7 the first row holds the box account and gets blanks,
                ' while the second row holds SCode and gets both values.
                If .Item(2, i).Value = SCode Then
                    .Item(10, i).Value = NumInv
                    .Item(11, i).Value = UUID
                Else
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                End If
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"

                ' Second SolD row, with the customer under 7 and the chosen box or CodeD account
                ' under 8.
                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = SolD
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(51)
                    Case 8
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = SolD
                        ' Same account choice as the first SolD row, so both CodeInv cases use the
                        ' same non-customer account.
                        If CodeD <> "" And Payment = 0 Then
                            .Item(2, i).Value = CodeD
                            .Item(3, i).Value = NameD
                        Else
                            If Users_NPOSBox = "" Then
                                .Item(2, i).Value = POS_Rec.Code4
                                .Item(3, i).Value = POS_Rec.Name4
                            Else
                                .Item(2, i).Value = Users_CPOSBox
                                .Item(3, i).Value = Users_NPOSBox
                            End If
                        End If
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(52)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                ' Same SCode test as the first row, so only the customer side of the pair carries
                ' NumInv and UUID.
                If .Item(2, i).Value = SCode Then
                    .Item(10, i).Value = NumInv
                    .Item(11, i).Value = UUID
                Else
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                End If
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"
            End If

            ' The Payment pair is written when Code5, CodeD or the user's bank setting is
            ' available.
            If Payment <> 0 And (POS_Rec.Code5 <> "" Or CodeD <> "" Or Users_NPOSBank <> "") Then
                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = Payment
                        .Item(1, i).Value = ""
                        ' For Payment, CodeD wins outright. Without it, the user's bank account is
                        ' used when its name is set, and Code5 otherwise. The commission rows
                        ' below use this same account choice.
                        If CodeD = "" Then
                            If Users_NPOSBank = "" Then
                                .Item(2, i).Value = POS_Rec.Code5
                                .Item(3, i).Value = POS_Rec.Name5
                            Else
                                .Item(2, i).Value = Users_CPOSBank
                                .Item(3, i).Value = Users_NPOSBank
                            End If
                        Else
                            .Item(2, i).Value = CodeD
                            .Item(3, i).Value = NameD
                        End If
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(53)
                    Case 8
                        .Item(0, i).Value = Payment
                        .Item(1, i).Value = ""
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(54)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                ' As for SolD, only the row holding SCode receives NumInv and UUID.
                If .Item(2, i).Value = SCode Then
                    .Item(10, i).Value = NumInv
                    .Item(11, i).Value = UUID
                Else
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                End If
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"

                ' Second Payment row, on the opposite side from the first.
                i += 1
                Call Chk_Line(DG, i)

                Select Case CodeInv
                    Case 7
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = Payment
                        .Item(2, i).Value = SCode
                        .Item(3, i).Value = SName
                        .Item(4, i).Value = CCode
                        .Item(5, i).Value = Customer
                        .Item(6, i).Value = LVoucher(53)
                    Case 8
                        .Item(0, i).Value = ""
                        .Item(1, i).Value = Payment
                        If CodeD = "" Then
                            If Users_NPOSBank = "" Then
                                .Item(2, i).Value = POS_Rec.Code5
                                .Item(3, i).Value = POS_Rec.Name5
                            Else
                                .Item(2, i).Value = Users_CPOSBank
                                .Item(3, i).Value = Users_NPOSBank
                            End If
                        Else
                            .Item(2, i).Value = CodeD
                            .Item(3, i).Value = NameD
                        End If
                        .Item(4, i).Value = ""
                        .Item(5, i).Value = ""
                        .Item(6, i).Value = LVoucher(54)
                End Select

                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                ' Same SCode test for the second Payment row.
                If .Item(2, i).Value = SCode Then
                    .Item(10, i).Value = NumInv
                    .Item(11, i).Value = UUID
                Else
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                End If
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"


                ' Commission and its tax are worked out only here, so they exist only when the
                ' Payment block runs.
                Dim Comm As Double = 0, Comm_Tax As Double = 0
                ' A two-tier rate. Example with LComm1 500, MComm2 1000, Comm1 0.01 and Comm2
                ' 0.008: Payment 300 gives 3, Payment 2000 gives 16, and any Payment from 500 to
                ' 1000 gives 0 because neither branch applies.
                If Payment < POS_Rec.LComm1 Then
                    Comm = Math.Round(Payment * POS_Rec.Comm1, Users_Digits)
                Else
                    If Payment > POS_Rec.MComm2 Then
                        Comm = Math.Round(Payment * POS_Rec.Comm2, Users_Digits)
                    End If
                End If
                ' The tax is a fixed share of the rounded commission. Example: Comm 16 with ComTax
                ' 0.15 gives 2.4. A zero commission always gives a zero tax.
                Comm_Tax = Math.Round(Comm * POS_Rec.ComTax, Users_Digits)

                ' A commission pair between Code11 and the payment account, written only when
                ' Code11 is set and Comm is nonzero. Both rows use description index 82.
                If POS_Rec.Code11 <> "" And Comm <> 0 Then
                    i += 1
                    Call Chk_Line(DG, i)

                    Select Case CodeInv
                        ' Under 7, Code11 takes column 0 and the payment account column 1; under 8
                        ' the payment account takes column 0.
                        Case 7
                            .Item(0, i).Value = Comm
                            .Item(1, i).Value = ""
                            .Item(2, i).Value = POS_Rec.Code11
                            .Item(3, i).Value = POS_Rec.Name11
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(82)
                        Case 8
                            .Item(0, i).Value = Comm
                            .Item(1, i).Value = ""
                            ' This repeats the Payment account choice (CodeD, then the user's
                            ' bank, then Code5) so that the commission rows use the same account
                            ' as the payment.
                            If CodeD = "" Then
                                If Users_NPOSBank = "" Then
                                    .Item(2, i).Value = POS_Rec.Code5
                                    .Item(3, i).Value = POS_Rec.Name5
                                Else
                                    .Item(2, i).Value = Users_CPOSBank
                                    .Item(3, i).Value = Users_NPOSBank
                                End If
                            Else
                                .Item(2, i).Value = CodeD
                                .Item(3, i).Value = NameD
                            End If
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(82)
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"

                    ' Second commission row, on the opposite side from the first.
                    i += 1
                    Call Chk_Line(DG, i)

                    Select Case CodeInv
                        Case 7
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = Comm
                            If CodeD = "" Then
                                If Users_NPOSBank = "" Then
                                    .Item(2, i).Value = POS_Rec.Code5
                                    .Item(3, i).Value = POS_Rec.Name5
                                Else
                                    .Item(2, i).Value = Users_CPOSBank
                                    .Item(3, i).Value = Users_NPOSBank
                                End If
                            Else
                                .Item(2, i).Value = CodeD
                                .Item(3, i).Value = NameD
                            End If
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(82)
                        Case 8
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = Comm
                            .Item(2, i).Value = POS_Rec.Code11
                            .Item(3, i).Value = POS_Rec.Name11
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(82)
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"
                End If

                ' A commission-tax pair between Code12 and the payment account. It needs Code12
                ' and a nonzero Comm_Tax, so it cannot appear without a nonzero commission.
                If POS_Rec.Code12 <> "" And Comm_Tax <> 0 Then
                    i += 1
                    Call Chk_Line(DG, i)

                    Select Case CodeInv
                        Case 7
                            .Item(0, i).Value = Comm_Tax
                            .Item(1, i).Value = ""
                            .Item(2, i).Value = POS_Rec.Code12
                            .Item(3, i).Value = POS_Rec.Name12
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(83)
                        Case 8
                            .Item(0, i).Value = Comm_Tax
                            .Item(1, i).Value = ""
                            If CodeD = "" Then
                                If Users_NPOSBank = "" Then
                                    .Item(2, i).Value = POS_Rec.Code5
                                    .Item(3, i).Value = POS_Rec.Name5
                                Else
                                    .Item(2, i).Value = Users_CPOSBank
                                    .Item(3, i).Value = Users_NPOSBank
                                End If
                            Else
                                .Item(2, i).Value = CodeD
                                .Item(3, i).Value = NameD
                            End If
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(83)
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"

                    ' Second commission-tax row, mirroring the first with description index 83.
                    i += 1
                    Call Chk_Line(DG, i)

                    Select Case CodeInv
                        Case 7
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = Comm_Tax
                            If CodeD = "" Then
                                If Users_NPOSBank = "" Then
                                    .Item(2, i).Value = POS_Rec.Code5
                                    .Item(3, i).Value = POS_Rec.Name5
                                Else
                                    .Item(2, i).Value = Users_CPOSBank
                                    .Item(3, i).Value = Users_NPOSBank
                                End If
                            Else
                                .Item(2, i).Value = CodeD
                                .Item(3, i).Value = NameD
                            End If
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(83)
                        Case 8
                            .Item(0, i).Value = ""
                            .Item(1, i).Value = Comm_Tax
                            .Item(2, i).Value = POS_Rec.Code12
                            .Item(3, i).Value = POS_Rec.Name12
                            .Item(4, i).Value = ""
                            .Item(5, i).Value = ""
                            .Item(6, i).Value = LVoucher(83)
                    End Select

                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"
                End If
            End If

            'الأكياس
            If TotalGift <> 0 And CodeInv = 7 And POS_Rec.Code8 <> "" And POS_Rec.Code9 <> "" Then
                ' Gift rows are written only for CodeInv 7, with a nonzero TotalGift and both
                ' Code8 and Code9 set. Their sides are fixed: Code8 in column 0 and Code9 in
                ' column 1.
                i += 1
                Call Chk_Line(DG, i)

                .Item(0, i).Value = TotalGift
                .Item(1, i).Value = ""
                .Item(2, i).Value = POS_Rec.Code8
                .Item(3, i).Value = POS_Rec.Name8
                .Item(4, i).Value = ""
                .Item(5, i).Value = ""
                .Item(6, i).Value = LVoucher(55)
                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"

                ' Second gift row, putting TotalGift on the Code9 account.
                i += 1
                Call Chk_Line(DG, i)

                .Item(0, i).Value = ""
                .Item(1, i).Value = TotalGift
                .Item(2, i).Value = POS_Rec.Code9
                .Item(3, i).Value = POS_Rec.Name9
                .Item(4, i).Value = ""
                .Item(5, i).Value = ""
                .Item(6, i).Value = LVoucher(55)
                .Item(7, i).Value = SMoney
                .Item(8, i).Value = SolM
                If xLang = 0 Then
                    .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                Else
                    .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                End If
                .Item(10, i).Value = ""
                .Item(11, i).Value = ""
                .Item(12, i).Value = 0
                .Item(13, i).Value = "Invoice"

                ' The gift VAT pair also needs CheckTax38, a nonzero MVAT_Gift and a VAT account.
                ' It uses MVAT_Gift as passed in, not the reduced MVAT from the tax block.
                If POS_Rec.Check(Diagram.FormT.CheckTax38) And MVAT_Gift <> 0 And POS_Rec.Code7 <> "" Then
                    i += 1
                    Call Chk_Line(DG, i)

                    .Item(0, i).Value = MVAT_Gift
                    .Item(1, i).Value = ""
                    .Item(2, i).Value = POS_Rec.Code8
                    .Item(3, i).Value = POS_Rec.Name8
                    .Item(4, i).Value = ""
                    .Item(5, i).Value = ""
                    .Item(6, i).Value = LVoucher(56)
                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"

                    ' The gift VAT goes to the same Code7 account as the sale VAT, while its other
                    ' row above sits on the gift's Code8 account.
                    i += 1
                    Call Chk_Line(DG, i)

                    .Item(0, i).Value = ""
                    .Item(1, i).Value = MVAT_Gift
                    .Item(2, i).Value = POS_Rec.Code7
                    .Item(3, i).Value = POS_Rec.Name7
                    .Item(4, i).Value = ""
                    .Item(5, i).Value = ""
                    .Item(6, i).Value = LVoucher(56)
                    .Item(7, i).Value = SMoney
                    .Item(8, i).Value = SolM
                    If xLang = 0 Then
                        .Item(9, i).Value = Format(SDate, "yyyy/MM/dd")
                    Else
                        .Item(9, i).Value = Format(SDate, "dd/MM/yyyy")
                    End If
                    .Item(10, i).Value = ""
                    .Item(11, i).Value = ""
                    .Item(12, i).Value = 0
                    .Item(13, i).Value = "Invoice"
                End If
            End If
        End With
    End Sub
End Module
