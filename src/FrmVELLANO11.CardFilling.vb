' Runs an invoice card form with two grids, DG1 and DG2. pEditGrid opens an inline editor (combo
' box, text box or date picker) over a grid cell, picked by grid index, column and the key that
' started editing. Fill_Card resets the header controls, then loads a stored card by UUID from
' Stock_F and Stock_H, plus a linked contract through Stock_I and Stock_L, into the controls and
' form fields. It then refreshes both grids and decides whether editing is allowed. Ins_To_Flex2
' passes the current header values to Ins_To_Flex for DG2, and Is_Older sets Ok by checking
' whether NumInv.Text is already used by a different record; all of these share the DS dataset and
' fields such as UUID, NumRec, NoInv and Inv_Rec.
Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

#Region "Move_Grid_Item"
#Region "EditGrid"
    ''' <summary>
    ''' Index 1 edits DG1 through ACombo1 or Text1, and Index 2 edits DG2 through ACombo2, Text2 or
    ''' TDate2. The second argument of Activation_Item matches the control filled right after it: 1
    ''' for the combo, 2 for the text box and 3 for the date picker.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' Under On Error Resume Next a failing list read or value conversion moves on to the next
        ' statement, so the editor still opens with whatever was set.
        On Error Resume Next
        If Index = 1 Then
            ' In DG1, columns 13 and 14 and columns 19 through 23 open no editor. For example, Col
            ' 21 exits here, while Col 24 goes on.
            If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then Exit Sub
            ' Enter (character 13) and Escape open no editor in either grid.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = Keys.Escape Then
                ' When the key code is 0 (F2 from DG_KeyDown), the editor opens holding the cell's current
                ' value. Any other key opens it empty and replays that key.
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        ' The combo's list is filled before the editor is shown and before its
                        ' text is set, so the cell value is placed into a populated list.
                        Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) = True Then
                        ' Columns 5 and 6 get a combo only when Users_Check(35) is True. Otherwise
                        ' they fall through to the plain text box in the Else branch.
                        Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        ' Column 7 needs both Users_Check(11) and Users_Check(35), and its list
                        ' comes from Read_Special keyed by the row's column 2 value. Columns 9, 17
                        ' and 18 also use that value.
                        Read_Special(ACombo1, DG1.Rows(Row).Cells(2).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Rows(Row).Cells(2).Value) : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 17 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Rows(Row).Cells(2).Value, "Date1") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 18 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Rows(Row).Cells(2).Value, "Date2") : Activation_Item(1, 1) : ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        ' Every column not matched above, or whose checks fail, is edited as plain
                        ' text in Text1.
                        Activation_Item(1, 2) : Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' Sending End moves the caret past the preloaded value, so typing appends to
                    ' it instead of replacing it.
                    SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        ' For a typed key, the editor is emptied and the key is replayed through
                        ' SendKeys after Key_Text converts it. This way the character arrives as
                        ' input in the newly activated control.
                        Read_Stock(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(1, 2) : Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
                        ' Any other key in column 4 is written directly as Text1's text, with the
                        ' caret placed after it, and no SendKeys is used.
                        Activation_Item(1, 2) : Text1.Text = KeyCode : Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 5 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Mensure") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Color") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Rows(Row).Cells(2).Value, "Serial") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Rows(Row).Cells(2).Value) : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 17 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Rows(Row).Cells(2).Value, "Date1") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 18 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Rows(Row).Cells(2).Value, "Date2") : Activation_Item(1, 1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(1, 2) : Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 has no excluded columns; only Enter and Escape are ignored.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = Keys.Escape Then
                If Asc(KeyCode) = 0 Then
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        ' Column 9 uses the date picker. An empty cell starts at SDate's value;
                        ' otherwise the cell value is converted to a date. If the conversion
                        ' fails, the error is skipped and the picker keeps its previous value.
                        Activation_Item(2, 3) : If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2) : Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' No End key is sent for the date column, because the picker has no text caret
                    ' to move.
                    If Not Col = 9 Then SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2) : Activation_Item(2, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        ' A typed key on the date column only opens the picker and is not
                        ' replayed.
                        Activation_Item(2, 3) : If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2) : Text2.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
