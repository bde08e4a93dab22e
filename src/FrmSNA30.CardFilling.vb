' Loads one stored record into this form, and checks whether the number typed in NumInv is already
' used by another record. Fill_Card first resets the controls to defaults from Coll_Rec. It then
' copies the matching Stock_F row into them, or gets new numbers through Read_NumB_StockF when no
' row is found. Last, it refreshes the grids for the current CodeInv and records the edit state.
' Is_Older sets Ok from a lookup on NumInv. The methods share state through form fields such as
' DS, NumRec, NoInv and CodeInv.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub Ins_To_Flex2()
        ' Only kinds 16 and 17 add to DG0. Val turns non-numeric totals into 0.
        If CodeInv = 16 Or CodeInv = 17 Then Ins_To_Coll_Flex(DG0, Coll_Rec, CodeInv, Val(Total1.Text), Val(Total2.Text), Val(SolOther.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text, SMoney.Text, Val(SolM.Text), SDate.Value)
    End Sub
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' With On Error Resume Next, a failed read or conversion skips just that line and loading
        ' goes on. For example, an empty Date cell leaves SDate at today's date.
        On Error Resume Next
        NoInv = Coll_Rec.Shortcut1
        NumQ = 0
        NumRec = 0
        dano = False
        NumInv.Text = ""
        Note.Text = ""
        SDate.Value = Now.Date
        Audit.Checked = False
        Send.Checked = Coll_Rec.Check(13)
        SolOther.Text = 0
        SP.Checked = Users_Check(19)
        NumB = 0
        LNumInv = ""
        RMoney10.Checked = Coll_Rec.Check(7)
        SalesMan.Text = ""
        ' When MR is True, the supplier and customer fields are also cleared and filled from
        ' Coll_Rec defaults. Kind 17 takes MethodOfPrice2, and every other kind takes
        ' MethodOfPrice1.
        If MR Then
            NumCode = ""
            SCode.Text = ""
            SName.Text = ""
            NCustomer = ""
            CCode.Text = ""
            Customer.Text = ""
            TPayE.Text = Users_PartName
            CCode.Text = Coll_Rec.CCode
            SMoney.Text = Coll_Rec.Money
            If CodeInv = 17 Then
                TSale.SelectedIndex = Coll_Rec.MethodOfPrice2
            Else
                TSale.SelectedIndex = Coll_Rec.MethodOfPrice1
            End If
        End If
        If Not OpenHistory Then
            ' Quotes in UUID are doubled so the value stays inside the SQL literal.
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
        Else
            ' History mode reads Stock_F without a filter, so only its first row is used.
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        ' A found row overwrites the defaults, including CodeInv, so the grid branches below use
        ' the stored kind.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' RMoney10 is ticked only when the tenth character of RMoney is "1".
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then RMoney10.Checked = True Else RMoney10.Checked = False
            Me.Text = TInvoices05(51) & " " & Coll_Rec.Shortcut1 & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' When no row is found, Read_NumB_StockF supplies NumB and NumInv.Text for the new
            ' record.
            Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, NumInv.Text)
            Me.Text = TInvoices05(51) & " " & Coll_Rec.Shortcut1 & " / " & Users_UserName & " - " & LCommand(2)
        End If
        DS.Clear()
        ' dano is False while the fields load and is set to True once DS has been cleared.
        dano = True
        ' Grids are refreshed only when MR is True or Coll_Rec.Check(0) is off. Kind 18 refreshes
        ' grid 3, kind 19 refreshes grids 1 and 2, and other kinds refresh grids 0 to 2.
        If CodeInv = 18 And (MR Or Not Coll_Rec.Check(0)) Then
            Ref(3)
            SumNumbers(3)
        ElseIf CodeInv = 19 And (MR Or Not Coll_Rec.Check(0)) Then
            Ref(1)
            SumNumbers(1)
            Ref(2)
            SumNumbers(2)
        ElseIf MR Or Not Coll_Rec.Check(0) Then
            Ref(0)
            SumNumbers(0)
            Ref(1)
            SumNumbers(1)
            Ref(2)
            SumNumbers(2)
        End If
        If Me.Tag = "FrmSN40" Then Me.Tag = ""
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Me.Tag, 7, RMoney10.Checked, TPayE.Text, True)
        IsChanged = False
        Majed()
    End Sub
    Private Sub Is_Older()
        On Error Resume Next
        ' Numbers are matched within CodeInv when Coll_Rec.NumInv is empty, and within NoInv
        ' otherwise.
        If Coll_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        ' Ok is True when no row matches or when the first match is this record. For example,
        ' NumInv found at Number 40 while NumRec is 52 gives False.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        ElseIf Not DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
            Ok = False
        End If
        ' The table is emptied so the next read of Stock_F starts clean.
        DS.Tables("Stock_F").Clear()
    End Sub
End Class
