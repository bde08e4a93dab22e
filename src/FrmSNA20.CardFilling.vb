' Loads a saved or new point-of-sale invoice into this form, opens cell editors over the item grid
' DG1, sends the card's totals to the DG2 writer, and checks whether an invoice number is already
' taken. Fill_Card first resets every card field to defaults taken from POS_Rec and the user
' settings. It then reads the account, currency, invoice header (Stock_F) and upload record
' (Stock_H) into the shared DataSet DS, and saved values replace the defaults when a header row
' exists. DS is reused table by table and cleared afterwards; Is_Older reads into the same DS.
' Activation_Item(1) is always paired with ACombo1 and Activation_Item(2) with Text1.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports System.Math
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.Net.Security
Imports RestSharp
Imports System.Web
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D

Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a lookup list or the text box over a DG1 cell. Code 0 (F2 from DG_KeyDown) opens it with the cell's
    ''' current value; any other key opens it empty and replays that key into it.
    ''' </summary>
    Private Sub pEditGrid(KeyCode As Char, Col As Integer, Row As Integer)
        ' Any failing step, such as a list read or SendKeys, is skipped and the next line runs, so
        ' a partly filled editor can still open.
        On Error Resume Next
        ' Users_CheckL(0) appears in every gate and overrides all of them; without it,
        ' POS_Rec.Check(11) is needed before any cell can be edited.
        If Not POS_Rec.Check(11) And Not Users_CheckL(0) Then Exit Sub
        ' Columns 13, 14 and 19 to 23 never open an editor, whatever the permissions; for example
        ' column 20 leaves here.
        If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then Exit Sub
        ' Because 13 and 14 are already excluded, this gate covers columns 10, 11, 12 and 15,
        ' which need POS_Rec.Check(8).
        If Col >= 10 And Col <= 15 And Not POS_Rec.Check(8) And Not Users_CheckL(0) Then Exit Sub
        ' Which columns count here depends on Users_Check(11): when it is set only column 8 does,
        ' otherwise columns 7, 8 and 24. Those columns need POS_Rec.Check(9).
        If ((Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11))) And Not POS_Rec.Check(9) And Not Users_CheckL(0) Then Exit Sub
        ' This is the complement of the set above. With POS_Rec.Check(23) set and CodeInv = 8,
        ' only that set stays editable; for example, with Users_Check(11) off, column 9 leaves
        ' here and column 7 goes on.
        If ((Not Col = 8 And Users_Check(11)) Or (Not Col = 7 And Not Col = 8 And Not Col = 24 And Not Users_Check(11))) And POS_Rec.Check(23) And CodeInv = 8 And Not Users_CheckL(0) Then Exit Sub
        ' Enter and Escape open nothing.
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            ' Code 0 keeps the cell's value. Each list is filled before the editor is shown, and
            ' the cell value is written last so that it appears in the filled combo.
            If Asc(KeyCode) = 0 Then
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 5 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 6 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                    ' The serial list is built for the item in column 2 of the same row, so it
                    ' changes from row to row.
                    Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 16 And POS_Rec.Check(6) Then
                    Read_Text(ACombo1, "Stock_G", "Note")
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 17 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                ElseIf Col = 18 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
                    Activation_Item(1)
                    ACombo1.Text = DG1(Col, Row).Value
                Else
                    Activation_Item(2)
                    Text1.Text = DG1(Col, Row).Value
                End If
                ' Moves the caret to the end of the pre-filled value so that typing appends to it
                ' instead of replacing it.
                SendKeys.Send("{End}")
            Else
                ' The combo is emptied and the key that opened it is replayed through Key_Text, so
                ' that first keystroke becomes the start of the new entry.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                ElseIf Col = 4 And Not Asc(KeyCode) = 22 Then
                    Activation_Item(2)
                    ' Direct assignment replaces SendKeys here, and setting SelectionStart to the
                    ' length does the same job as {End}.
                    Text1.Text = KeyCode
                    Text1.SelectionStart = Text1.Text.Length
                ElseIf Col = 5 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 And Users_Check(35) Then
                    Read_Text(ACombo1, "Stock_G", "Color")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 And Users_Check(11) And Users_Check(35) Then
                    Read_Special(ACombo1, DG1(2, Row).Value, "Serial")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG1(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 16 And POS_Rec.Check(6) Then
                    Read_Text(ACombo1, "Stock_G", "Note")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 17 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1(2, Row).Value, "Date1")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 18 And Users_Check(35) Then
                    Read_Special(ACombo1, DG1(2, Row).Value, "Date2")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' When tNumCode is 4 and Shift4 is set, the rows go to Ins_To_Flex with New_Inv_Rec and its
    ''' Check(15); otherwise they go to Ins_To_POS_Flex with POS_Rec, Pay and Payment. Text totals
    ''' pass through Val, so empty or non-numeric text arrives as 0.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        If tNumCode = 4 And Shift4 Then
            Ins_To_Flex(DG2, New_Inv_Rec, CodeInv, Audit.Checked, Total, Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), SolD, TotalGift, MVAT_Gift, SCode, SName.Text, CCode, Customer.Text, CodeD, NameD, SMoney, SolM, SDate.Value, NumInv.Text, UUID, New_Inv_Rec.Check(15))
        Else
            Ins_To_POS_Flex(DG2, POS_Rec, CodeInv, Audit.Checked, Total, Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(Pay), SolD, Payment, TotalGift, MVAT_Gift, SCode, SName.Text, CCode, Customer.Text, SMoney, SolM, SDate.Value, NumInv.Text, UUID, CodeD, NameD)
        End If
    End Sub
    Private Sub Fill_Card()
        ' An assignment that cannot convert, such as an empty string read from a null column into
        ' a numeric or date field, is skipped and keeps its default value.
        On Error Resume Next
        NoInv = POS_Rec.Shortcut1
        TSaleE.Text = ""
        Discount = 0
        TPay = ""
        FPay.Value = Now.Date
        CodeACC = 18
        NCustomer = 1
        SDate.Value = Now.Date
        dano = False
        NumInv.Text = ""
        Payment = 0
        CPay = 0
        ' The user's cash customer account is the default account; it is looked up in ACC_A below
        ' and cleared if it is not found.
        SCode = Users_CCashCustomer
        Note.Text = ""
        SolPay = 0
        Audit.Checked = Not POS_Rec.Check(36)
        LNumInv = ""
        Send.Checked = POS_Rec.Check(34)
        SP.Checked = Users_Check(19)
        PayE = "Cash"
        NumB = 0
        SalesMan.Text = Users_UserName
        SolH.Text = 0
        SolD = 0
        SolOther.Text = 0
        CCode = ""
        RMoney10.Checked = POS_Rec.Check(29)
        Customer.Text = ""
        CustomerBalance.Text = ""
        CustomerMobile.Text = ""
        TPayE.Text = Users_PartName
        SMoney = POS_Rec.Money
        TSale.SelectedIndex = POS_Rec.MethodOfPrice1
        NumQ = 0
        ' A business-day cutoff applies. With Users_NHours = 3, opening at 02:30 (hour 2 ≤ 3)
        ' dates the sale yesterday, while 04:00 keeps today. A value of 0 turns this off.
        If Now.Hour <= Users_NHours And Users_NHours <> 0 Then
            SDate.Value = DateAdd("D", -1, Now.Date)
        End If
        Pay = 0
        LNoInv = POS_Rec.Shortcut1
        NoInvE = POS_Rec.Shortcut2
        ' A new card gets the opening time as its order number, such as "14:05:09"; a saved
        ' invoice replaces it with its stored NumOrder.
        NumOrder.Text = DateTime.Now.ToString("HH:mm:ss")
        NumRec = 0
        ' Single quotes are doubled so the code can sit inside the SQL string literal.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
        Label5.Text = TInvoices04(4) & " : "
        Label5.Tag = ""
        Label8.Text = TInvoices04(5) & " : "
        Label8.Tag = ""
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            SCode = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
            ' The balance text kept in Tag is shown as a tooltip at the end, and only when
            ' Users_EmpChk(56) allows it.
            If Users_EmpChk(56) Then
                Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
            End If
            Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
        Else
            SCode = ""
            SName.Text = ""
            Label5.Tag = ""
        End If

        ' SolM comes from the currency table for the default currency; for a saved invoice it is
        ' overwritten by the stored value.
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            SolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
        End If

        ' From history, both tables are read whole with no UUID filter, and only their first rows
        ' are used below.
        If OpenHistory = False Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
            Read_To_DataSet("SELECT * FROM [Stock_H] Where H_UUID = '" & Replace(UUID, "'", "''") & "' And H_UUID <> ''", "Stock_H", DS)
        Else
            Read_To_His_DataSet("SELECT * FROM [Stock_F]", "Stock_F", DS)
            Read_To_His_DataSet("SELECT * FROM [Stock_H]", "Stock_H", DS)
        End If

        ' A header row means an existing invoice: its stored values replace every default set
        ' above. NoInv and LNoInv both take the saved NoInv.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Pay = DS.Tables("Stock_F").Rows(0).Item("Pay").ToString
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            CPay = DS.Tables("Stock_F").Rows(0).Item("CPay").ToString
            TPay = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
            PayE = DS.Tables("Stock_F").Rows(0).Item("PayE").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            LNoInv = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            NoInvE = DS.Tables("Stock_F").Rows(0).Item("NoInvE").ToString
            NumRec = DS.Tables("Stock_F").Rows(0).Item("Number").ToString
            LNumInv = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            CodeInv = DS.Tables("Stock_F").Rows(0).Item("CodeInv").ToString
            TSaleE.Text = DS.Tables("Stock_F").Rows(0).Item("TSaleE").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NumOrder.Text = DS.Tables("Stock_F").Rows(0).Item("NumOrder").ToString

            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            ' The name always comes from the invoice, but the account is looked up again only when
            ' the saved code differs and Users_EmpChk(56) is set.
            If SCode <> DS.Tables("Stock_F").Rows(0).Item("Code").ToString And Users_EmpChk(56) Then
                SCode = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode, "'", "''") & "'", "ACC_A", DS)
                Label5.Text = TInvoices04(4) & " : "
                Label5.Tag = ""
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    Label5.Tag = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRased").ToString
                    Label5.Text = TInvoices04(4) & " : " & DS.Tables("ACC_A").Rows(0).Item("Identity").ToString
                End If
            End If
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            ' Customer details load only for a non-empty CCode. The mobile number is the first
            ' non-empty of Phone3, Phone1 and Phone2; if all are empty it stays blank from the
            ' reset.
            If CCode <> "" Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode, "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString
                    ElseIf DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
                    ElseIf DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString <> "" Then
                        CustomerMobile.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
                    End If
                    CustomerBalance.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
                    If Users_EmpChk(76) Then
                        Label8.Tag = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_B").Rows(0).Item("SRased").ToString
                    End If
                    Label8.Text = TInvoices04(5) & " : " & DS.Tables("ACC_B").Rows(0).Item("Identity").ToString
                End If
            End If
            FPay.Value = DS.Tables("Stock_F").Rows(0).Item("FPay").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            TPayE.Text = DS.Tables("Stock_F").Rows(0).Item("TPayE").ToString
            SMoney = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            SolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            NumCode.SelectedIndex = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            PayTime.Text = DS.Tables("Stock_F").Rows(0).Item("PayTime").ToString
            Discount = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SolOther.Text = DS.Tables("Stock_F").Rows(0).Item("SolOther").ToString
            SolD = DS.Tables("Stock_F").Rows(0).Item("SolD").ToString
            Payment = DS.Tables("Stock_F").Rows(0).Item("Payment").ToString
            SolPay = DS.Tables("Stock_F").Rows(0).Item("SolPay").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            ' RMoney is read as a string of flags, and its 10th character drives RMoney10.
            ' "0000000001" checks it; a string shorter than 10 characters makes Mid return "" and
            ' leaves it unchecked.
            If Mid(DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString, 10, 1) = "1" Then
                RMoney10.Checked = True
            Else
                RMoney10.Checked = False
            End If
            SUser.Text = DS.Tables("Stock_F").Rows(0).Item("UserName").ToString
        Else
            ' A new invoice takes the current user and shift; pay time and NumB/NumInv then come
            ' from Stock_F helpers keyed by CodeInv, NoInv and the POS settings.
            SUser.Text = Users_UserName
            NumCode.SelectedIndex = Users_Shift
            Read_PayTime_StockF(CodeInv, NoInv, POS_Rec.NumInv, SDate.Value, NumCode.SelectedIndex, PayTime.Text)
            Read_NumB_StockF(CodeInv, NoInv, POS_Rec.NumInv, POS_Rec.SInvQty, NumB, NumInv.Text)
        End If

        ' A Stock_H row for this UUID marks the invoice as uploaded and provides its stored QR
        ' code.
        If DS.Tables("Stock_H").Rows.Count > 0 Then
            Is_Upload = True
            QRCode = DS.Tables("Stock_H").Rows(0).Item("QRCode").ToString
        Else
            Is_Upload = False
            QRCode = ""
        End If
        LastNCustomer = NCustomer

        ' Removing index 0 RowCount times empties OldDG, because the remaining rows shift up after
        ' each removal; with 3 rows, index 0 is removed three times.
        For Y As Integer = 0 To OldDG.RowCount - 1
            OldDG.Rows.RemoveAt(0)
        Next

        ' TPay is parsed with Val, so an empty or non-numeric value searches for code '0'. CodeD
        ' and NameD are later passed to both grid writers.
        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay) & "'", "ACC_A", DS)
        If DS.Tables("ACC_A").Rows.Count > 0 Then
            CodeD = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
            NameD = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
        Else
            CodeD = ""
            NameD = ""
        End If

        ' An uploaded invoice is locked here unless ELVIZA22 is set, but the lock only carries
        ' into the branch below where NCustomer is not 1; when NCustomer is 1, NewEdit is
        ' recomputed from Users_CheckL(103) and this value is discarded.
        If Is_Upload And Not ELVIZA22 Then
            NewEdit = False
        End If
        ' When NCustomer is 1, the edit check uses today's date; otherwise it uses the invoice's
        ' own SDate.
        If NCustomer = 1 Then
            NewEdit = Check_For_Edit("Stock_F", NumRec, Users_CheckL(103), True, Now.Date, Tag, 9, RMoney10.Checked, TPayE.Text, True)
        Else
            NewEdit = Check_For_Edit("Stock_F", NumRec, NewEdit, True, SDate.Value, Tag, 9, RMoney10.Checked, TPayE.Text, True)
        End If
        ' Clears the rows of every table in DS, so later reads start from empty tables.
        DS.Clear()
        Majed()
        ' dano stays False for the whole load and becomes True only before the grids are refreshed
        ' and totalled.
        dano = True
        Label0.Visible = False
        Ref(1)
        SumNumbers(1, False)
        Ref(2)
        SumNumbers(2, False)
        ' ButtonsBColor(11) is read as fixed-width text: characters 0–2 are red, 5–7 green and
        ' 10–12 blue. "255, 128, 000" gives 255, 128, 0.
        CmdAddOrder.BackColor = Color.FromArgb(POS_Rec.ButtonsBColor(11).Substring(0, 3), POS_Rec.ButtonsBColor(11).Substring(5, 3), POS_Rec.ButtonsBColor(11).Substring(10, 3))
        Label1.Text = POS_Rec.Description1
        Open_Pole()
        BBarCode.Focus()
        ' The label gets a suffix only for CodeInv 7 or 8 when NCustomer is 1.
        If CodeInv = 7 And NCustomer = 1 Then
            Label1.Text += " - " & TInvoices04(58)
        ElseIf CodeInv = 8 And NCustomer = 1 Then
            Label1.Text += " - " & TInvoices04(59)
        End If
        Add_To_DG0()
        ' tNumCode keeps the shift index as loaded, which is what Ins_To_Flex2 tests, before a new
        ' record (NumRec = 0) is reset to the user's shift.
        tNumCode = NumCode.SelectedIndex
        If NumRec = 0 Then
            NumCode.SelectedIndex = Users_Shift
        End If
        If Option0.Visible Then Option0.Focus()
        ' The tooltips show the balance text stored in Tag, or nothing when the permission checks
        ' left Tag empty.
        ToolTip1.SetToolTip(Label5, Label5.Tag)
        ToolTip1.SetToolTip(Label8, Label8.Tag)
    End Sub
    ''' <summary>
    ''' Sets Ok to True when NumInv is unused or is used by this record (NumRec) alone. Otherwise
    ''' it sets Ok to False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Without a POS_Rec.NumInv setting, the number must be unique across all the listed
        ' CodeInv values; with the setting, it only has to be unique within the same NoInv.
        If POS_Rec.NumInv = "" Then
            Read_To_DataSet("Select [Number] From [Stock_F] Where ([CodeInv] = 1 Or [CodeInv] = 3 Or [CodeInv] = 7 Or [CodeInv] = 8 Or [CodeInv] = 24 Or [CodeInv] = 26 Or [CodeInv] = 35 Or [CodeInv] = 37) And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        Else
            Read_To_DataSet("Select [Number] From [Stock_F] Where [NoInv] = '" & Replace(NoInv, "'", "''") & "' And [NumInv] = '" & Replace(NumInv.Text, "'", "''") & "'", "Stock_F", DS)
        End If
        If DS.Tables("Stock_F").Rows.Count = 0 Then
            Ok = True
        ElseIf DS.Tables("Stock_F").Rows.Count = 1 And DS.Tables("Stock_F").Rows(0).Item("Number").ToString = NumRec Then
            Ok = True
        Else
            Ok = False
        End If
        ' Clears the rows so that the next check of this table does not see them.
        DS.Tables("Stock_F").Clear()
    End Sub
End Class
