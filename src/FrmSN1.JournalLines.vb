' Builds the journal entry lines of an invoice in the DG2 grid from the form's fields. The invoice
' type in NoInv.Text decides which side of each line every account sits on. Ins_To_Flex2 writes
' rows 0 to 6 in pairs: rows 0 and 1 carry the invoice total, rows 2 and 3 the SolH discount, rows
' 4 and 5 the SolD paid amount, and row 6 the MVAT tax. In each pair the SCode and SName account
' takes one side and a default account from a Users_Code and Users_Name pair takes the other.
' Values land only in rows DG2 already has.
Imports System.Data.OleDb
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

#Region "كود مكرر لتوفير الوقت والراحة فية اكثر من مكان"
    '-------------------------------------------------------------------------------------------------
    '   طريقة تكرار كود ادخال البيانات في التفاصيل  
    '-------------------------------------------------------------------------------------------------
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        ' Any statement that fails, such as a write to a row DG2 does not have, is skipped and the
        ' routine carries on, so the caller gets no error from a partly filled grid.
        On Error Resume Next
        ' CH decides whether default accounts are forced. With CH True every default account below
        ' is rewritten from its Users_Code and Users_Name pair. With CH False it is written only
        ' when the code cell compares equal to an empty string, so an account already in the cell
        ' is kept.
        With DG2
            ' Row 0 starts as the debit of the gross amount. For example, Total 100, MVAT 15 and
            ' Users_Digits 2 give 115. Val reads only a leading number, so a non-numeric total
            ' gives just MVAT.
            .Item(0, 0).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits) ' تدين 
            '-------------------------------------------------------------------------------------------------
            Select Case NoInv.Text  'نوع الفاتورة 
                ' For these types the SCode account sits on the debit side of row 0 and keeps the
                ' gross amount including tax.
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                Case "مشتريات"
                    ' Purchases replace the gross with the total text, without tax. With Total 100
                    ' and MVAT 15, this row debits 100, row 6 debits 15 and row 1 credits SCode
                    ' 115, so the entry balances.
                    .Item(0, 0).Value = Total.Text  'تدين 
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code5
                        .Item(3, 0).Value = Users_Name5
                    End If
                Case "مر.مبيعات", "مر.مبيعات نقدية"
                    .Item(0, 0).Value = Total.Text  'تدين 
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code8
                        .Item(3, 0).Value = Users_Name8
                    End If
                Case "إدخال"
                    .Item(0, 0).Value = Total.Text  'تدين 
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code9
                        .Item(3, 0).Value = Users_Name9
                    End If
                Case "إخراج أمانات"
                    ' Both "أمانات" types blank the amount, so their rows carry only accounts and
                    ' descriptions.
                    .Item(0, 0).Value = ""  'تدين 
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                Case "إدخال أمانات"
                    .Item(0, 0).Value = ""  'تدين 
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code5
                        .Item(3, 0).Value = Users_Name5
                    End If
            End Select
            ' Lines after the Select apply to every type. A type matching no case still gets these
            ' fields and the default amount, but its account cells stay as they were.
            .Item(1, 0).Value = "" 'دائن
            .Item(5, 0).Value = "" ' رقم الفاتورة
            .Item(8, 0).Value = RMoney.Text ' نوع العمولة 
            .Item(9, 0).Value = 0 ' العملة  

            .Item(4, 0).Value = NoInv.Text & " بالفاتورة رقم " & NumInv.Text 'شرح الحركة 
            '-------------------------------------------------------------------------------------------------
            .Item(1, 1).Value = Math.Round(Val(Total.Text) + MVAT, Users_Digits) ' دائن 
            Select Case NoInv.Text 'نوع الفاتورة
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال"
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                Case "مبيعات", "مبيعات نقدية"
                    ' Sales credit the total without tax, e.g. 100, while row 0 debits SCode 115
                    ' and row 6 credits the 15 of tax.
                    .Item(1, 1).Value = Total.Text  'دائن 
                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code7
                        .Item(3, 1).Value = Users_Name7
                    End If
                Case "مر.مشتريات"
                    .Item(1, 1).Value = Total.Text  'دائن 
                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code6
                        .Item(3, 1).Value = Users_Name6
                    End If
                Case "إخراج"
                    .Item(1, 1).Value = Total.Text  'دائن 
                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code10
                        .Item(3, 1).Value = Users_Name10
                    End If
                Case "إدخال أمانات"
                    .Item(1, 1).Value = "" 'دائن 
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                Case "إخراج أمانات"
                    .Item(1, 1).Value = "" 'دائن 
                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code7
                        .Item(3, 1).Value = Users_Name7
                    End If
            End Select
            .Item(0, 1).Value = "" 'تدين 
            .Item(5, 1).Value = "" ' رقم الفاتورة
            .Item(8, 1).Value = RMoney.Text ' نوع العمولة 
            .Item(9, 1).Value = 0 ' العملة
            .Item(4, 1).Value = NoInv.Text & " بالفاتورة رقم " & NumInv.Text 'شرح الحركة 
            '--------------------------------------------------------------------------------------------------------------------------------------------------------
            '   حسم مسموح به
            '--------------------------------------------------------------------------------------------------------------------------------------------------------
            .Item(0, 2).Value = SolH.Text 'تدين 
            ' ------------------------------------------------
            Select Case NoInv.Text 'نوع الفاتورة
                ' Rows 2 and 3 both carry SolH, one as debit and one as credit, so the discount
                ' pair balances on its own. Whichever row does not hold SCode defaults to
                ' Users_Code4 on the debit side or Users_Code14 on the credit side.
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال"
                    .Item(2, 2).Value = SCode.Text
                    .Item(3, 2).Value = SName.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    If .Item(2, 2).Value = "" Or CH Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If
                Case "إدخال أمانات"
                    ' The "أمانات" types blank the discount amount but still place SCode, as on
                    ' their other rows.
                    .Item(0, 2).Value = "" 'تدين 
                    .Item(2, 2).Value = SCode.Text
                    .Item(3, 2).Value = SName.Text
                Case "إخراج أمانات"
                    .Item(0, 2).Value = "" 'تدين 
                    If .Item(2, 2).Value = "" Or CH Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If
            End Select
            '--------------------------------------------------------------------------------------------------------------------------------------------------------
            .Item(1, 2).Value = "" 'دائن
            .Item(5, 2).Value = "" ' رقم الفاتورة
            .Item(8, 2).Value = RMoney.Text ' نوع العمولة 
            .Item(9, 2).Value = 0 ' العملة
            .Item(4, 2).Value = "حسم عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text 'شرح الحركة 
            '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------
            '   حسم غير مسموح به
            '--------------------------------------------------------------------------------------------------------------------------------------------------------------------------
            .Item(1, 3).Value = SolH.Text   'دائن 
            ' ------------------------------------------------
            Select Case NoInv.Text 'نوع الفاتورة
                ' Row 3 mirrors row 2: types that debit SCode in row 0 also hold SCode on this
                ' credit row.
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    .Item(2, 3).Value = SCode.Text
                    .Item(3, 3).Value = SName.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال"
                    If .Item(2, 3).Value = "" Or CH Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If
                Case "إخراج أمانات"
                    .Item(1, 3).Value = "" 'دائن 
                    .Item(2, 3).Value = SCode.Text
                    .Item(3, 3).Value = SName.Text
                Case "إدخال أمانات"
                    .Item(1, 3).Value = "" 'دائن 
                    If .Item(2, 3).Value = "" Or CH Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If
            End Select
            ' ------------------------------------------------

            .Item(0, 3).Value = "" 'تدين 
            .Item(5, 3).Value = "" ' رقم الفاتورة
            .Item(8, 3).Value = RMoney.Text ' نوع العمولة 
            .Item(9, 3).Value = 0 ' العملة
            .Item(4, 3).Value = "حسم عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text 'شرح الحركة 
            '----------------------------------------------------------------------------------------------------------------------------------------------------
            '   القيمة المدفوعة 
            '----------------------------------------------------------------------------------------------------------------------------------------------------
            .Item(0, 4).Value = SolD.Text 'تدين 
            ' Columns 5 and 9 are cleared before the Select, so only the row holding SCode keeps
            ' the invoice number and NumRec. The other row keeps an empty string and 0.
            .Item(5, 4).Value = "" ' رقم الفاتورة
            .Item(9, 4).Value = 0 ' العملة
            Select Case NoInv.Text 'نوع الفاتورة
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال"
                    .Item(2, 4).Value = SCode.Text
                    .Item(3, 4).Value = SName.Text
                    ' Only the row holding SCode receives NumInv.Text in column 5 and NumRec in
                    ' column 9.
                    .Item(5, 4).Value = NumInv.Text
                    .Item(9, 4).Value = NumRec
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    If .Item(2, 4).Value = "" Or CH Then
                        .Item(2, 4).Value = Users_Code1
                        .Item(3, 4).Value = Users_Name1
                    End If
                Case "إدخال أمانات"
                    .Item(0, 4).Value = "" 'تدين 
                    .Item(2, 4).Value = SCode.Text
                    .Item(3, 4).Value = SName.Text
                    .Item(5, 4).Value = NumInv.Text
                    .Item(9, 4).Value = NumRec
                Case "إخراج أمانات"
                    .Item(0, 4).Value = "" 'تدين 
                    If .Item(2, 4).Value = "" Or CH Then
                        .Item(2, 4).Value = Users_Code1
                        .Item(3, 4).Value = Users_Name1
                    End If
            End Select
            .Item(1, 4).Value = "" 'دائن
            .Item(8, 4).Value = RMoney.Text ' نوع العمولة 
            .Item(4, 4).Value = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text 'شرح الحركة 
            '----------------------------------------------------------------------------------------------------------------------------------------------------
            '   القيمة المدفوعة 
            '----------------------------------------------------------------------------------------------------------------------------------------------------
            .Item(1, 5).Value = SolD.Text 'دائن 
            .Item(5, 5).Value = "" ' رقم الفاتورة
            .Item(9, 5).Value = 0 ' العملة
            Select Case NoInv.Text 'نوع الفاتورة
                ' Row 5 swaps the groups of row 4, so sales-side types credit SCode here and
                ' purchase-side types fall back to Users_Code1.
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                    .Item(2, 5).Value = SCode.Text
                    .Item(3, 5).Value = SName.Text
                    .Item(5, 5).Value = NumInv.Text
                    .Item(9, 5).Value = NumRec
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال"
                    If .Item(2, 5).Value = "" Or CH Then
                        .Item(2, 5).Value = Users_Code1
                        .Item(3, 5).Value = Users_Name1
                    End If
                Case "إخراج أمانات"
                    .Item(1, 5).Value = "" 'دائن 
                    .Item(2, 5).Value = SCode.Text
                    .Item(3, 5).Value = SName.Text
                    .Item(5, 5).Value = NumInv.Text
                    .Item(9, 5).Value = NumRec
                Case "إدخال أمانات"
                    .Item(1, 5).Value = "" 'دائن 
                    If .Item(2, 5).Value = "" Or CH Then
                        .Item(2, 5).Value = Users_Code1
                        .Item(3, 5).Value = Users_Name1
                    End If
            End Select
            ' The debit column is cleared after the Select because every case on this row writes
            ' to the credit column only.
            .Item(0, 5).Value = "" 'تدين 
            .Item(8, 5).Value = RMoney.Text ' نوع العمولة 
            .Item(4, 5).Value = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text 'شرح الحركة 
            '--------------------------------------------------------------------------------------------------------------------------------------------------------------
            '   ضريبة القيمة المضافة
            '--------------------------------------------------------------------------------------------------------------------------------------------------------------
            If DG1.Columns(11).Visible Then
                ' Unlike the other rows, the default account here is Users_Code12 for every type,
                ' forced or kept under the same CH rule.
                If .Item(2, 6).Value = "" Or CH Then
                    .Item(2, 6).Value = Users_Code12 ' ضريبة القيمة المضافة على المبيعات
                    .Item(3, 6).Value = Users_Name12
                End If
                Select Case NoInv.Text 'نوع الفاتورة
                    Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية", "إدخال"
                        ' MVAT goes on the side opposite the row that was cut to the total without
                        ' tax. With 100 and 15, purchases debit 100 plus 15 against a 115 credit,
                        ' and sales do the reverse.
                        .Item(0, 6).Value = MVAT 'تدين 
                        .Item(1, 6).Value = "" 'دائن
                    Case "مبيعات", "مبيعات نقدية", "مر.مشتريات", "إخراج"
                        .Item(0, 6).Value = "" 'تدين 
                        .Item(1, 6).Value = MVAT 'دائن
                    Case "إدخال أمانات", "إخراج أمانات"
                        ' The "أمانات" types post no tax, matching their blank amounts in rows 0
                        ' to 5.
                        .Item(0, 6).Value = "" 'تدين 
                        .Item(1, 6).Value = "" 'دائن
                End Select
                .Item(5, 6).Value = "" ' رقم الفاتورة
                .Item(8, 6).Value = RMoney.Text ' نوع العمولة 
                .Item(9, 6).Value = 0 ' العملة
                ' The description repeats the invoice type and number, as the other rows do, so
                ' every line of the entry can be traced to its invoice.
                .Item(4, 6).Value = "ضريبة القيمة المضافة عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text 'شرح الحركة 
            End If

        End With

    End Sub
#End Region


End Class
