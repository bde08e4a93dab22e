' Loads a sale or POS invoice into the form and runs in-cell editing of its item grid. Fill_Card
' first resets the header fields to defaults. It then overwrites them from the Stock_F row matched
' by UUID, or from the history tables when OpenHistory is set, and resolves the seller, customer
' and payment accounts. It also decides NewEdit through Check_For_Edit and refreshes both grids.
' pEditGrid gates each DG1 column by permission flags and opens ACombo1 or Text1 over the cell;
' Ins_To_Flex2 picks the routine that fills DG2, and Is_Older sets Ok by whether the invoice
' number is free, all sharing the dataset DS.
Imports System.Data.SqlClient
Imports ZXing
Imports ZXing.Common

Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens an editor over DG1 cell (Col, Row) for the key KeyCode, after a chain of permission
    ''' gates that each return early; Users_CheckL(0) bypasses every gate except the fixed read-only
    ''' columns.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' On Error Resume Next
        If Not POS_Rec.Check(11) And Not Users_CheckL(0) Then Return
        ' Columns 13, 14 and 19 to 23 are never editable here, whatever the user's rights.
        If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then Return
        ' Columns 10 to 15 also need POS_Rec.Check(8); of these, 13 and 14 were already rejected
        ' above, so this affects 10, 11, 12 and 15.
        If Col >= 10 And Col <= 15 And Not POS_Rec.Check(8) And Not Users_CheckL(0) Then Return
        ' Which columns are protected depends on Users_Check(11): when it is set only column 8 is,
        ' otherwise columns 7, 8 and 24; editing them then needs POS_Rec.Check(9).
        If ((Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11))) And Not POS_Rec.Check(9) And Not Users_CheckL(0) Then Return
        ' This is the complement of the previous set: when POS_Rec.Check(23) is on and the invoice
        ' type CodeInv is 8, every column outside that protected set is blocked, so only those
        ' protected columns stay editable.
        If ((Col <> 8 And Users_Check(11)) Or (Col <> 7 And Col <> 8 And Col <> 24 And Not Users_Check(11))) And (POS_Rec.Check(23) And CodeInv = 8) And Not Users_CheckL(0) Then
            Return
        End If

        ' Enter (13) and Escape (27) open nothing; they fall through and the method ends.
        If (Asc(KeyCode) <> 13) And (Asc(KeyCode) <> 27) Then
            ' Code 0 (F2 from DG_KeyDown) opens the editor holding the cell's current value. Any other key starts an
            ' empty editor and replays that key into it.
            If Asc(KeyCode) = 0 Then
                ' Columns backed by a list load ACombo1's items first and call Activation_Item(1)
                ' before setting the text, so the editor shows the cell value against a filled
                ' list; all other columns fall to Text1 via Activation_Item(2).
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                Else
                    If Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        If Col = 5 And Users_Check(35) Then
                            Read_Text(ACombo1, "Stock_G", "Mensure")
                            Activation_Item(1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        Else
                            If Col = 6 And Users_Check(35) Then
                                Read_Text(ACombo1, "Stock_G", "Color")
                                Activation_Item(1)
                                ACombo1.Text = DG1.Item(Col, Row).Value
                            Else
                                ' Column 7 gets a serial list only when Users_Check(11) and
                                ' Users_Check(35) are both set; otherwise it is edited as free
                                ' text.
                                If Col = 7 And Users_Check(11) And Users_Check(35) Then
                                    ' The serial, Date1 and Date2 lists are filtered by the value
                                    ' in column 2 of the same row, so they differ from row to row.
                                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                                    Activation_Item(1)
                                    ACombo1.Text = DG1.Item(Col, Row).Value
                                Else
                                    If Col = 9 Then
                                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                                        Activation_Item(1)
                                        ACombo1.Text = DG1.Item(Col, Row).Value
                                    Else
                                        If Col = 16 And POS_Rec.Check(6) Then
                                            Read_Text(ACombo1, "Stock_G", "Note")
                                            Activation_Item(1)
                                            ACombo1.Text = DG1.Item(Col, Row).Value
                                        Else
                                            If Col = 17 And Users_Check(35) Then
                                                Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                                                Activation_Item(1)
                                                ACombo1.Text = DG1.Item(Col, Row).Value
                                            Else
                                                If Col = 18 And Users_Check(35) Then
                                                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                                                    Activation_Item(1)
                                                    ACombo1.Text = DG1.Item(Col, Row).Value
                                                Else
                                                    Activation_Item(2)
                                                    Text1.Text = DG1.Item(Col, Row).Value
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' Queued keystroke moves the caret past the loaded value, so typing appends
                ' instead of replacing it.
                SendKeys.Send("{End}")
            Else
                ' Typed-key branch: the editor is emptied and the key is replayed with SendKeys,
                ' so the first keystroke lands in the new editor rather than being lost.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    If Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        ' Code 22 in column 4 is replayed through SendKeys like the other columns,
                        ' followed by {End}.
                        If Col = 4 And (Asc(KeyCode) = 22) Then
                            Activation_Item(2)
                            Text1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                            SendKeys.Send("{End}")
                        Else
                            ' Any other key in column 4 is written straight into Text1 as its
                            ' first character, with the caret placed after it, instead of going
                            ' through SendKeys.
                            If Col = 4 And (Asc(KeyCode) <> 22) Then
                                Activation_Item(2)
                                Text1.Text = KeyCode
                                Text1.SelectionStart = Text1.Text.Length
                            Else
                                If Col = 5 And Users_Check(35) Then
                                    Read_Text(ACombo1, "Stock_G", "Mensure")
                                    Activation_Item(1)
                                    ACombo1.Text = ""
                                    SendKeys.Send(Key_Text(KeyCode))
                                Else
                                    If Col = 6 And Users_Check(35) Then
                                        Read_Text(ACombo1, "Stock_G", "Color")
                                        Activation_Item(1)
                                        ACombo1.Text = ""
                                        SendKeys.Send(Key_Text(KeyCode))
                                    Else
                                        If Col = 7 And Users_Check(11) And Users_Check(35) Then
                                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                                            Activation_Item(1)
                                            ACombo1.Text = ""
                                            SendKeys.Send(Key_Text(KeyCode))
                                        Else
                                            If Col = 9 Then
                                                Read_Type(ACombo1, DG1.Item(2, Row).Value)
                                                Activation_Item(1)
                                                ACombo1.Text = ""
                                                SendKeys.Send(Key_Text(KeyCode))
                                            Else
                                                If Col = 16 And POS_Rec.Check(6) Then
                                                    Read_Text(ACombo1, "Stock_G", "Note")
                                                    Activation_Item(1)
                                                    ACombo1.Text = ""
                                                    SendKeys.Send(Key_Text(KeyCode))
                                                Else
                                                    If Col = 17 And Users_Check(35) Then
                                                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                                                        Activation_Item(1)
                                                        ACombo1.Text = ""
                                                        SendKeys.Send(Key_Text(KeyCode))
                                                    Else
                                                        If Col = 18 And Users_Check(35) Then
                                                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                                                            Activation_Item(1)
                                                            ACombo1.Text = ""
                                                            SendKeys.Send(Key_Text(KeyCode))
                                                        Else
                                                            ' Fallback for all remaining columns, including 5,
                                                            ' 6, 16, 17 and 18 when their flags are off.
                                                            Activation_Item(2)
                                                            Text1.Text = ""
                                                            SendKeys.Send(Key_Text(KeyCode))
                                                            SendKeys.Send("{End}")
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' When the shift index saved in tNumCode is 4 and Shift4 is set, DG2 is filled from
    ''' New_Inv_Rec without the Pay and Payment arguments; otherwise the POS routine is used with
    ''' POS_Rec. Val turns non-numeric text in SolOther, MVAT and SolH into 0.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        If tNumCode = 4 And Shift4 Then
            Ins_To_Flex(DG2, New_Inv_Rec, CodeInv, Audit.Checked, Total, Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), SolD, TotalGift, MVAT_Gift, SCode, SName.Text, CCode, Customer.Text, CodeD, NameD, SMoney, SolM, SDate.Value, NumInv.Text, UUID, New_Inv_Rec.Check(15))
        Else
            Ins_To_POS_Flex(DG2, POS_Rec, CodeInv, Audit.Checked, Total, Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(Pay), SolD, Payment, TotalGift, MVAT_Gift, SCode, SName.Text, CCode, Customer.Text, SMoney, SolM, SDate.Value, NumInv.Text, UUID, CodeD, NameD)
        End If
    End Sub

    ''' <summary>
    ''' Resets the form, then overwrites the defaults with the stored invoice when one exists, so a
    ''' missing Stock_F row leaves a blank new invoice.
    ''' </summary>
    Private Sub Fill_Card()
        ' On Error Resume Next
        NoInv = POS_Rec.Shortcut1
        TSaleE.Text = ""
        Discount = 0
        TPay = ""
        FPay.Value = Now.Date
        CodeACC = 18
        NCustomer = 1
        SDate.Value = Now.Date
        dano = False
        NumInv.Text = ""
        Payment = 0
        CPay = 0
        ' Starts from the user's cash-customer account; it is replaced below by the account row's
        ' own Code, or emptied if no row matches.
        SCode = Users_CCashCustomer
        Note.Text = ""
        SolPay = 0
        Audit.Checked = Not POS_Rec.Check(36)
        LNumInv = ""
        Send.Checked = POS_Rec.Check(34)
        SP.Checked = Users_Check(19)
        PayE = "Cash"
        NumB = 0
        SalesMan.Text = Users_UserName
        SolH.Text = 0
        SolD = 0
        SolOther.Text = 0
        CCode = ""
        RMoney10.Checked = POS_Rec.Check(29)
        Customer.Text = ""
        CustomerBalance.Text = ""
        CustomerMobile.Text = ""
        TPayE.Text = Users_PartName
        SMoney = POS_Rec.Money
        TSale.SelectedIndex = POS_Rec.MethodOfPrice1
        NumQ = 0
        ' Before the cutoff hour the sale is dated yesterday: with Users_NHours = 3, a sale at
        ' 02:30 or 03:59 gets yesterday's date and one at 04:00 today's. A value of 0 turns this
        ' off.
        If Now.Hour <= Users_NHours And Users_NHours <> 0 Then SDate.Value = DateAdd("D", -1, Now.Date)
        Pay = 0
        LNoInv = POS_Rec.Shortcut1
        NoInvE = POS_Rec.Shortcut2
        NumOrder.Text = Date.Now.ToString("HH:mm:ss")
        NumRec = 0
        ' Single quotes are doubled so the code can sit inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
        Label5.Text = TInvoices04(4) & " : "
        Label5.Tag = ""
        Label8.Text = TInvoices04(5) & " : "
        Label8.Tag = ""
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            SCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString()
            SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString()
            ' The Label5 tooltip shows the account balance fields only when Users_EmpChk(56) is
            ' set; the identity text is always shown.
            If Users_EmpChk(56) Then Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
            Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
        Else
            SCode = ""
            SName.Text = ""
            Label5.Tag = ""
        End If
        ' SolM keeps its previous value when the currency SMoney has no ACC_Y row.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then SolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString()
        ' Outside history mode the header and upload rows are matched by UUID; the Stock_H query
        ' also skips rows whose H_UUID is empty. In history mode whole tables are read and only
        ' their first rows are used below.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
            Read_To_His_DataSet("SELECT * FROM [Stock_H]", "Stock_H", DS)
        End If
        ' A header row exists, so the stored invoice values overwrite the defaults set above.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Pay = DS.Tables("Stock_F").Rows(0).Item("Pay").ToString
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            CPay = DS.Tables("Stock_F").Rows(0).Item("CPay").ToString
            TPay = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString()
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            LNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NoInvE = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            TSaleE.Text = DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            ' The seller account is reloaded from the invoice only under Users_EmpChk(56);
            ' otherwise SCode keeps the user's cash customer while SName still shows the stored
            ' name.
            If SCode <> DS.Tables("Stock_F").Rows(0).Item("Code").ToString And Users_EmpChk(56) Then
                SCode = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                Label5.Text = TInvoices04(4) & " : "
                Label5.Tag = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
                    Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                End If
            End If
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            If CCode <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    ' Mobile is taken from Phone3, then Phone1, then Phone2, using the first that
                    ' is not empty.
                    If DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
                    Else
                        If DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString <> "" Then
                            CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
                        Else
                            If DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString <> "" Then CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
                        End If
                    End If
                    CustomerBalance.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
                    If Users_EmpChk(76) Then Label8.Tag = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString
                    Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                End If
            End If
            FPay.Value = DS.Tables("Stock_F").Rows(0).Item("FPay").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString()
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString()
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
            NumCode.SelectedIndex = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            Discount = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SolD = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            Payment = DS.Tables("Stock_F").Rows(0).Item("Payment").ToString
            SolPay = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' The 10th character of RMoney is the flag for RMoney10; a shorter string gives ""
            ' from Mid and leaves it unchecked.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If
            SUser.Text = DS.Tables("Stock_F").Rows(0).Item("UserName").ToString
        Else
            ' New invoice: the current user and shift are used, and the two helpers fill PayTime
            ' and NumB/NumInv for this shift and date.
            SUser.Text = Users_UserName
            NumCode.SelectedIndex = Users_Shift
            Read_PayTime_StockF(CodeInv, NoInv, POS_Rec.NumInv, SDate.Value, NumCode.SelectedIndex, PayTime.Text)
            Read_NumB_StockF(CodeInv, NoInv, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
        End If
        ' A Stock_H row marks the invoice as already uploaded and supplies its stored QR code.
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            Is_Upload = True
            QRCode = DS.Tables("Stock_H").Rows(0).Item("QRCode").ToString()
        Else
            Is_Upload = False
            QRCode = ""
        End If
        LastNCustomer = NCustomer
        ' RowCount is read once, and each pass removes row 0 while the rest shift up, so all rows
        ' present at the start are removed.
        For i As Integer = 0 To OldDG.RowCount - 1
            OldDG.Rows.RemoveAt(0)
        Next

        ' Val turns TPay into a number, so an empty TPay looks up code 0; with no match CodeD and
        ' NameD are emptied.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            CodeD = DS.Tables("ACC_A").Rows(0).Item("Code").ToString()
            NameD = DS.Tables("ACC_A").Rows(0).Item("Name").ToString()
        Else
            CodeD = ""
            NameD = ""
        End If
        ' For NCustomer = 1 this value is replaced by the next call, which starts from
        ' Users_CheckL(103) and today's date; only other NCustomer values pass it on.
        If Is_Upload And Not ELVIZA22 Then NewEdit = False
        If NCustomer = 1 Then
            NewEdit = Check_For_Edit("Stock_F", NumRec, Users_CheckL(103), True, Now.Date, Tag, 9, RMoney10.Checked, TPayE.Text, True)
        Else
            NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 9, RMoney10.Checked, TPayE.Text, True)
        End If
        ' Clears every table in DS, so it must come after all reads above that fill fields.
        DS.Clear()
        Garsarex()
        dano = True
        Label0.Visible = False
        Ref(1)
        SumNumbers(1, False)
        Ref(2)
        SumNumbers(2, False)
        ' ButtonsBColor(11) is read as three 3-digit fields at offsets 0, 5 and 10; for example
        ' "255, 128, 000" gives RGB(255, 128, 0). Any other layout makes CInt fail.
        CmdAddOrder.BackColor = Color.FromArgb(CInt(POS_Rec.ButtonsBColor(11).Substring(0, 3)), CInt(POS_Rec.ButtonsBColor(11).Substring(5, 3)), CInt(POS_Rec.ButtonsBColor(11).Substring(10, 3)))
        Label1.Text = POS_Rec.Description2
        Open_Pole()
        BBarCode.Focus()
        ' Invoice types 7 and 8 with NCustomer = 1 get their own title suffix.
        If CodeInv = 7 And NCustomer = 1 Then
            Label1.Text &= " - " & TInvoices04(58)
        Else
            If CodeInv = 8 And NCustomer = 1 Then Label1.Text &= " - " & TInvoices04(59)
        End If
        Add_To_DG0()
        ' The loaded shift is saved before the next line may reset it; Ins_To_Flex2 tests this
        ' saved value.
        tNumCode = NumCode.SelectedIndex
        ' NumRec is still 0 when no header row was found, so a new invoice goes back to the user's
        ' shift.
        If NumRec = 0 Then NumCode.SelectedIndex = Users_Shift
        If Option0.Visible Then Option0.Focus()
        ToolTip1.SetToolTip(Label5, Label5.Tag)
        ToolTip1.SetToolTip(Label8, Label8.Tag)
    End Sub

    ''' <summary>
    ''' Sets Ok to True when NumInv.Text is free for this invoice, or is used only by the record
    ''' being edited (NumRec).
    ''' </summary>
    Private Sub Is_Older()
        ' On Error Resume Next
        If POS_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            ' Example: editing record 57 with a number held only by record 57 gives Ok = True; a
            ' second row, or a single row of another record, gives False. A new invoice has NumRec
            ' 0, so any match rejects it.
            If DS.Tables("Stock_F").Rows.Count = 1 And DS.Tables("Stock_F").Rows(0).Item("Number").ToString() = NumRec Then
                Ok = True
            Else
                Ok = False
            End If
        End If
        ' Clears only the Stock_F table, so the next read into it does not find these rows.
        DS.Tables("Stock_F").Clear()
    End Sub
End Class
