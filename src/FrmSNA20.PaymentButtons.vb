' Runs the customer, new, save and payment buttons of a sales invoice form. The customer button
' looks up an ACC_B account by mobile number, then by name. If nothing usable is found, it opens
' FrmANA04 to create an account and copies the result back. The payment buttons set PayE and call
' Save, then either prepare a blank invoice through Check_For_Edit and Fill_Card or close the
' form, depending on POS_Rec.Check(4). Shared fields such as Ok, UUID, NewEdit, CCode and Discount
' carry state between these handlers and the save routines.
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    Private Sub CmdACCB_Click(sender As Object, e As EventArgs) Handles CmdACCB.Click
        ' With On Error Resume Next, a failing query or a missing column goes on to the next
        ' statement instead of stopping the handler.
        On Error Resume Next
        If CustomerMobile.Text <> "" Then
            ' The mobile text is matched against all three phone columns. Single quotes are
            ' doubled so the value stays inside the SQL literal, and only the first returned row
            ' is used.
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Phone1] = '" & Replace(CustomerMobile.Text, "'", "''") & "' Or [Phone2] = '" & Replace(CustomerMobile.Text, "'", "''") & "' Or [Phone3] = '" & Replace(CustomerMobile.Text, "'", "''") & "'", "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' Discount is taken from Identity only when none is set yet and the value lies
                ' strictly between 0 and 100. For example, "15" gives 15, while "0", "100" or
                ' non-numeric text (Val gives 0) leave Discount unchanged.
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                    Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                End If
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                ' The Rased and SRased figures go into the tooltip only with permission 76.
                ' Otherwise the tag stays empty from the reset above.
                If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                DS.Clear()
                ToolTip1.SetToolTip(Label8, Label8.Tag)
                ' Leaving here skips the account-creation dialog further down.
                Exit Sub
            Else
                DS.Clear()
            End If
        ElseIf Customer.Text <> "" Then
            Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "'", "ACC_B", DS)
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                CCode = DS.Tables("ACC_B").Rows(0)("Code").ToString
                ' The mobile box prefers Phone3, then Phone1, then Phone2. If all three are empty,
                ' the box keeps its text.
                If DS.Tables("ACC_B").Rows(0)("Phone3").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone3").ToString
                ElseIf DS.Tables("ACC_B").Rows(0)("Phone1").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone1").ToString
                ElseIf DS.Tables("ACC_B").Rows(0)("Phone2").ToString <> "" Then
                    CustomerMobile.Text = DS.Tables("ACC_B").Rows(0)("Phone2").ToString
                End If
                If Discount = 0 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) < 100 And Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString) > 0 Then
                    Discount = Val(DS.Tables("ACC_B").Rows(0)("Identity").ToString)
                End If
                CustomerBalance.Text = DS.Tables("ACC_B").Rows(0)("Maden").ToString
                If Users_EmpChk(76) = True Then Label8.Tag = DS.Tables("ACC_B").Rows(0)("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0)("SRased").ToString
                Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0)("Identity").ToString
                DS.Clear()
                ToolTip1.SetToolTip(Label8, Label8.Tag)
                Exit Sub
            Else
                DS.Clear()
            End If
        ElseIf CCode <> "" Then
            Exit Sub
        End If
        Dim FU As New FrmANA04
        ' These shared values are set before ShowDialog, so they are in place while FrmANA04 runs.
        tColor = Customer.Text
        FU.Tag = 1
        tMensure = CustomerMobile.Text
        tCodeR = Users_CCustomer
        T_UUID = ""
        ' Resetting Is_Save(1) means a True after the dialog comes from this session and not from
        ' an earlier one.
        Is_Save(1) = False
        New_Edit(1) = True
        FU.ShowDialog(Me)
        If Is_Save(1) = True Then
            Label8.Text = TInvoices04(5) & " : "
            Label8.Tag = ""
            CCode = FU.SCode.Text
            Customer.Text = FU.SName.Text
            If FU.Phone3.Text <> "" Then
                CustomerMobile.Text = FU.Phone3.Text
            ElseIf FU.Phone1.Text <> "" Then
                CustomerMobile.Text = FU.Phone1.Text
            ElseIf FU.Phone2.Text <> "" Then
                CustomerMobile.Text = FU.Phone2.Text
            End If
            If Discount = 0 And Val(FU.Identity.Text) < 100 And Val(FU.Identity.Text) > 0 Then
                Discount = Val(FU.Identity.Text)
            End If
            ' A newly created account shows a balance of 0 rather than a value read from ACC_B.
            CustomerBalance.Text = CStr(0)
            ToolTip1.SetToolTip(Label8, Label8.Tag)
            Label8.Text = TInvoices04(5) & " : " & FU.Identity.Text
        End If
        FU.Dispose()
    End Sub

    ''' <summary>
    ''' The new invoice form opens modeless when Users_Check(10) is set, and modal otherwise.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        On Error Resume Next
        Dim FForm As FrmSNA20
        FForm = New FrmSNA20
        New_Edit(18) = True
        T_UUID = ""
        ' These values are set after construction but before Show, so code that runs at load time
        ' sees them.
        tNoInv = NoInv
        tCodeInv = CodeInv
        If Users_Check(10) = True Then
            Call FForm.Show(Me)
        Else
            Call FForm.ShowDialog(Me)
        End If
    End Sub

    Private Sub CmdSaveNew_Click(sender As Object, e As EventArgs) Handles CmdSaveNew.Click
        On Error Resume Next
        ' Ok starts True, so the form is still reset when no save path runs, for example without
        ' Users_Check(0) or when the user answers No.
        Ok = True
        ' A form that allows drafts saves as a draft on Yes, with NCustomer 1 and Send and
        ' RMoney10 cleared.
        If CmdDraftSave.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            If T_NumRec = vbCancel Then
                Exit Sub
            Else
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                If T_NumRec = vbYes Then
                    NCustomer = 1
                    Send.Checked = False
                    RMoney10.Checked = False
                    Call S_Save(True)
                End If
            End If
        ElseIf CmdPCash.Enabled = True And Users_Check(0) = True Then
            T_NumRec = MsgBox(LMessage(18), vbYesNoCancel + vbQuestion, STitle)
            ' Cancel leaves the form and cursor as they are, because the reset and cursor restore
            ' below are skipped.
            If T_NumRec = vbCancel Then Exit Sub Else Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            If T_NumRec = vbYes Then Call S_Save(False)
        End If
        If Ok = True Then
            ' After a successful or skipped save, the form is prepared for a fresh invoice:
            ' NewEdit is True, UUID is empty and Fill_Card runs.
            Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 9, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            Call Fill_Card()
        End If
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub CmdPaid_Click(sender As Object, e As EventArgs) Handles CmdPCash.Click, CmdPCredit.Click, CmdPOther.Click
        ' A single handler serves all three payment buttons, and nothing happens unless IsNum is
        ' True.
        If Not IsNum Then Exit Sub
        ' The button name picks PayE: CmdPCash gives "Cash", CmdPCredit gives "Credit" and
        ' CmdPOther gives "Debit".
        If sender.Name = "CmdPCash" Then PayE = "Cash" Else If sender.Name = "CmdPCredit" Then PayE = "Credit" Else If sender.Name = "CmdPOther" Then PayE = "Debit"
        RMoney10.Checked = POS_Rec.Check(29)
        Send.Checked = POS_Rec.Check(34)
        Call Save()
        ' The upload runs only with permission 32, when the invoice is not already uploaded, the
        ' save succeeded and TPayE equals Users_PartName. A message appears only when the upload
        ' returns True.
        If Users_Check(32) = True And Is_Upload = False And Ok = True And TPayE.Text = Users_PartName Then If UpLoad_Invoice(UUID) = True Then MessageBox.Show(LMessage(47), STitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
        ' When Ok is False, neither branch runs and the form keeps the current invoice.
        If Ok = True And POS_Rec.Check(4) = False Then
            Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 9, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            Call Fill_Card()
        Else
            If Ok = True And POS_Rec.Check(4) = True Then
                SExit = True
                Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A draft save clears Send and RMoney10 and uses NCustomer 1. Unlike CmdSaveNew, it does not
    ''' reset the form afterwards.
    ''' </summary>
    Private Sub CmdDraftSave_Click(sender As Object, e As EventArgs) Handles CmdDraftSave.Click
        NCustomer = 1
        Send.Checked = False
        RMoney10.Checked = False
        S_Save(True)
    End Sub

End Class
