' Loads one Stock_F invoice record into the form and checks whether an invoice number is already
' taken. Fill_Card resets the controls, applies the user's defaults when MR is set, and queries
' Stock_F by NumRec through SQL Server or OleDb depending on DatabaseType. If the record exists
' its fields are copied into the controls; otherwise the next NumB is fetched for a new invoice.
' Is_Older reports through the shared Ok flag, using the same NumRec and the shared command
' objects.
Imports System.Data.SqlClient, System.Diagnostics, System.Data.OleDb
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' Any error from here on is skipped and the next statement runs, so a field that fails to
        ' convert keeps the reset value set here. dano stays False until the whole load finishes.
        SolOther.Text = 0 : SolD.Text = 0 : PayTime.Text = 0 : SP.Checked = False : Note.Text = "" : Discount.Text = 0 : dano = False : SDate.Value = Now.Date : Audit.Checked = False : Send = False : NumB = 0
        NumInv.Text = "" : NumOrder.Text = "" : SolH.Text = 0 : SolPay.Text = 0 : SalesMan.Text = "" : NumQ = 0
        ' Else binds to the inner If, so nothing here runs when MR is False. NoInv is set from
        ' tNoInv before it is tested: either of the two cash texts loads the user's cash supplier
        ' and fills TPay; any other text clears the supplier.
        If MR Then SolM.Text = Users_SolM : NoInv.Text = tNoInv : NCustomer = 0 : CCode.Text = "" : Customer.Text = "" : SMoney.Text = Users_Money : RMoney.Text = Users_RmzMoney : If NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then SCode.Text = Users_Code1 _
                                                                    : SName.Text = Users_Name1 : TPay.Text = "نقدي" : Else NumCode = 0 : SCode.Text = "" : SName.Text = "" : TPay.Text = "على الحساب"
        ' Needs both MR and Saso. When they hold, any NoInv outside the four listed texts gets the
        ' purchase price type.
        If MR AndAlso Saso Then If NoInv.Text = "مبيعات" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات نقدية" Then TSale.Text = Users_SalePrice Else TSale.Text = Users_PurPrice

        If DatabaseType Then
            ' NumRec picks the record. The row lands in DS's "Stock_F" table, which the DS.Clear
            ' below empties so the next call starts fresh.
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F") : Adapt.Dispose()

        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F") : AAdapt.Dispose()
        End If

        ' A row means an existing invoice is being opened; no row means a new one.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = CType(DS.Tables("Stock_F").Rows(0).Item("NumB").ToString, Integer)
            NumQ = CType(DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString, Integer)
            ' MSolM keeps the stored SolM apart from the editable SolM.Text. LRMoney and LSolM
            ' below keep stored copies in the same way.
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            NumCode = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            ' The stored text must convert to Boolean, such as "True" or "1"; otherwise the
            ' checkbox keeps its reset value.
            SP.Checked = CType(DS.Tables("Stock_F").Rows(0).Item("SP").ToString, Boolean)
            Audit.Checked = CType(DS.Tables("Stock_F").Rows(0).Item("Audit").ToString, Boolean)
            Send = CType(DS.Tables("Stock_F").Rows(0).Item("Send").ToString, Boolean)
            Me.Text = "فاتورة المواد اليومية / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString

        Else
            ' NumB is then used as the new invoice's number and shown in the caption.
            Module2.Read_NumB_Stock_F(NoInv.Text, NumB)
            ' The number is copied into NumInv only when user check 4 is set.
            If Users_Check(4) Then NumInv.Text = NumB
            Me.Text = "فاتورة المواد اليومية / " & Users_UserName & " - جديد - " & NumB

        End If

        DS.Clear() : Majed() : dano = True
        ' When MR is False, the refresh and totals run only if user check 24 is off.
        If MR Then Ref(1) : Ref(2) : SumNumbers(1, False) : SumNumbers(2, False) Else If Not Users_Check(24) Then Ref(1) : Ref(2) : SumNumbers(1, False) : SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' Sets Ok to True when no Stock_F record has this NoInv and NumInv, or when the first match is
    ''' the current record. Example: NumRec = 5 and a match with Number 7 gives False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Clearing first means the check at the end sees only errors raised in this method.
        Err.Clear()
        If DatabaseType Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader : GDR.Read()

            If GDR.HasRows = False Then
                Ok = True
            ElseIf GDR.Item("Number") = NumRec Then
                Ok = True
            ElseIf GDR.Item("Number") <> NumRec Then
                Ok = False
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()


        Else
            ' OleDb binds ? placeholders by position, so the parameters must be added in this
            ' order. Their names are not used for matching.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = ? And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader : AccessDR.Read()

            If AccessDR.HasRows = False Then
                Ok = True
            ElseIf AccessDR.Item("Number") = NumRec Then
                Ok = True
            ElseIf AccessDR.Item("Number") <> NumRec Then
                Ok = False
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
        ' Any failure, such as a failed query or read, counts as the number being taken.
        If Err.Number <> 0 Then Ok = False

    End Sub
End Class
