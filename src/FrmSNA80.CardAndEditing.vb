' Opens in-place editors over the cells of two grids and loads one stock document into the form.
' pEditGrid chooses the editor for a cell from the grid index, the DG1_Type layout, the column, a
' few user rights and the key pressed. Activation_Item then shows that editor, and the method
' seeds it and replays the key through SendKeys. Fill_Card resets the form, reads the Stock_L
' header by UUID or from the history dataset, then follows the linked Stock_I and Stock_F rows and
' refreshes the grids. Is_Older compares the invoice number against stored headers using the
' NumRec that Fill_Card loaded, and reports the result in the shared Ok field.
Partial Public Class FrmSNA80
    Inherits Form

    ''' <summary>
    ''' Activation_Item's second argument picks the editor, as the following lines show: 1 fills a
    ''' combo, 2 a text box and 3 a date picker. Code 0 seeds the editor from the cell, and any
    ''' other key opens it empty and replays the key. Index 1 works on DG1 with ACombo1, Text1 and
    ''' TDate1, and Index 2 works on DG2 with their "2" counterparts.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        ' On Error Resume Next
        If Index = 1 And DG1_Type = 0 Then
            ' Enter (13) and Escape (27) never open an editor. Code 0 (F2 from DG_KeyDown) opens one holding the
            ' cell's current value. Any other key opens an empty editor and replays the key into
            ' it.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                If Asc(KeyCode) = 0 Then
                    Activation_Item(1, 2)
                    Text1.Text = DG1.Item(Col, Row).Value
                    SendKeys.Send("{End}")
                Else
                    Activation_Item(1, 2) : Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        ElseIf Index = 1 And DG1_Type = 1 Then
            ' In layout 1, columns 13 and 14 and columns 19 to 23 never get an editor, so a key
            ' pressed there leaves the cell unchanged.
            If (Col = 13) Or (Col = 14) Then
                Exit Sub
            ElseIf Col >= 19 And Col < 24 Then
                Exit Sub
            Else
                If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                    ' Each combo list is filled by its Read_* call before Activation_Item shows
                    ' it, and the cell value is written into ACombo1.Text only after that. This
                    ' lets the combo show the value against its freshly loaded items.
                    If Asc(KeyCode) = 0 Then
                        If Col = 0 Then
                            Read_Stock(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 1 Then
                            Read_SGroup(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 5 And Users_Check(35) = True Then
                            Read_Text(ACombo1, "Stock_G", "Mensure")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 6 And Users_Check(35) = True Then
                            Read_Text(ACombo1, "Stock_G", "Color")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                            ' The value in column 2 of the same row is passed in, so the Serial
                            ' list and the Type list below depend on what that row holds in column
                            ' 2.
                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 9 Then
                            Read_Type(ACombo1, DG1.Item(2, Row).Value)
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf (Col = 17 Or Col = 18) And InvCodeInv = 0 Then
                            Activation_Item(1, 3)
                            If DG1.Item(Col, Row).Value = "" Then
                                TDate1.Value = SDate.Value
                            Else
                                TDate1.Value = DG1.Item(Col, Row).Value
                            End If
                        ElseIf Col = 17 And InvCodeInv = 1 And Users_Check(35) = True Then
                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 18 And InvCodeInv = 1 And Users_Check(35) = True Then
                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        Else
                            Activation_Item(1, 2)
                            Text1.Text = DG1.Item(Col, Row).Value
                        End If
                        ' {End} moves the caret to the end of the seeded text. With InvCodeInv = 0
                        ' it is skipped for the date picker on columns 17 and 18. With any other
                        ' InvCodeInv it is always sent. For example, column 17 with InvCodeInv 0
                        ' sends nothing, while column 17 with InvCodeInv 1 sends {End} into the
                        ' combo.
                        If Not Col = 17 And Not Col = 18 And InvCodeInv = 0 Then SendKeys.Send("{End}")
                        If Not InvCodeInv = 0 Then SendKeys.Send("{End}")
                    Else
                        ' Here a typed key starts the edit. The editor is cleared and the key is
                        ' replayed through Key_Text so it becomes the first character.
                        If Col = 0 Then
                            Read_Stock(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 1 Then
                            Read_SGroup(ACombo1)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                            Activation_Item(1, 2)
                            Text1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                            SendKeys.Send("{End}")
                        ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
                            Activation_Item(1, 2)
                            Text1.Text = KeyCode
                            Text1.SelectionStart = Text1.Text.Length
                        ElseIf Col = 5 And Users_Check(35) = True Then
                            Read_Text(ACombo1, "Stock_G", "Mensure")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 6 And Users_Check(35) = True Then
                            Read_Text(ACombo1, "Stock_G", "Color")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 9 Then
                            Read_Type(ACombo1, DG1.Item(2, Row).Value)
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf (Col = 17 Or Col = 18) And InvCodeInv = 0 Then
                            Activation_Item(1, 3)
                            If DG1.Item(Col, Row).Value = "" Then
                                TDate1.Value = SDate.Value
                            Else
                                TDate1.Value = DG1.Item(Col, Row).Value
                            End If
                        ElseIf Col = 17 And InvCodeInv = 1 And Users_Check(35) = True Then
                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date1")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 18 And InvCodeInv = 1 And Users_Check(35) = True Then
                            Read_Special(ACombo1, DG1.Item(2, Row).Value, "Date2")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        Else
                            Activation_Item(1, 2) : Text1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                        End If
                    End If
                End If
            End If
        ElseIf Index = 1 And DG1_Type = 2 Then
            ' In layout 2, columns 7 and 8 are read-only. Columns 1, 2 and 4 take combo lists from
            ' Stock_G without any user-right check.
            If Col = 7 Or Col = 8 Then
                Exit Sub
            Else
                If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                    If Asc(KeyCode) = 0 Then
                        If Col = 1 Then
                            Read_Text(ACombo1, "Stock_G", "Mensure")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 2 Then
                            Read_Text(ACombo1, "Stock_G", "Color")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        ElseIf Col = 4 Then
                            Read_Text(ACombo1, "Stock_G", "Type")
                            Activation_Item(1, 1)
                            ACombo1.Text = DG1.Item(Col, Row).Value
                        Else
                            Activation_Item(1, 2)
                            Text1.Text = DG1.Item(Col, Row).Value
                        End If
                        ' In layout 2 {End} follows every code-0 edit, because this layout has no
                        ' date picker column.
                        SendKeys.Send("{End}")
                    Else
                        If Col = 1 Then
                            Read_Text(ACombo1, "Stock_G", "Mensure")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 2 Then
                            Read_Text(ACombo1, "Stock_G", "Color")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        ElseIf Col = 4 Then
                            Read_Text(ACombo1, "Stock_G", "Type")
                            Activation_Item(1, 1)
                            ACombo1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode))
                        Else
                            Activation_Item(1, 2) : Text1.Text = ""
                            SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                        End If
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 column 6 lists ACC_X notes, column 7 lists money values from Read_SMoney, and
            ' column 9 uses TDate2. Every other column uses Text2.
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2) : Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = DG2.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2, 2) : Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' Only the date picker column 9 gets no {End}.
                    If Not Col = 9 Then SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2) : Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        ' As in DG1, a typed key opens the date picker without being replayed.
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = DG2.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2, 2) : Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gathers the header values from the form controls and passes them, with the given penalty,
    ''' code, name and date, to Ins_To_Con_Flex for DG2. Val reads only the leading number of each
    ''' text box, so "12abc" becomes 12 and blank text becomes 0.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal Penalty As Double, ByVal Code4 As String, ByVal Name4 As String, ByVal RDate As Date)
        Ins_To_Con_Flex(DG2, Con_Rec, CodeInv, Val(Total.Text), Val(Discount.Text), Val(MVAT.Text), Val(SolH.Text), Penalty, SCode.Text, SName.Text, CCode.Text, Customer.Text, Code4, Name4, SMoney.Text, Val(SolM.Text), SDate.Value, RDate, NumInv.Text, UUID)
    End Sub
    ''' <summary>
    ''' Resets every field to new-document defaults first, then overwrites them from the stored
    ''' header if one exists. A missing record therefore leaves a blank form numbered by
    ''' Read_NumB_StockL. MR = True also clears the party fields and refills customer, money and
    ''' salesman defaults.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' On Error Resume Next
        SDate.Value = Now.Date
        Audit.Checked = False
        NoInv = Con_Rec.Shortcut1
        NumQ = 0 : LNumInv = "" : dano = False
        NumInv.Text = "" : DueDate.Text = "" : SP.Checked = Users_Check(19)
        NumCode.Text = 0 : NumB = 0 : Discount.Text = 0 : SolH.Text = 0 : SolD.Text = 0
        ' TPay.SelectedIndex is set to 5 as the default here, and a linked Stock_F row can replace
        ' it further down.
        Note.Text = "" : Send.Checked = Con_Rec.Check(6) : ONoInv.Text = "" : F_UUID = "" : SSend.SelectedIndex = 0 : TPay.SelectedIndex = 5
        InvSend.Checked = False : InvNumRec = 0 : IsClose = 0 : INoInv.Text = "" : MyDataName = DataName : NumRec = 0
        ' In layout 1 the invoice send box takes Inv_Rec.Check(26) only when Con_Rec.Check(5) is
        ' set. The audit box is the inverse of the matching Inv_Rec or Sum_Rec flag.
        If DG1_Type = 1 Then
            If Con_Rec.Check(5) Then
                InvSend.Checked = Inv_Rec.Check(26)
            Else
                InvSend.Checked = False
            End If
            InvAudit.Checked = Not Inv_Rec.Check(28) : TSale.SelectedIndex = Inv_Rec.MethodOfPrice1
        ElseIf DG1_Type = 2 Then
            InvAudit.Checked = Not Sum_Rec.Check(15)
        End If
        ' CCode.Text is cleared and then set at once to Con_Rec.CCode, so after MR it always holds
        ' the configured default.
        If MR = True Then
            tNumCode = "" : SCode.Text = "" : SName.Text = "" : NCustomer = ""
            CCode.Text = "" : Customer.Text = ""
            CCode.Text = Con_Rec.CCode
            SMoney.Text = Con_Rec.Money
            SalesMan.Text = Users_PartName
        End If
        ' The history query has no UUID filter, so the history path relies on the first row of
        ' whatever that dataset holds.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_L", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_L]", "Stock_L", DS)
        End If
        ' Only row 0 is read. The ToString values are converted implicitly into the numeric
        ' fields, so a non-numeric stored value raises a conversion error at that assignment.
        If DS.Tables("Stock_L").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_L").Rows(0).Item("Number").ToString
            LNumInv = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
            CodeInv = DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString
            NumInv.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
            SName.Text = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
            Customer.Text = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
            ' CDate parses the stored date text, and text that cannot be parsed throws here.
            SDate.Value = CDate(DS.Tables("Stock_L").Rows(0).Item("Date").ToString)
            SalesMan.Text = DS.Tables("Stock_L").Rows(0).Item("SalesMan").ToString
            SMoney.Text = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString : LSolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            NumCode.Text = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
            SolH.Text = DS.Tables("Stock_L").Rows(0).Item("SolH").ToString : Discount.Text = DS.Tables("Stock_L").Rows(0).Item("Discount").ToString
            SolD.Text = DS.Tables("Stock_L").Rows(0).Item("SolD").ToString : Note.Text = DS.Tables("Stock_L").Rows(0).Item("Note").ToString
            SP.Checked = CBool(DS.Tables("Stock_L").Rows(0).Item("SP").ToString)
            Audit.Checked = CBool(DS.Tables("Stock_L").Rows(0).Item("Audit").ToString)
            Send.Checked = CBool(DS.Tables("Stock_L").Rows(0).Item("Send").ToString)
            IsClose = Val(DS.Tables("Stock_L").Rows(0).Item("SSend").ToString)

            ' The Stock_I row with Num = -9 is the link record. Its Note gives MyDataName, its
            ' Amount gives InvNumRec and its SDesc gives the UUID of the Stock_F row. That Stock_F
            ' row supplies payment type, sale type, audit and send flags.
            If OpenHistory = False Then
                Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" & Replace(UUID, "'", "''") & "'", "Stock_I", DS)
                If DS.Tables("Stock_I").Rows.Count > 0 Then
                    MyDataName = DS.Tables("Stock_I").Rows(0).Item("Note").ToString : InvNumRec = DS.Tables("Stock_I").Rows(0).Item("Amount").ToString
                    F_UUID = DS.Tables("Stock_I").Rows(0).Item("SDesc").ToString
                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(F_UUID, "'", "''") & "'", "Stock_F", DS)
                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString, "E")
                        If DG1_Type = 1 Then TSale.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
                        InvAudit.Checked = CBool(DS.Tables("Stock_F").Rows(0).Item("Audit").ToString)
                        InvSend.Checked = CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString)
                    End If
                End If
            Else
                ' On the history path the Stock_F UUID is taken from the Stock_F row itself,
                ' because no Stock_I link is read.
                Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    F_UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString, "E")
                    If DG1_Type = 1 Then TSale.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
                    InvAudit.Checked = CBool(DS.Tables("Stock_F").Rows(0).Item("Audit").ToString)
                    InvSend.Checked = CBool(DS.Tables("Stock_F").Rows(0).Item("Send").ToString)
                End If
            End If
            Me.Text = Con_Rec.Shortcut1 & " / " & DS.Tables("Stock_L").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_L").Rows(0).Item("NumB").ToString

        Else
            ' With no stored header the form keeps its reset values. Read_NumB_StockL receives
            ' CodeInv, NoInv and the Con_Rec numbering settings together with NumB and
            ' NumInv.Text.
            Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = Con_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        ' The due date is SDate plus NumCode days. For example, SDate ten days ago with NumCode 30
        ' gives a due date twenty days ahead, which shows green. NumCode 5 gives a date already
        ' past, which shows red, and a due date equal to today also shows red.
        If DateAdd("D", Val(NumCode.Text), SDate.Value) > Now.Date Then
            DueDate.ForeColor = Color.DarkGreen
        Else
            DueDate.ForeColor = Color.Red
        End If
        ' DS is cleared before the grid refresh. dano stays False throughout the load and turns
        ' True only after it.
        DS.Clear() : dano = True
        ' The grids and totals are rebuilt only for a reset card (MR) or when Con_Rec.Check(0) is
        ' False.
        If MR = True Or Con_Rec.Check(0) = False Then
            Ref(1) : SumNumbers(1, False) : Ref(2) : SumNumbers(2, False) : Ref(3) : Ref(4)
        End If
        NewEdit = Check_For_Edit("Stock_L", NumRec, NewEdit, True, SDate.Value, Me.Tag, 12, Send.Checked, SalesMan.Text, True)
        ' IsChanged is reset after all controls are filled, so the loaded values read as
        ' unchanged.
        IsChanged = False : Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to whether NumInv.Text is still free for this record. The lookup is keyed by
    ''' NCustomer = CodeInv when Con_Rec.NumInv is empty, and by NoInv otherwise. Ok is True when no
    ''' row matches or when the first match is this record's own NumRec. For example, with NumRec 40
    ''' a match numbered 40 gives True, and a match numbered 41 gives False. Rows after the first
    ''' are not examined.
    ''' </summary>
    Private Sub Is_Older()
        ' On Error Resume Next
        If Con_Rec.NumInv = "" Then
            ' CodeInv is inserted without quotes, so it has to hold numeric text for the query to
            ' parse.
            Read_To_DataSet("Select [Number] From [Stock_L] Where NCustomer = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_L", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_L] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_L", DS)
        End If
        If DS.Tables("Stock_L").Rows.Count = 0 Then
            Ok = True
        ElseIf CDbl(DS.Tables("Stock_L").Rows(0).Item("Number").ToString) = NumRec Then
            Ok = True
        ElseIf Not CDbl(DS.Tables("Stock_L").Rows(0).Item("Number").ToString) = NumRec Then
            Ok = False
        End If
        ' Clearing the table stops later reads into DS from seeing this lookup's row.
        DS.Tables("Stock_L").Clear()
    End Sub
End Class
