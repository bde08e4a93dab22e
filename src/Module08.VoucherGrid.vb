' Writes a fixed block of voucher lines for an invoice into the top rows of a grid. Before
' writing, it clears the block left by a previous call, so each call replaces that block instead
' of adding to it. It then fills four or five consecutive rows in pairs of opposite amount
' columns, choosing totals, accounts and label text by invoice kind 16 or 17. Every row it writes
' carries the same currency, rate, date and marker values.
Imports System.Data.SqlClient
Imports System.Windows.Forms.LinkLabel

Partial Module Module08
    ''' <summary>
    ''' Each generated row puts its amount in either column 0 or column 1 and leaves the other
    ''' blank. Codes 16 and 17 mirror each other: Total1 and Total2 swap places, and the label
    ''' indexes differ (57/60 for 16, 58/61 for 17).
    ''' </summary>
    Public Sub Ins_To_Coll_Flex(ByRef DG As DataGridView, Coll_Rec As Coll_Recs, CodeInv As Byte, Total1 As Double, Total2 As Double,
                                SolOther As Double, SCode As String, SName As String, CCode As String, Customer As String, SMoney As String, SolM As Double, SDate As Date)
        ' Any statement that fails is skipped and execution goes on with the next one, so a partly
        ' filled block can remain in the grid.
        On Error Resume Next
        Dim X As Integer = -1
        With DG
            ' Row 0 is checked on every pass because each removal moves the next row up. The loop
            ' stops at the first row whose column 13 is empty, so only the leading run of marked
            ' rows is cleared.
            For I = 0 To .RowCount - 1
                If (.Item(13, 0).Value <> "") And (.Item(13, 0).Value <> Nothing) Then
                    .Rows.RemoveAt(0)
                Else
                    Exit For
                End If
            Next
            X += 1
            ' Chk_Line is called with each new row index before that row's cells are written.
            Chk_Line(DG, X)
            ' If CodeInv is neither 16 nor 17, no branch matches, and the row gets only the shared
            ' columns 7 to 13.
            Select Case CodeInv
                Case 16
                    ' When a second account is set and Check(8) is on, the other amount is added
                    ' to this line and rounded to Users_Digits. With Total2 = 100, SolOther = 15
                    ' and two digits, the line shows 115. That equals the 100 on the next line
                    ' plus the 15 on the optional line.
                    If Coll_Rec.Code2 <> "" And Coll_Rec.Check(8) = True Then .Item(0, X).Value = Math.Round(Total2 + SolOther, Users_Digits) Else .Item(0, X).Value = Total2
                    .Item(1, X).Value = ""
                    .Item(2, X).Value = SCode
                    .Item(3, X).Value = SName
                    If Coll_Rec.Check(9) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    ' The label text comes from the LVoucher table by index. Both lines of a pair
                    ' share the same index.
                    .Item(6, X).Value = LVoucher(57)
                Case 17
                    If Coll_Rec.Code2 <> "" And Coll_Rec.Check(8) = True Then .Item(0, X).Value = Math.Round(Total1 + SolOther, Users_Digits) Else .Item(0, X).Value = Total1
                    .Item(1, X).Value = ""
                    .Item(2, X).Value = SCode
                    .Item(3, X).Value = SName
                    If Coll_Rec.Check(9) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    .Item(6, X).Value = LVoucher(58)
            End Select
            .Item(7, X).Value = SMoney
            .Item(8, X).Value = SolM
            ' When xLang is 0 the date is written year first, and otherwise day first. The same
            ' choice is made on every row.
            If xLang = 0 Then .Item(9, X).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, X).Value = Format(SDate, "dd/MM/yyyy")
            .Item(10, X).Value = ""
            .Item(11, X).Value = ""
            .Item(12, X).Value = 0
            ' This marker in column 13 is what the removal loop at the start keys on, so the next
            ' call can find this row and replace it.
            .Item(13, X).Value = "Invoice"
            X += 1
            Chk_Line(DG, X)
            Select Case CodeInv
                Case 16
                    .Item(0, X).Value = ""
                    .Item(1, X).Value = Total2
                    ' The account from Coll_Rec is written only when column 2 is empty or Nothing,
                    ' so a code already in that row is kept.
                    If .Item(2, X).Value = "" Then
                        .Item(2, X).Value = Coll_Rec.Code1
                        .Item(3, X).Value = Coll_Rec.Name1
                    End If
                    If Coll_Rec.Check(10) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    .Item(6, X).Value = LVoucher(57)
                Case 17
                    .Item(0, X).Value = ""
                    .Item(1, X).Value = Total1
                    If .Item(2, X).Value = "" Then
                        .Item(2, X).Value = Coll_Rec.Code1
                        .Item(3, X).Value = Coll_Rec.Name1
                    End If
                    If Coll_Rec.Check(10) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    .Item(6, X).Value = LVoucher(58)
            End Select
            .Item(7, X).Value = SMoney
            .Item(8, X).Value = SolM
            If xLang = 0 Then .Item(9, X).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, X).Value = Format(SDate, "dd/MM/yyyy")
            .Item(10, X).Value = ""
            .Item(11, X).Value = ""
            .Item(12, X).Value = 0
            .Item(13, X).Value = "Invoice"
            ' The extra line appears only when there is another amount and an account to post it
            ' to. Without it, the block is four rows long and the following rows move up by one.
            If SolOther <> 0 And Coll_Rec.Code2 <> "" Then
                X += 1
                Chk_Line(DG, X)
                Select Case CodeInv
                    Case 16, 17
                        .Item(0, X).Value = ""
                        ' SolOther goes in column 1 as a line of its own. This lets the first
                        ' row's grossed-up column 0 amount balance against the two column 1 lines
                        ' above.
                        .Item(1, X).Value = SolOther
                        If .Item(2, X).Value = "" Then
                            .Item(2, X).Value = Coll_Rec.Code2
                            .Item(3, X).Value = Coll_Rec.Name2
                        End If
                        If Coll_Rec.Check(10) = True Then
                            .Item(4, X).Value = CCode
                            .Item(5, X).Value = Customer
                        End If
                        .Item(6, X).Value = LVoucher(59)
                End Select
                .Item(7, X).Value = SMoney
                .Item(8, X).Value = SolM
                If xLang = 0 Then .Item(9, X).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, X).Value = Format(SDate, "dd/MM/yyyy")
                .Item(10, X).Value = ""
                .Item(11, X).Value = ""
                .Item(12, X).Value = 0
                .Item(13, X).Value = "Invoice"
            End If
            ' The second pair begins here and uses the other total. Its amount sits in column 0
            ' against the Code3 account.
            X += 1
            Chk_Line(DG, X)
            Select Case CodeInv
                Case 16
                    ' The same grossing-up rule applies as in the first pair. With Check(8) off,
                    ' or no second account, the plain total is used.
                    If Coll_Rec.Code2 <> "" And Coll_Rec.Check(8) = True Then .Item(0, X).Value = Math.Round(Total1 + SolOther, Users_Digits) Else .Item(0, X).Value = Total1
                    .Item(1, X).Value = ""
                    If .Item(2, X).Value = "" Then
                        .Item(2, X).Value = Coll_Rec.Code3
                        .Item(3, X).Value = Coll_Rec.Name3
                    End If
                    If Coll_Rec.Check(10) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    .Item(6, X).Value = LVoucher(60)
                Case 17
                    If Coll_Rec.Code2 <> "" And Coll_Rec.Check(8) = True Then .Item(0, X).Value = Math.Round(Total2 + SolOther, Users_Digits) Else .Item(0, X).Value = Total2
                    .Item(1, X).Value = ""
                    If .Item(2, X).Value = "" Then
                        .Item(2, X).Value = Coll_Rec.Code3
                        .Item(3, X).Value = Coll_Rec.Name3
                    End If
                    If Coll_Rec.Check(10) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    .Item(6, X).Value = LVoucher(61)
            End Select
            .Item(7, X).Value = SMoney
            .Item(8, X).Value = SolM
            If xLang = 0 Then .Item(9, X).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, X).Value = Format(SDate, "dd/MM/yyyy")
            .Item(10, X).Value = ""
            .Item(11, X).Value = ""
            .Item(12, X).Value = 0
            .Item(13, X).Value = "Invoice"
            ' This closes the second pair with the matching column 1 amount on the SCode account,
            ' so the pair's two amounts are equal.
            X += 1
            Chk_Line(DG, X)
            Select Case CodeInv
                Case 16
                    .Item(0, X).Value = ""
                    ' This repeats the same condition as the row above, so both sides of the pair
                    ' hold the same rounded sum.
                    If Coll_Rec.Code2 <> "" And Coll_Rec.Check(8) = True Then .Item(1, X).Value = Math.Round(Total1 + SolOther, Users_Digits) Else .Item(1, X).Value = Total1
                    .Item(2, X).Value = SCode
                    .Item(3, X).Value = SName
                    If Coll_Rec.Check(9) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    .Item(6, X).Value = LVoucher(60)
                Case 17
                    .Item(0, X).Value = ""
                    If Coll_Rec.Code2 <> "" And Coll_Rec.Check(8) = True Then .Item(1, X).Value = Math.Round(Total2 + SolOther, Users_Digits) Else .Item(1, X).Value = Total2
                    .Item(2, X).Value = SCode
                    .Item(3, X).Value = SName
                    If Coll_Rec.Check(9) = True Then
                        .Item(4, X).Value = CCode
                        .Item(5, X).Value = Customer
                    End If
                    .Item(6, X).Value = LVoucher(61)
            End Select
            .Item(7, X).Value = SMoney
            .Item(8, X).Value = SolM
            If xLang = 0 Then .Item(9, X).Value = Format(SDate, "yyyy/MM/dd") Else .Item(9, X).Value = Format(SDate, "dd/MM/yyyy")
            .Item(10, X).Value = ""
            .Item(11, X).Value = ""
            .Item(12, X).Value = 0
            .Item(13, X).Value = "Invoice"

        End With
    End Sub
End Module
