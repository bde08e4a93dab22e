' Handles line editing, loading and saving for a stock document. The document's header is one
' Stock_F row found by UUID, and its item lines are the rows of DG1; CodeInv (20, 21 or 22)
' decides how the header's Stock and Customer relate to each line. Fill_Card loads a record, or
' reserves a number for a new one, and S_Save validates the form. S_Save then calls Is_Older to
' reject a duplicate number and SS_Save to write the lines and the header. Majed recomputes which
' buttons and controls are usable. These methods share form state (DS, Ok, NumRec, NumB, NoInv,
' IsChanged, NewEdit), and most use On Error Resume Next, so a failing statement is skipped and
' the next one runs.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlConnection.SendByEmail
Imports ACCOUNT.MdlConnection.ZatcaAPIs
Imports ACCOUNT.My.Resources
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json
Imports RestSharp

Partial Public Class FrmVELLANO40
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Chooses the in-place editor for a DG1 cell: ACombo1, filled with that column's list, after
    ''' Activation_Item(1), or the plain Text1 box after Activation_Item(2).
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter (13) and Escape (27) never open an editor here.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current value. Any other key opens it
            ' empty and replays that key into it.
            If Asc(KeyCode) = 0 Then
                ' Columns 5, 6, 14 and 15 get a list only when Users_Check(35) holds, and column 7
                ' also needs Users_Check(11). Otherwise they fall to the Else branch and use
                ' Text1. For example, Col = 5 with Users_Check(35) false opens Text1 holding the
                ' cell's value.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 5 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 6 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                    ' The serial and date lists are looked up by the value in column 2 of the same
                    ' row, so they depend on that cell being filled first.
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 13 Then
                    Read_ProductStatus(ACombo1, False)
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 14 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 15 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                ElseIf Col = 16 Then
                    Read_Stock(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = DG1.Item(Col, Row).Value
                Else
                    Call Activation_Item(2)
                    Text1.Text = DG1.Item(Col, Row).Value
                End If
                ' Moves the caret to the end of the prefilled value so typing appends rather than
                ' replaces.
                SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                    Call Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                    Call Activation_Item(2)
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length
                ElseIf Col = 5 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1.Item(2, Row).Value)
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 13 Then
                    Read_ProductStatus(ACombo1, False)
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 14 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 15 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 16 Then
                    Read_Stock(ACombo1)
                    Call Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Call Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the header controls, optionally seeds them from Transfer_Rec defaults (MR = True),
    ''' then overwrites them from the stored Stock_F row if one exists. It finishes by recomputing
    ''' NewEdit and button states, so a freshly loaded card starts unchanged, with Save disabled.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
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
        '********************************
        If MR = True Then
            ' dano is True only while these defaults are assigned and is set back to False
            ' afterwards.
            TPayE.Text = Users_PartName
            dano = True
            TSale.SelectedIndex = Transfer_Rec.MethodOfPrice
            ' For CodeInv 21, Stock takes FStock and Customer takes TStock; every other code swaps
            ' them.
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
        '********************************
        If Not OpenHistory Then Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & UUID.Replace("'", "''") & "'", "Stock_F", DS) Else Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        ' Each column is assigned through ToString and VB's implicit conversion into the typed
        ' variables and controls; a value that does not convert leaves that field as reset above.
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
            TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            Me.Text = Transfer_Rec.Shortcut2 & " " & TInvoices06(33) & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' No stored row: the next number is reserved through Read_NumB_StockF, and the title
            ' shows LCommand(2) instead of the stored user and number.
            Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = Transfer_Rec.Shortcut2 & " " & TInvoices06(33) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' Emptying DS keeps these rows from mixing with the next read into the same dataset.
        DS.Clear()
        dano = True
        ' Ref and SumNumbers run when seeding defaults, or when Transfer_Rec.Check(0) is off.
        If MR = True Or Not Transfer_Rec.Check(0) Then
            Ref()
            SumNumbers()
        End If
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Me.Tag, 8, Send.Checked, TPayE.Text, True)
        IsChanged = False
        Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to False only when another Stock_F row already uses NumInv.Text. The scope is the
    ''' same CodeInv when Transfer_Rec.NumInv is empty, otherwise the same NoInv. Example: editing
    ''' record 12 and finding Number 12 gives Ok = True, while a new card (NumRec = 0) finding
    ''' Number 7 gives Ok = False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Transfer_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & NoInv.Replace("'", "''") & "' And [NumInv] = '" & NumInv.Text.Replace("'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then
            Ok = False
        End If
        ' Clears the table so S_Save's next read does not see these rows.
        DS.Tables("Stock_F").Clear()
    End Sub
    ''' <summary>
    ''' Writes the current card: history entries, item lines from DG1, then the Stock_F header row
    ''' updated by UUID.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID
        NumP = 1
        History_Check(91, NumInv.Text, Transfer_Rec.Shortcut2, Note.Text & " - " & Total.Text)
        ' Runs before any line is saved, so whatever it clears for this UUID is gone before
        ' Save_Items_To_Invoices writes the grid rows again.
        RemoveItemsAndAccountsBalance(UUID, 0, 0, False)
        Dim strb As String = ""
        ' A new card (NumRec = 0) needs a number and an empty header row. When NumInv is editable,
        ' the generated number goes into the throwaway strb so the user's typed number is kept.
        ' When NumInv is read-only, the generated number replaces NumInv.Text.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, strb)
            Else
                Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
            End If
            History_Check(90, NumInv.Text, Transfer_Rec.Shortcut2, Note.Text & " - " & Total.Text)
            ' Add_Empty_Rec creates the Stock_F row for this UUID and returns its record number,
            ' so a second save takes the update path.
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If
        With DG1
            For MT As Integer = 0 To .RowCount - 1
                ' For code 20, the first line's columns 0 and 16 become the header's Stock and
                ' Customer. For code 21, the header's Stock and Customer are pushed into columns 0
                ' and 16 of every line. For code 22, the same is done with the two values swapped.
                If CodeInv = 20 And MT = 0 Then
                    Stock.Text = .Item(0, MT).Value
                    Customer.Text = .Item(16, MT).Value
                ElseIf CodeInv = 21 Then
                    .Item(0, MT).Value = Stock.Text
                    .Item(16, MT).Value = Customer.Text
                ElseIf CodeInv = 22 Then
                    .Item(0, MT).Value = Customer.Text
                    .Item(16, MT).Value = Stock.Text
                End If
                ' Columns 8, 10, 11, 20 and 21 pass through Val, so empty or non-numeric text
                ' saves as 0. Columns 10 and 11 are each passed in two argument positions.
                Save_Items_To_Invoices(.Item(0, MT).Value, .Item(1, MT).Value, .Item(2, MT).Value, .Item(3, MT).Value, .Item(4, MT).Value, .Item(5, MT).Value, .Item(6, MT).Value, .Item(7, MT).Value, Val(.Item(8, MT).Value), .Item(9, MT).Value, 0, Val(.Item(10, MT).Value), 0, 0, Val(.Item(11, MT).Value), Val(.Item(11, MT).Value), .Item(12, MT).Value, .Item(14, MT).Value, .Item(15, MT).Value, Val(.Item(10, MT).Value), .Item(19, MT).Value, Val(.Item(21, MT).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, "0000000000", Send.Checked, CStr(Val(.Item(20, MT).Value)), Val(Total.Text), 0, 0, 0, .Item(16, MT).Value, SName.Text, False)
            Next
        End With
        ' For code 22 with a linked record (Trf_UUID) and an order number, this document's NumInv
        ' is written into the linked record's NumOrder.
        If Trf_UUID <> "" And NumOrder.Text <> "" And CodeInv = 22 Then DataUpDate("Stock_F", "[NumOrder] = '" & NumInv.Text.Trim.Replace("'", "''") & "', [UserName] = '" & Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Trf_UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)
        ' Every text value has single quotes doubled before it is placed in the SQL. Total is
        ' stored as both Total and SolNet, and RMoney is always set to ten zeros.
        DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "'" & ", [NumOrder] = '" & NumOrder.Text.Trim.Replace("'", "''") & "'" & ", [Date] = '" & Format(SDate.Value, S_Date) & "'" & ", [NumB] = " & NumB & ", [RMoney] = '0000000000'" & ", [SSendE] = ''" & ", [CodeInv] = " & CodeInv & ", [NoInv] = '" & NoInv.Replace("'", "''") & "', [NoInvE] = '" & Transfer_Rec.Shortcut2.Replace("'", "''") & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(Total.Text) & ", [Money] = '" & SMoney.Text.Replace("'", "''") & "', [TSaleE] = '" & TSaleE.Replace("'", "''") & "'" & ", [SolM] = " & Val(SolM.Text) & ", [Name] = '" & SName.Text.Trim.Replace("'", "''") & "', [Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', [TSale] = '" & Convert_TSale(TSale.Text, "A") & "', [TPayE] = '" & TPayE.Text.Trim.Replace("'", "''") & "', [Note] = '" & Note.Text.Trim.Replace("'", "''") & "', [SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Users_UserName.Replace("'", "''") & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID.Replace("'", "''") & "'", NumInv.Text, NoInv, 0, False)
        LNumInv = NumInv.Text
        Cursor = Cursors.Default
        Me.Text = Transfer_Rec.Shortcut2 & " " & TInvoices06(33) & " / " & Users_UserName & " - " & NumB
    End Sub
    ''' <summary>
    ''' Validates the card and saves it when the checks pass. Ok reports the outcome to the caller:
    ''' False on a sync block, a failed check or a duplicate number, and Is_Older's True on success.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next
        If Check_Sync(True) Then
            Ok = False
        Else
            ' The connection is opened only on this path and closed at its end, whichever branch
            ' runs.
            Open_Net()
            SumNumbers()
            ' The first failing check shows its message, focuses the offending control and stops.
            ' Stock is required only for codes 21 and 22, and code 20 skips both the customer
            ' check and the empty-lines check.
            If NumInv.Text = "" Then
                MsgBox(LMessage(161), MsgBoxStyle.Exclamation, STitle)
                NumInv.Focus()
                Ok = False
            ElseIf Stock.Text = "" And CodeInv = 21 Then
                MsgBox(LMessage(165), MsgBoxStyle.Exclamation, STitle)
                Stock.Focus()
                Ok = False
            ElseIf Stock.Text = "" And CodeInv = 22 Then
                MsgBox(LMessage(166), MsgBoxStyle.Exclamation, STitle)
                Stock.Focus()
                Ok = False
            ElseIf Customer.Text = "" And CodeInv <> 20 Then
                MsgBox(LMessage(167), MsgBoxStyle.Exclamation, STitle)
                Customer.Focus()
                Ok = False
            ElseIf Val(SumLines.Text) = 0 And CodeInv <> 20 Then
                MsgBox(LMessage(168), MsgBoxStyle.Exclamation, STitle)
                DG1.Focus()
                Ok = False
            Else
                Is_Older()
                If Ok Then
                    SS_Save()
                    MSolM = Val(SolM.Text)
                    Is_Save(16) = True
                    NumInv.Focus()
                    If IsRef Then Ref()
                    IsChanged = False
                    Majed()
                Else
                    MsgBox(LMessage(162), MsgBoxStyle.Exclamation, STitle)
                    ' On a duplicate, a fresh number is read into NumInv.Text so the user can save
                    ' again.
                    Read_NumB_StockF(CodeInv, NoInv, Transfer_Rec.NumInv, Transfer_Rec.SInvQty, NumB, NumInv.Text)
                    NumInv.Focus()
                    Ok = False
                End If
            End If
            Close_Net()
        End If
    End Sub
    ''' <summary>
    ''' CmdSave is enabled only when IsChanged and NewEdit are both True; the other buttons follow
    ''' Users_CheckL permissions and are off in history mode.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next
        CmdImage.Enabled = Not OpenHistory
        If IsChanged Then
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
        ' Users with Users_CheckL(0) skip every Transfer_Rec lock below.
        If Not Users_CheckL(0) Then
            Send.Enabled = Transfer_Rec.Check(1)
            TSale.Enabled = Not Transfer_Rec.Check(7)
            SDate.Enabled = Not Transfer_Rec.Check(8)
            If CodeInv = 21 Then
                Stock.Enabled = Not Transfer_Rec.Check(9)
            ElseIf CodeInv = 22 Then
                Stock.Enabled = Not Transfer_Rec.Check(10)
            End If
            ' A code 21 card that already carries an order number cannot be saved by a restricted
            ' user.
            If CodeInv = 21 And NumOrder.Text <> "" Then CmdSave.Enabled = False
        End If
        ' A card not yet saved (NumRec = 0) can neither be printed nor take an image.
        If NumRec = 0 Then CmdPrint.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        ' Val("Freeze") is 0, so the outer test passes for that tag, and the inner one disables
        ' New only when the tag is exactly "Freeze".
        If Val(Me.Tag) = 0 Then If Me.Tag = "Freeze" Then CmdNew.Enabled = False
    End Sub
    ''' <summary>
    ''' Recomputes the grid's numeric values through Collect_Numbers and then refreshes the totals.
    ''' This method has no error handler, so an error raised here reaches the caller.
    ''' </summary>
    Private Sub Sum_Qty(ByVal Col As Integer, ByVal Row As Integer)
        Collect_Numbers(DG1, False, Col, Row, False, False, 4)
        SumNumbers()
    End Sub
End Class
