' Opens cell editors over the invoice grids, loads a stored invoice into the card form, and checks
' whether an invoice number is already taken. pEditGrid picks a combo, text box or date picker for
' a DG1 or DG2 cell based on the column, the key pressed and Users_Check permissions. Fill_Card
' resets the form and refills it from the Stock_F header row, the Stock_H upload row and any
' linked Stock_I/Stock_L contract in DS, then refreshes both grids and NewEdit. Is_Older sets Ok
' by comparing NumInv.Text against NumRec, which Fill_Card sets from the loaded row. DS is shared
' by all of them and is cleared after each load.
Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the lookup or text editor over a cell. Index 1 is DG1 and Index 2 is DG2. Enter (13)
    ''' and Escape (27) open nothing. Code 0 (F2 from DG_KeyDown) starts the editor with the cell's value, and any
    ''' other key starts it empty and replays that key into it.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' Any failing statement, such as a lookup that throws or a cell value that cannot be
        ' assigned, is skipped, and execution carries on with the next statement.
        On Error Resume Next
        If Index = 1 Then
            ' DG1 columns 13, 14 and 19 through 23 never get an editor, whatever key is pressed.
            If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Throughout this method, Activation_Item's second argument matches the editor
                ' used next: 1 goes with ACombo1 or ACombo2, 2 with Text1 or Text2, and 3 with
                ' TDate2.
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        ' The lookup list is filled before the combo is shown and given the cell's
                        ' current text.
                        Module02.Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Module02.Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) Then
                        Module02.Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) Then
                        Module02.Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                        ' Read_Special and Read_Type take column 2 of the same row as their key,
                        ' so the serial, type and date lists depend on that row's column 2 value.
                        Module02.Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Module02.Read_Type(ACombo1, DG1.Item(2, Row).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 17 And Users_Check(35) Then
                        Module02.Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 18 And Users_Check(35) Then
                        Module02.Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2) : Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' Moves the caret to the end of the preloaded text, so further typing appends
                    ' rather than replaces.
                    SendKeys.Send("{End}")
                Else
                    ' A typed key starts the editor empty and is replayed into it through SendKeys
                    ' with Key_Text, so the first keystroke isn't lost.
                    If Col = 0 Then
                        Module02.Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Module02.Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(1, 2) : Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(1, 2) : Text1.Text = KeyCode : Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 5 And Users_Check(35) Then
                        Module02.Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) Then
                        Module02.Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                        Module02.Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Module02.Read_Type(ACombo1, DG1.Item(2, Row).Value) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 17 And Users_Check(35) Then
                        Module02.Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 18 And Users_Check(35) Then
                        Module02.Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(1, 2) : Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 has no excluded columns; only Enter and Escape open nothing.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 6 Then
                        ' Column 6 offers Note values read from ACC_X, and column 7 uses the
                        ' Read_SMoney list.
                        Module02.Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Module02.Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        ' Column 9 edits a date in TDate2. An empty cell starts at the invoice
                        ' date SDate, so the picker never opens on a blank value.
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2) : Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' The date picker has no text caret, so {End} is sent only for the combo and
                    ' text editors.
                    If Col <> 9 Then SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Module02.Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Module02.Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        ' For column 9, a typed key isn't replayed. It opens the date picker
                        ' exactly as F2 does.
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2) : Text2.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the form's header fields and DG2 to Ins_To_Flex. Val turns each text box into a
    ''' number, so non-numeric text counts as 0 and "12abc" counts as 12.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), TotalGift, MVAT_Gift, SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
    End Sub

    ''' <summary>
    ''' MR True also resets the party, pay and contract fields to Inv_Rec defaults. MR False keeps
    ''' them as they are. Both then overwrite everything from the stored Stock_F row when one exists
    ''' for UUID.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' If a lookup returns no rows, for example a Stock_I link with no Stock_L row, the Rows(0)
        ' statements fail and are skipped, and those fields keep their defaults.
        On Error Resume Next
        ' Defaults are set first, so a UUID with no Stock_F row opens as a blank new invoice.
        NoInv = Inv_Rec.Shortcut1
        NumQ = 0
        LNumInv = ""
        dano = False
        NumInv.Text = ""
        NumOrder.Text = ""
        Note.Text = ""
        CodeD = ""
        NameD = ""
        SolPay.Text = 0
        SDate.Value = Now.Date
        Audit.Checked = Not Inv_Rec.Check(28)
        Send.Checked = Inv_Rec.Check(26)
        SP.Checked = Users_Check(19)
        PayTime.Text = 0
        SSend.SelectedIndex = 0
        Discount.Text = 0
        PayE = "Cash"
        NumB = 0
        SalesMan.Text = Users_UserName
        SolH.Text = 0
        SolD.Text = 0
        SolOther.Text = 0
        RMoney10.Checked = Inv_Rec.Check(14)
        NumRec = 0
        If MR = True Then
            TSaleE1.Checked = Inv_Rec.Check(15)
            TSaleE2.Checked = Not Inv_Rec.Check(27)
            NumCode = ""
            SCode.Text = ""
            SName.Text = ""
            CoN = 0
            ContType.Text = ""
            ContractNo.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""
            TPayE.Text = Users_PartName
            CCode.Text = Inv_Rec.CCode
            ' With Inv_Rec.Check(31) set, payment starts at index 0 with SCode taken from Code4.
            ' Otherwise payment starts at index 5 and SCode stays empty.
            If Inv_Rec.Check(31) Then TPay.SelectedIndex = 0 : SCode.Text = Inv_Rec.Code4 Else TPay.SelectedIndex = 5
            SMoney.Text = Inv_Rec.Money
            CoD = ""
            TSale.SelectedIndex = Inv_Rec.MethodOfPrice1
            ' A non-zero form Tag means the card was opened for a contract. The contract fields
            ' then come from the form's Tag, AccessibleDescription and AccessibleName. A zero Tag
            ' instead clears CoUUID.
            If Val(Tag) <> 0 Then ContType.Text = AccessibleDescription : CoN = Val(Tag) : ContractNo.Text = AccessibleName Else CoUUID = ""
        End If
        ' In history mode the full Stock_F and Stock_H tables are read with no UUID filter.
        ' Otherwise, the rows matching UUID are read, with single quotes doubled. Stock_H
        ' additionally needs a non-empty H_UUID.
        If Not OpenHistory Then
            Module01.Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
            Module01.Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
        Else
            Module01.Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
            Module01.Read_To_His_DataSet("SELECT * FROM [Stock_H]", "Stock_H", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' Only the first row is used. Check boxes are set from the stored text, so a value
            ' such as "True" or "False" is converted to the Boolean.
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString : PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString : NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString : MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString : NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString : NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString : LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString : CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString : NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString : NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString : SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString : SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString : Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString : CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString : SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString : TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString : SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString : SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString : LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString : TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString : TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString : PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString : SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0).Item("SSend").ToString) : Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString : SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString : SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString : SolD.Text = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString : SolPay.Text = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString : SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString : Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString : SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString : Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString : Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' Only the 10th character of RMoney matters. For example, "0000000001" checks
            ' RMoney10, and a shorter string leaves it unchecked.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then RMoney10.Checked = True Else RMoney10.Checked = False
            ' TSaleE is used only when it is exactly two characters long, and each character
            ' drives one box. For example, "10" checks TSaleE1 and unchecks TSaleE2. Any character
            ' other than 0 or 1, or any other length, leaves the earlier state alone.
            If Len(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "1" Then
                    TSaleE1.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 1, 1) = "0" Then
                    TSaleE1.Checked = False
                End If
                If Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "1" Then
                    TSaleE2.Checked = True
                ElseIf Mid(DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString, 2, 1) = "0" Then
                    TSaleE2.Checked = False
                End If
            End If
            ' The title shows the saved user name and NumB, while a new invoice shows the current
            ' user and LCommand(2).
            Text = TInvoices01(68) & " " & Inv_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' With no stored row, Read_NumB_StockF is handed CodeInv, NoInv, the Inv_Rec numbering
            ' settings, NumB and NumInv.Text for a new invoice.
            Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text)
            Text = TInvoices01(68) & " " & Inv_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            ' InvTypeCode is stored as two parts joined by "|". A value without "|" makes str(1)
            ' fail, so InvTypeCode2 keeps its old text while the later assignments on the next
            ' line still run.
            Dim str() As String = DS.Tables("Stock_H").Rows(0).Item("InvTypeCode").ToString.Split("|")
            Uploaded.Text = DS.Tables("Stock_H").Rows(0).Item("Uploaded").ToString : SUUDI.Text = DS.Tables("Stock_H").Rows(0).Item("SUUDI").ToString : InvoiceHash.Text = DS.Tables("Stock_H").Rows(0).Item("InvoiceHash").ToString : InvTypeCode1.Text = str(0) : InvTypeCode2.Text = str(1) : QRCode.Text = DS.Tables("Stock_H").Rows(0).Item("QRCode").ToString : DateUpload.Text = DS.Tables("Stock_H").Rows(0).Item("DateUpload").ToString : TimeUpload.Text = DS.Tables("Stock_H").Rows(0).Item("TimeUpload").ToString : PIH.Text = DS.Tables("Stock_H").Rows(0).Item("PIH").ToString
            ' Is_Upload is what later forces NewEdit to False for uploaded invoices.
            Is_Upload = True
        Else
            Uploaded.Text = "" : SUUDI.Text = "" : InvoiceHash.Text = "" : InvTypeCode1.Text = "" : InvTypeCode2.Text = "" : QRCode.Text = "" : DateUpload.Text = "" : TimeUpload.Text = "" : PIH.Text = ""
            Is_Upload = False
        End If
        If Not OpenHistory Then
            ' A contract link is a Stock_I row whose SDesc equals the invoice UUID and whose Num
            ' is -7. Its Note holds a database name and its I_UUID holds the contract's Stock_L
            ' UUID.
            Module01.Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & Replace(UUID, "'", "''") & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0).Item("Note").ToString : CoUUID = DS.Tables("Stock_I").Rows(0).Item("I_UUID").ToString
                ' The connection is switched to CoD's database before Stock_L is read, then
                ' switched back to DataName afterwards.
                If DataName <> CoD Then Check_DatabaseName(CoD, True)
                Module01.Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & Replace(CoUUID, "'", "''") & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
                ContType.Text = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
                ContractNo.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
                If CoD <> DataName Then GeneralConnection(DataName, False)
            End If
        End If
        ' Clearing DS empties every loaded table, so stale rows can't leak into the next Fill_Card
        ' or Is_Older. dano stays False throughout the load.
        DS.Clear()
        dano = True
        ' The grids are rebuilt and totals recalculated when MR is set or when Inv_Rec.Check(0) is
        ' off.
        If MR = True Or Inv_Rec.Check(0) = False Then
            Ref(1) : SumNumbers(1, False)
            Ref(2) : SumNumbers(2, False)
        End If
        ' An invoice that already has an upload record opens with NewEdit False unless ELVIZA22
        ' is set, and Check_For_Edit then receives that value.
        If Is_Upload = True And ELVIZA22 = False Then NewEdit = False
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 5, RMoney10.Checked, TPayE.Text, True)
        ' IsChanged is reset only after every field has been filled, so the assignments above
        ' leave it False.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok True when NumInv.Text isn't used yet or is used only by this record (NumRec), and
    ''' False when another record already holds it.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Without an Inv_Rec.NumInv, the number must be unique across CodeInv 1, 3, 7, 8, 24, 26,
        ' 35 and 37 together. Otherwise it only needs to be unique within the same NoInv.
        If Inv_Rec.NumInv = "" Then
            Module01.Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Module01.Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        ' Only the first matching row decides the result, compared as text. For example, with
        ' NumRec 15, a found Number "15" gives True and "16" gives False.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then Ok = True Else If DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then Ok = False
        End If
        ' Clears the table so later DS reads don't see these rows.
        DS.Tables("Stock_F").Clear()
    End Sub

End Class
