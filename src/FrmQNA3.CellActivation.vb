' A partial form that links grid rows to source documents picked in other dialogs, starts in-cell
' editing, loads or resets the record card, and checks whether a receipt number is already taken.
' For a document link, the type code in grid column 5 and a permission check choose the picker
' dialog. If the dialog returns OK, the chosen row is queried by UUID into the shared dataset DS
' and copied into the grid row, and then totals are recomputed. Every method that queries also
' clears DS or its table before returning, so later queries start from empty tables.
Partial Public Class FrmQNA3
    Inherits System.Windows.Forms.Form

    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        ' Errors do not stop the method; execution moves on to the next statement.
        On Error Resume Next
        ' Rows with an empty first cell, and records opened from history, are left alone.
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Or OpenHistory = True Then Exit Sub
        ' The Row argument is replaced by the grid's current row, so the value passed in has no
        ' effect.
        Row = DG.CurrentRow.Index
        gStr = SNumInv
        tCode = SCode.Text
        tName = SName.Text
        tGroup = CCode.Text
        tCodeR = Customer.Text
        tNoInv = DG.Item(7, Row).Value
        ' Val turns a non-numeric type code into 0, which then takes the 0-or-2 branch below.
        tCodeInv = Val(DG.Item(5, Row).Value)
        ' The type code picks the dialog: 1 or 3 opens FrmSLA11, 0 or 2 opens FrmSLA12, 4–6 opens
        ' FrmSLA13, 23–26 opens FrmSLA61, 33–37 opens FrmSLA70, and 51–52 opens FrmSLA80. For
        ' example, code 5 opens FrmSLA13 only if Users_CheckL(71) is true. When the permission is
        ' false, no other branch matches that code, so nothing opens.
        If (Val(DG.Item(5, Row).Value) = 1 Or Val(DG.Item(5, Row).Value) = 3) And Users_CheckL(61) Then
            Dim F As New FrmSLA11
            ' Column 9 of the row is handed to the dialog through its Tag.
            F.Tag = DG.Item(9, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' The row is matched by the UUID in column 0 of the dialog's current row and by
                ' this form's SCode. Single quotes are doubled, so a'b becomes a''b inside the SQL
                ' literal.
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(F.DG.Item(0, F.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)
                ' Copies the fetched Stock_F row into grid row Row, passing the numeric value of
                ' SolM.
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                ' An empty LastDataBase clears column 9. Otherwise GeneralConnection is called for
                ' DataName before the dialog's database name is stored in column 9.
                If F.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = F.LastDataBase.Text
                End If
                ' Totals are recalculated and the form is marked changed only after an OK result.
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf (Val(DG.Item(5, Row).Value) = 0 Or Val(DG.Item(5, Row).Value) = 2) And Users_CheckL(51) Then
            Dim F As New FrmSLA12
            F.Tag = DG.Item(9, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(F.DG.Item(0, F.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If F.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = F.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If

        ElseIf (Val(DG.Item(5, Row).Value) >= 4 And Val(DG.Item(5, Row).Value) <= 6) And Users_CheckL(71) Then
            Dim F As New FrmSLA13
            F.Tag = DG.Item(9, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(F.DG.Item(0, F.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If F.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = F.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf (Val(DG.Item(5, Row).Value) >= 23 And Val(DG.Item(5, Row).Value) <= 26) And Users_CheckL(121) Then
            Dim F As New FrmSLA61
            F.Tag = DG.Item(9, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(F.DG.Item(0, F.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If F.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = F.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf (Val(DG.Item(5, Row).Value) >= 33 And Val(DG.Item(5, Row).Value) <= 37) And Users_CheckL(121) Then
            Dim F As New FrmSLA70
            F.Tag = DG.Item(9, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(CStr(F.DG.Item(0, F.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_F", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 1)
                If F.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = F.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        ElseIf (Val(DG.Item(5, Row).Value) >= 51 And Val(DG.Item(5, Row).Value) <= 52) And Users_EmpChk(81) Then
            Dim F As New FrmSLA80
            ' Codes 51 and 52 are rebased to 0 and 1, replacing the tCodeInv value set above. This
            ' branch is gated by Users_EmpChk rather than Users_CheckL.
            tCodeInv = (Val(DG.Item(5, Row).Value) - 51)
            F.Tag = DG.Item(9, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' This branch reads from Stock_L instead of Stock_F.
                Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(CStr(F.DG.Item(0, F.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code] = '" & Replace(SCode.Text, "'", "''") & "'", "Stock_L", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 1)
                If F.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = F.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        End If
        ' Runs whether or not a dialog was shown, emptying every table in DS.
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Opens the single FrmQLA5 picker and copies the chosen ACC_K row into the grid row, using the
    ''' same steps as the document link above.
    ''' </summary>
    Private Sub Activation_FrmQL5(ByVal SNumDoc As String, ByVal Row As Integer)
        On Error Resume Next
        If DG.Item(0, DG.CurrentRow.Index).Value = "" Or OpenHistory = True Then Exit Sub
        If Users_CheckL(41) Then
            Dim F As New FrmQLA5
            Row = DG.CurrentRow.Index
            gStr = SNumDoc
            ' Here tCode and tName are blanked, and SCode and SName go into tMensure and tColor
            ' instead.
            tCode = ""
            tName = ""
            tMensure = SCode.Text
            tColor = SName.Text
            tGroup = CCode.Text
            tCodeR = Customer.Text
            tNoInv = DG.Item(7, Row).Value
            ' The type code is rebased by 44, so code 45 gives 1 and code 46 gives 2.
            tCodeInv = (Val(DG.Item(5, Row).Value) - 44)
            FoFo = 1

            F.Tag = DG.Item(9, Row).Value.ToString
            If F.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' ACC_K is matched on its Code2 column rather than Code.
                Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(CStr(F.DG.Item(0, F.DG.CurrentRow.Index).Value), "'", "''") & "' And [Code2] = '" & Replace(SCode.Text, "'", "''") & "'", "ACC_K", DS)
                Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 1)
                If F.LastDataBase.Text = "" Then
                    DG.Item(9, Row).Value = ""
                Else
                    GeneralConnection(DataName, False)
                    DG.Item(9, Row).Value = F.LastDataBase.Text
                End If
                SumNumbers()
                SomethingChanged()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Starts editing a grid cell. A character code of 0 opens the editor holding the cell's
    ''' current value. Any other key opens an empty editor and replays that key into it. Columns 0
    ''' and 4 edit through the ACombo1 combo box, and all other columns use Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Column 2 is never edited here.
        If Col = 2 Then Exit Sub
        ' The key's character code is compared with Keys values, so Enter (13) and Escape (27) do
        ' nothing.
        If Not Asc(KeyCode) = Keys.Enter And Not Asc(KeyCode) = Keys.Escape Then
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    ' Column 0 offers choices loaded by Read_SNoInv, and column 4 offers the Note
                    ' values from ACC_X.
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 4 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If
                ' Places the caret after the existing text.
                SendKeys.Send("{End}")
            Else
                If Col = 0 Then
                    Read_SNoInv(ACombo1, ArNoInv, LCodeInv, 3)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 Then
                    Read_Text(ACombo1, "ACC_X", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    ' Only the text box gets an extra End after the replayed key.
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the card, then fills it from the stored record whose UUID matches, or from the
    ''' history dataset when OpenHistory is set. When no record is found, new numbers are assigned
    ''' instead. MR true also resets the header fields, such as the cash box and customer.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR Then
            ND = ""
            CodeD.Text = ""
            ' The user's own box code wins, and Cash_Rec.Code1 is used only when it is empty.
            If Users_CPOSBox = "" Then
                CodeD.Text = Cash_Rec.Code1
            Else
                CodeD.Text = Users_CPOSBox
            End If
            SMoney.Text = Cash_Rec.Money
            NumCodeD = 0
            NumCode = ""
            SCode.Text = ""
            SName.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""
            CCode.Text = Cash_Rec.CCode
            NameD.Text = Users_PartName
            NameH.Text = ""
            NameH.Text = ""
            CodeH.Text = Users_CEquation
        End If

        ' dano stays false for the whole load and is set true again only at the end.
        dano = False
        D_Date.Value = Now.Date
        LCode = ""
        NoInv = Cash_Rec.Shortcut1
        D_Money.Text = ""
        D_SolM.SelectedIndex = 0
        D_CodeB.Text = ""
        Note.Text = ""
        Send.Checked = Cash_Rec.Check(0)

        Amount.Text = 0
        RMoney.Text = ""
        SNumRec.Text = ""
        SDate.Value = Now.Date

        NumB.Text = ""
        NumRec = 0
        SP.Checked = Users_Check(19)
        Audit.Checked = False
        SPaid.Text = 0
        Advance.Text = 0
        Discount.Text = 0
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM ACC_D_E Where UUID = '" & Replace(UUID, "'", "''") & "'", "ACC_D_E", DS)
            Read_To_DataSet("SELECT * FROM Stock_D Where [NumInv] = '" & Replace(UUID, "'", "''") & "' And [CodeA] = 'AA'", "Stock_D", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM ACC_D_E", "ACC_D_E", DS)
            Read_To_His_DataSet("SELECT * FROM Stock_D Where [CodeA] = 'AA'", "Stock_D", DS)
        End If
        ' The Stock_D fields below assume a row exists. If it does not, those assignments fail
        ' silently and keep the defaults set above.
        If DS.Tables("ACC_D_E").Rows.Count > 0 Then
            NoInv = DS.Tables("ACC_D_E").Rows(0).Item("NoInv").ToString
            CodeInv = DS.Tables("ACC_D_E").Rows(0).Item("Code").ToString
            NumRec = DS.Tables("ACC_D_E").Rows(0).Item("Number").ToString
            NumB.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumB").ToString
            SNumRec.Text = DS.Tables("ACC_D_E").Rows(0).Item("NumRec").ToString
            SDate.Value = DS.Tables("ACC_D_E").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("ACC_D_E").Rows(0).Item("SolM").ToString
            Notes.Text = DS.Tables("ACC_D_E").Rows(0).Item("Note").ToString
            Note.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Note").ToString
            ' Amount is the sum of both sides, so Maden 0 and Daen 150 give 150.
            Amount.Text = Val(DS.Tables("ACC_D_E").Rows(0).Item("Maden").ToString) + Val(DS.Tables("ACC_D_E").Rows(0).Item("Daen").ToString)
            SP.Checked = DS.Tables("ACC_D_E").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D_E").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("ACC_D_E").Rows(0).Item("Send").ToString
            D_SolM.SelectedIndex = DS.Tables("Stock_D").Rows(0).Item("SolM").ToString
            D_CodeB.Text = DS.Tables("Stock_D").Rows(0).Item("CodeB").ToString
            D_Date.Value = DS.Tables("Stock_D").Rows(0).Item("Date").ToString
            D_Money.Text = DS.Tables("Stock_D").Rows(0).Item("Money").ToString
            CodeD.Text = DS.Tables("ACC_D_E").Rows(0).Item("CodeD").ToString
            NameD.Text = DS.Tables("ACC_D_E").Rows(0).Item("NameD").ToString
            NumCodeD = DS.Tables("ACC_D_E").Rows(0).Item("NumCodeD").ToString
            SCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_Code").ToString
            SName.Text = DS.Tables("ACC_D_E").Rows(0).Item("Name").ToString
            CCode.Text = DS.Tables("ACC_D_E").Rows(0).Item("CCode").ToString
            Customer.Text = DS.Tables("ACC_D_E").Rows(0).Item("Customer").ToString
            RMoney.Text = DS.Tables("ACC_D_E").Rows(0).Item("E_RMoney").ToString
            Me.Text = Cash_Rec.Shortcut1 & " / " & DS.Tables("ACC_D_E").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_D_E").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' With no stored record, numbering is computed, and NumB shows the value left in i.
            Read_NumB_ACC_D(CodeInv, NoInv, Cash_Rec.NumInv, Cash_Rec.SInvQty, i, NumCodeD, SNumRec.Text)
            NumB.Text = i

            Me.Text = Cash_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)

        End If

        ' NewEdit is recomputed from the record number, date, tag, Send flag and NameD.
        NewEdit = Check_For_Edit("ACC_D", NumRec, NewEdit, True, SDate.Value, Me.Tag, 1, Send.Checked, NameD.Text, True)
        dano = True
        DS.Clear()
        Ref()
        ' Cleared after loading, so values filled in here do not count as user changes.
        IsChanged = False
        Majed()
    End Sub

    ''' <summary>
    ''' Sets Ok to true when SNumRec is free, or when it belongs to the current record. The lookup
    ''' is scoped by Code when Cash_Rec.NumInv is empty, and by NoInv otherwise. For example, if a
    ''' match has Number 40 and NumRec is 40, Ok is true; if the match has Number 41, Ok is false.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If Cash_Rec.NumInv = "" Then
            ' CodeInv is concatenated without quotes, so it is used as a numeric literal.
            Read_To_DataSet("Select [Number] From [ACC_D] Where [Code] = " & CodeInv & " And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'", "ACC_D", DS)
        Else
            Read_To_DataSet("Select [Number] From [ACC_D] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'", "ACC_D", DS)
        End If


        If DS.Tables("ACC_D").Rows.Count = 0 Then
            Ok = True
        Else
            ' Only the first matching row is compared with NumRec.
            If DS.Tables("ACC_D").Rows(0).Item("Number").ToString = NumRec Then
                Ok = True
            ElseIf Not DS.Tables("ACC_D").Rows(0).Item("Number").ToString = NumRec Then
                Ok = False
            End If
        End If

        ' Only the ACC_D table is emptied here, not the rest of DS.
        DS.Tables("ACC_D").Clear()
    End Sub
End Class
