' Saves an invoice-style record built from the form's fields and the DG1 grid, and sets which
' controls are enabled, visible or read-only. S_Save checks the entered number, code and, when
' required, customer, then calls Is_Older, and runs SS_Save only if Ok is still true afterwards.
' SS_Save either clears the stored detail rows of an existing record or creates a new Stock_F row.
' It then writes every grid row and updates the Stock_F header. After a save, S_Save clears
' IsChanged and calls Majed so the buttons reflect the saved state. Sum_Qty recalculates a grid
' row after an edit, may add free-item rows, and totals the grid again.
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Statements run in order and later ones override earlier ones. For example, when NumRec is 0,
    ''' CmdPrint ends up disabled even if Users_CheckL(115) enabled it above.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        CmdExp.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        ' Save is enabled only when there are unsaved changes and NewEdit is true.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdNew.Enabled = Users_CheckL(113) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(115) And Not OpenHistory
        CmdChange.Enabled = Users_CheckL(119) And Not OpenHistory
        CmdBillPrint.Enabled = Users_CheckL(115) And Not OpenHistory

        SP.Visible = Users_CheckL(116)
        MVAT.Visible = Not TSaleE2.Checked

        TPayE.Enabled = Users_CheckL(118)
        TotalCost.Visible = Users_CheckL(0)
        NumInv.ReadOnly = Order_Rec.Check(12)


        ' When Users_CheckL(0) is true, these six controls are not touched here and keep whatever
        ' state they already had.
        If Not Users_CheckL(0) Then
            Audit.Enabled = Order_Rec.Check(6)
            TSaleE2.Enabled = Order_Rec.Check(6)
            TSale.Enabled = Not Order_Rec.Check(13)
            SDate.Enabled = Not Order_Rec.Check(14)
            Discount.ReadOnly = Order_Rec.Check(15)
            SolH.ReadOnly = Order_Rec.Check(15)
        End If

        ' NumRec is 0 until SS_Save stores the record through Add_Empty_Rec, so these actions stay
        ' off for an unsaved record.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdChange.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False

        If CodeInv > 13 Then TotalCost.Visible = False

        If CodeInv > 13 Then CmdBillPrint.Visible = False

        ' Val of non-numeric text such as "Freeze" is 0, so the inner test on the literal text is
        ' reached only when Tag is not a nonzero number.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdChange.Enabled = False
            End If
        End If

    End Sub
    Private Sub SS_Save()
        On Error Resume Next

        Dim MM As String = ""
        Dim NRMoney10 As String = ""

        History_Check(95, NumInv.Text, Order_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        ' MM becomes a 10-character flag string. Its first character comes from Check(4), its
        ' second from Check(11), then seven zeros, and its last from RMoney10. For example, true,
        ' false and true give "1000000001".
        If Order_Rec.Check(4) = True Then
            MM = MM & "1"
        Else
            MM = MM & "0"
        End If

        If Order_Rec.Check(11) = True Then
            MM = MM & "1"
        Else
            MM = MM & "0"
        End If

        MM = MM & "0000000"


        If RMoney10 Then
            MM = MM & "1"
        Else
            MM = MM & "0"
        End If

        ' NRMoney10 is " 1" or " 0", with a leading space, and is written to [TSaleE].
        If TSaleE2.Checked Then
            NRMoney10 = NRMoney10 & " 1"
        Else
            NRMoney10 = NRMoney10 & " 0"
        End If

        ' For a record that already exists, its Stock_G and Stock_D rows and its contract link are
        ' removed first. The loop below then rewrites them all, so rows are not stored twice.
        If NumRec <> 0 Then
            DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
            DataDelete("Stock_D", " Where [NumInv] = '" & UUID & "'", LNumInv, NoInv, 0, False)
            RemoveContractLink(UUID, 0)
        End If


        ' For a new record, NumB is read first, passing an empty number when NumInv is editable.
        ' Add_Empty_Rec then sets NumRec, so the next save takes the delete-and-rewrite path
        ' instead.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
            End If


            History_Check(94, NumInv.Text, Order_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If

        ' An empty CoD falls back to DataName before the contract link is saved.
        If CoD = "" Then CoD = DataName

        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        Dim S As Double
        Dim SolRet As Double = 0

        NumP = 1
        For i As Integer = 0 To DG1.RowCount - 1
            S = Save_Items_To_Invoices(DG1.Item(0, i).Value, DG1.Item(1, i).Value, DG1.Item(2, i).Value, DG1.Item(3, i).Value, DG1.Item(4, i).Value, DG1.Item(5, i).Value, DG1.Item(6, i).Value, DG1.Item(7, i).Value, Val(DG1.Item(8, i).Value), DG1.Item(9, i).Value, Val(DG1.Item(10, i).Value), Val(DG1.Item(11, i).Value), Val(DG1.Item(12, i).Value), Val(DG1.Item(13, i).Value), Val(DG1.Item(14, i).Value), Val(DG1.Item(15, i).Value), DG1.Item(16, i).Value, DG1.Item(17, i).Value, DG1.Item(18, i).Value, Val(DG1.Item(22, i).Value), DG1.Item(23, i).Value, Val(DG1.Item(24, i).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, MM, Send, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)

            ' Each row's return value is added and rounded to Users_Digits at every step. With 2
            ' digits, 0.333 and 0.333 give 0.33 and then 0.66.
            SolRet = Math.Round(SolRet + S, Users_Digits)
        Next


        ' Save Invoice 
        DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Order_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolRet] = " & SolRet & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & MM & "', [TSaleE] = '" & NRMoney10 & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [TSale] = '" & TSale.Text.Trim.Replace("'", "''") & "', [TPay] = '" & TPay.Text.Trim.Replace("'", "''") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' LNumInv keeps the number just saved, and the next save passes it to DataDelete.
        LNumInv = NumInv.Text

        Cursor = Cursors.Default

        Text = Order_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB

    End Sub
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next

        ' A true result from Check_Sync aborts before Open_Net, so this exit needs no Close_Net.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If


        Open_Net()

        ' Totals are recalculated before validation so SS_Save writes current values.
        SumNumbers(1, False)

        ' Each failed check sets Ok to False, focuses the field concerned and closes the
        ' connection opened above before leaving.
        If NumInv.Text = "" Then
            MsgBox(LMessage(161), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If

        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
            Close_Net()
            Exit Sub
        End If

        ' A customer is required only when Order_Rec.Check(16) is set.
        If NCustomer = "" And Order_Rec.Check(16) = True Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
            Close_Net()
            Exit Sub
        End If

        ' Whether the record is saved depends on Ok as it stands after Is_Older.
        Is_Older()

        If Ok Then
            SS_Save()

            MSolM = Val(SolM.Text)

            Is_Save(17) = True
            NumInv.Focus()

            If IsRef Then Ref()

            ' IsChanged is cleared before Majed runs, so CmdSave ends up disabled.
            IsChanged = False

            Majed()
        Else
            MsgBox(LMessage(162), MsgBoxStyle.Exclamation, STitle)
            ' When the save is refused, NumB is read again using the currently typed NumInv.
            Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If

        Close_Net()

    End Sub

    ''' <summary>
    ''' Col and Row identify the edited cell. Collect_Numbers recalculates that row before any free
    ''' items are considered.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
        ' Free items are added only for a row whose column 23 is not "G", with CodeInv of 13 or
        ' less and a quantity in column 8 above 0. The edited column must be 8 when
        ' Users_Check(11) is true, or 7, 8 or 24 otherwise.
        If Order_Rec.Check(2) And DG1.Item(23, Row).Value <> "G" And CodeInv <= 13 And ((Users_Check(11) And Col = 8) Or (Not Users_Check(11) And (Col = 7 Or Col = 8 Or Col = 24))) And Val(DG1.Item(8, Row).Value) > 0 Then
            Add_Free_Item(UUID, DG1, SCode.Text, Order_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Order_Rec.MethodOfPrice2), SSend.SelectedIndex)
            ' Only the unbroken run of "G" rows directly below the edited row is recalculated and
            ' recoloured. The loop stops at the first row that is not "G".
            For i = Row + 1 To DG1.RowCount - 1
                If DG1.Item(23, i).Value = "G" Then
                    Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
                    Colors_DG(i)
                Else
                    Exit For
                End If
            Next
        End If

        ' The edited row is recoloured and the grid totals are summed again even when no free item
        ' was added.
        Colors_DG(Row)
        SumNumbers(1, False)

    End Sub

End Class
