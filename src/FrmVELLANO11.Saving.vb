' Saves the invoice shown on this form and keeps its controls in step with the saved state. S_Save
' validates the form, may require an identity registration through FrmAME01, opens the network
' connection and calls SS_Save, then refreshes the grids and calls Majed. SS_Save packs the option
' checkboxes into flag strings and writes the current balances. It creates empty Stock_F and ACC_D
' rows on first save, then writes each DG1 row as an item and each DG2 row as a voucher. Last it
' updates both header rows by UUID. Majed derives button and field states from permissions and
' from NumRec and NumQ, and Sum_Qty recalculates a grid row after an edit, adding free-item rows.
Partial Public Class FrmVELLANO11
    Inherits Form

    Private Sub SS_Save()
        ' Under On Error Resume Next a failing statement is skipped and the next one runs, so one
        ' failed write does not stop the writes after it, and the cursor is still reset at the
        ' end.
        On Error Resume Next

        ' No1 collects ten '0'/'1' characters in a fixed order: Check 7, 30, 18, 19, 20, 22, 23,
        ' 24 and 25, then RMoney10. No2 collects two, for TSaleE1 and TSaleE2. They are stored as
        ' Stock_F RMoney and TSaleE, so the order must stay fixed. Example: only Check(30) and
        ' RMoney10 set gives No1 = "0100000001".
        Dim No1 As String = ""
        Dim No2 As String = ""
        ' History code 68 is logged on every save; code 67 is logged further down, only when a new
        ' Stock_F row is created.
        Call History_Check(68, NumInv.Text, Inv_Rec.Shortcut2, String.Concat(SName.Text, " - ", SolNet.Text, " ", SMoney.Text))
        Cursor = Cursors.WaitCursor

        MdlConnection.Last_UUID_History = UUID

        If Inv_Rec.Check(7) = True Then
            No1 = No1 & "1"

        Else
            No1 = No1 & "0"

        End If


        If Inv_Rec.Check(30) = True Then
            No1 = No1 & "1"
        Else
            No1 = No1 & "0"

        End If

        If Inv_Rec.Check(18) = True Then
            No1 = No1 & "1"
        Else
            No1 = No1 & "0"

        End If


        If Inv_Rec.Check(19) = True Then
            No1 = No1 & "1"
        Else
            No1 = No1 & "0"

        End If


        If Inv_Rec.Check(20) = True Then
            No1 = No1 & "1"
        Else
            No1 = No1 & "0"

        End If


        If Inv_Rec.Check(22) = True Then
            No1 = No1 & "1"
        Else
            No1 = No1 & "0"


        End If

        If Inv_Rec.Check(23) = True Then

            No1 = No1 & "1"

        Else
            No1 = No1 & "0"

        End If


        If Inv_Rec.Check(24) = True Then

            No1 = No1 & "1"
        Else
            No1 = No1 & "0"
        End If

        If Inv_Rec.Check(25) = True Then

            No1 = No1 & "1"

        Else
            No1 = No1 & "0"

        End If


        ' RMoney10 is also passed to every voucher and stored as ACC_D Send.
        If RMoney10.Checked = True Then

            No1 = No1 & "1"

        Else
            No1 = No1 & "0"

        End If

        If TSaleE1.Checked = True Then

            No2 = No2 & "1"

        Else
            No2 = No2 & "0"

        End If


        If TSaleE2.Checked = True Then

            No2 = No2 & "1"

        Else
            No2 = No2 & "0"

        End If


        ' The value returned for this UUID and ACC_D_NumB replaces SolPay before both grids are
        ' written again below.
        SolPay.Text = Module09.RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)

        Module09.RemoveContractLink(UUID, "")

        ' SolD is added to the returned paid amount, then Balance = SolNet - SolPay, each rounded
        ' to Users_Digits. Example: returned 200, SolD 50, SolNet 1000 gives SolPay 250 and
        ' Balance 750.
        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), MdlConnection.Users_Digits)

        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), MdlConnection.Users_Digits)


        ' LNumInv is only set at the end of a save, so this runs only when the invoice number
        ' changed since the last save. It renames SNumDoc on the Type 0 ACC_E rows whose NumDoc is
        ' this UUID.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then
            Module01.DataUpDate("ACC_E", "[SNumDoc] = '" & NumInv.Text.Replace("'", "''") & "'", " Where [Type] = 0 And NumDoc = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' NumRec = 0 means no Stock_F row exists yet. An editable number field passes an empty
        ' string to Read_NumB_StockF; a read-only one passes the number shown.
        If NumRec = 0 Then

            If NumInv.ReadOnly = False Then
                Module02.Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, "")
            Else
                Module02.Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)

            End If

            Call History_Check(67, NumInv.Text, Inv_Rec.Shortcut2, String.Concat(SName.Text, " - ", SolNet.Text, " ", SMoney.Text))

            ' The id returned here makes later saves skip this block, and it is what Majed checks
            ' to enable export, print, image and upload.
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
            ' Ins_To_Flex2 runs only when creating a new record with a nonzero SolD and option 13
            ' set.
            If Val(SolD.Text) <> 0 And Inv_Rec.Check(13) = True Then
                Ins_To_Flex2()
            End If
        End If


        Dim SalesD As Double
        Dim SalesW As Double
        Dim Rows As Integer
        Dim DumRows As Integer

        ' NumQ is stored in Stock_F NumRec and NumRec in ACC_D NumInv, so the two header rows
        ' point at each other.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(15, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 15, NumInv.Text, NoInv, UUID)
        End If

        ' An empty CoD falls back to the current DataName before the contract link is saved.
        If CoD = "" Then
            CoD = MdlConnection.DataName
        End If
        Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        MdlConnection.NumP = 1
        SalesW = 0

        ' Columns 0–18 and 22–24 of each DG1 row are passed, and columns 19–21 are not. Numeric
        ' cells go through Val, so empty cells become 0. Each returned amount is added into SalesW
        ' with rounding, and the total is stored as Stock_F SolRet.
        With DG1
            DumRows = .RowCount
            For Rows = 0 To DumRows - 1
                SalesD = Save_Items_To_Invoices(.Item(0, Rows).Value, .Item(1, Rows).Value, .Item(2, Rows).Value, .Item(3, Rows).Value, .Item(4, Rows).Value, .Item(5, Rows).Value,
                                                .Item(6, Rows).Value, .Item(7, Rows).Value, Val(.Item(8, Rows).Value), .Item(9, Rows).Value,
                                                Val(.Item(10, Rows).Value), Val(.Item(11, Rows).Value), Val(.Item(12, Rows).Value),
                                                Val(.Item(13, Rows).Value), Val(.Item(14, Rows).Value), Val(.Item(15, Rows).Value),
                                                .Item(16, Rows).Value, .Item(17, Rows).Value, .Item(18, Rows).Value, Val(.Item(22, Rows).Value),
                                                .Item(23, Rows).Value, Val(.Item(24, Rows).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, No1, Send.Checked, SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
                SalesW = Math.Round(SalesW + SalesD, MdlConnection.Users_Digits)
            Next
        End With

        '///////////Save Accounts

        MdlConnection.NumP = 1

        With DG2
            For Rows = 0 To .RowCount - 1
                ' A voucher row with an account in column 2 but no date gets the invoice date in
                ' dd/MM/yyyy.
                If .Item(9, Rows).Value = "" And .Item(2, Rows).Value <> "" Then .Item(9, Rows).Value = Format(SDate.Value, "dd/MM/yyyy")

                ' Column 11 holds this UUID exactly when column 10 has non-blank text, and is
                ' cleared otherwise.
                If Trim(.Item(10, Rows).Value) = "" Then .Item(11, Rows).Value = ""

                If Trim(.Item(10, Rows).Value) <> "" Then .Item(11, Rows).Value = UUID

                ' The trailing 15 matches the Code = 15 written to the ACC_D row.
                Module09.Save_Accounts_To_Vouchers(Val(.Item(0, Rows).Value), Val(.Item(1, Rows).Value), .Item(2, Rows).Value, .Item(3, Rows).Value, .Item(4, Rows).Value, .Item(5, Rows).Value, .Item(6, Rows).Value, .Item(7, Rows).Value, Val(.Item(8, Rows).Value), .Item(13, Rows).Value, NoInv, CodeInv, .Item(10, Rows).Value, .Item(11, Rows).Value, 0, .Item(9, Rows).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked, "", 0, "", 15)

            Next
        End With

        '//////////Save ACC_D

        Call Module01.DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, MdlConnection.S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 15, [NoInv] = '" & NoInv.Replace("'", "''") & "', [SSendE] = '', [NoInvE] = '" & Inv_Rec.Shortcut2.Replace("'", "''") & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(RMoney10.Checked) & ", [UserName] = '" & MdlConnection.Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, MdlConnection.S_Date) & "'", " Where [UUID] = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)

        ' Both header rows are matched by UUID, and text values have single quotes doubled.
        ' Stock_F takes SolRet = SalesW, the No1 and No2 flags, and TSale and TPay through the
        ' converters with "A".
        Call Module01.DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [Date] = '" & Format(SDate.Value, MdlConnection.S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NumOrder] = '" & NumOrder.Text.Replace("'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv.Replace("'", "''") & "', [NoInvE] = '" & Inv_Rec.Shortcut2.Replace("'", "''") & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [SolRet] = " & SalesW & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [RMoney] = '" & No1 & "', [TSaleE] = '" & No2 & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [TSale] = '" & Convert_TSale(TSale.Text, "A").Replace("'", "''") & "', [TPay] = '" & Convert_TPay(TPay.Text, "A").Replace("'", "''") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & MdlConnection.Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, MdlConnection.S_Date) & "'", " Where [UUID] = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)
        ' Remembered so the next save can detect renumbering.
        LNumInv = NumInv.Text

        Cursor = Cursors.Default

        ' The window title shows the shortcut, the caption text, the user and the stock number
        ' NumB.
        Text = Inv_Rec.Shortcut2 & " " & MdlConnection.TInvoices01(68) & " / " & MdlConnection.Users_UserName & " - " & NumB

    End Sub


    ''' <summary>
    ''' Ok tells the caller whether the save went through; each early exit sets it False. IsRef
    ''' decides whether both grids are reloaded after saving.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next


        ' When Check_Sync(True) returns True, nothing is validated or written.
        If MdlConnection.Check_Sync(True) = True Then
            Ok = False
            Exit Sub

        End If

        ' Totals are recomputed first so the Betwen check below sees the current grids.
        SumNumbers(1, False)
        SumNumbers(2, True)


        If NumInv.Text = "" Then
            MsgBox(MdlConnection.LMessage(149), MsgBoxStyle.Exclamation, MdlConnection.STitle)
            NumInv.Focus()
            Ok = False
            Exit Sub
        End If

        If NumCode = "" Then
            MsgBox(MdlConnection.LMessage(150), MsgBoxStyle.Exclamation, MdlConnection.STitle)
            Ok = False
            SCode.Focus()
            Exit Sub

        End If

        If NCustomer = "" And Inv_Rec.Check(36) = True Then
            MsgBox(MdlConnection.LMessage(134), MsgBoxStyle.Exclamation, MdlConnection.STitle)
            Ok = False
            CCode.Focus()
            Exit Sub

        End If

        ' A nonzero Betwen, the value stored beside Maden and Daen in ACC_D, blocks the save and
        ' puts the focus on the voucher grid.
        If Val(Betwen.Text) <> 0 Then
            MsgBox(MdlConnection.LMessage(128), MsgBoxStyle.Exclamation, MdlConnection.STitle)
            Ok = False
            DG2.Focus()
            Exit Sub

        End If

        ' Is_Older sets Ok. When it is False, NumB is read again for the number shown before the
        ' user is sent back to the number field.
        Call Is_Older()

        If Ok = False Then
            MsgBox(MdlConnection.LMessage(95), MsgBoxStyle.Exclamation, MdlConnection.STitle)
            Call Module02.Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)

            NumInv.Focus()
            Ok = False
            Exit Sub

        End If

        ' With permission 32, a supplier whose ACC_A row has an Identity but no Stock_I row with
        ' Num = -1 must register through FrmAME01. Ok turns True again only if Last_UUID_History
        ' equals the account's UUID after the dialog closes. It is cleared beforehand so a value
        ' from earlier cannot match.
        If Users_Check(32) = True Then

            Dim CCId As String = ""
            Module01.Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows(0)("Identity").ToString <> "" Then
                CCId = DS.Tables("ACC_A").Rows(0)("Identity").ToString

                Module01.Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & DS.Tables("ACC_A").Rows(0)("UUID").ToString & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                If DS.Tables("Stock_I").Rows.Count = 0 Then
                    Dim Tfrm = New FrmAME01
                    Call History_Check(185, SCode.Text, "", SName.Text)
                    MdlConnection.tNoInv = ""
                    MdlConnection.tTPay = SCode.Text
                    Ok = False
                    T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
                    Tfrm.RegistrationName.Text = SName.Text
                    Tfrm.Tag = CCId
                    Last_UUID_History = ""
                    Tfrm.ShowDialog(Me)
                    Tfrm.Dispose()
                    If T_UUID = Last_UUID_History Then
                        Ok = True

                    End If

                End If
                ' Tables are cleared so later reads into the shared DS start empty.
                DS.Tables("Stock_I").Clear()
            End If
            DS.Tables("ACC_A").Clear()

            ' The customer check runs only when a customer is set, the supplier had no Identity
            ' and nothing has blocked the save yet.
            If NCustomer <> "" And CCId = "" And Ok = True Then
                Module01.Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows(0)("Identity").ToString <> "" Then
                    CCId = DS.Tables("ACC_B").Rows(0)("Identity").ToString

                    Module01.Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & DS.Tables("ACC_B").Rows(0)("UUID").ToString & "' And [Num] = -1 Order By Amount", "Stock_I", DS)
                    If DS.Tables("Stock_I").Rows.Count = 0 Then
                        Dim Tfrm = New FrmAME01
                        Call History_Check(187, CCode.Text, "", Customer.Text)
                        MdlConnection.tNoInv = ""
                        MdlConnection.tTPay = CCode.Text
                        Ok = False
                        T_UUID = DS.Tables("ACC_B").Rows(0)("UUID").ToString
                        Tfrm.RegistrationName.Text = Customer.Text
                        Tfrm.Tag = CCId
                        Last_UUID_History = ""
                        Tfrm.ShowDialog(Me)
                        Tfrm.Dispose()
                        If T_UUID = Last_UUID_History Then
                            Ok = True

                        End If
                    End If
                    DS.Tables("Stock_I").Clear()
                End If
                DS.Tables("ACC_B").Clear()
            End If
        End If


        If Ok = False Then
            Exit Sub
        End If

        ' The connection opened here is closed at the end whether or not SS_Save ran.
        Call MdlConnection.Open_Net()

        ' With option 2 set, Is_Paid returning False blocks the save without a message.
        If Inv_Rec.Check(2) AndAlso Is_Paid(CodeInv, SCode.Text, "Stock_F") = False Then
            Ok = False
        End If

        If Ok = True Then

            Call SS_Save()

            ' MSolM keeps the SolM value that was just saved.
            MSolM = Val(SolM.Text)

            MdlConnection.Is_Save(9) = True

            NumInv.Focus()

            If IsRef = True Then
                Call Ref(1)
                Call Ref(2)
            End If


            ' Clearing IsChanged before Majed makes CmdSave disabled.
            IsChanged = False

            Call Majed()

        End If

        Call MdlConnection.Close_Net()

    End Sub
    ''' <summary>
    ''' Statement order matters. The NumRec and NumQ checks near the end override the history and
    ''' permission states set above, so an unsaved record never gets export, print, image, upload or
    ''' master enabled.
    ''' </summary>
    Private Sub Majed()

        On Error Resume Next

        CmdExp.Enabled = Not MdlConnection.OpenHistory

        CmdExp1.Enabled = Not MdlConnection.OpenHistory

        CmdImage.Enabled = Not MdlConnection.OpenHistory

        CmdPart.Enabled = Not MdlConnection.OpenHistory

        If IsChanged = True Then

            ' Save is enabled only when there are unsaved changes and NewEdit is True.
            CmdSave.Enabled = NewEdit

        Else

            CmdSave.Enabled = False

        End If

        TPayE.Enabled = MdlConnection.Users_CheckL(70)

        CmdNew.Enabled = MdlConnection.Users_CheckL(63) And Not MdlConnection.OpenHistory

        CmdPrint.Enabled = MdlConnection.Users_CheckL(65) And Not MdlConnection.OpenHistory

        CmdMaster.Enabled = MdlConnection.Users_CheckL(21) And Not MdlConnection.OpenHistory

        CmdBillPrint.Enabled = MdlConnection.Users_CheckL(65) And Not MdlConnection.OpenHistory


        ' CmdPart is visible only for CodeInv 1 with TPay index 2 or 3, each with its own caption.
        If TPay.SelectedIndex = 2 And CodeInv = 1 Then
            CmdPart.Visible = True
            CmdPart.Text = MdlConnection.LCommand(95)
        Else
            If TPay.SelectedIndex = 3 And CodeInv = 1 Then
                CmdPart.Visible = True
                CmdPart.Text = MdlConnection.LCommand(96)
            Else
                CmdPart.Visible = False
            End If
        End If

        SP.Visible = MdlConnection.Users_CheckL(66)

        MVAT.Visible = Not TSaleE2.Checked

        TotalCost.Visible = MdlConnection.Users_CheckL(0)

        NumInv.ReadOnly = Inv_Rec.Check(32)


        ' The per-invoice-type restrictions apply only to users without permission 0; users with
        ' it keep their current states.
        If MdlConnection.Users_CheckL(0) = False Then
            Send.Enabled = Inv_Rec.Check(11)
            Audit.Enabled = Inv_Rec.Check(9)
            RMoney10.Enabled = Inv_Rec.Check(1)
            TSaleE1.Enabled = Inv_Rec.Check(1)
            TSaleE2.Enabled = Inv_Rec.Check(9)
            TSale.Enabled = Not Inv_Rec.Check(33)
            SDate.Enabled = Not Inv_Rec.Check(34)
            Discount.ReadOnly = Inv_Rec.Check(35)
            SolH.ReadOnly = Inv_Rec.Check(35)
        End If


        If NumRec = 0 Then
            CmdExp.Enabled = False
        End If

        If NumRec = 0 Then
            CmdExp1.Enabled = False
        End If


        If NumQ = 0 Then
            CmdMaster.Enabled = False
        End If

        If NumRec = 0 Then
            CmdImage.Enabled = False
        End If

        If NumRec = 0 Then
            CmdPrint.Enabled = False
        End If

        ' The same permission 32 that gates the identity check in S_Save decides whether TabPage3
        ' is kept.
        If MdlConnection.Users_Check(32) = False Then
            TabControl1.TabPages.RemoveByKey("TabPage3")
        End If

        CmdExport.Enabled = Not MdlConnection.OpenHistory

        ' Upload needs edit rights, and Is_Upload must be False.
        CmdUpLoad.Enabled = NewEdit And Not Is_Upload

        If NumRec = 0 Then
            CmdExport.Enabled = False

        End If

        If NumRec = 0 Then
            CmdUpLoad.Enabled = False

        End If

        ' Val gives 0 for any non-numeric Tag, so the outer test passes for text or zero. The
        ' inner test then matches only exactly "Freeze".
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Collect_Numbers recalculates the edited row for column Col, using the Audit, TSaleE2 and
    ''' option-30 states.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        With DG1
            Call Collect_Numbers(DG1, Audit.Checked, Col, Row, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)

            '-------------------------------------------- Add Free Item
            If Inv_Rec.Check(3) = True And .Item(23, Row).Value <> "G" And CodeInv = 1 And ((Users_Check(11) = True And Col = 8) Or (Users_Check(11) = False And (Col = 7 Or Col = 8 Or Col = 24))) And Val(.Item(8, Row).Value) > 0 Then
                ' A free item is added only when option 3 is set, the row is not itself a "G" row,
                ' CodeInv is 1 and column 8 is positive. The edit must be in column 8 with
                ' permission 11, or in column 7, 8 or 24 without it.
                Add_Free_Item(UUID, DG1, SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), MdlConnection.UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)

                ' Only the "G" rows directly below are recalculated; the first row that is not "G"
                ' stops the loop.
                For i = Row + 1 To DG1.RowCount - 1

                    If .Item(23, i).Value = "G" Then
                        Call Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                        Call Colors_DG(i)
                    Else
                        Exit For
                    End If
                Next
            End If
            Call Colors_DG(Row)
            ' Unlike S_Save, the second total is computed here with False.
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End With
    End Sub

End Class
