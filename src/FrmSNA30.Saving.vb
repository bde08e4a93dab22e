' Saves the invoice being edited on this form as a Stock_F header with item lines from the grids,
' plus, for codes 16 and 17, an ACC_D voucher with lines from DG0. SS_Save first logs history and
' calls RemoveItemsAndAccountsBalance for the current UUID. It then creates any missing header
' records, saves the grid rows and finally updates both headers with SQL text built from the form
' fields. NumRec and NumQ hold the header record numbers across saves, and zero means that header
' still has to be created.
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.Module08
Imports ACCOUNT.Module09
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    '...............Declare Collection Variables..............

    Private Sub SS_Save()
        ' Errors are skipped, so a failing call or grid read does not stop the later steps from
        ' running.
        On Error Resume Next
        Dim RMoney10 As String = ""
        Dim CaseT As Byte = 0
        If CodeInv = 18 Then
            History_Check(86, NumInv.Text, Coll_Rec.Shortcut1, Note.Text & " - " & Total3.Text)
        Else
            History_Check(86, NumInv.Text, Coll_Rec.Shortcut1, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
        End If
        Cursor = Cursors.WaitCursor
        NumP = 1
        ' RMoney10 is a ten-character flag string: five zeros, then three digits from Check(11),
        ' one from Check(12) and one from the RMoney10 checkbox. For example, true, false and
        ' checked give "0000010001". The local variable hides the checkbox, which is why Me is
        ' needed below.
        RMoney10 = "00000"
        Last_UUID_History = UUID
        If Coll_Rec.Check(11) = True Then RMoney10 = RMoney10 & "100" Else RMoney10 = RMoney10 & "000"
        If Coll_Rec.Check(12) = True Then RMoney10 = RMoney10 & "1" Else RMoney10 = RMoney10 & "0"
        If Me.RMoney10.Checked = True Then RMoney10 = RMoney10 & "1" Else RMoney10 = RMoney10 & "0"
        ' Called with the current UUID and voucher number before any grid row is saved again.
        RemoveItemsAndAccountsBalance(UUID, ACC_D_NumB, 0, False)
        Dim Total As Double
        Dim Solnet As Double
        ' A zero NumRec means no Stock_F header exists yet. An editable NumInv passes an empty
        ' number to Read_NumB_StockF, while a read-only one passes its text.
        If NumRec = 0 Then
            If NumInv.ReadOnly = False Then
                Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, "")
            Else
                Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, NumInv.Text)
            End If
            If CodeInv = 18 Then
                History_Check(85, NumInv.Text, Coll_Rec.Shortcut1, Note.Text & " - " & Total3.Text)
            Else
                History_Check(85, NumInv.Text, Coll_Rec.Shortcut1, SName.Text & " - " & Total1.Text & " - " & Total2.Text)
            End If
            NumRec = Add_Empty_Rec(13, "Stock_F", CodeInv, NumInv.Text, NoInv, UUID)
        End If
        ' A voucher header under code 20 is added only for codes 16 and 17, when none exists yet
        ' (NumQ = 0) or ACC_D_NumB is -1.
        If (NumQ = 0 Or ACC_D_NumB = -1) And (CodeInv = 16 Or CodeInv = 17) Then
            Read_NumB_ACC_D(20, "", "", "", ACC_D_NumB, 0, "")
            NumQ = Add_Empty_Rec(25, "ACC_D", 20, NumInv.Text, NoInv, UUID)
        End If
        ' Code 18 jumps straight to Lop 3 and saves only DG3 with CaseT 2 and Total3. Other codes
        ' save DG1 (CaseT 1, Total1) and DG2 (CaseT 0, Total2), then leave at Lop 2.
        For Lop = 1 To 3
            If CodeInv = 18 Then Lop = 3
            If Lop = 1 Then
                CaseT = 1
                Total = Val(Me.Total1.Text)
            ElseIf Lop = 2 Then
                CaseT = 0
                Total = Val(Me.Total2.Text)
            ElseIf Lop = 3 Then
                CaseT = 2
                Total = Val(Me.Total3.Text)
            End If
            ' The grid is looked up by name, so DG1 to DG3 must exist with at least 23 columns.
            Dim dg As Object = Controls.Find("DG" & Lop, True).FirstOrDefault
            With dg
                For i = 0 To .RowCount - 1
                    Save_Items_To_Invoices(.Item(0, i).Value, .Item(1, i).Value, .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(9, i).Value, 0, Val(.Item(10, i).Value),
                               CaseT, 0, Val(.Item(11, i).Value), Val(.Item(11, i).Value), .Item(12, i).Value, .Item(14, i).Value, .Item(15, i).Value, Val(.Item(19, i).Value), .Item(20, i).Value, Val(.Item(22, i).Value), UUID, SDate.Value, CodeInv, NoInv, NumInv.Text, TPayE.Text, SMoney.Text, SolM.Text, RMoney10, Send.Checked, Val(.Item(21, i).Value),
                               Total, Val(SolOther.Text), 0, 0, SCode.Text, SName.Text, False)
                Next
            End With
            If Not CodeInv = 18 And Lop = 2 Then Exit For
        Next
        ' Voucher lines are saved only when a voucher header number is known.
        If NumQ <> 0 Then
            NumP = 1
            With DG0
                For i = 0 To .RowCount - 1
                    ' A row with text in column 2 but no date in column 9 gets the invoice date.
                    ' Column 11 gets the UUID when column 10 is filled and is cleared otherwise.
                    If .Item(9, i).Value = "" And .Item(2, i).Value <> "" Then .Item(9, i).Value = Format(SDate.Value, "yyyy/MM/dd")
                    If Trim(.Item(10, i).Value) = "" Then .Item(11, i).Value = ""
                    If Trim(.Item(10, i).Value) <> "" Then .Item(11, i).Value = UUID
                    Save_Accounts_To_Vouchers(Val(.Item(0, i).Value), Val(.Item(1, i).Value), .Item(2, i).Value, .Item(3, i).Value, .Item(4, i).Value, .Item(5, i).Value, .Item(6, i).Value, .Item(7, i).Value, Val(.Item(8, i).Value), .Item(13, i).Value, NoInv, CodeInv, .Item(10, i).Value, .Item(11, i).Value, 0, .Item(9, i).Value, UUID, NumInv.Text, NoInv, SMoney.Text, SolM.Text, Me.RMoney10.Checked, "", 0, "", 20)
                Next
            End With
        End If
        If NumQ <> 0 Then
            ' Both updates embed text through Sql_Text and numbers through Val, so a non-numeric
            ' field is written as 0.
            DataUpDate("ACC_D", "[NumRec] = '" & Sql_Text(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & ACC_D_NumB & ", [Code] = 20, [NoInv] = '" & Sql_Text(NoInv) & "', [SSendE] = '', [NoInvE] = '" & Sql_Text(Coll_Rec.Shortcut2) & "', [NumInv] = " & NumRec &
                           ", [Maden] = " & Val(Maden.Text) & ", [Daen] = " & Val(Daen.Text) & ", [Betwen] = " & Val(Betwen.Text) & ", [Money] = '" & Sql_Text(SMoney.Text) & "', [SolM] = " & Val(SolM.Text) & ", [NameD] = '" & Sql_Text(TPayE.Text.Trim) & "', [Note] = '" & Sql_Text(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Me.RMoney10.Checked) & ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Sql_Text(UUID) & "'", NumInv.Text, NoInv, 0, False)
        End If
        ' Code 18 stores Total3 as both total and net. Other codes store Total1 as total and
        ' Total2 as net.
        If CodeInv = 18 Then
            Total = Val(Total3.Text)
            Solnet = Val(Total3.Text)
        Else
            Total = Val(Total1.Text)
            Solnet = Val(Total2.Text)
        End If
        DataUpDate("Stock_F", "[NumInv] = '" & Sql_Text(NumInv.Text.Trim) & "', [Date] = '" & Format(SDate.Value, S_Date) & "', [NumB] = " & NumB & ", [NumRec] = " & NumQ & ", [SSendE] = '', [CodeInv] = " & CodeInv & ", [NoInv] = '" & Sql_Text(NoInv) & "', [NoInvE] = '" & Sql_Text(Coll_Rec.Shortcut2) & "', [Total] = " & Total & ", [SolNet] = " & Solnet &
                       ", [SolOther] = " & Val(SolOther.Text) & ", [Money] = '" & Sql_Text(SMoney.Text) & "', [RMoney] = '" & RMoney10 & "', [SolM] = " & Val(SolM.Text) & ", [Code] = '" & Sql_Text(SCode.Text.Trim) & "', [Name] = '" & Sql_Text(SName.Text.Trim) & "', [CCode] = '" & Sql_Text(CCode.Text.Trim) & "', [Customer] = '" & Sql_Text(Customer.Text.Trim) & "', [TSale] = '" & Sql_Text(TSale.Text.Trim) & "', [TPayE] = '" & Sql_Text(TPayE.Text.Trim) & "', [Note] = '" & Sql_Text(Note.Text.Trim) & "', [SalesMan] = '" & Sql_Text(SalesMan.Text.Trim) & "', [Audit] = " & Change_To_String(Audit.Checked) & ", [SP] = " & Change_To_String(SP.Checked) & ", [Send] = " & Change_To_String(Send.Checked) & ", [UserName] = '" & Sql_Text(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & Sql_Text(UUID) & "'", NumInv.Text, NoInv, 0, False)
        LNumInv = NumInv.Text
        '.......................Finishing...................................
        Cursor = Cursors.Default : Text = TInvoices05(51) & " " & Coll_Rec.Shortcut1 & " / " & Users_UserName & " - " & NumB
        ' When the form was opened with tag FrmSN40, the tag is replaced by the saved invoice
        ' number.
        If MeTag = "FrmSN40" Then MeTag = NumInv.Text
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the text fits inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil.
    ''' </summary>
    Private Shared Function Sql_Text(Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
End Class
