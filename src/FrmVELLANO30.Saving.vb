Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub SS_Save()
        On Error Resume Next

        Dim S_Value, S_Value2 As Double
        Dim Soltyp As Byte
        Dim M_Rec As String

        Dim Tab As Integer

        If CodeInv = 18 Then
            History_Check(86, NumInv.Text, Coll_Rec.Shortcut2, Note.Text & " - " & Total3.Text)
        Else
            History_Check(86, NumInv.Text, Coll_Rec.Shortcut2, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
        End If
        Me.Cursor = Cursors.WaitCursor

        NumP = 1

        M_Rec = "00000"

        Last_UUID_History = UUID

        If Coll_Rec.Check(11) Then M_Rec = M_Rec + "100" Else M_Rec = M_Rec + "000"

        If Coll_Rec.Check(12) Then M_Rec = M_Rec + "1" Else M_Rec = M_Rec + "0"

        If RMoney10.Checked = True Then M_Rec = M_Rec + "1" Else M_Rec = M_Rec + "0"

        RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, 0, False)

        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, NumInv.Text)
            End If
            If CodeInv = 18 Then
                History_Check(85, NumInv.Text, Coll_Rec.Shortcut2, Note.Text & " - " & Total3.Text)
            Else
                History_Check(85, NumInv.Text, Coll_Rec.Shortcut2, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If

            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If

        If (NumQ = 0 Or ACC_D_NumB = -1) And (CodeInv = 16 Or CodeInv = 17) Then


            Read_NumB_ACC_D(20, "", "", "", ACC_D_NumB, 0, "")


            NumQ = Add_Empty_Rec(25, "ACC_D", 20, NumInv.Text, NoInv, UUID)
        End If

        For Tab = 1 To 3
            If CodeInv = 18 Then Tab = 3
            If Tab = 1 Then
                Soltyp = 1
                S_Value = Val(Total1.Text)
            ElseIf Tab = 2 Then
                Soltyp = 0
                S_Value = Val(Total2.Text)
            ElseIf Tab = 3 Then
                Soltyp = 2
                S_Value = Val(Total3.Text)
            End If

            Dim DG As Object = Me.Controls.Find("DG" & Tab, True).FirstOrDefault
            With DG
                For i = 0 To .RowCount - 1
                    Save_Items_To_Invoices(.Item(0, i).Value, .Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value,
                                           .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value,
                                           Val(.Item(8, i).Value), .Item(9, i).Value, 0, Val(.Item(10, i).Value),
                                           Soltyp, 0, Val(.Item(11, i).Value), Val(.Item(11, i).Value), .Item(12, i).Value,
                                           .Item(14, i).Value, .Item(15, i).Value, Val(.Item(19, i).Value),
                                           .Item(20, i).Value, Val(.Item(22, i).Value), UUID, SDate.Value, CodeInv, NoInv,
                                           NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, M_Rec, Send.Checked,
                                           Val(.Item(21, i).Value), S_Value, Val(SolOther.Text), 0, 0, SCode.Text, SName.Text, False)
                Next
            End With

            If Not CodeInv = 18 And Tab = 2 Then Exit For
        Next

        If NumQ <> 0 Then
            NumP = 1
            With DG0
                Dim count As Integer = .RowCount - 1
                For g As Integer = 0 To count
                    If .Item(9, g).Value = "" And .Item(2, g).Value <> "" Then .Item(9, g).Value = Format((SDate.Value), "dd/MM/yyyy")
                    If Trim(.Item(10, g).Value) = "" Then .Item(11, g).Value = ""
                    If Trim(.Item(10, g).Value) <> "" Then .Item(11, g).Value = UUID
                    Save_Accounts_To_Vouchers(Val(.Item(0, g).Value), Val(.Item(1, g).Value), .Item(2, g).Value, .Item(3, g).Value,
                                              .Item(4, g).Value, .Item(5, g).Value, .Item(6, g).Value, .Item(7, g).Value,
                                              Val(.Item(8, g).Value), .Item(13, g).Value, NoInv, CodeInv, .Item(10, g).Value,
                                              .Item(11, g).Value, 0, .Item(9, g).Value, UUID, NumInv.Text, NoInv, SMoney.Text,
                                              SolM.Text, RMoney10.Checked, "", 0, "", 20)
                Next
            End With
        End If

        If NumQ <> 0 Then
            DataUpDate("ACC_D", "[NumRec] = '" & SqlText(NumInv.Text.Trim) & "', " &
                               "[Date] = '" & Format((SDate.Value), S_Date) & "', " &
                               "[NumB] = " & ACC_D_NumB & ", " &
                               "[Code] = 20, " &
                               "[NoInv] = '" & NoInv & "', " &
                               "[SSendE] = '', " &
                               "[NoInvE] = '" & Coll_Rec.Shortcut2 & "', " &
                               "[NumInv] = " & NumRec & ", " &
                               "[Maden] = " & Val(Maden.Text) & ", " &
                               "[Daen] = " & Val(Daen.Text) & ", " &
                               "[Betwen] = " & Val(Betwen.Text) & ", " &
                               "[Money] = '" & SqlText(SMoney.Text) & "', " &
                               "[SolM] = " & Val(SolM.Text) & ", " &
                               "[NameD] = '" & SqlText(TPayE.Text.Trim) & "', " &
                               "[Note] = '" & SqlText(Note.Text.Trim) & "', " &
                               "[SP] = " & Change_To_String(SP.Checked) & ", " &
                               "[Send] = " & Change_To_String(RMoney10.Checked) & ", " &
                               "[UserName] = '" & Users_UserName & "', " &
                               "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                               " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)
        End If

        If CodeInv = 18 Then
            S_Value = Val(Total3.Text)
            S_Value2 = Val(Total3.Text)
        Else
            S_Value = Val(Total1.Text)
            S_Value2 = Val(Total2.Text)
        End If
        DataUpDate("Stock_F", "[NumInv] = '" & SqlText(NumInv.Text.Trim) & "', " &
                              "[Date] = '" & Format(SDate.Value, S_Date) & "', " &
                              "[NumB] = " & NumB & ", " &
                              "[NumRec] = " & NumQ & ", " &
                              "[SSendE] = '', " &
                              "[CodeInv] = " & CodeInv & ", " &
                              "[NoInv] = '" & NoInv & "', " &
                              "[NoInvE] = '" & Coll_Rec.Shortcut2 & "', " &
                              "[Total] = " & S_Value & ", " &
                              "[SolNet] = " & S_Value2 & ", " &
                              "[SolOther] = " & Val(SolOther.Text) & ", " &
                              "[Money] = '" & SqlText(SMoney.Text) & "', " &
                              "[RMoney] = '" & M_Rec & "', " &
                              "[SolM] = " & Val(SolM.Text) & ", " &
                              "[Code] = '" & SqlText(SCode.Text.Trim) & "', " &
                              "[Name] = '" & SqlText(SName.Text.Trim) & "', " &
                              "[CCode] = '" & SqlText(CCode.Text.Trim) & "', " &
                              "[Customer] = '" & SqlText(Customer.Text.Trim) & "', " &
                              "[TSale] = '" & Convert_TSale(TSale.Text, "A") & "', " &
                              "[TPayE] = '" & SqlText(TPayE.Text.Trim) & "', " &
                              "[Note] = '" & SqlText(Note.Text.Trim) & "', " &
                              "[SalesMan] = '" & SqlText(SalesMan.Text.Trim) & "', " &
                              "[Audit] = " & Change_To_String(Audit.Checked) & ", " &
                              "[SP] = " & Change_To_String(SP.Checked) & ", " &
                              "[Send] = " & Change_To_String(Send.Checked) & ", " &
                              "[UserName] = '" & Users_UserName & "', " &
                              "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                              " Where [UUID] = '" & UUID & "'", NumInv.Text, NoInv, 0, False)

        LNumInv = NumInv.Text

        Me.Cursor = Cursors.Default
        Me.Text = Coll_Rec.Shortcut2 & " " & TInvoices05(51) & " / " & Users_UserName & " - " & NumB

        If MeTag = "FrmSN40" Then MeTag = NumInv.Text

    End Sub
End Class
