' Saves the document being edited on this form and then refreshes which of its controls are
' usable. S_Save recomputes totals, checks the header fields and the sync, age and paid gates, and
' reports the outcome through Ok. SS_Save then does the writing. It first calls the
' balance-removal routine, creates any missing header rows, and writes the grid lines and
' vouchers. Finally it updates the ACC_D, Stock_L and, when present, Stock_F rows keyed by UUID or
' F_UUID. The shared fields NumRec, NumQ, InvNumRec, ACC_D_NumB, F_UUID and LNumInv carry the
' state between saves, and Majed sets button and field states afterwards.
Imports System.ComponentModel
Imports UblLarsen
Imports Zatca.EInvoice.SDK
Imports System.Drawing.Drawing2D
Imports Newtonsoft.Json
Imports System.Drawing.Drawing2D.GraphicsPath
Imports RestSharp
Imports Newtonsoft.Json.Linq
Imports System.Math

Partial Public Class FrmVELLANO80
   Inherits Form

   ''' <summary>
   ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. O'Neil becomes
   ''' O''Neil. Convert.ToString turns Nothing into an empty string.
   ''' </summary>
   Private Shared Function SqlText(ByVal Value As Object) As String
      Return Convert.ToString(Value).Replace("'", "''")
   End Function

   Private Sub SS_Save()
      ' With On Error Resume Next, a failing statement does not stop the save: later inserts and
      ' updates still run.
      On Error Resume Next
      ' For types 1 and 2, ChkP gets exactly ten 0/1 characters, ending with Send. For example,
      ' only Check(7) and Send set gives "1000000001". For type 0 it stays empty. It is stored in
      ' Stock_F.RMoney and passed with every line.
      Dim ChkP As String = ""

      Module02.History_Check(113, NumInv.Text, Con_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)

      Dim F_Total As Double

      Cursor = Cursors.WaitCursor

      Last_UUID_History = UUID

      ' Before any line is written back, each type calls a removal routine with ACC_D_NumB: type 0
      ' uses UUID, types 1 and 2 use F_UUID.
      If DG1_Type = 0 Then
         ' Accounts Balance Update
         RemoveAccountsBalance(UUID, ACC_D_NumB, False)
      ElseIf DG1_Type = 1 Then
         ' Accounts Balance Update
         If Inv_Rec.Check(7) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(30) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(18) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(19) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(20) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(22) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(23) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(24) Then ChkP &= "1" Else ChkP &= "0"
         If Inv_Rec.Check(25) Then ChkP &= "1" Else ChkP &= "0"
         If Send.Checked Then ChkP &= "1" Else ChkP &= "0"

         RemoveItemsAndAccountsBalance(F_UUID, ACC_D_NumB, 0.0, False)
      ElseIf DG1_Type = 2 Then
         ' Accounts Balance Update
         If Sum_Rec.Check(6) Then ChkP &= "1" Else ChkP &= "0"
         ' Eight zeros pad the summary flags to the same ten-character layout as type 1, keeping
         ' Send in the last position.
         ChkP &= "00000000"
         If Send.Checked Then ChkP &= "1" Else ChkP &= "0"

         RemoveItemsAndAccountsBalance(F_UUID, ACC_D_NumB, 0.0, False)
      End If

      ' Runs only when the number was changed after an earlier save. ACC_E rows of Type 2 that
      ' point to this UUID get the new number in SNumDoc. On the first save LNumInv is empty, so
      ' this step is skipped.
      If Not LNumInv = NumInv.Text And Not LNumInv = "" Then
         DataUpDate("ACC_E", "[SNumDoc] = '" & SqlText(NumInv.Text) & "'", " Where [Type] = 2 And [NumDoc] = '" & UUID & "'", LNumInv, NoInv, 0, False)
      End If

      ' NumRec = 0 means no Stock_L row exists yet. A number is read (blank when the user may type
      ' one, otherwise the current text), history code 112 is logged, and an empty row is added
      ' whose record number is kept.
      If NumRec = 0 Then
         If NumInv.ReadOnly = False Then
            Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, "")
         Else
            Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, NumInv.Text)
         End If
         History_Check(112, NumInv.Text, Con_Rec.Shortcut2, SName.Text & " - " & SolNet.Text & " " & SMoney.Text)
         NumRec = Add_Empty_Rec(14, "Stock_L", CodeInv, NumInv.Text, NoInv, UUID)
      End If

      ' The ACC_D row is created with code 8, matching the [Code] = 8 written when the header is
      ' updated below.
      If NumQ = 0 Or ACC_D_NumB = -1 Then
         Read_NumB_ACC_D(8, "", "", "", ACC_D_NumB, 0, "")
         NumQ = Add_Empty_Rec(25, "ACC_D", 8, NumInv.Text, NoInv, UUID)
      End If

      ' A Stock_F row exists only for types 1 and 2. The code is InvCodeInv + 38 for type 1 and +
      ' 17 for type 2; e.g. InvCodeInv 1 gives 39 or 18. The same offsets are used for the lines
      ' and the header update.
      If InvNumRec = 0 And Not DG1_Type = 0 Then
         If DG1_Type = 1 Then
            InvNumRec = Add_Empty_Rec(26, "Stock_F", (InvCodeInv + 38), NumInv.Text, NoInv, UUID)
         ElseIf DG1_Type = 2 Then
            InvNumRec = Add_Empty_Rec(26, "Stock_F", (InvCodeInv + 17), NumInv.Text, NoInv, UUID)
         End If

         ' F_UUID must equal the new row's UUID so the line saves and the Stock_F update below
         ' find that row.
         F_UUID = UUID

         ' A Stock_I row with Num -9 links this document to F_UUID and InvNumRec and keeps
         ' DataName in Note. The branch below only rewrites that Note when DataName differs from
         ' MyDataName.
         DataInsert("Stock_I", "[I_UUID], [Num], [SDesc], [Amount], [Note]", "'" & UUID & "', -9, '" & F_UUID & "', " & InvNumRec & ", '" & SqlText(DataName) & "'", NumInv.Text, NoInv, 0, False)
      ElseIf Not MyDataName = DataName And Not DG1_Type = 0 Then
         DataUpDate("Stock_I", "[Note] = '" & SqlText(DataName) & "'", " Where Num = -9 And [I_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
      End If

      ' F_SolDif sums line totals only when InvCodeInv = 1 and is written to SolRet. It is rounded
      ' after each addition, so 1.004 + 2.004 at two digits gives 3.00, not 3.01.
      Dim F_SolDif As Double = 0

      NumP = 1
      With DG1
         For X = 0 To .RowCount - 1
            If DG1_Type = 0 Then
               ' Rows with an empty first column are skipped and do not advance NumP, so rows 0
               ' and 2 with row 1 blank become Num 1 and 2.
               If Not .Item(0, X).Value = "" Then
                  DataInsert("Stock_M", "[M_UUID], [Num], [Name], [Qty], [UPrice], [Total], [Note]", "'" & UUID & "', " & NumP & ", '" & SqlText(.Item(0, X).Value) & "', " & Val(.Item(1, X).Value) & ", " & Val(.Item(2, X).Value) & ", " & Val(.Item(3, X).Value) & ", '" & SqlText(.Item(4, X).Value) & "'", NumInv.Text, NoInv, CodeInv, False)
                  NumP += 1
               End If
            ElseIf DG1_Type = 1 Then
               ' Type 1 passes grid columns 0 to 18 and 22 to 24, with the header values, InvSend
               ' and Check(21). The returned line total feeds F_SolDif.
               F_Total = Save_Items_To_Invoices(.Item(0, X).Value, .Item(1, X).Value, .Item(2, X).Value, .Item(3, X).Value, .Item(4, X).Value, .Item(5, X).Value, .Item(6, X).Value,
                                .Item(7, X).Value, Val(.Item(8, X).Value), .Item(9, X).Value, Val(.Item(10, X).Value), Val(.Item(11, X).Value), Val(.Item(12, X).Value), Val(.Item(13, X).Value),
                                Val(.Item(14, X).Value), Val(.Item(15, X).Value), .Item(16, X).Value, .Item(17, X).Value, .Item(18, X).Value, Val(.Item(22, X).Value), .Item(23, X).Value, Val(.Item(24, X).Value),
                                F_UUID, SDate.Value, InvCodeInv + 38, NoInv, NumInv.Text, SalesMan.Text, SMoney.Text, Val(SolM.Text), ChkP, InvSend.Checked, SSend.SelectedIndex, Val(Total.Text),
                                Val(Discount.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, Inv_Rec.Check(21))
               If InvCodeInv = 1 Then F_SolDif = Math.Round(F_SolDif + F_Total, Users_Digits)
            ElseIf DG1_Type = 2 Then
               ' The summary grid has fewer columns. Its columns 0 to 10 fill the matching
               ' parameters, the rest get "" or 0, and send is fixed to False with code InvCodeInv
               ' + 17.
               F_Total = Save_Items_To_Invoices("", "", "", .Item(0, X).Value, "", .Item(1, X).Value, .Item(2, X).Value, "", Val(.Item(3, X).Value), .Item(4, X).Value, 0.0, Val(.Item(5, X).Value), Val(.Item(6, X).Value), Val(.Item(7, X).Value),
                                Val(.Item(8, X).Value), Val(.Item(9, X).Value), .Item(10, X).Value, "", "", 0.0, "", 0.0, F_UUID, SDate.Value, InvCodeInv + 17, NoInv, NumInv.Text, SalesMan.Text, SMoney.Text, Val(SolM.Text), ChkP, False, 0, Val(Total.Text),
                                Val(Discount.Text), Val(SolH.Text), Val(MVAT.Text), SCode.Text, SName.Text, False)
            End If
         Next
      End With

      ' Save Vouchers

      NumP = 1

      With DG2
         For X = 0 To .RowCount - 1
            ' A voucher row with an entry in column 2 but no date gets the document date as
            ' dd/MM/yyyy.
            If .Item(9, X).Value = "" And Not .Item(2, X).Value = "" Then .Item(9, X).Value = Format(SDate.Value, "dd/MM/yyyy")
            ' Column 11 is cleared or set to this UUID depending only on whether column 10 has
            ' text, so the link follows column 10 on every save.
            If Trim(.Item(10, X).Value) = "" Then .Item(11, X).Value = ""
            If Not Trim(.Item(10, X).Value) = "" Then .Item(11, X).Value = UUID
            ' Every row is passed on, including rows left blank.
            Save_Accounts_To_Vouchers(Val(.Item(0, X).Value), Val(.Item(1, X).Value), .Item(2, X).Value, .Item(3, X).Value, .Item(4, X).Value, .Item(5, X).Value, .Item(6, X).Value, .Item(7, X).Value, Val(.Item(8, X).Value), .Item(13, X).Value, NoInv, CodeInv, .Item(10, X).Value, .Item(11, X).Value, 0, .Item(9, X).Value, UUID, NumInv.Text, NoInv, SMoney.Text, Val(SolM.Text), Send.Checked, "", 0, "", 14)
         Next
      End With

      ' ACC_D stores NumRec as NumInv, and Stock_L below stores NumQ as NumRec, so the two header
      ' rows point to each other.
      DataUpDate("ACC_D", "[NumRec] = '" & SqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 8, [NoInv] = '" & NoInv & "', [SSendE] = '', [NoInvE] = '" & Con_Rec.Shortcut2 & "', [NumInv] = " & NumRec & ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & SqlText(SalesMan.Text.Trim) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

      DataUpDate("Stock_L", "[NumInv] = '" & SqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [NoInv] = '" & NoInv & "', [NoInvE] = '" & Con_Rec.Shortcut2 & "', [SSendE] = '', [NCustomer] = " & CodeInv & ", [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [Discount] = " & Val(Discount.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NumCode] = " & Val(NumCode.Text) & ", [Code] = '" & SqlText(SCode.Text.Trim) & "', [Name] = '" & SqlText(SName.Text.Trim) & "', [CCode] = '" & SqlText(CCode.Text.Trim) & "', [Customer] = '" & SqlText(Customer.Text.Trim) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [SalesMan] = '" & SqlText(SalesMan.Text.Trim) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

      ' ChkS adds CodeInv, plus TSale for type 1. For any other type it stays empty and the stored
      ' CodeInv is left as it was.
      If Not InvNumRec = 0 Then
         Dim ChkS As String = ""
         If DG1_Type = 1 Then
            ChkS = "[CodeInv] = " & (InvCodeInv + 38) & ", [TSale] = '" & SqlText(Convert_TPay(TSale.Text, "A")) & "', "
         ElseIf DG1_Type = 2 Then
            ChkS = "[CodeInv] = " & (InvCodeInv + 17) & ", "
         End If

         ' This Stock_F update is keyed on F_UUID, not UUID. Discount goes to SolOther, F_SolDif
         ' to SolRet and the ChkP flags to RMoney.
         DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [SSendE] = '', " & ChkS & "[NoInv] = '" & NoInv & "', [NoInvE] = '" & Con_Rec.Shortcut2 & "', [Total] = " & Val(Total.Text) & ", [SolNet] = " & Val(SolNet.Text) & ", [SolH] = " & Val(SolH.Text) & ", [SolOther] = " & Val(Discount.Text) & ", [SolRet] = " & F_SolDif & ", [MVAT] = " & Val(MVAT.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & ChkP & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & SqlText(SCode.Text.Trim) & "', [Name] = '" & SqlText(SName.Text.Trim) & "', [CCode] = '" & SqlText(CCode.Text.Trim) & "', [Customer] = '" & SqlText(Customer.Text.Trim) & "', [TPay] = '" & SqlText(Convert_TPay(TPay.Text, "A")) & "', [TPayE] = '" & SqlText(SalesMan.Text.Trim) & "', [Note] = '" & SqlText(Note.Text.Trim) & "', [Audit] = " & Change_To_String(InvAudit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(InvSend.Checked) & ", [SSend] = '" & SSend.SelectedIndex & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & F_UUID & "'", NumInv.Text, NoInv, 0, False)
      End If

      ' Remembers the saved number for the renumbering check on the next save.
      LNumInv = NumInv.Text

      Cursor = Cursors.Default
      Text = Con_Rec.Shortcut2 & " / " & Users_UserName & " - " & NumB
   End Sub

   ''' <summary>
   ''' Validates, saves through SS_Save and sets Ok for the caller. When IsRef is True, Ref(1) to
   ''' Ref(4) run after a successful save.
   ''' </summary>
   Private Sub S_Save(ByVal IsRef As Boolean)
      On Error Resume Next

      ' A failed sync check leaves before the connection is opened, so Close_Net is not reached on
      ' this path.
      If Check_Sync(True) Then
         Ok = False
         Exit Sub
      End If

      Open_Net()

      ' Totals are recomputed first, so the Betwen check below uses the current grid values.
      SumNumbers(1, False)
      SumNumbers(2, True)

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
      ElseIf Not Val(Betwen.Text) = 0 Then
         MsgBox(LMessage(128), MsgBoxStyle.Exclamation, STitle)
         Ok = False
         DG2.Focus()
      Else
         ' Ok is read right after Is_Older to decide between saving and the rejection branch.
         Is_Older()

         If Ok = True Then
            ' When Con_Rec.Check(2) is set, the Is_Paid result replaces Ok and can still block the
            ' save.
            If Con_Rec.Check(2) = True Then Ok = Is_Paid(CodeInv, SCode.Text, "Stock_L")
            If Ok = True Then
               SS_Save()

               MSolM = Val(SolM.Text)
               Is_Save(33) = True

               NumInv.Focus()

               If IsRef = True Then
                  Ref(1)
                  Ref(2)
                  Ref(3)
                  Ref(4)
               End If

               ' IsChanged is cleared before Majed, so the save button turns off.
               IsChanged = False
               Majed()
            End If
         Else
            MsgBox(LMessage(174), MsgBoxStyle.Exclamation, STitle)
            ' On rejection a number is read again using the current NumInv text.
            Read_NumB_StockL(CodeInv, NoInv, Con_Rec.NumInv, Con_Rec.SInvQty, NumB, NumInv.Text)
            NumInv.Focus()
            Ok = False
         End If
      End If

      Close_Net()
   End Sub

   ''' <summary>
   ''' Recomputes control states. Later statements override earlier ones, so CmdClose and CmdSave
   ''' end with the last rule that touches them.
   ''' </summary>
   Private Sub Majed()
      CmdExp.Enabled = Not OpenHistory
      CmdExp1.Enabled = Not OpenHistory
      CmdImage.Enabled = Not OpenHistory
      CmdClose.Enabled = Not OpenHistory

      ' Save is available only for unsaved changes, and only when NewEdit allows it.
      If IsChanged = True Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

      SalesMan.Enabled = Users_EmpChk(90)

      CmdNew.Enabled = Users_EmpChk(83) And Not OpenHistory
      CmdPrint.Enabled = Users_EmpChk(85) And Not OpenHistory
      CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory
      SP.Visible = Users_EmpChk(86)

      If CodeInv = 0 Then Profit.Visible = False

      If DG1_Type = 1 Then
         If InvCodeInv = 0 Then TotalCost.Visible = False Else TotalCost.Visible = Users_CheckL(0)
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

      ' Users without CheckL(0) are further limited by the Con_Rec and Inv_Rec flags.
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

      ' Without a saved Stock_L row, export, image and print stay off. Without an ACC_D row,
      ' master stays off.
      If NumRec = 0 Then CmdExp.Enabled = False
      If NumRec = 0 Then CmdExp1.Enabled = False
      If NumQ = 0 Then CmdMaster.Enabled = False
      If NumRec = 0 Then CmdImage.Enabled = False
      If NumRec = 0 Then CmdPrint.Enabled = False
      ' A "Freeze" tag or IsClose = 1 overrides all earlier settings for these buttons.
      If Tag = "Freeze" Then CmdNew.Enabled = False : CmdClose.Enabled = False
      If IsClose = 1 Then CmdSave.Enabled = False : CmdClose.Enabled = False
   End Sub

End Class
