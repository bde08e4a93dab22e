' Validates and saves the invoice shown on the form, then refreshes the form's buttons. S_Save
' runs the checks, setting the shared Ok flag to False and returning on any failure. If the checks
' pass, it opens the connection and calls SS_Save. SS_Save creates the Stock_F and ACC_D header
' rows on first save and writes every row of DG1 and DG2. It then rewrites both headers, keyed by
' UUID. NumRec, NumQ and LNumInv persist between saves and decide whether rows are created or only
' updated. Sum_Qty recomputes one edited row of DG1, with any free-item rows beneath it, and the
' totals.
Imports System.Data.OleDb

Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects the connection opened by S_Save's Open_Net. Because of On Error Resume Next, a
    ''' failed step does not stop the later inserts and updates.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Dim C As String
        Dim G As String
        C = ""
        G = ""
        ' Logs history code 68 and stamps Last_UUID_History with this invoice's UUID before
        ' anything is written.
        History_Check(68, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        ' C gets one character per flag in this fixed order: Check 7, 30, 18, 19, 20, 22, 23, 24,
        ' 25, then RMoney10, giving 10 characters. For example, only Check(30) and RMoney10 set
        ' gives "0100000001". The string is stored in [RMoney] and passed to every item save, so
        ' each position keeps its meaning only if this order stays.
        If Inv_Rec.Check(7) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(30) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(18) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(19) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(20) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(22) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(23) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(24) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        If Inv_Rec.Check(25) = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If

        If RMoney10.Checked = True Then
            C = C & "1"
        Else
            C = C & "0"
        End If
        ' G holds two characters, TSaleE1 then TSaleE2, so "10" means only the first is checked;
        ' it is stored in [TSaleE].
        If TSaleE1.Checked = True Then
            G = G & "1"
        Else
            G = G & "0"
        End If
        If TSaleE2.Checked = True Then
            G = G & "1"
        Else
            G = G & "0"
        End If

        ' Earlier item and account effects of this UUID are removed first, and SolPay takes the
        ' value returned. Contract links are cleared too, so the rows written below replace the
        ' old ones.
        SolPay.Text = RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, Val(SolPay.Text), False)
        Call RemoveContractLink(UUID, "")

        ' SolD is added back, and Balance is the remainder of SolNet. For example, SolPay 40, SolD
        ' 10 and SolNet 100 give SolPay 50 and Balance 50, each rounded to Users_Digits.
        SolPay.Text = Math.Round(Val(SolPay.Text) + Val(SolD.Text), Users_Digits)
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        ' LNumInv holds the number from the last save. When it differs and is not empty, ACC_E
        ' rows of Type 0 tied to this UUID get the new number. An empty LNumInv means no save yet,
        ' so nothing is renamed.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then
            Call DataUpDate("ACC_E", "[SNumDoc] = '" & Replace(NumInv.Text, "'", "''") & "'",
                        " Where [Type] = 0 And NumDoc = '" & UUID & "'",
                        NumInv.Text, NoInv, 0, False)
        End If


        ' NumRec = 0 means no Stock_F row exists yet. Read_NumB_StockF gets an empty number when
        ' NumInv is editable and the typed number when it is read-only. Add_Empty_Rec then returns
        ' the new record number, and keeping it in NumRec makes later saves skip this block.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Call Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, "")
            Else
                Call Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(67, NumInv.Text, Inv_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)

            ' Ins_To_Flex2 runs only on this first save, and only when SolD is nonzero and
            ' Check(13) is set.
            If Val(SolD.Text) <> 0 And Inv_Rec.Check(13) = True Then
                Call Ins_To_Flex2()
            End If
        End If
        Dim ADA As Double
        ' The ACC_D header of code 15 is created when NumQ is 0 or ACC_D_NumB is -1. Its record
        ' number goes to NumQ, which Stock_F stores as [NumRec] below.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Call Read_NumB_ACC_D(15, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 15, NumInv.Text, NoInv, UUID)
        End If

        ' An empty CoD falls back to DataName before the contract link is saved.
        If CoD = "" Then CoD = DataName
        Call Save_ContractLink(ContractNo.Text, CoUUID, CoD, NumInv.Text, NoInv, UUID)

        'Stock_I
        Dim GHJH As Double
        ' ADA sums each item save's return value, rounding after every addition, and is written to
        ' Stock_F as [SolRet].
        ADA = 0
        NumP = 1
        For I As Integer = 0 To DG1.RowCount - 1
            GHJH = Save_Items_To_Invoices(DG1.Item(0, I).Value, DG1.Item(1, I).Value, DG1.Item(2, I).Value,
                                     DG1.Item(3, I).Value, DG1.Item(4, I).Value, DG1.Item(5, I).Value,
                                     DG1.Item(6, I).Value, DG1.Item(7, I).Value,
                                     Val(DG1.Item(8, I).Value), DG1.Item(9, I).Value,
                                     Val(DG1.Item(10, I).Value), Val(DG1.Item(11, I).Value), Val(DG1.Item(12, I).Value),
                                     Val(DG1.Item(13, I).Value), Val(DG1.Item(14, I).Value), Val(DG1.Item(15, I).Value),
                                     DG1.Item(16, I).Value, DG1.Item(17, I).Value, DG1.Item(18, I).Value,
                                     Val(DG1.Item(22, I).Value), DG1.Item(23, I).Value,
                                     Val(DG1.Item(24, I).Value), UUID, SDate.Value, CodeInv, NoInv,
                                     NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, C, Send.Checked,
                                     SSend.SelectedIndex, Val(Total.Text), Val(SolOther.Text),
                                     Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
            ADA = Math.Round(ADA + GHJH, Users_Digits)
        Next
        'ACC_D
        NumP = 1
        For I As Integer = 0 To DG2.RowCount - 1
            ' A DG2 line with text in column 2 but no date gets the invoice date as yyyy/MM/dd.
            ' Column 11 is set to UUID when column 10 is filled and blanked otherwise.
            If DG2.Item(9, I).Value = "" And DG2.Item(2, I).Value <> "" Then DG2.Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
            If Trim(DG2.Item(10, I).Value) = "" Then DG2.Item(11, I).Value = ""
            If Trim(DG2.Item(10, I).Value) <> "" Then DG2.Item(11, I).Value = UUID
            Call Save_Accounts_To_Vouchers(Val(DG2.Item(0, I).Value), Val(DG2.Item(1, I).Value),
                                            DG2.Item(2, I).Value,
                                            DG2.Item(3, I).Value, DG2.Item(4, I).Value, DG2.Item(5, I).Value,
                                            DG2.Item(6, I).Value, DG2.Item(7, I).Value,
                                            Val(DG2.Item(8, I).Value), DG2.Item(13, I).Value, NoInv, CodeInv,
                                            DG2.Item(10, I).Value, DG2.Item(11, I).Value, 0, DG2.Item(9, I).Value,
                                            UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, RMoney10.Checked,
                                            "", 0, "", 15)
        Next
        ' Runs after all lines are saved. It stores NumRec as [NumInv], cross-linking this ACC_D
        ' header to the Stock_F row, which stores NumQ. Text values have single quotes doubled.
        Call DataUpDate("ACC_D", "[NumRec] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " &
                             CStr(ACC_D_NumB) & ", [Code] = 15, [NoInv] = '" & Replace(NoInv, "'", "''") & "', [SSendE] = '', [NoInvE] = '" & Replace(Inv_Rec.Shortcut2, "'", "''") & "', [NumInv] = " &
                             NumRec & ", [Maden] = " & Val(Maden.Text) &
                             ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [SolM] = " & Val(SolM.Text) &
                             ", [NameD] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim(), "'", "''") & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " &
                             Change_To_String(RMoney10.Checked) & ", [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                             " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' Writes the Stock_F header with the totals, the flag strings C and G, and ADA. It also
        ' stores NumQ so the ACC_D header can be found from it.
        Call DataUpDate("Stock_F", "[NumInv] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB &
                        ", [NumRec] = " & NumQ & ", [NumOrder] = '" & Replace(NumOrder.Text, "'", "''") & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & Replace(NoInv, "'", "''") &
                        "', [NoInvE] = '" & Replace(Inv_Rec.Shortcut2, "'", "''") & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " &
                        Val(SolH.Text) & ", [SolOther] = " & Val(SolOther.Text) & ", [SolD] = " & Val(SolD.Text) & ", [SolRet] = " &
                        ADA & ", [MVAT] = " & Val(MVAT.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [RMoney] = '" &
                        C & "', [TSaleE] = '" & G & "', [SolM] = " &
                        Val(SolM.Text) & ", [Code] = '" & Replace(SCode.Text.Trim, "'", "''") & "', [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', [CCode] = '" & Replace(CCode.Text.Trim, "'", "''") & "', [Customer] = '" &
                        Replace(Customer.Text.Trim, "'", "''") & "', [TSale] = '" &
                        Replace(TSale.Text.Trim(), "'", "''") & "', [TPay] = '" & Replace(TPay.Text.Trim, "'", "''") & "', [TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [PayTime] = " & Val(PayTime.Text) & ", [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SalesMan] = '" &
                        Replace(SalesMan.Text.Trim, "'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " &
                        Change_To_String(Send.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & Replace(Users_UserName, "'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'",
                        " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' Remembered so the next save can detect a renumbered invoice at the ACC_E step.
        LNumInv = NumInv.Text
        Cursor = Cursors.Default
        Me.Text = TInvoices01(68) & " " & Inv_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB
    End Sub

    ''' <summary>
    ''' The caller learns the outcome through Ok, which every failing check sets to False. Open_Net
    ''' and Close_Net bracket only the part after the checks.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        ' Totals are recomputed first so the Betwen check below sees the grids' current values.
        If Check_Sync(True) = True Then Ok = False : Exit Sub
        Call SumNumbers(1, False)
        Call SumNumbers(2, True)
        If NumInv.Text = "" Then
            MsgBox(LMessage(149), vbExclamation, STitle)
            NumInv.Focus()
            Ok = False
            Exit Sub
        End If
        If NumCode = "" Then
            MsgBox(LMessage(150), vbExclamation, STitle)
            Ok = False
            SCode.Focus()
            Exit Sub
        End If
        If NCustomer = "" And Inv_Rec.Check(36) = True Then
            MsgBox(LMessage(134), vbExclamation, STitle)
            Ok = False
            CCode.Focus()
            Exit Sub
        End If

        ' A nonzero Betwen blocks the save and puts focus on DG2.
        If Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), vbExclamation, STitle)
            Ok = False
            DG2.Focus()
            Exit Sub
        End If
        ' The Ok tested right after comes from Is_Older or earlier state. On failure, the next
        ' number is read again into NumB before aborting.
        Call Is_Older()
        If Ok = False Then
            MsgBox(LMessage(95), vbExclamation, STitle)
            Call Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
            Exit Sub
        End If
        ' Only when Users_Check(32) is set: if the ACC_A account for SCode has an Identity but no
        ' Stock_I row with its UUID and Num = -1, FrmAMA01 opens. Last_UUID_History is cleared
        ' first, and Ok returns to True only if the dialog leaves it equal to T_UUID.
        If Users_Check(32) = True Then
            Dim MNNN As String
            MNNN = ""
            Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows(0).Item("Identity").ToString <> "" Then
                MNNN = DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                Call Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & DS.Tables("ACC_A").Rows(0).Item("UUID").ToString & "' And " &
                                         "[Num] = -1 Order By Amount", "Stock_I", DS)
                If DS.Tables("Stock_I").Rows.Count = 0 Then
                    Dim FA As New FrmAMA01
                    History_Check(185, SCode.Text, "", SName.Text)
                    tNoInv = ""
                    tTPay = SCode.Text
                    Ok = False
                    T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                    FA.RegistrationName.Text = SName.Text
                    FA.Tag = MNNN
                    Last_UUID_History = ""
                    FA.ShowDialog(Me)
                    FA.Dispose()
                    If T_UUID = Last_UUID_History Then
                        Ok = True
                    End If
                End If

                DS.Tables("Stock_I").Clear()
            End If

            DS.Tables("ACC_A").Clear()

            ' The customer account gets the same Identity check, but only when the supplier
            ' account has no Identity and Ok is still True.
            If NCustomer <> "" And MNNN = "" And Ok = True Then
                Dim CXC As String
                CXC = ""
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows(0).Item("Identity").ToString <> "" Then
                    CXC = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                    Call Read_To_DataSet("SELECT * FROM Stock_I Where I_UUID = '" & DS.Tables("ACC_B").Rows(0).Item("UUID").ToString & "' And " &
                                             "[Num] = -1 Order By Amount", "Stock_I", DS)
                    If DS.Tables("Stock_I").Rows.Count = 0 Then
                        Dim FB As New FrmAMA01
                        History_Check(187, CCode.Text, "", Customer.Text)
                        tNoInv = ""
                        tTPay = CCode.Text
                        Ok = False
                        T_UUID = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                        FB.RegistrationName.Text = Customer.Text
                        FB.Tag = CXC
                        Last_UUID_History = ""
                        FB.ShowDialog(Me)
                        FB.Dispose()
                        If T_UUID = Last_UUID_History Then
                            Ok = True
                        End If
                    End If

                    DS.Tables("Stock_I").Clear()
                End If
                DS.Tables("ACC_B").Clear()
            End If
        End If

        ' Returns before Open_Net, so no Close_Net is needed on this path.
        If Ok = False Then Exit Sub
        Call Open_Net()

        ' Is_Paid overrides Ok only when Check(2) is set; otherwise Ok keeps the value from the
        ' checks above.
        If Inv_Rec.Check(2) = True Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_F")
        If Ok = True Then
            Call SS_Save()
            ' After saving, IsChanged is cleared before Majed, so Majed disables CmdSave.
            MSolM = Val(SolM.Text)
            Is_Save(9) = True
            NumInv.Focus()
            If IsRef = True Then
                Call Ref(1)
                Call Ref(2)
            End If
            IsChanged = False
            Call Majed()
        End If
        Call Close_Net()
    End Sub

    ''' <summary>
    ''' Applies base states first. The later NumRec = 0 and NumQ = 0 checks then override them,
    ''' disabling commands that need saved rows. Moving those checks earlier would let the base
    ''' states re-enable them.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        CmdPart.Enabled = Not OpenHistory

        ' Save is enabled only when there are unsaved changes and NewEdit allows it.
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        TPayE.Enabled = Users_CheckL(70)
        CmdNew.Enabled = Users_CheckL(63) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(65) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
        CmdBillPrint.Enabled = Users_CheckL(65) And Not OpenHistory

        ' CmdPart shows only when CodeInv = 1, with caption LCommand(95) for TPay index 2 and
        ' LCommand(96) for index 3.
        If TPay.SelectedIndex = 2 And CodeInv = 1 Then
            CmdPart.Visible = True
            CmdPart.Text = LCommand(95)
        Else
            If TPay.SelectedIndex = 3 And CodeInv = 1 Then
                CmdPart.Visible = True
                CmdPart.Text = LCommand(96)
            Else
                CmdPart.Visible = False
            End If
        End If
        SP.Visible = Users_CheckL(66)
        MVAT.Visible = TSaleE2.Checked = False
        TotalCost.Visible = Users_CheckL(0)

        NumInv.ReadOnly = Inv_Rec.Check(32)

        ' These per-invoice restrictions apply only to users without Users_CheckL(0).
        If Users_CheckL(0) = False Then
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

        If Users_Check(32) = False Then
            TabControl1.TabPages.RemoveByKey("TabPage3")
        End If
        CmdExport.Enabled = Not OpenHistory
        CmdUpLoad.Enabled = NewEdit And Not Is_Upload
        If NumRec = 0 Then
            CmdExport.Enabled = False
        End If


        If NumRec = 0 Then
            CmdUpLoad.Enabled = False
        End If

        ' Val("Freeze") is 0, so a Freeze tag reaches the inner test and blocks CmdNew. A numeric
        ' nonzero Tag skips it.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the edited row through Collect_Numbers, then regenerates free items when the
    ''' conditions below hold, and finally refreshes colours and totals.
    ''' </summary>
    Private Sub Sum_Qty(Col As Integer, Row As Integer)
        On Error Resume Next
        With DG1
            Call Collect_Numbers(DG1, Audit.Checked, Col, Row, TSaleE2.Checked = False, Inv_Rec.Check(30), 1)

            ' Free items are added only for CodeInv 1 with Check(3), on a non-"G" row whose column
            ' 8 is above 0. The edited column must be 8 when Users_Check(11) is set, and 7, 8 or
            ' 24 otherwise.
            If Inv_Rec.Check(3) = True And .Item(23, Row).Value <> "G" And CodeInv = 1 And
                ((Users_Check(11) = True And Col = 8) Or (Users_Check(11) = False And (Col = 7 Or Col = 8 Or Col = 24))) And
                Val(.Item(8, Row).Value) > 0 Then
                Call Add_Free_Item(UUID, DG1 _
                            , SCode.Text, Inv_Rec.VAT, SMoney.Text, Val(SolM.Text), UnitPrice1(Inv_Rec.MethodOfPrice2), SSend.SelectedIndex)
                ' Only the run of "G" rows right below the edited row is recomputed and
                ' recoloured; the first non-"G" row ends it. For example, editing row 3 with rows
                ' 4 and 5 marked "G" and row 6 not recomputes rows 4 and 5.
                For i = Row + 1 To DG1.RowCount - 1
                    If .Item(23, i).Value = "G" Then
                        Call Collect_Numbers(DG1, Audit.Checked, 0, i, TSaleE2.Checked = False, Inv_Rec.Check(30), 1)
                        Call Colors_DG(i)
                    Else
                        Exit For
                    End If
                Next
            End If
            Call Colors_DG(Row)
            ' Totals for both grids are refreshed. The second call passes False here, while S_Save
            ' passes True.
            Call SumNumbers(1, False)
            Call SumNumbers(2, False)
        End With
    End Sub
End Class
