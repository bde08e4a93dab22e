' Drives a record form saved to the Stock_F table. It enables or disables commands and fields,
' recomputes the tax, discount, net and balance fields, and looks up accounts by code or by name
' as the user types. Me_Load loads Hor_Rec and fills the lists, then wires each TextBox, ComboBox,
' CheckBox and DateTimePicker so that the first edit calls SomethingChanged, which sets IsChanged
' and reruns Majed. Collect only runs while dano is True, and it holds dano False during its own
' run, so field changes it triggers cannot re-enter it. New, exit and form closing share a
' prompt-then-S_Save path, and child forms receive shared values such as T_UUID, tTPay, tNoInv and
' tSolOther, which must be set before ShowDialog and are read back after it.
Imports ACCOUNT.IncomingsForm
Imports ACCOUNT.Module01
Imports ACCOUNT.Module02
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Functions
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports ACCOUNT.Sp_Stock_A
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports ZXing
Imports System.Net.Http
Imports System.Net.Mail
Imports Newtonsoft.Json
Imports ACCOUNT.Zatca_Operations
Imports System.Security.Cryptography.X509Certificates
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports System.Web
Imports System.Security.Cryptography

Partial Public Class FrmSNA70
    Inherits System.Windows.Forms.Form
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Majed()
        On Error Resume Next
        ' While OpenHistory is set, these three buttons stay disabled; the NumRec checks further
        ' down can only disable them further, never enable them.
        CmdExp.Enabled = Not OpenHistory
        CmdExp1.Enabled = Not OpenHistory
        CmdImage.Enabled = Not OpenHistory

        ' Save needs both an edit since the last reset of IsChanged and a NewEdit of True; with no
        ' edit it is always off.
        If IsChanged = True Then
            CmdSave.Enabled = NewEdit
        Else
            CmdSave.Enabled = False
        End If

        ' Each of these needs its own Users_CheckL permission and is also blocked while
        ' OpenHistory is set.
        TPayE.Enabled = Users_CheckL(130) And Not OpenHistory

        CmdNew.Enabled = Users_CheckL(123) And Not OpenHistory
        CmdMaster.Enabled = Users_CheckL(21) And Not OpenHistory

        SP.Visible = Users_CheckL(126)

        ' MVAT and Payment share one flag, so the tax amount and its rate are enabled or disabled
        ' together.
        MVAT.Enabled = Hor_Rec.Check(11)
        Payment.Enabled = Hor_Rec.Check(11)

        NumInv.ReadOnly = Hor_Rec.Check(15)

        ' The Hor_Rec locks below apply only when Users_CheckL(0) is False; when it is True these
        ' controls keep whatever state they already had.
        If Users_CheckL(0) = False Then
            Audit.Enabled = Hor_Rec.Check(4)
            RMoney10.Enabled = Hor_Rec.Check(1)
            TSaleE1.Enabled = Hor_Rec.Check(1)
            TSaleE2.Enabled = Hor_Rec.Check(4)

            SDate.Enabled = Not Hor_Rec.Check(16)

            Discount.ReadOnly = Hor_Rec.Check(17)
            SolH.ReadOnly = Hor_Rec.Check(17)
        End If

        ' A NumRec of 0 disables the three record buttons whatever the permissions, and a NumQ of
        ' 0 does the same for CmdMaster.
        If NumRec = 0 Then CmdExp.Enabled = False
        If NumRec = 0 Then CmdExp1.Enabled = False
        If NumQ = 0 Then CmdMaster.Enabled = False
        If NumRec = 0 Then CmdImage.Enabled = False

        ' Val of a tag with no leading number, such as "Freeze", is 0, so the Freeze test only
        ' runs for such tags; a tag like "5" skips it.
        If Val(Me.Tag) = 0 Then
            If Me.Tag = "Freeze" Then CmdNew.Enabled = False
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SumNumbers()
        On Error Resume Next
        ' Maden, Daen and Betwen are shared fields reset on each call; with an empty DG2 they stay
        ' 0.
        Dim MVal As Double = 0 : Maden = 0 : Daen = 0 : Betwen = 0
        ' SolM is used as a divisor and multiplier below, so an empty or zero rate is forced to 1.
        If Val(SolM.Text) = 0 Then SolM.Text = 1
        If DG2.RowCount > 0 Then
            For I As Integer = 0 To DG2.RowCount - 1
                ' Rows with an empty column 2 add nothing to either total.
                If DG2.Item(2, I).Value <> "" Then
                    ' A row uses the invoice rate SolM when its column 7 is empty or equals
                    ' SMoney; otherwise it uses its own rate from column 8.
                    If DG2.Item(7, I).Value = "" Or DG2.Item(2, I).Value = "" Or DG2.Item(7, I).Value = SMoney.Text Then
                        MVal = Val(SolM.Text)
                    Else
                        MVal = Val(DG2.Item(8, I).Value)
                    End If
                    ' Users_Check(33) sets the direction of conversion. Example with debit 100,
                    ' row rate 4 and SolM 2: with the flag set, 100 * 4 = 400 and then 400 / 2 =
                    ' 200; with it clear, 100 / 4 = 25 and then 25 * 2 = 50. In this branch a row
                    ' rate of 0 adds nothing.
                    If Users_Check(33) Then
                        Maden = Maden + Val(DG2.Item(0, I).Value) * MVal
                        Daen = Daen + Val(DG2.Item(1, I).Value) * MVal
                    Else
                        ' A row rate of 0 or an empty row rate falls back to the invoice rate.
                        If MVal = 0 Then MVal = Val(SolM.Text)
                        Maden = Maden + Val(DG2.Item(0, I).Value) / MVal
                        Daen = Daen + Val(DG2.Item(1, I).Value) / MVal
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
            ' Betwen is the unsigned gap between the rounded totals, e.g. Maden 200 and Daen 150
            ' give 50 either way round.
            Betwen = Math.Round(Math.Abs(Maden - Daen), Users_Digits)
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok is set True before the optional save and read after it to decide whether the form is
        ' reset.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' The AbortRetryIgnore and OkCancel flags add up to the YesNoCancel value (2 + 1 = 3),
            ' so the box shows Yes, No and Cancel. Cancel keeps the record, Yes saves first, and
            ' No goes on without saving.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, STitle)
            ' Cancel leaves before the wait cursor is set, so no cursor reset is needed on this
            ' path.
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok Then
            ' Check_For_Edit receives the outgoing record's NumRec, NewEdit, date and TPayE, so it
            ' must run before the next line resets NewEdit and UUID.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
            NewEdit = True : UUID = ""
            ' Fill_Card receives the inverse of Hor_Rec.Check(0), while Me_Load always passes
            ' True.
            NumInv.Focus() : Fill_Card(Not Hor_Rec.Check(0))
        End If
        Me.Cursor = Cursors.Default
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        ' The button passes True to S_Save, while the prompted saves in CmdNew_Click and Sub_Exit
        ' pass False.
        S_Save(True)

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmdMaster_Click(sender As Object, e As EventArgs) Handles CmdMaster.Click
        On Error Resume Next
        Dim New_FrmQNA1 As New FrmQNA1
        ' T_UUID hands the current record key to FrmQNA1, and GSearch(8) is cleared before it
        ' opens.
        T_UUID = UUID : GSearch(8) = ""
        New_Edit(10) = Users_CheckL(22)
        ' With Users_Check(10) set, the form opens modeless and this handler returns at once;
        ' otherwise it waits until the dialog closes.
        If Users_Check(10) Then
            New_FrmQNA1.Show(Me)
        Else
            New_FrmQNA1.ShowDialog(Me)
        End If

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmdExp_Click(sender As Object, e As EventArgs) Handles CmdExp.Click
        ' With no record there is nothing to pass, so the child form is not created.
        If NumRec = 0 Then Exit Sub
        Dim New_FrmSMA06 As New FrmSMA06
        ' The history entry is written before the dialog opens. Its text joins SName, SolNet and
        ' SMoney as "name - net currency".
        History_Check(133, NumInv.Text, Hor_Rec.Shortcut1, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)
        ' Most inputs go through shared variables; only STable and TNew_Edit are set on the child
        ' form itself.
        T_UUID = UUID : tTPay = NumInv.Text : New_FrmSMA06.STable = "Stock_F"
        New_FrmSMA06.TNew_Edit = NewEdit : tNoInv = NoInv : tSolOther = Val(SolOther.Text)

        New_FrmSMA06.ShowDialog(Me)
        ' Whatever the dialog leaves in tSolOther replaces the field, and this fires the field's
        ' change handlers.
        SolOther.Text = tSolOther

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmdExp1_Click(sender As Object, e As EventArgs) Handles CmdExp1.Click
        If NumRec = 0 Then Exit Sub

        Dim New_FrmSMA07 As New FrmSMA07
        History_Check(140, NumInv.Text, Hor_Rec.Shortcut1, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)
        T_UUID = UUID : tTPay = NumInv.Text : New_FrmSMA07.STable = "Stock_F"
        ' Tag carries the RMoney10 check state as a Boolean rather than text.
        New_FrmSMA07.Tag = RMoney10.Checked
        New_FrmSMA07.TNew_Edit = NewEdit
        ' Unlike CmdExp, this dialog also gets the currency and the invoice rate through tMoney
        ' and tSolM.
        tMoney = SMoney.Text : tSolM = Val(SolM.Text) : tNoInv = NoInv
        tSolOther = Val(SolOther.Text)
        New_FrmSMA07.ShowDialog(Me)
        SolOther.Text = tSolOther

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        If NumRec = 0 Then Exit Sub
        Dim New_FrmDocA As New FrmDocA
        ' This history entry uses code 124 with the same description format as the export buttons.
        History_Check(124, NumInv.Text, Hor_Rec.Shortcut1, SName.Text + " - " + SolNet.Text + " " + SMoney.Text)
        tNoInv = NoInv : tTPay = NumInv.Text : T_UUID = UUID
        New_FrmDocA.ShowDialog(Me)

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Sub_Exit()
        ' The save prompt appears only when Save is enabled and Users_Check(3) is set; otherwise
        ' the form closes without asking.
        If CmdSave.Enabled And Users_Check(3) Then
            ' This local NumRec hides the form's NumRec, so the prompt answer never overwrites the
            ' record number.
            Dim NumRec As Integer = 0 : NumRec = MsgBox(LMessage(17), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Question + MsgBoxStyle.OkCancel, STitle)
            If NumRec = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If NumRec = vbYes Then S_Save(False)
            Me.Cursor = Cursors.Default
            ' SExit takes Ok, so the form closes only when Ok is still True after the optional
            ' save, and Me_FormClosing reads SExit for the same decision.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is cleared so that Sub_Exit decides afresh on each click, even after an earlier
        ' cancelled exit.
        SExit = False : Sub_Exit()
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Hor_Rec is copied out before the dialog and read back after it, so settings changed in
        ' FrmSMA12 through Temp_Hor_Rec reach this form. The grid is then refilled and the form
        ' marked as changed.
        If e.KeyCode = Keys.F1 Then
            Dim New_FrmSMA12 As New FrmSMA12 : Temp_Hor_Rec = Hor_Rec
            New_FrmSMA12.SType = 7
            New_FrmSMA12.ShowDialog(Me)
            Hor_Rec = Temp_Hor_Rec
            Ins_To_Flex2()
            SomethingChanged()
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.PerformClick()
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled = True Then
            CmdNew.PerformClick()

        ElseIf e.KeyCode = Keys.Escape Then
            CmdExit.PerformClick()

        ElseIf e.KeyCode = Keys.Menu And Users_CheckL(0) = True Then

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
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' dano starts False, so Collect does nothing while loading fills the fields.
        dano = False
        ' Values the caller left in shared variables become this form's record number, code, key
        ' and search text.
        NoInv = tNoInv : CodeInv = tCodeInv : UUID = T_UUID : SFind = ""
        ' Hor_Rec is loaded before any list or the card is filled.
        Read_Hor_Rec(0, NoInv, CodeInv, Hor_Rec)
        Read_PartName(TPayE, "Stock_F", "TPayE")
        Read_TPay(TPay, True)
        Read_ContNoInv(ContType, EnNoInvContract, CodeInvContract)
        Read_FSalesMan(SalesMan, CodeInv)
        Read_Money(SMoney, LSolM)

        Fill_Card(True)
        FillDataSetAndView()
        ShowPosition()
        Read_TInvoices(10)
        C_Labels()
        ' The change handlers are attached only after the fills above, so loading does not count
        ' as an edit. Each wired change calls SomethingChanged, which only acts on the first one.
        For Each ctr As Control In GetAllControls(Controls)
            If TypeOf ctr Is TextBox Then
                AddHandler DirectCast(ctr, TextBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctr, TextBox).TextChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf ctr Is ComboBox Then
                AddHandler DirectCast(ctr, ComboBox).KeyPress, AddressOf Field_KeyPress
                AddHandler DirectCast(ctr, ComboBox).TextChanged, Sub(a, b) SomethingChanged()
                AddHandler DirectCast(ctr, ComboBox).SelectedIndexChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf ctr Is CheckBox Then
                AddHandler DirectCast(ctr, CheckBox).CheckedChanged, Sub(a, b) SomethingChanged()
            ElseIf TypeOf ctr Is DateTimePicker Then
                AddHandler DirectCast(ctr, DateTimePicker).ValueChanged, Sub(a, b) SomethingChanged()
            End If
            ' An AccessibleName of "K" gives any control type Field_KeyDown as well.
            If ctr.AccessibleName = "K" Then AddHandler ctr.KeyDown, AddressOf Field_KeyDown
        Next
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Me_FormClosing(ByVal sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When closing starts elsewhere, such as the window's close box, SExit is False and the
        ' prompt runs here. When Sub_Exit itself calls Me.Close, SExit is already True, so there
        ' is no second prompt.
        If SExit = False Then Sub_Exit()
        ' Closing is cancelled when the user picked Cancel or Ok came back False.
        e.Cancel = Not SExit
        ' Check_For_Edit runs only when the form really closes.
        If SExit Then Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)

    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SomethingChanged()
        ' Only the first change reruns Majed; later changes return here until IsChanged is cleared
        ' again.
        If IsChanged = True Then Exit Sub
        IsChanged = True
        Majed()
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Collect()
        ' The dano gate also blocks re-entry when the fields written below fire their change
        ' handlers, and dano is set back at the end.
        On Error Resume Next
        If dano Then dano = False Else Exit Sub
        ' With Audit checked the tax is added on top: Total 100 at 15 gives 15. Unchecked, Total
        ' already includes it: 115 - 115 / 1.15 = 15. A rate of 0 leaves MVAT as it was.
        If Audit.Checked = True And Val(Payment.Text) <> 0 Then
            MVAT.Text = Math.Round(Val(Total.Text) * Val(Payment.Text) / 100, Users_Digits)
        ElseIf Audit.Checked = False And Val(Payment.Text) <> 0 Then
            MVAT.Text = Math.Round(Val(Total.Text) - Val(Total.Text) / (1 + Val(Payment.Text) / 100), Users_Digits)
        End If

        ' WithOut is the amount before tax; both examples above give 100.
        If Audit.Checked = True Then
            WithOut = Math.Round(Val(Total.Text), Users_Digits)
        Else
            WithOut = Math.Round(Val(Total.Text) - Val(MVAT.Text), Users_Digits)
        End If
        ' A positive Discount sets SolH as a percentage of WithOut, a negative one sets SolOther,
        ' and zero leaves both alone: 10 on 100 gives SolH 10, and -5 gives SolOther 5.
        If Val(Discount.Text) > 0 Then SolH.Text = Math.Round(WithOut * Val(Discount.Text) / 100, Users_Digits) Else If Val(Discount.Text) < 0 Then SolOther.Text = Math.Round(WithOut * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        ' Unless Hor_Rec.Check(13) is set, the tax is scaled to the adjusted base. With WithOut
        ' 100, MVAT 15 and SolH 10, the result is 90 * 15 / 100 = 13.5, and with TSaleE1 checked
        ' SolOther is added to the base. A WithOut of 0 skips the scaling, which avoids dividing
        ' by zero.
        If WithOut <> 0 And Hor_Rec.Check(13) = False And TSaleE1.Checked = True Then MVAT.Text = Math.Round(((WithOut - Val(SolH.Text) + Val(SolOther.Text)) * Val(MVAT.Text)) / WithOut, Users_Digits) Else If WithOut <> 0 And Hor_Rec.Check(13) = False And TSaleE1.Checked = False Then MVAT.Text = Math.Round(((WithOut - Val(SolH.Text)) * Val(MVAT.Text)) / WithOut, Users_Digits)

        ' TSaleE2 zeroes the tax after all the steps above, so the net below excludes it.
        If TSaleE2.Checked = True Then MVAT.Text = 0
        ' From the example: 100 + 13.5 - 10 = 103.5, and with TSaleE1 checked any SolOther is
        ' added as well.
        If TSaleE1.Checked = True Then SolNet.Text = Math.Round(WithOut + Val(MVAT.Text) - Val(SolH.Text) + Val(SolOther.Text), Users_Digits) Else SolNet.Text = Math.Round(WithOut + Val(MVAT.Text) - Val(SolH.Text), Users_Digits)
        ' When the first TPay entry is selected, the whole net is copied into SolD.
        If TPay.SelectedIndex = 0 Then SolD.Text = SolNet.Text
        ' Both calls sit inside the single-line If, so the grid is refilled and re-summed only
        ' when Hor_Rec.Check(6) is set.
        If Hor_Rec.Check(6) Then Ins_To_Flex2() : SumNumbers()
        Balance.Text = Math.Round(Val(SolNet.Text) - Val(SolPay.Text), Users_Digits)

        dano = True
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SDate_ValueChanged(sender As Object, e As EventArgs) Handles SDate.ValueChanged
        ' Save needs both a False result from Check_For_Quarter for the new date and a NewEdit of
        ' True. This handler sets IsChanged itself, so the SomethingChanged handler wired in
        ' Me_Load finds it already set and does not rerun Majed, and this Save value stands.
        CmdSave.Enabled = Not Check_For_Quarter(SDate.Value) And NewEdit : IsChanged = True
    End Sub
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        ' An empty code clears the name and the account key.
        If SCode.Text <> "" Then
            Dim XSAcc As New DataSet
            ' With DatabaseType 1, NoName is compared with a bare False; other types compare it
            ' with the text 'False'. Single quotes in the code are doubled inside the literal.
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", XSAcc)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", XSAcc)
            End If
            ' Only the first matching row is used.
            If XSAcc.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = XSAcc.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SName.Text = XSAcc.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' The account's own TPay replaces the current choice only when Hor_Rec.Check(3) is
                ' set.
                If Hor_Rec.Check(3) Then TPay.Text = XSAcc.Tables("ACC_A").Rows(0).Item("TPay").ToString
                Discount.Text = XSAcc.Tables("ACC_A").Rows(0).Item("Discount").ToString
                ' Empty KindR or KindE values leave SalesMan and CCode as they were. Setting CCode
                ' fires CCode_TextChanged, which does not write SCode back, because NumCode was
                ' already set above.
                If XSAcc.Tables("ACC_A").Rows(0).Item("KindR").ToString <> "" Then SalesMan.Text = XSAcc.Tables("ACC_A").Rows(0).Item("KindR").ToString
                If XSAcc.Tables("ACC_A").Rows(0).Item("KindE").ToString <> "" Then CCode.Text = XSAcc.Tables("ACC_A").Rows(0).Item("KindE").ToString
                ' SolD is zeroed when the code equals CodeD or Hor_Rec.Code4.
                If SCode.Text = CodeD Or SCode.Text = Hor_Rec.Code4 Then SolD.Text = 0
                Collect()
            Else
                SName.Text = "" : NumCode = ""
            End If
            XSAcc.Clear()
        Else
            SName.Text = "" : NumCode = ""
        End If
    End Sub
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        ' A name is looked up only while SCode is empty. A match sets SCode, which fires
        ' SCode_TextChanged and rewrites SName from that code's row; the repeated call then stops
        ' here because SCode is filled.
        If SName.Text <> "" And SCode.Text = "" Then
            Dim XSAcc As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", XSAcc)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", XSAcc)
            End If
            If XSAcc.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = XSAcc.Tables("ACC_A").Rows(0).Item("UUID").ToString
                SCode.Text = XSAcc.Tables("ACC_A").Rows(0).Item("Code").ToString
            Else
                ' With no match, the typed name stays and SCode stays empty.
                NumCode = ""
            End If
            XSAcc.Clear()
        End If
    End Sub
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim XSAcc As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", XSAcc)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", XSAcc)
            End If
            If XSAcc.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = XSAcc.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = XSAcc.Tables("ACC_B").Rows(0).Item("Name").ToString
                ' The ACC_B row's RMoney fills SCode only when no ACC_A account is chosen yet, and
                ' that runs the SCode lookup.
                If XSAcc.Tables("ACC_B").Rows(0).Item("RMoney").ToString <> "" And NumCode = "" Then SCode.Text = XSAcc.Tables("ACC_B").Rows(0).Item("RMoney").ToString
            Else
                Customer.Text = "" : NCustomer = ""
            End If
            XSAcc.Clear()
        Else
            Customer.Text = "" : NCustomer = ""
        End If
    End Sub
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        ' The same guard as SName: a name is looked up only while CCode is empty, and a match sets
        ' CCode, which runs the code lookup.
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim XSAcc As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", XSAcc)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", XSAcc)
            End If
            If XSAcc.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = XSAcc.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CCode.Text = XSAcc.Tables("ACC_B").Rows(0).Item("Code").ToString
            Else
                NCustomer = ""
            End If
            XSAcc.Clear()
        End If
    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Code1_TextChanged(sender As Object, e As EventArgs) Handles Code1.TextChanged
        On Error Resume Next
        If Code1.Text <> "" Then
            Dim XSAcc As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = False", "ACC_A", XSAcc)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(Code1.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", XSAcc)
            End If
            If XSAcc.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = XSAcc.Tables("ACC_A").Rows(0).Item("UUID").ToString
                Name1.Text = XSAcc.Tables("ACC_A").Rows(0).Item("Name").ToString
                ' The matched code and name are also stored in Hor_Rec.Code1 and Name1, so the
                ' settings record follows the field.
                Hor_Rec.Code1 = Code1.Text : Hor_Rec.Name1 = Name1.Text
                Collect()
            Else
                Name1.Text = "" : NumCode1 = ""
            End If
            XSAcc.Clear()
        Else
            Name1.Text = "" : NumCode1 = ""
        End If
    End Sub
    Private Sub Name1_TextChanged(sender As Object, e As EventArgs) Handles Name1.TextChanged
        On Error Resume Next
        If Name1.Text <> "" And Code1.Text = "" Then
            Dim XSAcc As New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(Name1.Text, "'", "''") & "' And [NoName] = False", "ACC_A", XSAcc)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(Name1.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", XSAcc)
            End If
            If XSAcc.Tables("ACC_A").Rows.Count > 0 Then
                NumCode1 = XSAcc.Tables("ACC_A").Rows(0).Item("UUID").ToString
                Code1.Text = XSAcc.Tables("ACC_A").Rows(0).Item("Code").ToString
                ' This keeps Hor_Rec in step like the code lookup, but Collect is not called here.
                Hor_Rec.Code1 = Code1.Text : Hor_Rec.Name1 = Name1.Text
            Else
                NumCode1 = ""
            End If
            XSAcc.Clear()
        End If
    End Sub
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged, TSaleE1.CheckedChanged, TSaleE2.CheckedChanged
        ' One handler serves all three check boxes, because each one picks a branch inside
        ' Collect.
        Collect()

    End Sub

End Class