#End Region
#End Region
#Region "Tablet"
    ''' <summary>
    ''' Text fields are passed through Val, so non-numeric text counts as its leading number or 0.
    ''' For example, "12abc" becomes 12 and "" becomes 0.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Call Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), TotalGift, MVAT_Gift, SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
    End Sub
#End Region
#Region "Fill_Card"
    ''' <summary>
    ''' MR True also resets customer, supplier, payment, price method and contract fields to the
    ''' defaults from Inv_Rec. MR False keeps the values currently on the form.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        ' Defaults are set first, so if no Stock_F row is found the form is left as a new, blank
        ' card.
        NoInv = Inv_Rec.Shortcut1 : NumQ = 0 : LNumInv = ""
        ' dano stays False while the card loads and is only set True after DS is cleared near the
        ' end.
        dano = False : NumInv.Text = "" : NumOrder.Text = "" : Note.Text = "" : CodeD = "" : NameD = ""
        SolPay.Text = 0 : SDate.Value = Now.Date : Audit.Checked = Not Inv_Rec.Check(28) : Send.Checked = Inv_Rec.Check(26) : SP.Checked = Users_Check(19) : PayTime.Text = 0 : SSend.SelectedIndex = 0 : Discount.Text = 0 : PayE = "Cash" : NumB = 0 : SalesMan.Text = Users_UserName : SolH.Text = 0 : SolD.Text = 0 : SolOther.Text = 0 : RMoney10.Checked = Inv_Rec.Check(14) : NumRec = 0
        If MR = True Then
            TSaleE1.Checked = Inv_Rec.Check(15) : TSaleE2.Checked = Not Inv_Rec.Check(27) : NumCode = "" : SCode.Text = "" : SName.Text = "" : CoN = 0 : ContType.Text = "" : ContractNo.Text = "" : NCustomer = "" : CCode.Text = "" : Customer.Text = ""
            TPayE.Text = Users_PartName : CCode.Text = Inv_Rec.CCode
            ' In this single-line If, both statements after Then belong to the True branch; the
            ' Else branch only sets TPay to index 5.
            If Inv_Rec.Check(31) Then TPay.SelectedIndex = 0 : SCode.Text = Inv_Rec.Code4 Else TPay.SelectedIndex = 5
            SMoney.Text = Inv_Rec.Money : CoD = "" : TSale.SelectedIndex = Inv_Rec.MethodOfPrice1
            ' A nonzero Tag means a contract was handed to the form: AccessibleDescription
            ' supplies the contract type text and AccessibleName the contract number. With no
            ' contract, CoUUID is cleared.
            If Not Val(Tag) = 0 Then ArNoInvContract.Text = AccessibleDescription : ContType.SelectedIndex = ArNoInvContract.SelectedIndex : CoN = Val(Tag) : ContractNo.Text = AccessibleName Else CoUUID = ""
        End If
        If OpenHistory = False Then
            ' Single quotes in UUID are doubled so the value stays inside the SQL literal. The
            ' Stock_H query also excludes rows with a blank H_UUID, so an empty UUID matches no
            ' header row.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
        Else
            ' In history mode the whole tables are read without a filter, and only the first row
            ' of each is used below.
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
            Read_To_His_DataSet("SELECT * FROM [Stock_H]", "Stock_H", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            ' Only the first matching Stock_F row is read, into both form fields and controls.
            NumB = DS.Tables("Stock_F").Rows(0)!NumB.ToString() : PayE = DS.Tables("Stock_F").Rows(0)!PayE.ToString() : NumQ = DS.Tables("Stock_F").Rows(0)!NumRec.ToString() : MSolM = DS.Tables("Stock_F").Rows(0)!SolM.ToString() : NoInv = DS.Tables("Stock_F").Rows(0)!NoInv.ToString() : NumRec = DS.Tables("Stock_F").Rows(0)!Number.ToString() : LNumInv = DS.Tables("Stock_F").Rows(0)!NumInv.ToString() : CodeInv = DS.Tables("Stock_F").Rows(0)!CodeInv.ToString()
            NumInv.Text = DS.Tables("Stock_F").Rows(0)!NumInv.ToString() : NumOrder.Text = DS.Tables("Stock_F").Rows(0)!NumOrder.ToString() : SName.Text = DS.Tables("Stock_F").Rows(0)!Name.ToString() : SCode.Text = DS.Tables("Stock_F").Rows(0)!Code.ToString() : Customer.Text = DS.Tables("Stock_F").Rows(0)!Customer.ToString() : CCode.Text = DS.Tables("Stock_F").Rows(0)!CCode.ToString() : SDate.Value = DS.Tables("Stock_F").Rows(0)!Date.ToString() : TPayE.Text = DS.Tables("Stock_F").Rows(0)!TPayE.ToString() : SMoney.Text = DS.Tables("Stock_F").Rows(0)!Money.ToString() : SolM.Text = DS.Tables("Stock_F").Rows(0)!SolM.ToString() : LSolM.Text = DS.Tables("Stock_F").Rows(0)!SolM.ToString() : TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0)!TSale.ToString(), "E") : TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0)!TPay.ToString(), "E") : PayTime.Text = DS.Tables("Stock_F").Rows(0)!PayTime.ToString() : SSend.SelectedIndex = Val(DS.Tables("Stock_F").Rows(0)!SSend.ToString()) : Discount.Text = DS.Tables("Stock_F").Rows(0)!Discount.ToString() : SolH.Text = DS.Tables("Stock_F").Rows(0)!SolH.ToString() : SolOther.Text = DS.Tables("Stock_F").Rows(0)!SolOther.ToString() : SolD.Text = DS.Tables("Stock_F").Rows(0)!SolD.ToString() : SolPay.Text = DS.Tables("Stock_F").Rows(0)!SolPay.ToString() : SalesMan.Text = DS.Tables("Stock_F").Rows(0)!SalesMan.ToString() : Note.Text = DS.Tables("Stock_F").Rows(0)!Note.ToString()
            ' The RMoney10 box follows the tenth character of RMoney. A shorter string makes Mid
            ' return "", which leaves the box unchecked.
            SP.Checked = DS.Tables("Stock_F").Rows(0)!SP.ToString() : Audit.Checked = DS.Tables("Stock_F").Rows(0)!Audit.ToString() : Send.Checked = DS.Tables("Stock_F").Rows(0)!Send.ToString() : If Mid(DS.Tables("Stock_F").Rows(0)!RMoney.ToString(), 10, 1) = "1" Then RMoney10.Checked = True Else RMoney10.Checked = False
            ' TSaleE is applied only when it is exactly two characters. Each character sets its
            ' box on "1" or "0"; any other character leaves the default chosen earlier.
            If Len(DS.Tables("Stock_F").Rows(0)!TSaleE.ToString()) = 2 Then
                If Mid(DS.Tables("Stock_F").Rows(0)!TSaleE.ToString(), 1, 1) = "1" Then TSaleE1.Checked = True Else If Mid(DS.Tables("Stock_F").Rows(0)!TSaleE.ToString(), 1, 1) = "0" Then TSaleE1.Checked = False
                If Mid(DS.Tables("Stock_F").Rows(0)!TSaleE.ToString(), 2, 1) = "1" Then TSaleE2.Checked = True Else If Mid(DS.Tables("Stock_F").Rows(0)!TSaleE.ToString(), 2, 1) = "0" Then TSaleE2.Checked = False
            End If
            Text = Inv_Rec.Shortcut2 & " " & TInvoices01(68) & " / " & DS.Tables("Stock_F").Rows(0)!UserName.ToString() & " - " & DS.Tables("Stock_F").Rows(0)!NumB.ToString()
        Else
            ' When no stored row exists, NumB and NumInv.Text are passed to Read_NumB_StockF along
            ' with the invoice settings. The caption then shows the current user instead of the
            ' stored one.
            Read_NumB_StockF(CodeInv, NoInv, Inv_Rec.NumInv, Inv_Rec.SInvQty, NumB, NumInv.Text) : Text = Inv_Rec.Shortcut2 & " " & TInvoices01(68) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            ' InvTypeCode holds two parts joined by "|". If there is no "|", reading ARInvType(1)
            ' raises an error, which is skipped, and InvTypeCode2 keeps its old text.
            Dim ARInvType() As String = DS.Tables("Stock_H").Rows(0)!InvTypeCode.ToString().Split("|")
            Uploaded.Text = DS.Tables("Stock_H").Rows(0)!Uploaded.ToString()
            SUUDI.Text = DS.Tables("Stock_H").Rows(0)!SUUDI.ToString()
            InvoiceHash.Text = DS.Tables("Stock_H").Rows(0)!InvoiceHash.ToString()
            InvTypeCode1.Text = ARInvType(0)
            InvTypeCode2.Text = ARInvType(1)
            QRCode.Text = DS.Tables("Stock_H").Rows(0)!QRCode.ToString()
            DateUpload.Text = DS.Tables("Stock_H").Rows(0)!DateUpload.ToString()
            TimeUpload.Text = DS.Tables("Stock_H").Rows(0)!TimeUpload.ToString()
            PIH.Text = DS.Tables("Stock_H").Rows(0)!PIH.ToString()
            ' Is_Upload is read again just before Check_For_Edit below.
            Is_Upload = True
        Else
            Uploaded.Text = ""
            SUUDI.Text = ""
            InvoiceHash.Text = ""
            InvTypeCode1.Text = ""
            InvTypeCode2.Text = ""
            QRCode.Text = ""
            DateUpload.Text = ""
            TimeUpload.Text = ""
            PIH.Text = ""
            Is_Upload = False
        End If
        If OpenHistory = False Then
            ' A contract link is a Stock_I row whose SDesc holds this card's UUID and whose Num is
            ' -7. Its Note gives the database name and its I_UUID gives the contract's Stock_L
            ' UUID.
            Read_To_DataSet("SELECT * FROM [Stock_I] Where SDesc = '" & Replace(UUID, "'", "''") & "' And Num = -7", "Stock_I", DS)
            If DS.Tables("Stock_I").Rows.Count > 0 Then
                CoD = DS.Tables("Stock_I").Rows(0)!Note.ToString()
                CoUUID = DS.Tables("Stock_I").Rows(0)!I_UUID.ToString()
                ' If the contract lives in another database, the connection is switched before
                ' reading Stock_L and switched back to DataName afterwards.
                If Not DataName = CoD Then Check_DatabaseName(CoD, True)
                Read_To_DataSet("SELECT * FROM [Stock_L] Where UUID = '" & Replace(CoUUID, "'", "''") & "'", "Stock_L", DS)
                CoN = DS.Tables("Stock_L").Rows(0)!Number.ToString()
                ' FindString returns -1 when the stored NoInv is not in the list, which clears the
                ' selection of both combos.
                ArNoInvContract.SelectedIndex = ArNoInvContract.FindString(DS.Tables("Stock_L").Rows(0)!NoInv.ToString())
                ContType.SelectedIndex = ArNoInvContract.SelectedIndex : ContType.Text = DS.Tables("Stock_L").Rows(0)!NoInv.ToString() : ContractNo.Text = DS.Tables("Stock_L").Rows(0)!NumInv.ToString()
                If Not CoD = DataName Then GeneralConnection(DataName, False)
            End If
        End If
        ' DS.Clear empties every table in DS so the next load starts from empty tables.
        DS.Clear() : dano = True
        ' The single-line If covers all four calls, so both grids are refreshed and summed only
        ' for a reset load or when Inv_Rec.Check(0) is False.
        If MR = True Or Inv_Rec.Check(0) = False Then Ref(1) : SumNumbers(1, False) : Ref(2) : SumNumbers(2, False)
        ' An uploaded invoice is forced to NewEdit False before Check_For_Edit runs, unless
        ' ELVIZA22 is set. The order matters because Check_For_Edit receives NewEdit as input.
        If Is_Upload = True And ELVIZA22 = False Then NewEdit = False
        ' The result of Check_For_Edit replaces NewEdit. IsChanged is reset after loading so the
        ' loaded values do not count as user changes, and Majed runs last.
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 5, RMoney10.Checked, TPayE.Text, True) : IsChanged = False : Majed()
    End Sub
#End Region
#Region "Sal7"
    ''' <summary>
    ''' Ok becomes True when NumInv.Text is unused or belongs to the current record (NumRec), and
    ''' False when another record already holds it.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' With no Inv_Rec.NumInv, the search covers Stock_F rows whose CodeInv is one of the fixed
        ' codes listed. Otherwise it is limited to rows with the same NoInv.
        If Inv_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            ' Only the first matching row is compared. For example, a row whose Number is 15 with
            ' NumRec 15 gives True, while Number 16 gives False.
            If DS.Tables("Stock_F").Rows(0)!Number.ToString() = NumRec Then
                Ok = True
            ElseIf Not DS.Tables("Stock_F").Rows(0)!Number.ToString() = NumRec Then
                Ok = False
            End If
        End If
        ' Only the Stock_F table of DS is cleared, so these rows are not left in it for the next
        ' read.
        DS.Tables("Stock_F").Clear()
    End Sub
#End Region
End Class
