' Backs a voucher form's buttons, keyboard shortcuts, load and close steps, and the handlers for
' its amount and account-code fields. Printing empties four tables in a local Access report
' database through ADODB. It then copies the currency's ACC_Y rows and writes one ACC_D, one ACC_E
' and one Stock_D row from the form fields. It reloads those tables through OleDb into
' DataReportSet and prints one of two layouts. New, exit and closing share the Ok and SExit flags
' with S_Save, and Me_Load wires every input control to SomethingChanged so the first edit sets
' IsChanged.
Imports ADODB
Imports System.Data.OleDb

Partial Public Class FrmQNE3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Errors are tested only once, after the four deletes; every later step runs on past any error
    ''' because of On Error Resume Next.
    ''' </summary>
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim RsTemp As New ADODB.Recordset
        ' Closing first lets dbTemp be reopened on the report file even if it was left open, and
        ' Err.Clear drops any error from that close so the test below reflects only the open and
        ' the deletes.
        If dbTemp.State = ConnectionState.Open Then dbTemp.Close()
        Err.Clear()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' Emptying all four report tables means the report shows only the rows added for this
        ' voucher below.
        dbTemp.Execute("Delete * From ACC_Y")
        dbTemp.Execute("Delete * From ACC_D")
        dbTemp.Execute("Delete * From ACC_E")
        dbTemp.Execute("Delete * From Stock_D")
        If Err.Number <> 0 Then
            MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
            Exit Sub
        End If
        '-------------------------
        Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(SMoney.Text, "'", "''") & "'", "ACC_Y", DS)
        If DS.Tables("ACC_Y").Rows.Count > 0 Then
            Open_Rec(dbTemp, RsTemp, "Select * From [ACC_Y]")
            Module05.Add_To_Other_File("ACC_Y", 0, DS, RsTemp, 0)
        End If
        ' The single ACC_D row is added only when Open_Rec returns 0.
        If Open_Rec(dbTemp, RsTemp, "Select * From [ACC_D]") = 0 Then
            RsTemp.AddNew()
            RsTemp.Fields("Number").Value = NumRec
            RsTemp.Fields("Date").Value = SDate.Value
            RsTemp.Fields("NumB").Value = NumB.Text
            RsTemp.Fields("NumRec").Value = SNumRec.Text
            RsTemp.Fields("Code").Value = CodeInv
            RsTemp.Fields("NoInv").Value = NoInv
            RsTemp.Fields("NoInvE").Value = Cash_Rec.Shortcut2
            ' Val turns empty text into 0 and stops at the first non-numeric character, so "12abc"
            ' is stored as 12.
            RsTemp.Fields("Maden").Value = Val(Amount.Text)
            RsTemp.Fields("Money").Value = SMoney.Text
            RsTemp.Fields("SolM").Value = Val(SolM.Text)
            RsTemp.Fields("NumCodeD").Value = NumCodeD
            RsTemp.Fields("CodeD").Value = CodeD.Text
            RsTemp.Fields("NameD").Value = NameD.Text
            RsTemp.Fields("Note").Value = Notes.Text
            RsTemp.Fields("UserName").Value = Users_UserName
            RsTemp.Fields("UUID").Value = UUID
            RsTemp.Update()
        End If
        If Open_Rec(dbTemp, RsTemp, "Select * From [ACC_E]") = 0 Then
            RsTemp.AddNew()
            ' Num is fixed at 1 because exactly one entry row is written here.
            RsTemp.Fields("Num").Value = 1
            RsTemp.Fields("E_UUID").Value = UUID
            RsTemp.Fields("Money").Value = SMoney.Text
            RsTemp.Fields("RMoney").Value = RMoney.Text
            RsTemp.Fields("SolM").Value = Val(SolM.Text)
            RsTemp.Fields("Code").Value = SCode.Text
            RsTemp.Fields("Name").Value = SName.Text
            RsTemp.Fields("Maden").Value = Val(Amount.Text)
            RsTemp.Fields("Note").Value = Note.Text
            RsTemp.Fields("CCode").Value = CCode.Text
            RsTemp.Fields("Customer").Value = Customer.Text
            RsTemp.Fields("Date").Value = SDate.Value
            RsTemp.Update()
        End If
        '------------
        If Open_Rec(dbTemp, RsTemp, "Select * From [Stock_D]") = 0 Then
            RsTemp.AddNew()
            ' UPrice 0 with CodeA "AA" is the same pair Me_Load filters on when it reads values
            ' for D_Money; SolM here stores the payment-method index, not its text.
            RsTemp.Fields("UPrice").Value = 0
            RsTemp.Fields("NumInv").Value = UUID
            RsTemp.Fields("CodeA").Value = "AA"
            RsTemp.Fields("CodeB").Value = D_CodeB.Text
            RsTemp.Fields("Date").Value = D_Date.Value
            RsTemp.Fields("Money").Value = D_Money.Text
            RsTemp.Fields("SolM").Value = D_SolM.SelectedIndex
            RsTemp.Update()
        End If
        '------------
        RsTemp.Close()
        dbTemp.Close()
        '------------
        DS.Clear()
        ReportCon.Open()
        ' Each table is filled into its own named DataTable in DataReportSet, which is the set
        ' handed to the report.
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_D]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_D")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_E]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_E")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [ACC_Y]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "ACC_Y")
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM Stock_D", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_D")
        ReportCon.Close()
        '------------
        If CodeInv = 4 Then
            ClassReportE.Print_Crystal(DataReportSet, 210, False)
            DataReportSet.Clear()
        Else
            ClassReportE.Print_Crystal(DataReportSet, 211, False)
            DataReportSet.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The prompt appears only when there are unsaved changes (CmdSave enabled) and Users_Check(0)
    ''' allows it. Cancel stops everything, Yes saves, and No discards. Ok is set True first so the
    ''' reset goes ahead when there is no prompt or the answer is No; after Yes it proceeds only if
    ''' Ok is still True once S_Save returns.
    ''' </summary>
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        Dim A As MsgBoxResult
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            A = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If A = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If A = MsgBoxResult.Yes Then S_Save()
        End If
        If Ok Then
            ' Check_For_Edit receives the current record before NewEdit and UUID are reset; an
            ' empty UUID marks the next save as a new record.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 1, True, NameD.Text, True)
            NewEdit = True
            UUID = ""
            SNumRec.Focus()
            Fill_Card(Not Cash_Rec.Check(1))
        End If
        ' Every path that gets past Cancel restores the cursor here.
        Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim Ff As New FrmQNE1
        ' The current voucher is handed to FrmQNE1 through the T_UUID global. It opens modeless
        ' when Users_Check(10) is true and modal otherwise.
        T_UUID = UUID
        GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        If Users_Check(10) Then Ff.Show(Me) Else Ff.ShowDialog(Me)
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' A voucher with NumRec 0 has no documents, so nothing opens. Otherwise the action is
        ' logged and the t-prefixed globals pass the voucher to FrmDocE before it is shown
        ' modally.
        If NumRec = 0 Then Exit Sub
        Dim Ff As New FrmDocE
        History_Check(58, SNumRec.Text, Cash_Rec.Shortcut2, SName.Text & " - " & Amount.Text & " " & SMoney.Text)
        tNoInv = NoInv
        tTPay = SNumRec.Text
        T_UUID = UUID
        Ff.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' SExit records whether closing may go on. When Sub_Exit calls Close, FormClosing sees SExit
    ''' already True and does not prompt again.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim A As MsgBoxResult
        ' The save prompt appears only with unsaved changes and when Users_Check(3) is true;
        ' otherwise the form closes at once.
        If CmdSave.Enabled And Users_Check(3) Then
            A = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If A = MsgBoxResult.Cancel Then Exit Sub
            Ok = True
            Cursor = Cursors.WaitCursor
            If A = MsgBoxResult.Yes Then S_Save()
            Cursor = Cursors.Default
            SExit = Ok
            If Ok Then Close()
        Else
            SExit = True
            Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' Resetting SExit makes Sub_Exit decide afresh on every press.
        SExit = False
        Sub_Exit()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F9, F10 and F12 mirror the New, Save and Exit buttons, with New and Save only when
        ' enabled. Alt (Keys.Menu) underlines the field labels when Users_CheckL(0) is true.
        If e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F12 Then
            CmdExit.PerformClick()
        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label22.Font = New Font(Label22.Font, FontStyle.Underline)
            Label25.Font = New Font(Label25.Font, FontStyle.Underline)
            Label28.Font = New Font(Label28.Font, FontStyle.Underline)
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Read_TVoucher(3)
        C_Labels()
        '------------------------
        dano = False
        ' The t-prefixed globals are copied before Read_Cash_Rec, which needs NoInv and CodeInv.
        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID
        Read_MOfPay(D_SolM)
        Read_Cash_Rec(0, NoInv, CodeInv, Cash_Rec)
        Read_PartName(NameD, "ACC_D", "NameD")
        Read_Text(RMoney, "ACC_E", "RMoney")
        Read_Text_Where(D_Money, "Stock_D", "Money", " Where [UPrice] = 0 And [CodeA] = 'AA'")
        Read_Money(SMoney, LSolM)
        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        '----------------------
        For Each childCtrl As Control In GetAllControls(Me.Controls)
            If TypeOf childCtrl Is TextBox Then
                AddHandler CType(childCtrl, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(childCtrl, TextBox).TextChanged, AddressOf SomethingChanged
            ElseIf TypeOf childCtrl Is ComboBox Then
                AddHandler CType(childCtrl, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler CType(childCtrl, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(childCtrl, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            ElseIf TypeOf childCtrl Is CheckBox Then
                AddHandler CType(childCtrl, CheckBox).CheckedChanged, AddressOf SomethingChanged
            ElseIf TypeOf childCtrl Is DateTimePicker Then
                AddHandler CType(childCtrl, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If
            If childCtrl.AccessibleName = "K" Then AddHandler childCtrl.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Unless closing was already approved, Sub_Exit asks first, and the close is cancelled
        ' while SExit stays False. Check_For_Edit then runs for the record only when the form
        ' really closes.
        If Not SExit Then Sub_Exit()
        e.Cancel = Not SExit
        If SExit Then Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 1, True, NameD.Text, True)
    End Sub

    Private Sub SomethingChanged()
        ' Majed runs once per run of edits, on the first change, until IsChanged is reset to
        ' False.
        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If
    End Sub

    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Saving is allowed only in new or edit mode and when Check_For_Quarter returns False for
        ' the chosen date. IsChanged is set directly, without calling Majed.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True
    End Sub

    Private Sub SMoney_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        ' LSolM is kept at the same index as SMoney, and its text at that index becomes SolM.
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' A zero or empty SolM is replaced by 1, which raises this handler once more with a value
        ' that passes.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub

    Private Sub Amount_TextChanged(sender As Object, e As EventArgs) Handles Amount.TextChanged
        On Error Resume Next
        If Amount.Text.Contains(".") Then
            ' The whole part and the decimal digits are spelled separately, the digits filled with
            ' zeros to Users_Digits places. With 2 places, "12.5" and "12.50" both give the words
            ' for 12, then " , ", then the words for 50. At most 9 decimal digits are read.
            Label9.Text = NumberToEnWord(Val(Amount.Text.Substring(0, Amount.Text.IndexOf("."))), True) & " , "
            Label9.Text += NumberToEnWord(Val(Mid(Amount.Text.Substring(Amount.Text.IndexOf(".")), 2, 9).PadRight(Users_Digits, "0"c)), True)
        Else
            Label9.Text = NumberToEnWord(Val(Amount.Text), True)
        End If
        ' Advance is the unpaid remainder, rounded to Users_Digits places, and it is filled only
        ' when SPaid is nonzero and less than Amount. Amount 100 with SPaid 40 gives 60, while
        ' SPaid 0 or 120 gives 0.
        If Not Val(SPaid.Text) = 0 And Val(Amount.Text) - Val(SPaid.Text) > 0 Then
            Advance.Text = Math.Round(Val(Amount.Text) - Val(SPaid.Text), Users_Digits)
        Else
            Advance.Text = 0
        End If
    End Sub

    Private Sub Advance_TextChanged(sender As Object, e As EventArgs) Handles Advance.TextChanged
        On Error Resume Next
        ' Advance is spelled into Label19 by the same whole-part and decimal-part split used for
        ' Amount.
        If Advance.Text.Contains(".") Then
            Label19.Text = NumberToEnWord(Val(Advance.Text.Substring(0, Advance.Text.IndexOf("."))), True) & " , "
            Label19.Text += NumberToEnWord(Val(Mid(Advance.Text.Substring(Advance.Text.IndexOf(".")), 2, 9).PadRight(Users_Digits, "0"c)), True)
        Else
            Label19.Text = NumberToEnWord(Val(Advance.Text), True)
        End If
    End Sub

    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        On Error Resume Next
        ' Discount is spelled into Label23 by the same whole-part and decimal-part split used for
        ' Amount.
        If Discount.Text.Contains(".") Then
            Label23.Text = NumberToEnWord(Val(Discount.Text.Substring(0, Discount.Text.IndexOf("."))), True) & " , "
            Label23.Text += NumberToEnWord(Val(Mid(Discount.Text.Substring(Discount.Text.IndexOf(".")), 2, 9).PadRight(Users_Digits, "0"c)), True)
        Else
            Label23.Text = NumberToEnWord(Val(Discount.Text), True)
        End If
    End Sub

    Private Sub CodeD_TextChanged(sender As Object, e As EventArgs) Handles CodeD.TextChanged
        On Error Resume Next
        '------------
        If CodeD.Text <> "" Then
            ' When DatabaseType is 1, NoName is compared with the boolean False; any other type
            ' compares it with the text 'False'.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeD.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ND = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SNameD.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' This reduces to: the balance and its currency text are shown when
                ' Users_CheckL(10) is true, or the account's Kind is empty or equals
                ' Users_PartName.
                If Users_CheckL(10) Or (Not Users_CheckL(10) And (DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = "" Or DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = Users_PartName)) Then
                    Label12.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
                Else
                    Label12.Text = ""
                End If
            Else
                SNameD.Text = ""
                Label12.Text = ""
                ND = ""
            End If
            ' The ACC_A table is emptied after use so its rows are not read again by the next
            ' lookup.
            DS.Tables("ACC_A").Clear()
        Else
            SNameD.Text = ""
            Label12.Text = ""
            ND = ""
        End If
    End Sub

    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        '------------
        If SCode.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                If Users_CheckL(10) Or (Not Users_CheckL(10) And (DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = "" Or DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = Users_PartName)) Then
                    Label13.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
                Else
                    Label13.Text = ""
                End If
                ' A non-empty KindE on the account overwrites CCode; an empty KindE leaves CCode
                ' as it was.
                If DS.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0).Item("KindE").ToString
                ' Ref runs only when the code differs from the last one handled. Clearing SCode
                ' does not reset LCode, so retyping the same code afterwards does not call Ref
                ' again.
                If LCode <> SCode.Text Then
                    Call Ref()
                    LCode = SCode.Text
                End If
            Else
                SName.Text = ""
                Label13.Text = ""
                NumCode = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            SName.Text = ""
            Label13.Text = ""
            NumCode = ""
        End If
    End Sub

    Private Sub CodeH_TextChanged(sender As Object, e As EventArgs) Handles CodeH.TextChanged
        On Error Resume Next
        '------------
        If CodeH.Text <> "" Then
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeH.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CodeH.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NameH.Text = DS.Tables("ACC_A").Rows(0).Item("Name").ToString
                If Users_CheckL(10) Or (Not Users_CheckL(10) And (DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = "" Or DS.Tables("ACC_A").Rows(0).Item("Kind").ToString = Users_PartName)) Then
                    Label26.Text = DS.Tables("ACC_A").Rows(0).Item("Rased").ToString & " " & DS.Tables("ACC_A").Rows(0).Item("SRasedE").ToString
                Else
                    Label26.Text = ""
                End If
            Else
                NameH.Text = ""
                Label26.Text = ""
            End If
            DS.Tables("ACC_A").Clear()
        Else
            NameH.Text = ""
            Label26.Text = ""
        End If
    End Sub

End Class
