' Saves the document shown in the form and keeps its controls in step with the saved state. S_Save
' opens the connection, recalculates totals and checks the document number, the code and, when
' option 16 is set, the customer. It then runs Is_Older, calls SS_Save, refreshes the form and
' calls Majed, with every exit after Open_Net passing through Close_Net. SS_Save builds flag
' strings, clears old detail rows or creates an empty Stock_F record, writes each grid row through
' Save_Items_To_Invoices, then updates the header row matched by UUID. Sum_Qty recalculates an
' edited grid row and may append free-item rows beneath it.
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

#Region "Variables Definitions"

#End Region

    Private Sub SS_Save()
        ' Errors are ignored here, so a failing step does not stop the steps after it and the
        ' caller gets no error from this method.
        On Error Resume Next
        Dim STR01 As String
        Dim STR02 As String
        STR01 = "" : STR02 = ""

        History_Check(95, NumInv.Text, Order_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        Cursor = Cursors.WaitCursor

        Last_UUID_History = UUID

        ' STR01 is a fixed-position string of 0/1 characters: option 4, then option 11, seven zero
        ' placeholders, then RMoney10. For example, option 4 on, option 11 off and RMoney10 on
        ' gives "1000000001".
        If Order_Rec.Check(4) Then STR01 = STR01 & "1" Else STR01 = STR01 & "0"
        If Order_Rec.Check(11) Then STR01 = STR01 & "1" Else STR01 = STR01 & "0"

        STR01 = STR01 & "0000000"

        If RMoney10 Then STR01 = STR01 & "1" Else STR01 = STR01 & "0"

        ' STR02 holds a leading space followed by the TSaleE2 state, for example " 1" when it is
        ' checked.
        If TSaleE2.Checked = True Then STR02 = STR02 & " 1" Else STR02 = STR02 & " 0"

        ' A nonzero NumRec means the record already exists, so its stored detail rows and contract
        ' link are removed before the grid is written again; otherwise the rows would be stored
        ' twice.
        If NumRec <> 0 Then
            DataDelete("Stock_G", " Where [G_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
            DataDelete("Stock_D", " Where [NumInv] = '" & UUID & "'", LNumInv, NoInv, 0, False)
            'Remove Contract From Link
            RemoveContractLink(UUID, 0)
        End If

        Dim SC As Double

        ' For a new record, Read_NumB_StockF gets an empty number when the number field is
        ' editable and the typed number when it is read-only. An empty Stock_F row keyed by UUID
        ' is then added and its id kept in NumRec, so the later update has a row to target.
        If NumRec = 0 Or NumRec = Nothing Then
            If Not NumInv.ReadOnly Then
                Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
            End If

            History_Check(94, NumInv.Text, Order_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If

        'Contract Number
        If CoD = "" Then CoD = DataName

        'Save Contract Number
        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        ' CRem sums the value returned for each saved row and is written to the header as SolRet.
        Dim CRem As Double = 0

        NumP = 1

        '''For Save Items
        With DG1
            ' Grid columns are passed by position: columns 8, 10 to 15, 22 and 24 go through Val
            ' so blanks become 0, and columns 19 to 21 are not passed. The header values are
            ' repeated for every row.
            For i As Integer = 0 To .RowCount - 1
                SC = Save_Items_To_Invoices(.Item(0, i).Value, .Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value,
                .Item(7, i).Value, Val(.Item(8, i).Value), .Item(9, i).Value, Val(.Item(10, i).Value), Val(.Item(11, i).Value), Val(.Item(12, i).Value), Val(.Item(13, i).Value),
                 Val(.Item(14, i).Value), Val(.Item(15, i).Value), .Item(16, i).Value, .Item(17, i).Value, .Item(18, i).Value, Val(.Item(22, i).Value), .Item(23, i).Value,
                 Val(.Item(24, i).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, STR01, Send, SSend.SelectedIndex, Val(Total.Text),
                  Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)

                ' The running sum is rounded after each row; with Users_Digits at 2, row values of
                ' 1.236 then 0.5 give 1.24 and then 1.74.
                CRem = Math.Round(CRem + SC, Users_Digits)
            Next
        End With

        'Save Record
        DataUpDate("Stock_F", "[NumInv] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', " & "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                   "[NumB] = " & NumB & ", " &
                   "[SSendE] = '', " &
                   "[CodeInv] = " & CodeInv & ", " &
                   "[NoInv] = '" & NoInv & "', " &
                   "[NoInvE] = '" & Order_Rec.Shortcut2 & "', " &
                   "[Total] = " & Val(Total.Text) & ", " &
                   "[SolNet] = " & Val(SolNet.Text) & ", " &
                   "[SolH] = " & Val(SolH.Text) & ", " &
                   "[SolOther] = " & Val(SolOther.Text) & ", " &
                   "[SolRet] = " & CRem & ", " &
                   "[MVAT] = " & Val(MVAT.Text) & ", " &
                   "[Discount] = " & Val(Discount.Text) & ", " &
                   "[Money] = '" & Replace(SMoney.Text, "'", "''") & "', " &
                   "[RMoney] = '" & STR01 & "', " &
                   "[TSaleE] = '" & STR02 & "', " &
                   "[SolM] = " & Val(SolM.Text) & ", " &
                   "[Code] = '" & Replace(SCode.Text.Trim, "'", "''") & "', " &
                   "[Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', " &
                   "[CCode] = '" & Replace(CCode.Text.Trim, "'", "''") & "', " &
                   "[Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', " &
                   "[TSale] = '" & Convert_TSale(TSale.Text, "A") & "', " &
                   "[TPay] = '" & Convert_TPay(TPay.Text, "A") & "', " &
                   "[TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', " &
                   "[PayTime] = " & Val(PayTime.Text) & ", " &
                   "[Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', " &
                   "[SalesMan] = '" & Replace(SalesMan.Text.Trim, "'", "''") & "', " &
                   "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                   "[SP] = " & Change_To_String(SP.Checked) & ", " &
                   "[Send] = " & Change_To_String(Send) & ", " &
                   "[SSend] = '" & SSend.SelectedIndex & "', " &
                   "[UserName] = '" & Users_UserName & "', " &
                   "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                   " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' LNumInv keeps the number just saved, and the DataDelete calls use it the next time this
        ' record is saved.
        LNumInv = NumInv.Text
        Cursor = Cursors.Default

        Text = Order_Rec.Shortcut2 & " / " & Users_UserName & " - " & NumB

    End Sub

    ''' <summary>
    ''' Ok is set to False on every early exit.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        ' This path returns before Open_Net, so it needs no Close_Net.
        If Check_Sync(True) Then
            Ok = False
            Return
        End If

        Open_Net()

        ' Totals are recalculated first so the saved Total, SolNet and related fields match the
        ' grid.
        SumNumbers(1, False)

        'Check Number Of Doc
        If NumInv.Text = "" Then
            MsgBox(LMessage(161), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
            GoTo EndRoutine
        End If

        If NumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus() : GoTo EndRoutine
        End If

        ' The customer is required only when option 16 is on.
        If NCustomer = "" And Order_Rec.Check(16) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus() : GoTo EndRoutine
        End If

        Is_Older()
        ' A False Ok after Is_Older leads to Errs, which shows a message and reads NumB again
        ' using the typed number.
        If Not Ok Then GoTo Errs

        SS_Save()

        MSolM = Val(SolM.Text)
        Is_Save(17) = True

        NumInv.Focus()
        If IsRef Then Ref()
        ' IsChanged is cleared before Majed runs, so the Save button ends up disabled.
        IsChanged = False
        Majed()

        GoTo EndRoutine

Errs:
        MsgBox(LMessage(162), MsgBoxStyle.Exclamation, STitle)
        Read_NumB_StockF(CodeInv, NoInv, Order_Rec.NumInv, Order_Rec.SInvQty, NumB, NumInv.Text)
        NumInv.Focus()
        Ok = False
EndRoutine:
        Close_Net()
    End Sub

#Region "Variables"
#End Region

    ''' <summary>
    ''' Sets the enabled and visible state of buttons and fields from user permissions, order
    ''' options and whether a record exists; OpenHistory disables the export, image, new, print and
    ''' change actions.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        CmdExp.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        ' Save is enabled only when there are unsaved changes and NewEdit is true.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdNew.Enabled = Users_CheckL(113) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(115) And Not OpenHistory

        CmdChange.Enabled = Users_CheckL(119) And Not OpenHistory
        CmdBillPrint.Enabled = Users_CheckL(115) And Not OpenHistory

        SP.Visible = Users_CheckL(116)

        MVAT.Visible = Not TSaleE2.Checked

        TPayE.Enabled = (Users_CheckL(118))

        'Supervisor
        TotalCost.Visible = Users_CheckL(0)

        NumInv.ReadOnly = Order_Rec.Check(12)

        'Supervisor
        If Not Users_CheckL(0) Then
            ' Supervisors keep these controls as they are; other users have them locked according
            ' to order options 6, 13, 14 and 15.
            Audit.Enabled = Order_Rec.Check(6)
            TSaleE2.Enabled = Order_Rec.Check(6)
            TSale.Enabled = Not Order_Rec.Check(13)
            SDate.Enabled = Not Order_Rec.Check(14)
            Discount.ReadOnly = Order_Rec.Check(15)
            SolH.ReadOnly = Order_Rec.Check(15)
        End If

        ' Actions that need a stored record are turned off while NumRec is 0, overriding the
        ' permission checks above.
        If NumRec = 0 Then CmdPrint.Enabled = False

        If NumRec = 0 Then CmdExp.Enabled = False

        If NumRec = 0 Then CmdChange.Enabled = False

        If NumRec = 0 Then CmdImage.Enabled = False

        ' Document codes above 13 hide the cost total and the bill print button.
        If CodeInv > 13 Then
            TotalCost.Visible = False
        End If

        If CodeInv > 13 Then CmdBillPrint.Visible = False

        ' Val("Freeze") is 0, so the inner test is reached for any non-numeric Tag, and a Tag of
        ' "Freeze" disables New and Change.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
                CmdChange.Enabled = False
            End If
        End If

    End Sub

    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG1
            Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, Order_Rec.Check(11), 1)

            ' Free items are added only when option 2 is on, the row is not a "G" row, CodeInv is
            ' at most 13 and column 8 is positive. When Users_Check(11) is true only column 8
            ' edits trigger this; otherwise columns 7, 8 or 24 do.
            If Order_Rec.Check(2) And .Item(23, Row).Value <> "G" And CodeInv <= 13 And
               ((Users_Check(11) = True And Col = 8) Or (Users_Check(11) = False And (Col = 7 Or Col = 8 Or Col = 24))) And
               Val(.Item(8, Row).Value) > 0 Then

                Add_Free_Item(UUID, DG1, SCode.Text, Order_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Order_Rec.MethodOfPrice2), SSend.SelectedIndex)

                ' The loop stops at the first row not marked "G", so only the block of G rows
                ' directly below the edited row is recalculated and recolored.
                For i = Row + 1 To DG1.RowCount - 1
                    If .Item(23, i).Value = "G" Then
                        Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
                        Colors_DG(i)
                    Else
                        Exit For
                    End If
                Next
            End If

            ' The edited row is recolored and the form totals are summed last, so the totals
            ' include any added free rows.
            Colors_DG(Row)
            SumNumbers(1, False)
        End With
    End Sub

End Class
