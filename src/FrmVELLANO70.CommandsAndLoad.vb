' Drives an entry form for records of the "Stock_F" table: loading reads the header settings and
' lookup lists and then attaches change tracking to every text box, combo box, check box and date
' picker. Collect derives the tax, the pre-tax base, the discount or extra charge, the net and the
' balance, and it can re-sum grid DG2 through SumNumbers. Code and name fields look each other up
' in ACC_A or ACC_B and fill the matching UUID variables. The New, Exit and closing paths share
' IsChanged, CmdSave and Ok, asking whether to save before going on. Child forms get their context
' through shared variables such as T_UUID, tTPay and tNoInv, set just before they open.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports Analog

Imports System.IO.Compression

Partial Public Class FrmVELLANO70
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes which buttons and fields are usable from permission checks and header flags. On
    ''' Error Resume Next lets any failing check leave the later lines running. The NumRec and NumQ
    ''' tests come last so that, on an unsaved record, they override the enabling done above.
    ''' </summary>
    Private Sub Majed()

        On Error Resume Next

        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        ' Save can only be enabled once something has changed, and then only when NewEdit is true.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False

        TPayE.Enabled = (Users_CheckL(130) And Not OpenHistory)   'Enabled


        CmdNew.Enabled = (Users_CheckL(123) And Not OpenHistory)
        CmdMaster.Enabled = (Users_CheckL(21) And Not OpenHistory)

        SP.Visible = Users_CheckL(126) 'Enabled

        MVAT.Enabled = Hor_Rec.Check(11)                 'Enabled
        Payment.Enabled = Hor_Rec.Check(11)              'Enabled

        NumInv.ReadOnly = Hor_Rec.Check(15)


        ' The header flags below act only when Users_CheckL(0) is false; otherwise these controls
        ' keep their current state.
        If Not Users_CheckL(0) Then
            Audit.Enabled = Hor_Rec.Check(4)     'Enabled
            RMoney10.Enabled = Hor_Rec.Check(1)  'Enabled
            TSaleE1.Enabled = Hor_Rec.Check(1)   'Enabled
            TSaleE2.Enabled = Hor_Rec.Check(4)   'Enabled

            SDate.Enabled = Not Hor_Rec.Check(16)          'Enabled

            Discount.ReadOnly = Hor_Rec.Check(17)  'Enabled
            SolH.ReadOnly = Hor_Rec.Check(17)      'Enabled
        End If

        If NumRec = 0 Then CmdExp.Enabled = False

        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False

        If NumRec = 0 Then CmdImage.Enabled = False

        ' Val of a non-numeric tag such as "Freeze" is 0, so the inner test is reached only for
        ' tags that are not numbers.
        If Val(Tag) = 0 Then
            If Tag = "Freeze" Then
                CmdNew.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds grid column 0 into Maden and column 1 into Daen, converting each row by a rate, then
    ''' converts the totals back by the invoice rate SolM. Example with Users_Check(33) false and
    ''' SolM 1: a row with column 0 = 100, column 8 = 4 and a column 7 unlike SMoney adds 100 / 4 =
    ''' 25, and 25 * 1 gives Maden 25.
    ''' </summary>
    Private Sub SumNumbers()

        On Error Resume Next

        Dim s As Double = 0
        Maden = 0
        Daen = 0
        Betwen = 0

        ' An empty or zero invoice rate becomes 1, which keeps the final division by SolM from
        ' dividing by zero.
        If Val(SolM.Text) = 0 Then SolM.Text = 1

        If DG2.RowCount > 0 Then

            For I = 0 To DG2.RowCount - 1

                ' Rows with an empty column 2 add nothing to either total.
                If DG2.Item(2, I).Value <> "" Then

                    ' The invoice rate is used when the row has no currency in column 7 or uses
                    ' the invoice currency; otherwise the row's own rate in column 8 is used.
                    If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney.Text Then
                        s = Val(SolM.Text)
                    Else
                        s = Val(DG2.Item(8, I).Value)
                    End If

                    ' Users_Check(33) picks the direction: multiply by the row rate and then
                    ' divide by SolM, or divide and then multiply.
                    If Users_Check(33) Then
                        Maden += Val(DG2.Item(0, I).Value) * s
                        Daen += Val(DG2.Item(1, I).Value) * s
                    Else
                        ' A row rate of 0 or an empty row rate falls back to the invoice rate.
                        If s = 0 Then s = Val(SolM.Text)
                        Maden += Val(DG2.Item(0, I).Value) / s
                        Daen += Val(DG2.Item(1, I).Value) / s
                    End If

                End If

            Next

            If Users_Check(33) Then
                Maden = Math.Round(Maden / Val(SolM.Text), Users_Digits)
                Daen = Math.Round(Daen / Val(SolM.Text), Users_Digits)
            Else
                Maden = Math.Round(Maden * Val(SolM.Text), Users_Digits)
                Daen = Math.Round(Daen * Val(SolM.Text), Users_Digits)
            End If

            ' Betwen is the size of the gap between the two totals, whichever one is larger.
            Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)

        End If

    End Sub

    ''' <summary>
    ''' Asks whether to save pending changes when saving is possible and Users_Check(0) allows the
    ''' prompt. Cancel stops at once, Yes saves, and No discards. Ok starts as True, so a skipped
    ''' prompt or a No answer goes straight on; S_Save may clear it and stop the new entry.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNew.Click

        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then

            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then Exit Sub

            Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save((False))

        End If

        If Ok Then

            ' Check_For_Edit is called with the current record's details before NewEdit and UUID
            ' are reset for the blank entry.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)


            NewEdit = True

            UUID = ""

            NumInv.Focus()

            Fill_Card(Not Hor_Rec.Check(0))

        End If

        ' Cancel leaves before the wait cursor is set, so every path that sets it also reaches
        ' this reset.
        Cursor = Cursors.Default

    End Sub

    Private Sub CmdSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdSave.Click

        S_Save((True))

    End Sub

    ''' <summary>
    ''' The child form gets the current UUID through T_UUID. Users_Check(10) decides whether it
    ''' opens modeless, so this method returns at once, or modal.
    ''' </summary>
    Private Sub CmdMaster_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdMaster.Click

        On Error Resume Next

        Dim FFrmQNE1 As New FrmQNE1

        T_UUID = UUID
        GSearch(8) = ""

        New_Edit(10) = Users_CheckL(22)

        If Users_Check(10) Then
            FFrmQNE1.Show(Me)
        Else
            FFrmQNE1.ShowDialog(Me)
        End If

    End Sub

    ''' <summary>
    ''' Nothing opens for an unsaved record. History_Check gets a summary of name, net and currency.
    ''' </summary>
    Private Sub CmdExp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExp.Click

        If NumRec = 0 Then Exit Sub

        Dim FFrmSME06 As New FrmSME06

        History_Check(133, NumInv.Text, Hor_Rec.Shortcut2, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)

        T_UUID = UUID
        tTPay = NumInv.Text
        FFrmSME06.STable = "Stock_F"
        FFrmSME06.TNew_Edit = NewEdit

        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)

        ' tSolOther is set before the dialog and read back after it, so the dialog can change
        ' SolOther. Writing SolOther then raises the form's change tracking.
        FFrmSME06.ShowDialog(Me)

        SolOther.Text = tSolOther

    End Sub

    ''' <summary>
    ''' Works like CmdExp_Click but also passes the currency, the invoice rate and the RMoney10
    ''' state, the last through the dialog's Tag.
    ''' </summary>
    Private Sub CmdExp1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExp1.Click

        If NumRec = 0 Then Exit Sub

        Dim FFrmSME07 As New FrmSME07

        History_Check(140, NumInv.Text, Hor_Rec.Shortcut2, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)

        T_UUID = UUID
        tTPay = NumInv.Text
        FFrmSME07.STable = "Stock_F"
        FFrmSME07.Tag = RMoney10.Checked
        FFrmSME07.TNew_Edit = NewEdit

        tMoney = SMoney.Text
        tSolM = Val(SolM.Text)
        tNoInv = NoInv
        tSolOther = Val(SolOther.Text)

        FFrmSME07.ShowDialog(Me)

        SolOther.Text = tSolOther

    End Sub

    ''' <summary>
    ''' Passes the record's number, invoice text and UUID through shared variables before opening
    ''' the document dialog modally.
    ''' </summary>
    Private Sub CmdImage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdImage.Click

        If NumRec = 0 Then Exit Sub

        Dim FFrmDocE As New FrmDocE

        History_Check(124, NumInv.Text, Hor_Rec.Shortcut2, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)

        tNoInv = NoInv
        tTPay = NumInv.Text
        T_UUID = UUID
        FFrmDocE.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Sets SExit to tell Me_FormClosing whether the close is approved. Cancel returns without
    ''' closing and leaves SExit as the caller set it. If the save clears Ok, SExit becomes False
    ''' and the form stays open.
    ''' </summary>
    Private Sub Sub_Exit()

        If CmdSave.Enabled And Users_Check(3) Then

            Dim Answer As Integer = MsgBox(LMessage(17), MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, STitle)
            If Answer = MsgBoxResult.Cancel Then Exit Sub

            Ok = True

            Cursor = Cursors.WaitCursor
            If Answer = MsgBoxResult.Yes Then S_Save((False))
            Cursor = Cursors.Default

            SExit = Ok
            If Ok Then Close()

        Else

            SExit = True
            Close()

        End If

    End Sub

    ''' <summary>
    ''' SExit is reset so that Sub_Exit alone decides whether the form closes.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdExit.Click

        SExit = False
        Sub_Exit()

    End Sub

    ''' <summary>
    ''' F1 gives Hor_Rec to the settings dialog through Temp_Hor_Rec and reads it back afterwards,
    ''' then refreshes the grid and marks the form as changed. F10 and F9 work only while their
    ''' buttons are enabled, so the shortcuts follow the same rules as the buttons.
    ''' </summary>
    Private Sub Me_KeyDown(oSender As Object, oKeyEventArgs As KeyEventArgs) Handles Me.KeyDown

        If oKeyEventArgs.KeyCode = Keys.F1 Then
            Dim FFrmSME12 As New FrmSME12

            Temp_Hor_Rec = Hor_Rec

            FFrmSME12.SType = 7

            FFrmSME12.ShowDialog(Me)
            Hor_Rec = Temp_Hor_Rec
            Ins_To_Flex2()

            SomethingChanged()
        ElseIf oKeyEventArgs.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.PerformClick()
        ElseIf oKeyEventArgs.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.PerformClick()
        ElseIf oKeyEventArgs.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()
        ElseIf oKeyEventArgs.KeyCode = Keys.Menu And Users_CheckL(0) Then
            Label1.Font = New Font(Label1.Font, FontStyle.Underline)
            Label2.Font = New Font(Label2.Font, FontStyle.Underline)
            Label7.Font = New Font(Label7.Font, FontStyle.Underline)
            Label8.Font = New Font(Label8.Font, FontStyle.Underline)
            Label12.Font = New Font(Label12.Font, FontStyle.Underline)
            Label10.Font = New Font(Label10.Font, FontStyle.Underline)
            Label20.Font = New Font(Label20.Font, FontStyle.Underline)
            Label24.Font = New Font(Label24.Font, FontStyle.Underline)
            Label19.Font = New Font(Label19.Font, FontStyle.Underline)
            Label21.Font = New Font(Label21.Font, FontStyle.Underline)
            Label15.Font = New Font(Label15.Font, FontStyle.Underline)
            Label18.Font = New Font(Label18.Font, FontStyle.Underline)
            Label17.Font = New Font(Label17.Font, FontStyle.Underline)
        End If
    End Sub

    ''' <summary>
    ''' dano starts as False, so Collect does nothing while the fields are filled. Hor_Rec is read
    ''' first because the later loaders and Fill_Card use it.
    ''' </summary>
    Private Sub Me_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        dano = False

        NoInv = tNoInv
        CodeInv = tCodeInv
        UUID = T_UUID

        SFind = ""

        Read_Hor_Rec(0, NoInv, CodeInv, Hor_Rec)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ContNoInv(ArNoInvContract, ContType, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_Money(SMoney, LSolM)

        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        Read_TInvoices(10)

        C_Labels()

        ' Handlers are attached only after loading, so values set while loading do not mark the
        ' form as changed. Relaxed delegate conversion lets the parameterless SomethingChanged
        ' handle events of any signature.
        For Each T In GetAllControls(Controls)

            If TypeOf T Is TextBox Then
                AddHandler CType(T, TextBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler CType(T, TextBox).TextChanged, AddressOf SomethingChanged
            End If

            If TypeOf T Is ComboBox Then
                AddHandler CType(T, ComboBox).KeyPress, New KeyPressEventHandler(AddressOf Field_KeyPress)
                AddHandler CType(T, ComboBox).TextChanged, AddressOf SomethingChanged
                AddHandler CType(T, ComboBox).SelectedIndexChanged, AddressOf SomethingChanged
            End If

            If TypeOf T Is CheckBox Then
                AddHandler CType(T, CheckBox).CheckedChanged, AddressOf SomethingChanged
            End If

            If TypeOf T Is DateTimePicker Then
                AddHandler CType(T, DateTimePicker).ValueChanged, AddressOf SomethingChanged
            End If

            ' Only controls whose AccessibleName is "K" get the extra key handling.
            If T.AccessibleName = "K" Then
                AddHandler T.KeyDown, AddressOf Field_KeyDown
            End If

        Next

    End Sub

    ''' <summary>
    ''' A close that did not come through Sub_Exit, such as the window's close box, is routed
    ''' through it here; when it is not approved, the close is cancelled.
    ''' </summary>
    Private Sub Me_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not SExit Then Sub_Exit()

        eventArgs.Cancel = Not SExit

        If SExit Then
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Tag, 11, True, TPayE.Text, True)
        End If

    End Sub

    ''' <summary>
    ''' Only the first change calls Majed, so button states are recomputed once each time the form
    ''' goes from unchanged to changed.
    ''' </summary>
    Private Sub SomethingChanged()

        If Not IsChanged Then
            IsChanged = True
            Majed()
        End If

    End Sub

    ''' <summary>
    ''' dano is cleared during the work and set again at the end, so a call back into Collect while
    ''' these fields are rewritten returns at once. Because of On Error Resume Next, dano is set
    ''' again even if a step fails.
    ''' </summary>
    Private Sub Collect()

        On Error Resume Next

        If dano Then

            dano = False

            ' With Audit checked, Total is taken as the pre-tax amount: Total 100 at rate 15 gives
            ' a tax of 15. Unchecked, Total includes tax: 100 - 100 / 1.15 gives 13.04 at two
            ' digits. A rate of 0 leaves MVAT as it was.
            If Audit.Checked And Not Val(Payment.Text) = 0 Then
                MVAT.Text = Math.Round(Val(Total.Text) * Val(Payment.Text) / 100, Users_Digits)
            ElseIf Not Audit.Checked And Not Val(Payment.Text) = 0 Then
                MVAT.Text = Math.Round(Val(Total.Text) - (Val(Total.Text) / (1 + Val(Payment.Text) / 100)), Users_Digits)
            End If

            If Audit.Checked Then
                WithOut = Math.Round(Val(Total.Text), Users_Digits)
            Else
                WithOut = Math.Round(Val(Total.Text) - Val(MVAT.Text), Users_Digits)
            End If

            ' A positive Discount sets the deduction SolH; a negative one sets the extra charge
            ' SolOther from its absolute value. Zero changes neither.
            If Val(Discount.Text) > 0 Then
                SolH.Text = Math.Round(WithOut * Val(Discount.Text) / 100, Users_Digits)
            ElseIf Val(Discount.Text) < 0 Then
                SolOther.Text = Math.Round(WithOut * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
            End If

            ' Unless Hor_Rec.Check(13) is set, the tax is rescaled to the adjusted base. With
            ' WithOut 100, MVAT 15 and SolH 10, the result is 90 * 15 / 100 = 13.5. Testing
            ' WithOut <> 0 avoids dividing by zero.
            If WithOut <> 0 And Not Hor_Rec.Check(13) And TSaleE1.Checked Then
                MVAT.Text = Math.Round((WithOut - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text) / WithOut, Users_Digits)
            ElseIf WithOut <> 0 And Not Hor_Rec.Check(13) And Not TSaleE1.Checked Then
                MVAT.Text = Math.Round((WithOut - Val(SolH.Text)) * Val(MVAT.Text) / WithOut, Users_Digits)
            End If

            If TSaleE2.Checked Then MVAT.Text = 0

            ' SolOther counts toward the net only when TSaleE1 is checked. Continuing the example:
            ' 100 + 13.5 - 10 = 103.5.
            If TSaleE1.Checked Then
                SolNet.Text = Math.Round(WithOut + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits)
            Else
                SolNet.Text = Math.Round(WithOut + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
            End If

            ' When the first payment type is selected, SolD takes the whole net.
            If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text

            If Hor_Rec.Check(6) Then
                Ins_To_Flex2()
                SumNumbers()
            End If

            Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

            dano = True

        End If

    End Sub

    ''' <summary>
    ''' The date decides whether Save is possible. Setting IsChanged here means the SomethingChanged
    ''' handler attached later in Me_Load finds it already set and skips Majed, so this Save state
    ''' stands.
    ''' </summary>
    Private Sub SDate_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SDate.ValueChanged

        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit
        IsChanged = True

    End Sub

    ''' <summary>
    ''' Each of the three check boxes changes the totals, so any of them reruns Collect.
    ''' </summary>
    Private Sub Audit_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TSaleE2.CheckedChanged, TSaleE1.CheckedChanged, Audit.CheckedChanged

        Collect()

    End Sub

    ''' <summary>
    ''' Finds the ACC_A account with this code among rows whose NoName is false. DatabaseType 1
    ''' compares with a boolean literal and the other types with the text 'False'. Doubling single
    ''' quotes keeps a quote typed in the code inside the SQL string.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SCode.TextChanged

        On Error Resume Next

        If SCode.Text <> "" Then

            Dim ADS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", ADS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & SCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", ADS)
            End If

            If ADS.Tables("ACC_A").Rows.Count > 0 Then

                NumCode = ADS.Tables("ACC_A").Rows(0)("UUID").ToString
                ' Setting SName raises SName_TextChanged, but SCode is not empty then, so no
                ' reverse lookup follows.
                SName.Text = ADS.Tables("ACC_A").Rows(0)("Name").ToString

                If Hor_Rec.Check(3) Then TPay.Text = ADS.Tables("ACC_A").Rows(0)("TPayE").ToString
                Discount.Text = ADS.Tables("ACC_A").Rows(0)("Discount").ToString
                ' Salesman and the ACC_B code are replaced only when the account holds values for
                ' them; setting CCode starts its own lookup.
                If ADS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = ADS.Tables("ACC_A").Rows(0)("KindR").ToString
                If ADS.Tables("ACC_A").Rows(0)("KindE").ToString <> "" Then CCode.Text = ADS.Tables("ACC_A").Rows(0)("KindE").ToString

                ' The account matching CodeD or Hor_Rec.Code4 gets SolD zeroed before the totals
                ' are recomputed.
                If SCode.Text = CodeD Or SCode.Text = Hor_Rec.Code4 Then
                    SolD.Text = 0
                End If

                Collect()

            Else
                SName.Text = ""
                NumCode = ""
            End If

            ADS.Clear()

        Else
            SName.Text = ""
            NumCode = ""
        End If

    End Sub

    ''' <summary>
    ''' Looks an account up by name only while no code is entered. Of several rows with the same
    ''' name, the first returned wins. Setting SCode then raises SCode_TextChanged, which loads the
    ''' rest of the account.
    ''' </summary>
    Private Sub SName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SName.TextChanged

        On Error Resume Next

        If SName.Text <> "" And SCode.Text = "" Then

            Dim ADS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", ADS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & SName.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", ADS)
            End If

            If ADS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = ADS.Tables("ACC_A").Rows(0)("UUID").ToString
                SCode.Text = ADS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = ""
            End If

            ADS.Clear()

        End If

    End Sub

    ''' <summary>
    ''' The same lookup as SCode_TextChanged, run against ACC_B.
    ''' </summary>
    Private Sub CCode_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CCode.TextChanged

        On Error Resume Next

        If CCode.Text <> "" Then

            Dim ADS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", ADS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & CCode.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", ADS)
            End If

            If ADS.Tables("ACC_B").Rows.Count > 0 Then

                NCustomer = ADS.Tables("ACC_B").Rows(0)("UUID").ToString
                Customer.Text = ADS.Tables("ACC_B").Rows(0)("Name").ToString
                ' The ACC_A code stored on the ACC_B row is copied into SCode only while no
                ' account is chosen, which in turn runs the account lookup.
                If ADS.Tables("ACC_B").Rows(0)("RMoney").ToString() <> "" And NumCode = "" Then SCode.Text = ADS.Tables("ACC_B").Rows(0)("RMoney").ToString()

            Else
                Customer.Text = ""
                NCustomer = ""
            End If

            ADS.Clear()

        Else
            Customer.Text = ""
            NCustomer = ""
        End If

    End Sub

    ''' <summary>
    ''' Reverse lookup by name; filling CCode raises CCode_TextChanged for the rest of the fields.
    ''' </summary>
    Private Sub Customer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Customer.TextChanged

        On Error Resume Next

        If Customer.Text <> "" And CCode.Text = "" Then

            Dim ADS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_B", ADS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Customer.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_B", ADS)
            End If

            If ADS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = ADS.Tables("ACC_B").Rows(0)("UUID").ToString
                CCode.Text = ADS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = ""
            End If

            ADS.Clear()

        End If

    End Sub

    ''' <summary>
    ''' A found account is also stored in Hor_Rec.Code1 and Name1, and the totals are rerun. Setting
    ''' Name1 raises Name1_TextChanged, which does nothing because Code1 is not empty.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Code1.TextChanged

        On Error Resume Next

        If Code1.Text <> "" Then

            Dim ADS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code1.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", ADS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Code1.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", ADS)
            End If

            If ADS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = ADS.Tables("ACC_A").Rows(0)("UUID").ToString
                Name1.Text = ADS.Tables("ACC_A").Rows(0)("Name").ToString
                Hor_Rec.Code1 = Code1.Text
                Hor_Rec.Name1 = Name1.Text
                Collect()
            Else
                Name1.Text = "" : NumCode1 = ""
            End If

            ADS.Clear()

        Else
            Name1.Text = "" : NumCode1 = ""
        End If

    End Sub

    ''' <summary>
    ''' Filling Code1 raises Code1_TextChanged, which repeats the lookup by code and calls Collect.
    ''' </summary>
    Private Sub Name1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Name1.TextChanged
        On Error Resume Next

        If Name1.Text <> "" And Code1.Text = "" Then

            Dim ADS As New DataSet

            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Name1.Text.Replace("'", "''") & "' And [NoName] = False", "ACC_A", ADS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Name1.Text.Replace("'", "''") & "' And [NoName] = 'False'", "ACC_A", ADS)
            End If

            If ADS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = ADS.Tables("ACC_A").Rows(0)("UUID").ToString
                Code1.Text = ADS.Tables("ACC_A").Rows(0)("Code").ToString
                Hor_Rec.Code1 = Code1.Text
                Hor_Rec.Name1 = Name1.Text
            Else
                NumCode1 = ""
            End If

            ADS.Clear()

        End If
    End Sub

End Class
