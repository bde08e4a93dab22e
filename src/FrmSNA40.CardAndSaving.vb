' Handles editing and saving of one stock transfer document on this form. pEditGrid opens a combo
' or text editor over a grid cell. Fill_Card loads the Stock_F header for UUID, or sets defaults
' for a new one. S_Save validates the document, calls Is_Older to reject an invoice number held by
' another record, then lets SS_Save write every grid row and the header. These share NumRec, NumB,
' NoInv, CodeInv and the Ok flag, both load and save end in Majed to refresh the buttons, and
' CodeInv 20, 21 and 22 decide how Stock and Customer map to grid columns 0 and 16.
Partial Public Class FrmSNA40
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Character codes 13 and 27 leave the cell unedited. Code 0 (F2 from DG_KeyDown) opens an editor holding the
    ''' cell's current value; any other key opens an empty editor and passes the key on to it.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Int32, ByVal Row As Int32)
        ' Any runtime error skips to the next statement, so a failing list load or cell read still
        ' lets the rest of the branch run.
        On Error Resume Next
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' F2 path: the editor shows the cell's existing value. Combo columns first fill their
            ' list, with columns 7, 9, 14 and 15 using the item in column 2 of the same row.
            ' Activation_Item(1) shows the combo and Activation_Item(2) shows Text1.
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 5 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 6 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 13 Then
                    Read_ProductStatus(ACombo1, False)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 14 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 15 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 16 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG1.Item(Col, Row).Value
                End If
                ' The End key puts the caret after the loaded text, so further typing continues
                ' after the existing value.
                SendKeys.Send("{End}")
            Else
                ' Typed-key path: the editor starts empty and the key is replayed into it through
                ' SendKeys, so the first character lands in the new editor rather than in the
                ' grid.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))

                ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                    Activation_Item(2)
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length

                ElseIf Col = 5 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 13 Then
                    Read_ProductStatus(ACombo1, False)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 14 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 15 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 16 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the header fields and applies Transfer_Rec defaults when MR is True. It then
    ''' overwrites everything from the stored Stock_F row for UUID if one exists; with no row it
    ''' asks Read_NumB_StockF for the next numbers. It ends by recomputing NewEdit, clearing
    ''' IsChanged and calling Majed.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        On Error Resume Next
        NoInv = Transfer_Rec.Shortcut1
        LNumInv = ""
        NumRec = 0
        SalesMan.Text = ""
        SDate.Value = Now.Date
        NumOrder.Text = ""
        dano = False
        NumInv.Text = ""
        Note.Text = ""
        NumB = 0
        Send.Checked = Transfer_Rec.Check(3)
        SName.Text = ""
        TSaleE = ""
        SP.Checked = Users_Check(19)
        Audit.Checked = False
        Trf_UUID = ""
        ' Seeding from Transfer_Rec: for CodeInv 21 the from-stock goes to Stock and the to-stock
        ' to Customer, and any other code swaps them. The CodeInv used here is the value held
        ' before the stored row is read below.
        If MR = True Then
            TPayE.Text = Users_PartName
            dano = True
            TSale.SelectedIndex = Transfer_Rec.MethodOfPrice
            If CodeInv = 21 Then
                Stock.Text = Transfer_Rec.FStock
                Customer.Text = Transfer_Rec.TStock
            Else
                Stock.Text = Transfer_Rec.TStock
                Customer.Text = Transfer_Rec.FStock
            End If
            SMoney.Text = Transfer_Rec.Money
            dano = False
        End If
        ' In history mode the whole Stock_F table of the history dataset is read without the UUID
        ' filter, and only its first row is used.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If

        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            TSaleE = DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            Me.Text = TInvoices06(33) & " " & Transfer_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' No stored row means a new document, so NumRec stays 0 and the title shows the
            ' current user.
            Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = TInvoices06(33) & " " & Transfer_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' DS is cleared after use so the rows read here are not left in the shared dataset.
        DS.Clear()
        dano = True

        ' The grid and totals are reloaded only when seeding from Transfer_Rec or when
        ' Transfer_Rec.Check(0) is False.
        If MR = True Or Transfer_Rec.Check(0) = False Then
            Ref()
            SumNumbers()
        End If
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 8, Send.Checked, TPayE.Text, True)
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to False only when the number in NumInv already belongs to a different Stock_F
    ''' record. Without a Transfer_Rec.NumInv the lookup is by CodeInv, otherwise by NoInv. Example:
    ''' a new document has NumRec 0, so a first match with Number 57 gives Ok False. No match, or a
    ''' match whose Number equals NumRec, gives True. Only the first returned row is compared.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Transfer_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True

        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True

        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then
            Ok = False

        End If
        DS.Tables("Stock_F").Clear()
    End Sub
    ''' <summary>
    ''' Writes the document after S_Save has validated it. Item and account balances for UUID are
    ''' removed first, and then every grid row is saved again under the same UUID.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        NumP = 1
        History_Check(91, NumInv.Text, Transfer_Rec.Shortcut1, Note.Text & " - " & Total.Text)

        RemoveItemsAndAccountsBalance(UUID, 0, 0, False)
        ' New document: a number is fetched, passing NumInv.Text only when the field is read-only,
        ' and an empty Stock_F header row is created. Its record number becomes NumRec, so later
        ' saves update that row instead of adding another.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(90, NumInv.Text, Transfer_Rec.Shortcut1, Note.Text & " - " & Total.Text)

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)

        End If
        With DG1
            For I As Int32 = 0 To .RowCount - 1
                ' CodeInv 20 takes Stock and Customer from columns 0 and 16 of the first row. Code
                ' 21 writes Stock into column 0 and Customer into column 16 of every row, and code
                ' 22 writes them the other way round.
                If CodeInv = 20 And I = 0 Then
                    Stock.Text = .Item(0, I).Value
                    Customer.Text = .Item(16, I).Value
                ElseIf CodeInv = 21 Then
                    .Item(0, I).Value = Stock.Text
                    .Item(16, I).Value = Customer.Text
                ElseIf CodeInv = 22 Then
                    .Item(0, I).Value = Customer.Text
                    .Item(16, I).Value = Stock.Text
                End If
                Save_Items_To_Invoices(.Item(0, I).Value, .Item(1, I).Value, .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(9, I).Value, 0, Val(.Item(10, I).Value), 0, 0, Val(.Item(11, I).Value), Val(.Item(11, I).Value), .Item(12, I).Value, .Item(14, I).Value, .Item(15, I).Value, Val(.Item(10, I).Value), .Item(19, I).Value, Val(.Item(21, I).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, "0000000000", Send.Checked, Val(.Item(20, I).Value), Val(Total.Text), 0, 0, 0, .Item(16, I).Value, SName.Text, False)

            Next I

        End With
        ' For code 22 built from another record (Trf_UUID set) with an order number, that source
        ' record's NumOrder is set to this document's NumInv, linking the two.
        If Trf_UUID <> "" And NumOrder.Text <> "" And CodeInv = 22 Then
            DataUpDate("Stock_F", "[NumOrder] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Trf_UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' The header row keyed by UUID gets every field. The same Total value is stored in both
        ' Total and SolNet, and single quotes are doubled in text fields.
        DataUpDate("Stock_F", "[NumInv] = '" & Replace(NumInv.Text.Trim, "'", "''") & "', [NumOrder] = '" & Replace(NumOrder.Text.Trim, "'", "''") & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [RMoney] = '" & "0000000000" & "', [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Transfer_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(Total.Text) & ", [Money] = '" & Replace(SMoney.Text, "'", "''") & "', [TSaleE] = '" & Replace(TSaleE, "'", "''") & "', [SolM] = " & Val(SolM.Text) & ", [Name] = '" & Replace(SName.Text.Trim, "'", "''") & "', [Customer] = '" & Replace(Customer.Text.Trim, "'", "''") & "', [TSale] = '" & Replace(TSale.Text.Trim, "'", "''") & "', [TPayE] = '" & Replace(TPayE.Text.Trim, "'", "''") & "', [Note] = '" & Replace(Note.Text.Trim, "'", "''") & "', [SalesMan] = '" & Replace(SalesMan.Text.Trim, "'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        ' LNumInv keeps the number just saved.
        LNumInv = NumInv.Text
        Cursor = Cursors.Default

        Me.Text = TInvoices06(33) & " " & Transfer_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB
    End Sub
    ''' <summary>
    ''' Entry point for saving; Ok reports the outcome to the caller. Open_Net is called before the
    ''' checks, so every exit after it calls Close_Net. SumNumbers runs first so the SumLines check
    ''' sees current totals.
    ''' </summary>
    Private Sub S_Save(IsRef As Boolean)
        On Error Resume Next
        ' When Check_Sync returns True the save is abandoned before the connection is opened.
        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If

        Open_Net()
        SumNumbers()

        If NumInv.Text = "" Then
            MsgBox(LMessage(161), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        ' Checks run in order: invoice number, then Stock for codes 21 and 22, then Customer and a
        ' nonzero line sum for any code but 20. The first failure shows its message, focuses the
        ' field and stops.
        If Stock.Text = "" And CodeInv = 21 Then
            MsgBox(LMessage(165), MsgBoxStyle.Exclamation, STitle)
            Stock.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        If Stock.Text = "" And CodeInv = 22 Then
            MsgBox(LMessage(166), MsgBoxStyle.Exclamation, STitle)
            Stock.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        If Customer.Text = "" And CodeInv <> 20 Then
            MsgBox(LMessage(167), MsgBoxStyle.Exclamation, STitle)
            Customer.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        If Val(SumLines.Text) = 0 And CodeInv <> 20 Then
            MsgBox(LMessage(168), MsgBoxStyle.Exclamation, STitle)
            DG1.Focus()
            Ok = False
            Close_Net()
            Exit Sub
        End If
        ' Is_Older sets Ok. On a clash the user is warned and Read_NumB_StockF is called again to
        ' offer a fresh number.
        Is_Older()
        If Ok = True Then
            SS_Save()
            MSolM = Val(SolM.Text)
            ' Is_Save(16) is set only after a successful save.
            Is_Save(16) = True
            NumInv.Focus()
            If IsRef Then
                Ref()
            End If
            IsChanged = False
            Majed()
        Else
            MsgBox(LMessage(162), MsgBoxStyle.Exclamation, STitle)
            Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
        End If
        Close_Net()

    End Sub
    ''' <summary>
    ''' Recomputes which controls are enabled from user rights, Transfer_Rec flags and the document
    ''' state. Save is enabled only when IsChanged is True and NewEdit allows editing.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdImage.Enabled = Not OpenHistory
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        CmdNew.Enabled = Users_CheckL(93) And Not OpenHistory
        CmdPrint.Enabled = Users_CheckL(95) And Not OpenHistory
        CmdMfact.Enabled = Users_CheckL(83) And Not OpenHistory
        SP.Visible = Users_CheckL(96)
        TPayE.Enabled = Users_CheckL(100)
        NumInv.ReadOnly = Transfer_Rec.Check(6)

        ' Users without right 0 are held to the Transfer_Rec flags. For code 21, a document with
        ' an order number cannot be saved.
        If Users_CheckL(0) = False Then
            Send.Enabled = Transfer_Rec.Check(1)
            TSale.Enabled = Not Transfer_Rec.Check(7)
            SDate.Enabled = Not Transfer_Rec.Check(8)
            If CodeInv = 21 Then
                Stock.Enabled = Not Transfer_Rec.Check(9)
            ElseIf CodeInv = 22 Then
                Stock.Enabled = Not Transfer_Rec.Check(10)
            End If
            If CodeInv = 21 And NumOrder.Text <> "" Then
                CmdSave.Enabled = False
            End If

        End If
        ' Print and image need a stored record, so both stay off while NumRec is 0.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        ' A Tag of "Freeze" gives Val 0, so it passes the first test and disables New; a nonzero
        ' numeric Tag never reaches the inner check.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Passes the edited cell to Collect_Numbers on DG1, then refreshes the document totals through
    ''' SumNumbers.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        Collect_Numbers(DG1, False, Col, Row, False, False, 4)
        SumNumbers()
    End Sub
End Class
