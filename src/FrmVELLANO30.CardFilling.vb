' Loads one Stock_F record into the form's controls, or resets them for a new record, and checks
' whether an entered invoice number is free. Fill_Card first clears the fields, optionally
' restores defaults from Coll_Rec, then reads the row into the shared DS dataset. It copies the
' row's columns into the controls, or reserves a number through Read_NumB_StockF when no row
' exists. It then refreshes the grids and re-evaluates editability. Is_Older reports its result
' only through the shared Ok flag, and both procedures clear DS after use.
Imports System.Data.OleDb
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form
    Private Sub Ins_To_Flex2()
        ' Only codes 16 and 17 pass the totals on; other codes do nothing here, and Val turns
        ' non-numeric text into 0.
        If CodeInv = 16 Or CodeInv = 17 Then
            Ins_To_Coll_Flex(DG0, Coll_Rec, CodeInv, Val(Total1.Text), Val(Total2.Text),
                            Val(SolOther.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text,
                            SMoney.Text, Val(SolM.Text), SDate.Value)
        End If
    End Sub

    Private Sub Fill_Card(ByVal MR As Boolean)
        ' Any failing line is skipped and the rest still runs, so controls can end up partly
        ' filled.
        On Error Resume Next
        NoInv = Coll_Rec.Shortcut1
        ' dano stays False while controls are being filled and becomes True only after DS is
        ' cleared below.
        NumQ = 0 : NumRec = 0 : dano = False
        NumInv.Text = "" : Note.Text = ""
        SDate.Value = Now.Date
        Audit.Checked = False : Send.Checked = Coll_Rec.Check(13)
        SolOther.Text = 0 : SP.Checked = Users_Check(19) : NumB = 0 : LNumInv = ""
        RMoney10.Checked = Coll_Rec.Check(7) : SalesMan.Text = ""
        ' When MR is False, customer, supplier, money and price method keep their current values
        ' instead of the Coll_Rec defaults.
        If MR Then
            NumCode = "" : SCode.Text = "" : SName.Text = "" : NCustomer = ""
            CCode.Text = "" : Customer.Text = "" : TPayE.Text = Users_PartName
            CCode.Text = Coll_Rec.CCode : SMoney.Text = Coll_Rec.Money
            ' Code 17 uses the second price method, and every other code uses the first.
            If CodeInv = 17 Then
                TSale.SelectedIndex = Coll_Rec.MethodOfPrice2
            Else
                TSale.SelectedIndex = Coll_Rec.MethodOfPrice1
            End If
        End If
        ' Single quotes in UUID are doubled so they stay inside the SQL literal; history mode
        ' reads every row, and only the first is used.
        If Not OpenHistory Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
        End If
        ' NumRec takes the "Number" column while NumQ takes the "NumRec" column.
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
            TSale.Text = Convert_TSale(DS.Tables("Stock_F").Rows(0).Item("TSale").ToString, "E")
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' The tenth character of RMoney drives the check box, e.g. "0000000001" checks it.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If
            Text = Coll_Rec.Shortcut2 & " " & TInvoices05(51) & " / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' With no stored row, a new batch number and invoice number are requested for this
            ' code.
            Read_NumB_StockF(CodeInv, NoInv, Coll_Rec.NumInv, Coll_Rec.SInvQty, NumB, NumInv.Text)
            Text = Coll_Rec.Shortcut2 & " " & TInvoices05(51) & " / " & Users_UserName & " - " & LCommand(2)
        End If
        DS.Clear() : dano = True
        ' When Coll_Rec.Check(0) is set and MR is False, no grid is refreshed; code 18 refreshes
        ' grid 3, code 19 grids 1 and 2, others grids 0 to 2.
        If CodeInv = 18 And (MR Or Not Coll_Rec.Check(0)) Then
            Ref(3) : SumNumbers(3)
        ElseIf CodeInv = 19 And (MR Or Not Coll_Rec.Check(0)) Then
            Ref(1) : SumNumbers(1) : Ref(2) : SumNumbers(2)
        ElseIf MR Or Not Coll_Rec.Check(0) Then
            Ref(0) : SumNumbers(0) : Ref(1) : SumNumbers(1) : Ref(2) : SumNumbers(2)
        End If
        ' A "FrmSN40" tag is cleared before being passed to Check_For_Edit.
        If Tag = "FrmSN40" Then Tag = ""
        NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 7, RMoney10.Checked,
                                TPayE.Text, True)
        ' IsChanged is reset after loading so the filled values do not count as user edits.
        IsChanged = False : Majed()
    End Sub

    Private Sub Is_Older()
        On Error Resume Next
        ' Without Coll_Rec.NumInv the lookup is by CodeInv and NumInv; otherwise it is by NoInv
        ' and NumInv.
        If Coll_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where [CodeInv] = " & CodeInv & " And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        ' Ok is True when the number is unused or belongs to this record; e.g. NumRec 12 with a
        ' found Number of 15 gives False.
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        Else
            If DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then Ok = True
            If DS.Tables("Stock_F").Rows(0).Item("Number").ToString <> NumRec Then Ok = False
        End If : DS.Tables("Stock_F").Clear()
    End Sub
End Class
