' Handles in-cell editing of the two grids and the loading of one stored record into this form.
' pEditGrid receives a grid index, a key character and a cell position. It picks which overlay
' editor takes the cell (ACombo1, Text1 or TDate1 for DG1; ACombo2, Text2 or TDate2 for DG2),
' fills combo lists through the Read_ helpers, and seeds the editor either with the cell's value
' or by replaying the typed key. Fill_Card resets the header controls, then loads the Stock_L
' header matching UUID and its linked Stock_I and Stock_F rows, or fetches fresh numbering when
' none is found, and afterwards refreshes the grids and totals. Is_Older and Ins_To_Flex2 both
' work from the header values Fill_Card leaves on the form, and all three read through the shared
' DS dataset.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        ' With On Error Resume Next, any failing step, such as converting cell text into a date
        ' picker value, is passed over and the remaining steps still run.
        On Error Resume Next
        ' DG1_Type picks the column layout of DG1. Type 0 edits every column as plain text, while
        ' types 1 and 2 map some columns to lookup combos or a date picker. In no branch do Enter
        ' or Escape open an editor.
        If Index = 1 And DG1_Type = 0 Then
            If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then '13=Enter,27=Esc
                ' Code 0 (F2 from DG_KeyDown) opens the editor filled with the cell's current value. Any other
                ' key opens it empty and replays that key into it.
                If Asc(KeyCode) = 0 Then
                    ' Activation mode 2 is always followed by filling Text1, mode 1 by ACombo1 and
                    ' mode 3 by TDate1, so the mode decides which overlay editor takes the cell.
                    Activation_Item(1, 2)
                    Text1.Text = DG1(Col, Row).Value
                    ' {End} puts the caret after the copied value, so typing appends to it rather
                    ' than overwriting it.
                    SendKeys.Send("{End}")
                Else
                    Activation_Item(1, 2)
                    Text1.Text = ""
                    ' Text1 is cleared before the key is replayed through SendKeys, so the typed
                    ' character replaces the old cell value instead of joining it.
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        ElseIf Index = 1 And DG1_Type = 1 Then
            ' In layout 1 these columns never open an editor, and keys pressed on them are
            ' dropped.
            If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then Return
            If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then '13=Enter,27=Esc
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        ' Each combo column reloads its list before its text is set. Read_Special
                        ' and Read_Type take column 2 of the same row as their key, so those lists
                        ' change from row to row.
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) = True Then
                        ' Columns 5 and 6 become combos only when Users_Check(35) is true, and
                        ' column 7 also needs Users_Check(11). Otherwise they fall through to the
                        ' plain text editor in the final Else.
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf (Col = 17 Or Col = 18) And InvCodeInv = 0 Then
                        Activation_Item(1, 3)
                        ' An empty cell starts the picker at the document date SDate. Otherwise
                        ' the cell text is converted into the picker's value.
                        If DG1(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value

                        Else
                            TDate1.Value = DG1(Col, Row).Value
                        End If
                    ElseIf Col = 17 And InvCodeInv = 1 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 18 And InvCodeInv = 1 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1(Col, Row).Value
                    End If

                    ' {End} is held back only for a date-picker cell, meaning column 17 or 18 with
                    ' InvCodeInv = 0. For example, column 17 with InvCodeInv = 1 still gets {End},
                    ' because it is edited in a combo or text box.
                    If Col <> 17 And Col <> 18 And InvCodeInv = 0 Then
                        SendKeys.Send("{End}")
                    ElseIf InvCodeInv <> 0 Then
                        SendKeys.Send("{End}")
                    End If
                Else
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
                    ElseIf Col = 4 And Not (Asc(KeyCode) = 22) Then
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
                        Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf (Col = 17 Or Col = 18) And InvCodeInv = 0 Then
                        Activation_Item(1, 3)
                        If DG1(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value

                        Else
                            TDate1.Value = DG1(Col, Row).Value
                        End If
                    ElseIf Col = 17 And InvCodeInv = 1 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 18 And InvCodeInv = 1 And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 1 And DG1_Type = 2 Then
            ' Layout 2 treats columns 7 and 8 as read-only. It maps columns 1, 2 and 4 to lists
            ' built from Stock_G fields and sends everything else to Text1.
            If Col = 7 Or Col = 8 Then Return
            If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then '13=Enter,27=Esc
                If Asc(KeyCode) = 0 Then
                    If Col = 1 Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 2 Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "Stock_G", "Type")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1(Col, Row).Value
                    End If
                    ' Layout 2 has no date picker, so {End} is sent for every column here.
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
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 uses ACombo2, Text2 and TDate2 in the same way. Column 6 lists ACC_X notes,
            ' column 7 is filled by Read_SMoney and column 9 uses the picker.
            If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then '13=Enter,27=Esc
                If Asc(KeyCode) = 0 Then
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    ElseIf Col = 9 Then 'Pay Date
                        Activation_Item(2, 3)
                        If DG2(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value

                        Else
                            TDate2.Value = DG2(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2(Col, Row).Value
                    End If
                    ' Column 9 is the only DG2 column edited in the picker, so it alone skips
                    ' {End}.
                    If Col <> 9 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then 'Pay Date
                        Activation_Item(2, 3)
                        If DG2(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value

                        Else
                            TDate2.Value = DG2(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If

            End If
        End If
    End Sub


    Private Sub Ins_To_Flex2(Penalty As Double, Code4 As String, Name4 As String, RDate As Date)
        ' Passes DG2, Con_Rec and the form's current header values to Ins_To_Con_Flex, together
        ' with the caller's penalty, code, name and date. Val reads only the leading number of
        ' each text box: "12.5" gives 12.5, "7kg" gives 7 and an empty box gives 0.
        Ins_To_Con_Flex(DG2, Con_Rec, CodeInv, Val(Total.Text), Val(Discount.Text), Val(MVAT.Text), Val(SolH.Text), Penalty, SCode.Text, SName.Text, CCode.Text, Customer.Text, Code4, Name4, SMoney.Text, Val(SolM.Text), SDate.Value, RDate, NumInv.Text, UUID)

    End Sub


    Private Sub Fill_Card(MR As Boolean)
        On Error Resume Next

        ' Defaults are set first, so a card with no stored row shows today's date, zero amounts
        ' and the flags from the settings. Each default is overwritten below when a stored row is
        ' found.
        SDate.Value = Now.Date
        Audit.Checked = False

        NoInv = Con_Rec.Shortcut1
        NumQ = 0
        LNumInv = ""
        dano = False

        NumInv.Text = ""
        DueDate.Text = ""

        SP.Checked = Users_Check(19)

        NumCode.Text = 0

        NumB = 0

        Discount.Text = 0
        SolH.Text = 0
        SolD.Text = 0

        Note.Text = ""

        Send.Checked = Con_Rec.Check(6)

        ONoInv.Text = ""

        F_UUID = ""
        SSend.SelectedIndex = 0

        ' The default payment entry is the sixth item of TPay.
        TPay.SelectedIndex = 5

        InvSend.Checked = False
        InvNumRec = 0

        IsClose = 0
        INoInv.Text = ""

        MyDataName = DataName
        NumRec = 0

        ' Layout 1 takes its invoice flags and price method from Inv_Rec, and layout 2 takes only
        ' its audit flag from Sum_Rec. InvAudit shows the inverse of the stored flag.
        If DG1_Type = 1 Then
            If Con_Rec.Check(5) = True Then
                InvSend.Checked = Inv_Rec.Check(26)

            Else
                InvSend.Checked = False
            End If
            InvAudit.Checked = Not Inv_Rec.Check(28)
            TSale.SelectedIndex = Inv_Rec.MethodOfPrice1
        ElseIf DG1_Type = 2 Then
            InvAudit.Checked = Not Sum_Rec.Check(15)

        End If

        ' MR = True clears the supplier and customer fields and reapplies defaults from Con_Rec
        ' and the current user. With MR = False, those controls keep whatever they held unless a
        ' stored row overwrites them.
        If MR = True Then

            tNumCode = ""
            SCode.Text = ""
            SName.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""
            ' CCode is cleared and then set again, so it ends up holding Con_Rec.CCode.
            CCode.Text = Con_Rec.CCode
            SMoney.Text = Con_Rec.Money
            SalesMan.Text = Users_PartName
        End If
        If OpenHistory = False Then
            ' Outside history mode, the header is looked up by UUID with single quotes doubled. In
            ' history mode, the whole Stock_L table of the history dataset is read and only its
            ' first row is used.
            Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_L", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_L]", "Stock_L", DS)
        End If
        If DS.Tables("Stock_L").Rows.Count > 0 Then
            ' These values arrive as strings and are assigned by implicit conversion, as are the
            ' dates and check states below. A conversion that fails is skipped, and the default
            ' set above stays in place.
            NumB = DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_L").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_L").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_L").Rows(0).Item("Number").ToString

            LNumInv = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString

            ' CodeInv comes from the NCustomer column and is later used by Is_Older and
            ' Ins_To_Flex2.
            CodeInv = DS.Tables("Stock_L").Rows(0).Item("NCustomer").ToString
            NumInv.Text = DS.Tables("Stock_L").Rows(0).Item("NumInv").ToString
            SName.Text = DS.Tables("Stock_L").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_L").Rows(0).Item("Code").ToString
            Customer.Text = DS.Tables("Stock_L").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_L").Rows(0).Item("CCode").ToString
            SDate.Value = DS.Tables("Stock_L").Rows(0).Item("Date").ToString
            SalesMan.Text = DS.Tables("Stock_L").Rows(0).Item("SalesMan").ToString
            SMoney.Text = DS.Tables("Stock_L").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_L").Rows(0).Item("SolM").ToString
            NumCode.Text = DS.Tables("Stock_L").Rows(0).Item("NumCode").ToString
            SolH.Text = DS.Tables("Stock_L").Rows(0).Item("SolH").ToString
            Discount.Text = DS.Tables("Stock_L").Rows(0).Item("Discount").ToString
            SolD.Text = DS.Tables("Stock_L").Rows(0).Item("SolD").ToString
            Note.Text = DS.Tables("Stock_L").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_L").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_L").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_L").Rows(0).Item("Send").ToString
            IsClose = Val(DS.Tables("Stock_L").Rows(0).Item("SSend").ToString)
            If OpenHistory = False Then
                ' The Stock_I row with Num = -9 links to the other records. Its Note gives
                ' MyDataName, its Amount gives InvNumRec and its SDesc gives the UUID of the
                ' matching Stock_F row.
                Read_To_DataSet("SELECT * FROM [Stock_I] Where Num = -9 And I_UUID = '" & Replace(UUID, "'", "''") & "'", "Stock_I", DS)

                If DS.Tables("Stock_I").Rows.Count > 0 Then
                    MyDataName = DS.Tables("Stock_I").Rows(0).Item("Note").ToString
                    InvNumRec = DS.Tables("Stock_I").Rows(0).Item("Amount").ToString
                    F_UUID = DS.Tables("Stock_I").Rows(0).Item("SDesc").ToString

                    Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(F_UUID, "'", "''") & "'", "Stock_F", DS)


                    If DS.Tables("Stock_F").Rows.Count > 0 Then
                        ' Convert_TPay with the "E" option turns the stored payment and sale
                        ' values into the text shown in the combos. TSale is filled only in layout
                        ' 1.
                        TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString, "E")
                        If DG1_Type = 1 Then TSale.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
                        InvAudit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
                        InvSend.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
                    End If
                End If
            Else
                ' In history mode there is no link lookup, and the first Stock_F row of the
                ' history dataset supplies F_UUID directly.
                Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)

                If DS.Tables("Stock_F").Rows.Count > 0 Then
                    F_UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                    TPay.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TPay").ToString, "E")
                    If DG1_Type = 1 Then TSale.Text = Convert_TPay(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
                    InvAudit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
                    InvSend.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
                End If
            End If

            ' The caption shows Con_Rec.Shortcut2, the user name stored on the record and its
            ' NumB.
            Me.Text = Con_Rec.Shortcut2 & " / " & DS.Tables("Stock_L").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_L").Rows(0).Item("NumB").ToString
        Else
            ' When no stored header exists, Read_NumB_StockL receives CodeInv, NoInv and the
            ' Con_Rec numbering settings along with NumB and NumInv.Text. Its new-card caption
            ' uses the current user instead.
            Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = Con_Rec.Shortcut2 & " / " & Users_UserName & " - " & LCommand(2)
        End If

        ' DueDate turns green only while the due day is still ahead. With NumCode = 30 and a
        ' document date 10 days back, the due day is 20 days ahead, so the colour is green. If the
        ' due day is today or already passed, it is red.
        If DateAdd("D", Val(NumCode.Text), SDate.Value) > Now.Date Then
            DueDate.ForeColor = Color.DarkGreen
        Else
            DueDate.ForeColor = Color.Red
        End If
        ' DS.Clear empties the rows of every table loaded above but keeps the tables themselves.
        DS.Clear()
        ' dano stays False while the fields are being filled and becomes True only here, once all
        ' of them hold their final values.
        dano = True

        ' Grids and totals are rebuilt for a fresh card (MR = True) or whenever Con_Rec.Check(0)
        ' is False. In every other case they are left as they were.
        If MR = True Or Con_Rec.Check(0) = False Then
            Ref(1)
            SumNumbers(1, False)
            Ref(2)
            SumNumbers(2, False)
            Ref(3)
            Ref(4)
        End If

        ' Check_For_Edit receives the current NewEdit and returns its new value. IsChanged is then
        ' reset, so the card starts out unchanged after loading.
        NewEdit = Check_For_Edit("Stock_L", NumRec, NewEdit, True, SDate.Value, Me.Tag, 12, Send.Checked, SalesMan.Text, True)
        IsChanged = False
        Majed()


    End Sub


    ''' <summary>
    ''' Sets Ok to show whether NumInv.Text is already taken by a different Stock_L record.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next

        ' When Con_Rec.NumInv is empty, invoice numbers are matched within the customer code
        ' CodeInv. Otherwise they are matched within the NoInv series.
        If Con_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_L] Where NCustomer = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_L", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_L] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_L", DS)
        End If
        ' If no row matches, or the first matching row has Number equal to NumRec, Ok is True.
        ' Only the first row is compared: with NumRec = 15, a first row numbered 15 gives True and
        ' one numbered 9 gives False.
        If DS.Tables("Stock_L").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Stock_L").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf Not DS.Tables("Stock_L").Rows(0).Item("Number").ToString = NumRec Then
                Ok = False
            End If
        End If
        ' Only the Stock_L table is emptied here, so its rows do not stay in DS for later reads.
        DS.Tables("Stock_L").Clear()
    End Sub

End Class
