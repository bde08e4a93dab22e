' Loads an invoice without items from the Stock_L table into this form, builds the six-row posting
' grid DG2, and checks that an invoice number is not already taken. SQL Server or Access is used
' depending on DatabaseType. Fill_Card resets the controls, reads the row whose Number equals
' NumRec or prepares a new serial, then refreshes the form through Majed, Ref and SumNumbers.
' Ins_To_Flex2 turns the Total, SolH and SolD amounts into three pairs of grid rows whose accounts
' depend on the invoice kind in NoInv. Is_Older reports through the shared Ok flag, and every
' method runs under On Error Resume Next, so a failing statement is skipped.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmSN6
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the NumCode value of the loaded row; it is zeroed when a new non-cash invoice is
    ''' started.
    ''' </summary>
    Private NumCode As Integer
    ''' <summary>
    ''' Both are filled from the loaded row; for a new invoice, NumB is the serial that
    ''' Read_NumB_Stock_L prepares for the kind in NoInv.
    ''' </summary>
    Private NCustomer, NumB As Integer

    ''' <summary>
    ''' Writes six grid rows as three pairs: Total in rows 0 and 1, SolH in rows 2 and 3, SolD in
    ''' rows 4 and 5. One row of each pair has its amount in column 0 and the other in column 1.
    ''' SCode/SName is always written into the row the invoice kind assigns to it. A default account
    ''' goes into the other row only when its code cell is empty or CH is True.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        On Error Resume Next
        With DG2
            .Item(0, 0).Value = Total.Text
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية"
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                Case "مر.مشتريات"
                    .Item(2, 0).Value = SCode.Text
                    .Item(3, 0).Value = SName.Text
                Case "مشتريات"
                    .Item(0, 0).Value = Total.Text
                    ' With CH False, an account the user already chose for this row is kept; with
                    ' CH True it is replaced by the default.
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code5
                        .Item(3, 0).Value = Users_Name5
                    End If
                Case "مر.مبيعات", "مر.مبيعات نقدية"
                    .Item(0, 0).Value = Total.Text
                    If .Item(2, 0).Value = "" Or CH Then
                        .Item(2, 0).Value = Users_Code8
                        .Item(3, 0).Value = Users_Name8
                    End If
            End Select
            ' Clearing the other amount column leaves each row with a value on one side only;
            ' column 8 takes the currency symbol and column 9 is reset to 0.
            .Item(1, 0).Value = ""
            .Item(5, 0).Value = ""
            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0
            ' Rows 0 and 1 share this description, made of the invoice kind and the number, so
            ' both halves of the pair read the same.
            .Item(4, 0).Value = NoInv.Text & " بالفاتورة رقم " & NumInv.Text
            .Item(1, 1).Value = Total.Text
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                    .Item(2, 1).Value = SCode.Text
                    .Item(3, 1).Value = SName.Text
                Case "مبيعات", "مبيعات نقدية"
                    .Item(1, 1).Value = Total.Text
                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code7
                        .Item(3, 1).Value = Users_Name7
                    End If
                Case "مر.مشتريات"
                    .Item(1, 1).Value = Total.Text
                    If .Item(2, 1).Value = "" Or CH Then
                        .Item(2, 1).Value = Users_Code6
                        .Item(3, 1).Value = Users_Name6
                    End If
            End Select
            .Item(0, 1).Value = ""
            .Item(5, 1).Value = ""
            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0
            .Item(4, 1).Value = NoInv.Text & " بالفاتورة رقم " & NumInv.Text
            ' Rows 2 and 3 post SolH with its own description; for "مر.مبيعات نقدية", row 3 falls
            ' back to the Users_Code14 account, as it does for "مشتريات" and "مر.مبيعات".
            .Item(0, 2).Value = SolH.Text
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                    .Item(2, 2).Value = SCode.Text
                    .Item(3, 2).Value = SName.Text
                Case "مبيعات", "مبيعات نقدية"
                    If .Item(2, 2).Value = "" Or CH Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If
                Case "مر.مشتريات"
                    If .Item(2, 2).Value = "" Or CH Then
                        .Item(2, 2).Value = Users_Code4
                        .Item(3, 2).Value = Users_Name4
                    End If
            End Select
            .Item(1, 2).Value = ""
            .Item(5, 2).Value = ""
            .Item(8, 2).Value = RMoney.Text
            .Item(9, 2).Value = 0
            .Item(4, 2).Value = "حسم عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text
            .Item(1, 3).Value = SolH.Text
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                    .Item(2, 3).Value = SCode.Text
                    .Item(3, 3).Value = SName.Text
                Case "مشتريات", "مر.مبيعات"
                    If .Item(2, 3).Value = "" Or CH Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If
                Case "مر.مبيعات نقدية"
                    If .Item(2, 3).Value = "" Or CH Then
                        .Item(2, 3).Value = Users_Code14
                        .Item(3, 3).Value = Users_Name14
                    End If
            End Select
            .Item(0, 3).Value = ""
            .Item(5, 3).Value = ""
            .Item(8, 3).Value = RMoney.Text
            .Item(9, 3).Value = 0
            .Item(4, 3).Value = "حسم عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text
            ' Columns 5 and 9 are cleared first, so only the party's row, set just below, carries
            ' NumInv and NumRec as references.
            .Item(0, 4).Value = SolD.Text
            .Item(5, 4).Value = ""
            .Item(9, 4).Value = 0
            Select Case NoInv.Text
                Case "مشتريات", "مر.مبيعات", "مر.مبيعات نقدية"
                    .Item(2, 4).Value = SCode.Text
                    .Item(3, 4).Value = SName.Text
                    .Item(5, 4).Value = NumInv.Text
                    .Item(9, 4).Value = NumRec
                Case "مبيعات", "مبيعات نقدية"
                    If .Item(2, 4).Value = "" Or CH Then
                        .Item(2, 4).Value = Users_Code1
                        .Item(3, 4).Value = Users_Name1
                    End If
                Case "مر.مشتريات"
                    If .Item(2, 4).Value = "" Or CH Then
                        .Item(2, 4).Value = Users_Code1
                        .Item(3, 4).Value = Users_Name1
                    End If
            End Select
            .Item(1, 4).Value = ""
            .Item(8, 4).Value = RMoney.Text
            .Item(4, 4).Value = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text
            .Item(1, 5).Value = SolD.Text
            .Item(5, 5).Value = ""
            .Item(9, 5).Value = 0
            Select Case NoInv.Text
                Case "مبيعات", "مبيعات نقدية", "مر.مشتريات"
                    .Item(2, 5).Value = SCode.Text
                    .Item(3, 5).Value = SName.Text
                    .Item(5, 5).Value = NumInv.Text
                    .Item(9, 5).Value = NumRec
                Case "مشتريات", "مر.مبيعات"
                    If .Item(2, 5).Value = "" Or CH Then
                        .Item(2, 5).Value = Users_Code1
                        .Item(3, 5).Value = Users_Name1
                    End If
                Case "مر.مبيعات نقدية"
                    If .Item(2, 5).Value = "" Or CH Then
                        .Item(2, 5).Value = Users_Code1
                        .Item(3, 5).Value = Users_Name1
                    End If
            End Select
            .Item(0, 5).Value = ""
            .Item(8, 5).Value = RMoney.Text
            .Item(4, 5).Value = "دفعة نقدية عن فاتورة " & NoInv.Text & " رقم " & NumInv.Text
        End With
    End Sub

    ''' <summary>
    ''' Resets the form and, when MR is True, also resets the invoice kind, currency and customer
    ''' from the Users_ defaults. It then shows the Stock_L row numbered NumRec or, if there is
    ''' none, a new invoice. The grid totals are refreshed when MR is True, or when Users_Check(24)
    ''' is False.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' dano stays False until the load finishes, and is set back to True only after Majed has
        ' run.
        SP.Checked = False : Note.Text = "" : Discount.Text = 0 : dano = False
        SDate.Value = Now.Date
        Audit.Checked = False : Send = False : NumB = 0 : NumInv.Text = ""
        SolD.Text = 0 : SolH.Text = 0 : NumQ = 0 : SolNet = 0 : SalesMan.Text = ""
        If MR Then
            SolM.Text = Users_SolM
            NoInv.Text = tNoInv
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money
            RMoney.Text = Users_RmzMoney
            ' For the two cash kinds, the party defaults to the Users_Code1 account; for any other
            ' kind it starts empty and NumCode is zeroed.
            If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then
                SCode.Text = Users_Code1
                SName.Text = Users_Name1
            Else
                NumCode = 0
                SCode.Text = ""
                SName.Text = ""
            End If
        End If
        ' Clears any error skipped during the resets, so the check after the query reacts only to
        ' a failed read.
        Err.Clear()
        If DatabaseType Then
            ' NumRec is joined into the SQL text directly; the result lands in DS under the name
            ' Stock_L.
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_L")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_L] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_L")
            AAdapt.Dispose()
        End If
        ' A failed read is reported and ends the load, so a stored record is not shown as new.
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Critical, STitle) : Exit Sub
        ' Values arrive as strings and are converted implicitly into the integer, date and boolean
        ' targets. A conversion that fails is skipped by Resume Next, and the target keeps the
        ' value set during the reset.
        If DS.Tables("Stock_L").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_L").Rows(0)("NumB").ToString
            NumQ = DS.Tables("Stock_L").Rows(0)("NumRec").ToString
            MSolM = DS.Tables("Stock_L").Rows(0)("SolM").ToString
            NumInv.Text = DS.Tables("Stock_L").Rows(0)("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_L").Rows(0)("NoInv").ToString
            SDate.Value = DS.Tables("Stock_L").Rows(0)("Date").ToString
            NumCode = DS.Tables("Stock_L").Rows(0)("NumCode").ToString
            SName.Text = DS.Tables("Stock_L").Rows(0)("Name").ToString
            SCode.Text = DS.Tables("Stock_L").Rows(0)("Code").ToString
            NCustomer = DS.Tables("Stock_L").Rows(0)("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_L").Rows(0)("Customer").ToString
            CCode.Text = DS.Tables("Stock_L").Rows(0)("CCode").ToString
            SMoney.Text = DS.Tables("Stock_L").Rows(0)("Money").ToString
            RMoney.Text = DS.Tables("Stock_L").Rows(0)("RMoney").ToString
            SolM.Text = DS.Tables("Stock_L").Rows(0)("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_L").Rows(0)("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_L").Rows(0)("SolM").ToString
            Discount.Text = DS.Tables("Stock_L").Rows(0)("Discount").ToString
            SolH.Text = DS.Tables("Stock_L").Rows(0)("SolH").ToString
            SolD.Text = DS.Tables("Stock_L").Rows(0)("SolD").ToString
            SalesMan.Text = DS.Tables("Stock_L").Rows(0)("SalesMan").ToString
            Note.Text = DS.Tables("Stock_L").Rows(0)("Note").ToString
            SP.Checked = DS.Tables("Stock_L").Rows(0)("SP").ToString
            Audit.Checked = DS.Tables("Stock_L").Rows(0)("Audit").ToString
            Send = DS.Tables("Stock_L").Rows(0)("Send").ToString
            ' The title shows the UserName stored in the row and its NumB; a new invoice shows the
            ' current user, the new-invoice marker and the prepared NumB.
            Me.Text = "فاتورة بدون مواد / " & DS.Tables("Stock_L").Rows(0)("UserName").ToString & " - " & DS.Tables("Stock_L").Rows(0)("NumB").ToString
        Else
            ' With no stored row, NumB comes from Read_NumB_Stock_L for the current kind. When
            ' Users_Check(4) is set, that same serial becomes the invoice number.
            Read_NumB_Stock_L(NoInv.Text, NumB)
            If Users_Check(4) = True Then NumInv.Text = NumB
            Me.Text = "فاتورة بدون مواد / " & Users_UserName & " - جديد - " & NumB
        End If
        ' Emptying DS stops the next Fill from adding a second Stock_L row, which would change
        ' what Rows(0) returns.
        DS.Clear()
        Majed()
        dano = True
        ' Ref and SumNumbers are called for grids 1 and 2 in the same order on both paths; only
        ' Users_Check(24) can skip them when MR is False.
        If MR Then
            Ref(1)
            Ref(2)
            SumNumbers(1, False)
            SumNumbers(2, False)
        Else
            If Users_Check(24) = False Then
                Ref(1)
                Ref(2)
                SumNumbers(1, False)
                SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no Stock_L row has the same NoInv and NumInv, or when the first
    ''' matching row is this record. For example, with NumRec 12, a match numbered 12 gives True and
    ''' a match numbered 15 gives False. A reading error also gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If Err.Number <> 0 Then
                Ok = False
            ElseIf Not GDR.HasRows Then
                Ok = True
            Else
                ' Only the first matching row is read, so the comparison uses that one row alone.
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            ' OleDb placeholders are positional, so the parameters must be added in the same order
            ' as the question marks; their names are ignored.
            AccessCmd.CommandText = "Select [Number] from [Stock_L] Where [NoInv] = ? And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Err.Number <> 0 Then
                Ok = False
            ElseIf Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
    End Sub

End Class
