' Saves the document shown on the form and then resets which controls are enabled or visible.
' S_Save checks the sync state and required fields, calls SS_Save, and then calls Majed. SS_Save
' first calls the remove routine for the current grid type. It then makes sure the ACC_D, Stock_L
' and, for grid types 1 and 2, Stock_F records exist, writes the DG1 and DG2 rows, and finally
' updates each record's header by its UUID. The methods share form state such as UUID, F_UUID,
' NumRec, NumQ, InvNumRec, ACC_D_NumB, LNumInv and DG1_Type, which SS_Save both reads and sets.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Steps run in a fixed order: the remove call, creation of any missing records, row writes,
    ''' then header updates. The headers are updated with "Where [UUID] = ...", so their records
    ''' must already exist. Because of On Error Resume Next, a failing call does not stop the steps
    ''' after it.
    ''' </summary>
    Private Sub SS_Save()
        On Error Resume Next
        ' Text collects one digit per option ("1" for checked, "0" for not). It is passed to
        ' Save_Items_To_Invoices and stored in Stock_F.RMoney. For grid type 1 with only Check(7)
        ' and Send checked, it becomes "1000000001".
        Dim Text As String = ""
        History_Check(113, NumInv.Text, Con_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

        Cursor = Cursors.WaitCursor
        Last_UUID_History = UUID


        ' Each grid type passes its own key to its remove routine before the rows are rewritten.
        ' Type 0 passes UUID; types 1 and 2 pass F_UUID, and both pass ACC_D_NumB.
        If DG1_Type = 0 Then
            RemoveAccountsBalance(UUID, ACC_D_NumB, False)
        ElseIf DG1_Type = 1 Then
            If Inv_Rec.Check(7) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(30) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(18) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(19) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(20) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(22) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(23) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(24) Then Text &= "1" Else Text &= "0"
            If Inv_Rec.Check(25) Then Text &= "1" Else Text &= "0"

            If Send.Checked Then Text &= "1" Else Text &= "0"

            RemoveItemsAndAccountsBalance(F_UUID, ACC_D_NumB, 0, False)
        ElseIf DG1_Type = 2 Then
            If Sum_Rec.Check(6) Then Text &= "1" Else Text &= "0"
            ' The eight fixed zeros give type 2 the same ten-character length as type 1, with Send
            ' in the last position.
            Text &= "00000000"
            If Send.Checked Then Text &= "1" Else Text &= "0"

            RemoveItemsAndAccountsBalance(F_UUID, ACC_D_NumB, 0, False)

        End If


        ' Runs only on a renumbered document: LNumInv is empty before the first save, so a new
        ' document skips this. It updates the ACC_E rows with Type 2 whose NumDoc is this UUID to
        ' the new number, with single quotes doubled.
        If LNumInv <> NumInv.Text And LNumInv <> "" Then DataUpDate("ACC_E", "[SNumDoc] = '" & NumInv.Text.Replace("'", "''") & "'", " Where [Type] = 2 And [NumDoc] = '" & UUID & "'", LNumInv, NoInv, 0, False)


        Dim Salamat As Double
        ' NumRec = 0 means no Stock_L record exists yet. An editable NumInv passes an empty number
        ' to Read_NumB_StockL, while a read-only one passes the shown number. Add_Empty_Rec then
        ' returns the new record number, which is kept in NumRec.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, NumInv.Text)

            End If
            History_Check(112, NumInv.Text, Con_Rec.Shortcut1, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

            NumRec = Add_Empty_Rec(14, "Stock_L", CodeInv, NumInv.Text, NoInv, UUID)
        End If

        ' A value of -1 in ACC_D_NumB also forces a new ACC_D number and record, even when NumQ is
        ' already set.
        If NumQ = 0 Or ACC_D_NumB = -1 Then
            Read_NumB_ACC_D(8, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 8, NumInv.Text, NoInv, UUID)
        End If

        ' Only grid types 1 and 2 keep a Stock_F record. Its code is InvCodeInv + 38 or + 17, and
        ' the same offsets are used again in the item save and in the Stock_F update, so all three
        ' places must stay in step. A new Stock_F takes F_UUID = UUID, and a Stock_I row with Num
        ' -9 stores F_UUID, InvNumRec and DataName.
        If InvNumRec = 0 And Not DG1_Type = 0 Then
            If DG1_Type = 1 Then
                InvNumRec = Add_Empty_Rec(26, "Stock_F", InvCodeInv + 38, NumInv.Text, NoInv, UUID)
            ElseIf DG1_Type = 2 Then
                InvNumRec = Add_Empty_Rec(26, "Stock_F", InvCodeInv + 17, NumInv.Text, NoInv, UUID)
            End If
            F_UUID = UUID
            DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & UUID & "', -9, '" & F_UUID & "', " & InvNumRec & ", '" & Replace(DataName & "", "'", "''") & "'", NumInv.Text, NoInv, 0, False)
        ElseIf MyDataName <> DataName And DG1_Type <> 0 Then
            DataUpDate("Stock_I", "[Note] = '" & Replace(DataName & "", "'", "''") & "'", " Where Num = -9 And [I_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
        End If

        ' TSolH sums the values returned by Save_Items_To_Invoices, but only when InvCodeInv = 1,
        ' rounding each step to Users_Digits. With 2 digits, returns of 1.234 and 2.341 give 1.23
        ' and then 3.57. The total is written to Stock_F.SolRet.
        Dim TSolH As Double = 0
        NumP = 1
        With DG1
            For I As Integer = 0 To .RowCount - 1

                ' Rows with an empty column 0 are skipped. NumP only advances on rows that are
                ' written, so Stock_M numbers run 1, 2, 3 with no gaps.
                If DG1_Type = 0 Then
                    If .Item(0, I).Value <> "" Then
                        DataInsert("Stock_M", "[M_UUID], [Num], [Name], [Qty], [UPrice], [Total], [Note]", "'" & UUID & "', " & NumP & ", '" & Replace(.Item(0, I).Value & "", "'", "''") & "', " & Val(.Item(1, I).Value) & ", " & Val(.Item(2, I).Value) & ", " & Val(.Item(3, I).Value) & ", '" & Replace(.Item(4, I).Value & "", "'", "''") & "'", NumInv.Text, NoInv, CodeInv, False)
                        NumP += 1
                    End If

                ElseIf DG1_Type = 1 Then
                    ' Passes DG1 columns 0 to 18 and 22 to 24; columns 19 to 21 are not read.
                    Salamat = Save_Items_To_Invoices(.Item(0, I).Value, .Item(1, I).Value, .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value,
                        .Item(5, I).Value, .Item(6, I).Value, .Item(7, I).Value, Val(.Item(8, I).Value), .Item(9, I).Value, Val(.Item(10, I).Value),
                        Val(.Item(11, I).Value), Val(.Item(12, I).Value), Val(.Item(13, I).Value), Val(.Item(14, I).Value), Val(.Item(15, I).Value),
                        .Item(16, I).Value, .Item(17, I).Value, .Item(18, I).Value, Val(.Item(22, I).Value), .Item(23, I).Value, Val(.Item(24, I).Value),
                        F_UUID, SDate.Value, InvCodeInv + 38, NoInv, NumInv.Text, SalesMan.Text, SMoney.Text, Val(SolM.Text), Text, InvSend.Checked, SSend.SelectedIndex, Val(Total.Text),
                        Val(Discount.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
                    If InvCodeInv = 1 Then
                        TSolH = Math.Round(TSolH + Salamat, Users_Digits)
                    End If
                ElseIf DG1_Type = 2 Then
                    ' Type 2 maps its eleven columns onto the same parameter list as type 1.
                    ' Missing fields are filled with empty strings or zeros, and its send flag is
                    ' False with index 0.
                    Salamat = Save_Items_To_Invoices("", "", "", .Item(0, I).Value, "", .Item(1, I).Value, .Item(2, I).Value, "", Val(.Item(3, I).Value), .Item(4, I).Value, 0,
                        Val(.Item(5, I).Value), Val(.Item(6, I).Value), Val(.Item(7, I).Value), Val(.Item(8, I).Value), Val(.Item(9, I).Value),
                        .Item(10, I).Value, "", "", 0, "", 0, F_UUID, SDate.Value, InvCodeInv + 17, NoInv, NumInv.Text, SalesMan.Text, SMoney.Text, Val(SolM.Text), Text, False, 0,
                        Val(Total.Text), Val(Discount.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)
                End If

            Next
        End With

        NumP = 1
        With DG2
            For I As Integer = 0 To .RowCount - 1
                ' A row that has column 2 filled but no date gets the document date as yyyy/MM/dd.
                ' The grid cell itself is changed, so the date stays visible after saving.
                If .Item(9, I).Value = "" And .Item(2, I).Value <> "" Then
                    .Item(9, I).Value = Format(SDate.Value, "yyyy/MM/dd")
                End If
                ' Column 11 follows column 10: it is cleared when column 10 is blank or only
                ' spaces, and otherwise set to this UUID.
                If Trim(.Item(10, I).Value) = "" Then
                    .Item(11, I).Value = ""
                End If
                If Trim(.Item(10, I).Value) <> "" Then
                    .Item(11, I).Value = UUID
                End If
                Save_Accounts_To_Vouchers(Val(.Item(0, I).Value), Val(.Item(1, I).Value), .Item(2, I).Value, .Item(3, I).Value, .Item(4, I).Value, .Item(5, I).Value, .Item(6, I).Value,
                                          .Item(7, I).Value, Val(.Item(8, I).Value), .Item(13, I).Value,
                                          NoInv, CodeInv, .Item(10, I).Value, .Item(11, I).Value, 0, .Item(9, I).Value, UUID, NumInv.Text, NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 14)
            Next
        End With

        ' The ACC_D header keeps Code 8, matching Read_NumB_ACC_D(8, ...) above. Its NumInv column
        ' stores NumRec, the Stock_L record number. LastDate holds today's date without a time.
        DataUpDate("ACC_D", "[NumRec] = '" & NumInv.Text.Trim.Replace("'", "''") & "', " &
            "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
            "[NumB] = " & ACC_D_NumB & ", " &
            "[Code] = 8, " &
            "[NoInv] = '" & NoInv & "', " &
            "[SSendE] = '', " &
            "[NoInvE] = '" & Con_Rec.Shortcut2 & "', " &
            "[NumInv] = " & NumRec & ", " &
            "[Maden] = " & Val(Maden.Text) & ", " &
            "[Daen] = " & Val(Daen.Text) & ", " &
            "[Betwen] = " & Val(Betwen.Text) & ", " &
            "[Money] = '" & SMoney.Text.Replace("'", "''") & "', " &
            "[SolM] = " & Val(SolM.Text) & ", " &
            "[NameD] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', " &
            "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " &
            "[SP] = " & Change_To_String(SP.Checked) & ", " &
            "[Send] = " & Change_To_String(Send.Checked) & ", " &
            "[UserName] = '" & Replace(Users_UserName & "", "'", "''") & "', " &
            "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
            " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        ' Stock_L stores NumQ, the ACC_D record number, in its NumRec column. Together with the
        ' update above, this means each header holds the other's record number.
        DataUpDate("Stock_L", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', " &
            "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
            "[NumB] = " & NumB & ", " &
            "[NumRec] = " & NumQ & ", " &
            "[NoInv] = '" & NoInv & "', " &
            "[NoInvE] = '" & Con_Rec.Shortcut2 & "', " &
            "[SSendE] = '', " &
            "[NCustomer] = " & CodeInv & ", " &
            "[Total] = " & Val(Total.Text) & ", " &
            "[SolNet] = " & Val(SolNet.Text) & ", " &
            "[SolH] = " & Val(SolH.Text) & ", " &
            "[Discount] = " & Val(Discount.Text) & ", " &
            "[Money] = '" & SMoney.Text.Replace("'", "''") & "', " &
            "[SolM] = " & Val(SolM.Text) & ", " &
            "[NumCode] = " & Val(NumCode.Text) & ", " &
            "[Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', " &
            "[Name] = '" & SName.Text.Trim.Replace("'", "''") & "', " &
            "[CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', " &
            "[Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', " &
            "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " &
            "[SalesMan] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', " &
            "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
            "[SP] = " & Change_To_String(SP.Checked) & ", " &
            "[Send] = " & Change_To_String(Send.Checked) & ", " &
            "[UserName] = '" & Replace(Users_UserName & "", "'", "''") & "', " &
            "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
            " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)


        ' IQ adds CodeInv (and TSale for type 1) to the SET list and ends in ", ", so the text
        ' joined after it stays valid. For any other type it adds nothing.
        If InvNumRec <> 0 Then
            Dim IQ = ""

            If DG1_Type = 1 Then
                IQ = "[CodeInv] = " & InvCodeInv + 38 & ", [TSale] = '" & TSale.Text.Trim.Replace("'", "''") & "', "
            ElseIf DG1_Type = 2 Then
                IQ = "[CodeInv] = " & InvCodeInv + 17 & ", "
            End If

            DataUpDate("Stock_F", "[NumInv] = '" & NumInv.Text.Trim.Replace("'", "''") & "', " &
                "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                "[NumB] = " & NumB & ", " &
                "[NumRec] = " & NumQ & ", " &
                "[SSendE] = '', " &
                "" & IQ & "" &
                "[NoInv] = '" & NoInv & "', " &
                "[NoInvE] = '" & Con_Rec.Shortcut2 & "', " &
                "[Total] = " & Val(Total.Text) & ", " &
                "[SolNet] = " & Val(SolNet.Text) & ", " &
                "[SolH] = " & Val(SolH.Text) & ", " &
                "[SolOther] = " & Val(Discount.Text) & ", " &
                "[SolRet] = " & TSolH & ", " &
                "[MVAT] = " & Val(MVAT.Text) & ", " &
                "[Money] = '" & SMoney.Text.Replace("'", "''") & "', " &
                "[RMoney] = '" & Text & "', " &
                "[SolM] = " & Val(SolM.Text) & ", " &
                "[Code] = '" & SCode.Text.Trim.Replace("'", "''") & "', " &
                "[Name] = '" & SName.Text.Trim.Replace("'", "''") & "', " &
                "[CCode] = '" & CCode.Text.Trim.Replace("'", "''") & "', " &
                "[Customer] = '" & Customer.Text.Trim.Replace("'", "''") & "', " &
                "[TPay] = '" & TPay.Text.Trim.Replace("'", "''") & "', " &
                "[TPayE] = '" & SalesMan.Text.Trim.Replace("'", "''") & "', " &
                "[Note] = '" & Note.Text.Trim.Replace("'", "''") & "', " &
                "[Audit] = " & Change_To_String(InvAudit.Checked) & ", " &
                "[SP] = " & Change_To_String(SP.Checked) & ", " &
                "[Send] = " & Change_To_String(InvSend.Checked) & ", " &
                "[SSend] = '" & SSend.SelectedIndex & "', " &
                "[UserName] = '" & Replace(Users_UserName & "", "'", "''") & "', " &
                "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                " Where [UUID] = '" & F_UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        ' Keeping the saved number in LNumInv lets the next save detect a renumbering and update
        ' ACC_E.
        LNumInv = NumInv.Text
        Cursor = Cursors.Default

        Me.Text = Con_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB

    End Sub

    ''' <summary>
    ''' Ok carries the result back to the caller: each failing check sets it False. Open_Net and
    ''' Close_Net surround the work, except when Check_Sync returns True, which exits before either
    ''' is called.
    ''' </summary>
    Private Sub S_Save(ByVal IsRef As Boolean)
        On Error Resume Next

        If Check_Sync(True) Then
            Ok = False
            Exit Sub
        End If
        Open_Net()

        ' The totals are recomputed first, so the Betwen check and the values saved reflect the
        ' current grids.
        SumNumbers(1, False)
        SumNumbers(2, True)

        ' The checks run in order, and only the first failure is reported: it shows its message,
        ' moves focus to the matching control and sets Ok to False. Betwen must evaluate to
        ' exactly 0 with Val.
        If NumInv.Text = "" Then
            MsgBox(LMessage(173), MsgBoxStyle.Exclamation, STitle)
            NumInv.Focus()
            Ok = False
        ElseIf tNumCode = "" Then
            MsgBox(LMessage(150), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            SCode.Focus()
        ElseIf NCustomer = "" And Con_Rec.Check(14) Then
            MsgBox(LMessage(134), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            CCode.Focus()
        ElseIf Val(Betwen.Text) <> 0 Then
            MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
            Ok = False
            DG2.Focus()
        Else
            ' Is_Older sets Ok. When it is False, message 174 is shown and NumB is read again for
            ' the typed number.
            Is_Older()
            If Ok Then

                ' Is_Paid runs only when Con_Rec.Check(2) is set, and its result replaces Ok.
                If Con_Rec.Check(2) Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_L")

                If Ok Then
                    SS_Save()

                    MSolM = Val(SolM.Text)

                    Is_Save(33) = True
                    NumInv.Focus()

                    ' Ref(1) to Ref(4) run only when the caller asks for it through IsRef.
                    If IsRef Then
                        Ref(1)
                        Ref(2)
                        Ref(3)
                        Ref(4)
                    End If
                    ' IsChanged is cleared before Majed runs, so the Save button ends up disabled.
                    IsChanged = False
                    Majed()

                End If
            Else
                MsgBox(LMessage(174), MsgBoxStyle.Exclamation, STitle)
                Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, NumInv.Text)
                NumInv.Focus()
                Ok = False
            End If
        End If

        Close_Net()

    End Sub

    ''' <summary>
    ''' Later assignments override earlier ones, so order matters. CmdClose, for example, is first
    ''' set from OpenHistory, may then be set from Con_Rec.Check(13), and is finally forced off by
    ''' Freeze or IsClose.
    ''' </summary>
    Private Sub Majed()
        On Error Resume Next

        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory
        CmdClose.Enabled = Not OpenHistory

        ' Save is enabled only when there are unsaved changes and NewEdit is True.
        If IsChanged Then
            CmdSave.Enabled = NewEdit
        Else : CmdSave.Enabled = False
        End If
        SalesMan.Enabled = Users_EmpChk(90)
        CmdNew.Enabled = Users_EmpChk(83) And Not OpenHistory
        CmdPrint.Enabled = Users_EmpChk(85) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory

        SP.Visible = Users_EmpChk(86)
        ' Profit is hidden when CodeInv is 0 but is never made visible here.
        If CodeInv = 0 Then Profit.Visible = False

        ' TotalCost is shown only for grid type 1 with a non-zero InvCodeInv and Users_CheckL(0).
        ' The MVAT flag comes from Inv_Rec for type 1, from Sum_Rec for type 2, and is off
        ' otherwise.
        If DG1_Type = 1 Then
            If InvCodeInv = 0 Then
                TotalCost.Visible = False
            Else : TotalCost.Visible = Users_CheckL(0)
            End If

            MVAT.Visible = Inv_Rec.Check(27)
        ElseIf DG1_Type = 2 Then
            SumKg.Visible = False
            TotalCost.Visible = False

            MVAT.Visible = Sum_Rec.Check(14)
        Else
            MVAT.Visible = False
            SumKg.Visible = False
            TotalCost.Visible = False
        End If

        NumInv.ReadOnly = Con_Rec.Check(10)

        ' These per-setting limits apply only to users for whom Users_CheckL(0) is False.
        If Not Users_CheckL(0) Then

            Send.Enabled = Con_Rec.Check(1)
            Audit.Enabled = Users_EmpChk(86)
            SolH.ReadOnly = Con_Rec.Check(12)

            CmdClose.Enabled = Con_Rec.Check(13)
            SDate.Enabled = Not Con_Rec.Check(11)

            If DG1_Type = 1 Then
                InvSend.Enabled = Inv_Rec.Check(11)
                InvAudit.Enabled = Inv_Rec.Check(9)
            End If
        End If

        ' A document with no Stock_L record (NumRec = 0) cannot be exported, imaged or printed.
        ' Without an ACC_D record (NumQ = 0), CmdMaster is disabled.
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False
        If NumRec = 0 Then CmdPrint.Enabled = False

        ' The Freeze tag and IsClose = 1 are checked last, so they win over every earlier setting.
        If Tag = "Freeze" Then
            CmdNew.Enabled = False
            CmdClose.Enabled = False
        End If

        If IsClose = 1 Then
            CmdSave.Enabled = False
            CmdClose.Enabled = False
        End If

    End Sub

End Class
