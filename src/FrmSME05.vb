''' <summary>
''' Runs the payment step of a point-of-sale sale. The cashier splits the net total in SolNet
''' between the Cash and Credit boxes, and the form works out the amount still owed (Debit, Balance)
''' or the change (VChange). On load it sets the captions, fills the bank and cash account lists,
''' opens an optional customer display on a serial port and builds an on-screen keypad. Keypad input
''' goes to whichever box last had focus, which FF records. Every edit of Cash or Credit redraws the
''' display and the second screen, and the form closes with Yes (cash, card or drawer), OK (print or
''' Enter) or Cancel (exit or Escape) so the caller can tell the outcome apart.
''' </summary>
Public Class FrmSME05
    '******* For Keyboard
    Dim Key As String
    ''' <summary>
    ''' Target of keypad input: 0 = Cash, 1 = Credit, 2 = CPrint. The GotFocus handlers set it; it
    ''' starts at 0, so the keypad writes to Cash until another box is focused.
    ''' </summary>
    Dim FF As Byte = 0

    '************ Connection for COM port
    Private Pole As New IO.Ports.SerialPort
    ''' <summary>
    ''' SCode and NumCode come from the account picker. Customer is only filled when empty, so a
    ''' value the caller sets beforehand is kept.
    ''' </summary>
    Public SCode As String
    Public Customer As String
    Public NumCode As String

    ''' <summary>
    ''' Does nothing unless Users_Check(37) is set and a port name is configured. Because errors are
    ''' ignored, a port that fails to open lets the form load with no display, and the Write calls
    ''' below are skipped.
    ''' </summary>
    Private Sub Open_Pole()
        On Error Resume Next
        If Users_Check(37) And Not Users_ComPort = "" Then
            Pole.PortName = Users_ComPort
            Pole.BaudRate = Users_ComBaudRate
            ' Parity codes 0–4 map to None, Odd, Even, Mark and Space; any other value leaves the
            ' port's current parity.
            If Users_ComParity = 0 Then
                Pole.Parity = IO.Ports.Parity.None
            ElseIf Users_ComParity = 1 Then
                Pole.Parity = IO.Ports.Parity.Odd
            ElseIf Users_ComParity = 2 Then
                Pole.Parity = IO.Ports.Parity.Even
            ElseIf Users_ComParity = 3 Then
                Pole.Parity = IO.Ports.Parity.Mark
            ElseIf Users_ComParity = 4 Then
                Pole.Parity = IO.Ports.Parity.Space
            End If
            Pole.DataBits = Users_ComDataBits
            ' Stop-bit codes 0 and 1 both give One, 2 gives Two and 3 gives OnePointFive.
            If Users_ComStopBits = 0 Then
                Pole.StopBits = IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 1 Then
                Pole.StopBits = IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 2 Then
                Pole.StopBits = IO.Ports.StopBits.Two
            ElseIf Users_ComStopBits = 3 Then
                Pole.StopBits = IO.Ports.StopBits.OnePointFive
            End If
            If Not Pole.IsOpen Then Pole.Open()
            ' Text-mode display. Each line is a caption cut and padded to MaxChar-10, then two
            ' characters (two spaces, or a space and the currency), then the amount right-aligned
            ' in 8. With MaxChar 20 and a one-character currency: 10 + 2 + 8 = 20 characters.
            If Users_ScreenType = 0 Then
                Dim SToDisplay As String = ""
                SToDisplay = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    SToDisplay = SToDisplay.PadLeft(Users_MaxChar - 10, " "c) & "  "
                Else
                    SToDisplay = SToDisplay.PadLeft(Users_MaxChar - 10, " "c) & " " & Users_Currency
                End If
                ' PadLeft never truncates, so an amount longer than 8 characters makes the line
                ' longer than MaxChar.
                SToDisplay = SToDisplay & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(SToDisplay)

                SToDisplay = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    SToDisplay = SToDisplay.PadLeft(Users_MaxChar - 10, " "c) & "  "
                Else
                    SToDisplay = SToDisplay.PadLeft(Users_MaxChar - 10, " "c) & " " & Users_Currency
                End If
                SToDisplay = SToDisplay & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(SToDisplay)
            Else
                ' Other screen types get a character whose code is Val(Users_WelcomeText), then
                ' ChrW(Users_MaxChar), then the caption as comma-separated character codes, then
                ' the unpadded amount.
                Dim SOut As String = ""
                Dim Str() As String
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))
                Str = Split(Users_AmountDueText, ",")
                For N As Integer = 0 To Str.Length - 1
                    ' Empty entries are skipped, so "65,,66" and "65,66" both send "AB".
                    If Not Str(N) = "" Then
                        SOut &= ChrW(Val(Str(N)))
                    End If
                Next
                Pole.Write(Convert.ToString(SOut))
                Pole.Write(Format(Val(SolNet.Text), "0.00"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Errors are ignored so that closing works even when the port was never opened.
    ''' </summary>
    Private Sub Close_Pole()
        On Error Resume Next
        Pole.Close()
        Pole.Dispose()
    End Sub
    ''' <summary>
    ''' Adds one keypad button. Key_Click uses Tag to tell the keys apart; digit keys send their
    ''' Text.
    ''' </summary>
    Private Sub KeyboardButton(ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer, Optional ByVal Text As String = "", Optional ByVal Tag As String = "")
        Dim Keyboard As New Button With {
            .Size = New Size(Width, Height),
            .Location = New Point(Left, Top),
            .BackColor = Color.Black,
            .ForeColor = Color.White,
            .Cursor = Cursors.Hand,
            .Font = New Font("Tahoma", 16, FontStyle.Bold),
            .TextAlign = ContentAlignment.MiddleCenter,
            .Text = Text,
            .Tag = Tag
        }
        AddHandler Keyboard.Click, AddressOf Key_Click
        Me.Controls.Add(Keyboard)
    End Sub
    ''' <summary>
    ''' Currency keys (tag "{value}") add that value numerically to the focused amount box, and
    ''' other keys are typed into it with SendKeys. A currency key pressed while CPrint has focus
    ''' does nothing.
    ''' </summary>
    Private Sub Key_Click(ByVal Sender As Button, ByVal e As System.EventArgs)
        Key = Sender.Tag
        If Key = "{BACKSPACE}" Then
            Key = Sender.Tag
        ElseIf Key = "{" & Users_Curr(0) & "}" Then
            If FF = 0 Then
                Cash.Focus()
                Cash.Text = Val(Cash.Text) + Users_Curr(0)
                Exit Sub
            ElseIf FF = 1 Then
                Credit.Focus()
                Credit.Text = Val(Credit.Text) + Users_Curr(0)
                Exit Sub
            End If
            Exit Sub
        ElseIf Key = "{" & Users_Curr(1) & "}" Then
            If FF = 0 Then
                Cash.Focus()
                Cash.Text = Val(Cash.Text) + Users_Curr(1)
                Exit Sub
            ElseIf FF = 1 Then
                Credit.Focus()
                Credit.Text = Val(Credit.Text) + Users_Curr(1)
                Exit Sub
            End If
            Exit Sub
        ElseIf Key = "{" & Users_Curr(2) & "}" Then
            If FF = 0 Then
                Cash.Focus()
                Cash.Text = Val(Cash.Text) + Users_Curr(2)
                Exit Sub
            ElseIf FF = 1 Then
                Credit.Focus()
                Credit.Text = Val(Credit.Text) + Users_Curr(2)
                Exit Sub
            End If
            Exit Sub
        ElseIf Key = "{" & Users_Curr(3) & "}" Then
            If FF = 0 Then
                Cash.Focus()
                Cash.Text = Val(Cash.Text) + Users_Curr(3)
                Exit Sub
            ElseIf FF = 1 Then
                Credit.Focus()
                Credit.Text = Val(Credit.Text) + Users_Curr(3)
                Exit Sub
            End If
            Exit Sub
        Else
            ' Digits and "." send their caption. Backspace is tested first so that its
            ' "{BACKSPACE}" tag reaches SendKeys, which reads it as the backspace key.
            Key = Sender.Text
        End If
        ' The target must be focused first, because SendKeys types into whatever control is
        ' active.
        If FF = 0 Then
            Cash.Focus()
            SendKeys.Send(Key)
        ElseIf FF = 1 Then
            Credit.Focus()
            SendKeys.Send(Key)
        Else
            CPrint.Focus()
            SendKeys.Send(Key)
        End If
    End Sub
    ''' <summary>
    ''' When Check(1) is set, cash below the net total is refused. Clearing Credit re-runs the
    ''' totals, so with SolNet 100, Cash 60 and Credit 40 the balance becomes 40 and Cash is raised
    ''' to 100: the whole sale is recorded as cash.
    ''' </summary>
    Private Sub CmdCash_Click(sender As Object, e As EventArgs) Handles CmdCash.Click
        If (Temp_POS_Rec.Check(1) = True) And (Val(Cash.Text) < Val(SolNet.Text)) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End If
        OpenCashdrawer()
        Credit.Text = 0
        Debit.Text = 0
        If Not Val(Balance.Text) <= 0 Then Cash.Text = SolNet.Text
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub
    ''' <summary>
    ''' Same guard against Credit. The sale is then recorded wholly as card: each Text assignment
    ''' re-runs the totals, and the last one leaves the change at 0.
    ''' </summary>
    Private Sub CmdCard_Click(sender As Object, e As EventArgs) Handles CmdCard.Click
        If (Temp_POS_Rec.Check(1) = True) And (Val(Credit.Text) < Val(SolNet.Text)) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
            Exit Sub
        End If
        OpenCashdrawer()
        Cash.Text = 0
        Credit.Text = SolNet.Text
        Debit.Text = 0
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub
    Private Sub CmdAccount_Click(sender As Object, e As EventArgs) Handles CmdAccount.Click
        ' Errors are ignored, so a picker returned with no current row leaves the earlier account
        ' values untouched.
        On Error Resume Next
        Dim ClientDialog As New FrmALE02
        tCode = ""
        tName = ""
        ' On OK or Yes, columns 0, 1 and 2 of the selected row give NumCode, SCode and the name.
        ' The yellow button marks that an account was chosen.
        Select Case ClientDialog.ShowDialog(Me)
            Case DialogResult.OK, DialogResult.Yes
                SCode = ClientDialog.DG.Item(1, ClientDialog.DG.CurrentRow.Index).Value
                NumCode = ClientDialog.DG.Item(0, ClientDialog.DG.CurrentRow.Index).Value
                SName.Text = ClientDialog.DG.Item(2, ClientDialog.DG.CurrentRow.Index).Value
                If Customer = "" Then
                    Customer = ClientDialog.DG.Item(2, ClientDialog.DG.CurrentRow.Index).Value
                End If
                CmdAccount.BackColor = Color.Yellow
        End Select
        ClientDialog.Dispose()

    End Sub
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        OpenCashdrawer()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub CmdCashDrawer_Click(sender As Object, e As EventArgs) Handles CmdCashDrawer.Click
        OpenCashdrawer()
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Enter behaves like CmdPrint (drawer, then OK) and Escape like CmdExit.
    ''' </summary>
    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            OpenCashdrawer()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Errors are ignored, so a failing step does not stop the rest of the setup.
    ''' </summary>
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Vertical offset for the whole keypad. Rows sit at 195, 274, 353 and 432 plus this value;
        ' columns sit 130 apart for 126-wide buttons.
        Dim KeyPadTop As Integer = 177
        Me.Text = TInvoices04(51)
        SName.Text = TInvoices04(57)
        Label3.Text = TInvoices04(52)
        Label22.Text = TInvoices04(53)
        Label11.Text = TInvoices04(54) & " : "
        Label5.Text = TInvoices04(55) & " : "
        Label9.Text = TInvoices04(56) & " : "
        Label1.Text = TInvoices04(47) & " : "
        Read_BankAC(BankAC)
        ' The caller passes the default bank account in Tag and the cash account in
        ' AccessibleName. When the text comes out empty, the first list item is used.
        BankAC.Text = Me.Tag
        If BankAC.Text = "" Then BankAC.SelectedIndex = 0
        Read_CashAC(CashAC)
        CashAC.Text = Me.AccessibleName
        If CashAC.Text = "" Then CashAC.SelectedIndex = 0
        Open_Pole()
        CPrint.Text = POS_Printer.PagesCopy
        ' Check(0) controls whether the cash, card and drawer buttons are available at all.
        CmdCash.Enabled = Temp_POS_Rec.Check(0)
        CmdCard.Enabled = Temp_POS_Rec.Check(0)
        CmdCashDrawer.Enabled = Temp_POS_Rec.Check(0)
        ' Open_Pole above reads SolNet through Val, so formatting it afterwards does not change
        ' what the display showed.
        SolNet.Text = Format(Val(SolNet.Text), "0.00")
        KeyboardButton(126, 75, 195 + KeyPadTop, 12, "9", "9")
        KeyboardButton(126, 75, 195 + KeyPadTop, 142, "8", "8")
        KeyboardButton(126, 75, 195 + KeyPadTop, 272, "7", "7")
        ' The fourth column holds the currency quick-add keys, captioned with the value and the
        ' currency.
        KeyboardButton(126, 75, 195 + KeyPadTop, 402, Users_Curr(0) & Users_Currency, "{" & Users_Curr(0) & "}")
        KeyboardButton(126, 75, 274 + KeyPadTop, 12, "6", "6")
        KeyboardButton(126, 75, 274 + KeyPadTop, 142, "5", "5")
        KeyboardButton(126, 75, 274 + KeyPadTop, 272, "4", "4")
        KeyboardButton(126, 75, 274 + KeyPadTop, 402, Users_Curr(1) & Users_Currency, "{" & Users_Curr(1) & "}")
        KeyboardButton(126, 75, 353 + KeyPadTop, 12, "3", "3")
        KeyboardButton(126, 75, 353 + KeyPadTop, 142, "2", "2")
        KeyboardButton(126, 75, 353 + KeyPadTop, 272, "1", "1")
        KeyboardButton(126, 75, 353 + KeyPadTop, 402, Users_Curr(2) & Users_Currency, "{" & Users_Curr(2) & "}")
        KeyboardButton(126, 75, 432 + KeyPadTop, 12, "BkSp", "{BACKSPACE}")
        KeyboardButton(126, 75, 432 + KeyPadTop, 142, ".", ".")
        KeyboardButton(126, 75, 432 + KeyPadTop, 272, "0", "0")
        KeyboardButton(126, 75, 432 + KeyPadTop, 402, Users_Curr(3) & Users_Currency, "{" & Users_Curr(3) & "}")
        ' Starting amount owed. SolNet 100 with Cash 30 and Credit 0 gives 70, rounded to
        ' Users_Digits.
        Debit.Text = Math.Round(Val(SolNet.Text) - (Val(Credit.Text) + Val(Cash.Text)), Users_Digits)
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Close_Pole()
    End Sub
    Private Sub CPrint_GotFocus(sender As Object, e As EventArgs) Handles CPrint.GotFocus
        FF = 2
    End Sub
    Private Sub Credit_GotFocus(sender As Object, e As EventArgs) Handles Credit.GotFocus
        FF = 1
    End Sub
    Private Sub Cash_GotFocus(sender As Object, e As EventArgs) Handles Cash.GotFocus
        FF = 0
    End Sub
    ''' <summary>
    ''' Handles both Cash and Credit. When SolNet is positive, Credit is capped at the net total, so
    ''' any change comes from cash only. The capping assignment re-enters this handler once with the
    ''' capped value.
    ''' </summary>
    Private Sub Cash_TextChanged(sender As Object, e As EventArgs) Handles Cash.TextChanged, Credit.TextChanged
        On Error Resume Next
        '********** ตรวจสอบว่าจ่ายเต็มทั้งบิล
        If Val(SolNet.Text) > 0 Then
            If Val(Credit.Text) > Val(SolNet.Text) Then
                Credit.Text = Val(SolNet.Text)
            End If
        End If
        '********* ยอกคงเหลือ
        If Val(Credit.Text) + Val(Cash.Text) <= Val(SolNet.Text) Then
            Debit.Text = Math.Round(Val(SolNet.Text) - (Val(Credit.Text) + Val(Cash.Text)), Users_Digits)
            Balance.Text = Format(Val(Debit.Text), "0.00")
            VChange.Text = "0.00"
        Else
            Debit.Text = 0
            Balance.Text = "0.00"
            '********** ยอดทอน
            VChange.Text = Math.Round((Val(Credit.Text) + Val(Cash.Text)) - Val(SolNet.Text), Users_Digits)
            VChange.Text = Format(Val(VChange.Text), "0.00")
        End If
        '********* แสดงจอหลังร้าน
        If (Users_Check(37) = True) And Not (Val(VChange.Text) = 0) Then
            If Users_ScreenType = 0 Then
                Dim SToDisplay As String = ""
                SToDisplay = Mid(Users_ChangeText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    SToDisplay = SToDisplay.PadLeft(Users_MaxChar - 10, " "c) & "  "
                Else
                    SToDisplay = SToDisplay.PadLeft(Users_MaxChar - 10, " "c) & " " & Users_Currency
                End If
                SToDisplay = SToDisplay & Format(Val(VChange.Text), "0.00").PadLeft(8)
                Pole.Write(SToDisplay)


                SToDisplay = "".PadLeft(Users_MaxChar, " "c)
                Pole.Write(SToDisplay)
            Else
                Dim SOut As String = ""
                Dim Str() As String
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))
                Str = Split(Users_ChangeText, ",")
                For N As Integer = 0 To Str.Length - 1
                    If Not Str(N) = "" Then
                        SOut &= ChrW(Val(Str(N)))
                    End If
                Next
                Pole.Write(Convert.ToString(SOut))
                Pole.Write(Format(Val(VChange.Text), "0.00"))
            End If
        ElseIf (Users_Check(37) = True) And (Val(VChange.Text) = 0) Then
            If Users_ScreenType = 0 Then
                Dim TToScreen As String = ""
                TToScreen = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    TToScreen = TToScreen.PadLeft(Users_MaxChar - 10, " "c) & "  "
                Else
                    TToScreen = TToScreen.PadLeft(Users_MaxChar - 10, " "c) & " " & Users_Currency
                End If
                TToScreen = TToScreen & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(TToScreen)


                TToScreen = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    TToScreen = TToScreen.PadLeft(Users_MaxChar - 10, " "c) & "  "
                Else
                    TToScreen = TToScreen.PadLeft(Users_MaxChar - 10, " "c) & " " & Users_Currency
                End If

                TToScreen = TToScreen & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(TToScreen)
            Else
                Dim SOut As String = ""
                Dim Str() As String
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))
                Str = Split(Users_AmountDueText, ",")
                For N As Integer = 0 To Str.Length - 1
                    If Not Str(N) = "" Then
                        SOut &= ChrW(Val(Str(N)))
                    End If
                Next
                Pole.Write(Convert.ToString(SOut))
                Pole.Write(Format(Val(SolNet.Text), "0.00"))
            End If
        End If
        ' The second screen is updated only when the display option is on and more than one
        ' monitor exists.
        If (Users_Check(37) = True) And Screen.AllScreens.Length > 1 Then
            Second_Screen.Set_Paid(Val(Credit.Text) + Val(Cash.Text), VChange.Text)
        End If
        ' When both cash and card are non-zero, the cash account is locked to the caller's
        ' default. Otherwise both account lists are re-enabled.
        If Not Val(Cash.Text) = 0 And Not Val(Credit.Text) = 0 Then
            CashAC.Enabled = False
            CashAC.Text = Me.AccessibleName
            If CashAC.Text = "" Then CashAC.SelectedIndex = 0
        Else
            CashAC.Enabled = True
            BankAC.Enabled = True
        End If
    End Sub
End Class
