' A payment dialog with an on-screen keypad. On load it takes the amount already paid off the net
' due, resets the payment to zero, builds the keypad and can open a serial customer display.
' Keypad keys go through SendKeys to whichever of Payment or CPrint last had focus, and currency
' keys add their value to Payment directly. Print, Pay and Enter check the payment, default it to
' the remaining due, open the cash drawer when it is covered, and close with OK or Yes. On
' closing, the original due is restored, the entered payment is added back to the earlier paid
' amount, and the port is closed.
Imports System.IO.Ports
Public Class FrmSME04
#Region "Variables Declarations"
    ''' <summary>
    ''' Holds the SendKeys string, or a currency tag such as "{20}", for the keypad button last
    ''' clicked.
    ''' </summary>
    Dim Key As String
    ''' <summary>
    ''' True when Payment last had focus and False when CPrint did; Key_Click uses it to choose
    ''' where keystrokes go.
    ''' </summary>
    Dim FF As Boolean
    ''' <summary>
    ''' One port object for the form's lifetime; Close_Pole closes and disposes it when the form
    ''' closes.
    ''' </summary>
    Dim Pole As SerialPort = New SerialPort
    ''' <summary>
    ''' tPaid and tSolNet keep the values Payment and SolNet had on load, so Me_FormClosing can
    ''' rebuild the totals.
    ''' </summary>
    Dim tPaid As Double
    Dim tSolNet As Double
#End Region
#Region "Open Pole"
    Private Sub Open_Pole()
        ' Any failure here, such as a port that cannot be opened, is skipped and the method simply
        ' continues.
        On Error Resume Next
        If Users_Check(37) And Users_ComPort <> "" Then
            Pole.PortName = Users_ComPort
            Pole.BaudRate = Users_ComBaudRate

            If Users_ComParity = 0 Then
                Pole.Parity = Parity.None
            ElseIf Users_ComParity = 1 Then
                Pole.Parity = Parity.Odd
            ElseIf Users_ComParity = 2 Then
                Pole.Parity = Parity.Even
            ElseIf Users_ComParity = 3 Then
                Pole.Parity = Parity.Mark
            ElseIf Users_ComParity = 4 Then
                Pole.Parity = Parity.Space
            End If

            Pole.DataBits = Users_ComDataBits

            If Users_ComStopBits = 0 Then
                Pole.StopBits = StopBits.One
            ElseIf Users_ComStopBits = 1 Then
                Pole.StopBits = StopBits.One
            ElseIf Users_ComStopBits = 2 Then
                Pole.StopBits = StopBits.Two
            ElseIf Users_ComStopBits = 3 Then
                Pole.StopBits = StopBits.OnePointFive
            End If

            If Pole.IsOpen = False Then Pole.Open()

            If Users_ScreenType = 0 Then
                Dim Text As String = ""

                ' The label is cut to Users_MaxChar - 10 characters and padded, then 2 characters
                ' and an 8-wide amount are added. With MaxChar 20 and a one-character currency
                ' that gives 10 + 2 + 8 = 20 characters, one display line.
                Text = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Text = Text.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Text = Text.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Text = Text & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(Text)

                Text = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Text = Text.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Text = Text.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Text = Text & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(Text)
            Else
                Dim Temp As String = ""

                ' The other screen type is driven by character codes: the numeric welcome value,
                ' then MaxChar, then each comma-separated number in Users_AmountDueText sent as
                ' one character.
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))

                Dim Array() As String = Split(Users_AmountDueText, ",")

                For I = 0 To Array.Length - 1
                    If Array(I) <> "" Then
                        Temp = Temp & ChrW(Val(Array(I)))
                    End If
                Next
                Pole.Write(Convert.ToString(Temp))
                Pole.Write(Format(Val(tColor), "0.00"))
            End If
        End If

        ' The second screen is updated only when more than one monitor is attached.
        If Users_Check(37) And Screen.AllScreens.Length > 1 Then Second_Screen.Set_Paid(Payment.Text, "")
    End Sub
#End Region
#Region "Close Pole"
    Private Sub Close_Pole()
        On Error Resume Next
        Pole.Close()
        Pole.Dispose()
    End Sub
#End Region
#Region "Keyboard  ( Calculator )"
    Private Sub KeyboardButton(ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer, Optional ByVal Text As String = "", Optional ByVal Tag As String = "")
        Dim Newbtn As New Button With {.Size = New Size(Width, Height), .Location = New Point(Left, Top), .BackColor = Color.Black, .ForeColor = Color.White, .Cursor = Cursors.Hand, .Font = New Font("Tahoma", 16, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleCenter, .Text = Text, .Tag = Tag}
        AddHandler Newbtn.Click, AddressOf Key_Click

        Me.Controls.Add(Newbtn)
    End Sub
    ''' <summary>
    ''' Tags in braces match a currency value and add it to Payment. "{BACKSPACE}" is kept as a
    ''' SendKeys code, and any other key sends the button's own text, for example "7".
    ''' </summary>
    Private Sub Key_Click(ByVal Sender As Button, ByVal e As System.EventArgs)
        Key = Sender.Tag
        If Key = "{BACKSPACE}" Then
            Key = Sender.Tag
        ElseIf Key = "{" & Users_Curr(0) & "}" Then
            Payment.Focus()
            ' Payment 15 and Users_Curr(0) = 10 gives 25, but SolNet_TextChanged then lowers it to
            ' the due if 25 is larger.
            Payment.Text = (Val(Payment.Text) + Users_Curr(0))
            Exit Sub
        ElseIf Key = "{" & Users_Curr(1) & "}" Then
            Payment.Focus()
            Payment.Text = (Val(Payment.Text) + Users_Curr(1))
            Exit Sub
        ElseIf Key = "{" & Users_Curr(2) & "}" Then
            Payment.Focus()
            Payment.Text = (Val(Payment.Text) + Users_Curr(2))
            Exit Sub
        ElseIf Key = "{" & Users_Curr(3) & "}" Then
            Payment.Focus()
            Payment.Text = (Val(Payment.Text) + Users_Curr(3))
            Exit Sub
        Else
            Key = Sender.Text
        End If
        If FF Then
            Payment.Focus()
            SendKeys.Send(Key)
        Else
            CPrint.Focus()
            SendKeys.Send(Key)
        End If
    End Sub
#End Region
#Region "Print Button"
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' When Temp_POS_Rec.Check(1) is set, a payment below the due is refused with a message and
        ' the form stays open.
        If Temp_POS_Rec.Check(1) And Val(Payment.Text) < Val(SolNet.Text) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
        Else
            ' An empty or zero payment counts as paying exactly the remaining due.
            If Val(Payment.Text) = 0 Then Payment.Text = SolNet.Text
            If Val(Payment.Text) >= Val(SolNet.Text) Then OpenCashdrawer()
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
#End Region
#Region "Only Pay Button"
    Private Sub CmdCashDrawer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCashDrawer.Click
        If Temp_POS_Rec.Check(1) And Val(Payment.Text) < Val(SolNet.Text) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
        Else
            If Val(Payment.Text) = 0 Then Payment.Text = SolNet.Text
            If Val(Payment.Text) >= Val(SolNet.Text) Then OpenCashdrawer()
            ' Same checks as Print, but the dialog returns Yes instead of OK so the caller can
            ' tell the two buttons apart.
            Me.DialogResult = DialogResult.Yes
            Me.Close()
        End If
    End Sub
#End Region
#Region "Cancel Button"
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
#End Region
#Region "KeyDown"
    Private Sub Me_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            ' Enter repeats the Print button's checks and returns OK.
            If Temp_POS_Rec.Check(1) And Val(Payment.Text) < Val(SolNet.Text) Then
                MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
            Else
                If Val(Payment.Text) = 0 Then Payment.Text = SolNet.Text
                If Val(Payment.Text) >= Val(SolNet.Text) Then OpenCashdrawer()
                Me.DialogResult = DialogResult.OK
                Me.Close()
            End If
        End If
    End Sub
#End Region
#Region "Load Defaults"
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        On Error Resume Next
        Me.Text = TInvoices04(50)

        Label11.Text = TInvoices04(44) & " : "
        Label5.Text = TInvoices04(45) & " : "
        Label1.Text = TInvoices04(47) & " : "

        CmdPrint.Text = TInvoices04(48)
        CmdCashDrawer.Text = TInvoices04(49)
        cmdExit.Text = LCommand(9)

        Read_BankAC(BankAC)
        ' The form's Tag preselects a bank account; if that leaves nothing selected, the first
        ' account is used.
        BankAC.Text = Tag
        If BankAC.Text = "" Then BankAC.SelectedIndex = 0

        Call Open_Pole()

        CPrint.Text = POS_Printer.PagesCopy
        CmdCashDrawer.Enabled = Temp_POS_Rec.Check(0)

        ' A 4x4 grid of 126x80 buttons, with columns 130 pixels apart from x = 12 and rows 84
        ' pixels apart from y = 195; the right column holds the four currency amounts.
        KeyboardButton(126, 80, 195, 12, "9", "9")
        KeyboardButton(126, 80, 195, 142, "8", "8")
        KeyboardButton(126, 80, 195, 272, "7", "7")
        KeyboardButton(126, 80, 195, 402, Users_Curr(0) & Users_Currency, "{" & Users_Curr(0) & "}")

        KeyboardButton(126, 80, 279, 12, "6", "6")
        KeyboardButton(126, 80, 279, 142, "5", "5")
        KeyboardButton(126, 80, 279, 272, "4", "4")
        KeyboardButton(126, 80, 279, 402, Users_Curr(1) & Users_Currency, "{" & Users_Curr(1) & "}")

        KeyboardButton(126, 80, 363, 12, "3", "3")
        KeyboardButton(126, 80, 363, 142, "2", "2")
        KeyboardButton(126, 80, 363, 272, "1", "1")
        KeyboardButton(126, 80, 363, 402, Users_Curr(2) & Users_Currency, "{" & Users_Curr(2) & "}")

        KeyboardButton(126, 80, 447, 12, "BkSp", "{BACKSPACE}")
        KeyboardButton(126, 80, 447, 142, ".", ".")
        KeyboardButton(126, 80, 447, 272, "0", "0")
        KeyboardButton(126, 80, 447, 402, Users_Curr(3) & Users_Currency, "{" & Users_Curr(3) & "}")

        ' Both values must be read before they are overwritten. Payment is zeroed before SolNet
        ' changes, so the clamp in SolNet_TextChanged compares against zero. Example: Payment 30
        ' and SolNet 100 become Payment 0 and SolNet 70.
        tPaid = Val(Payment.Text)
        tSolNet = Val(SolNet.Text)
        Payment.Text = 0
        SolNet.Text = Math.Round(tSolNet - tPaid, Users_Digits)

    End Sub
#End Region
#Region "Form Closing"
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' SolNet is restored first, because restoring Payment first could let the clamp cut it to
        ' the reduced due. Continuing the example, entering 50 gives SolNet 100 and Payment 80.
        SolNet.Text = tSolNet
        Payment.Text = Math.Round(Val(Payment.Text) + tPaid, Users_Digits)
        Call Close_Pole()
    End Sub
#End Region
#Region "CPrint GotFocus"
    Private Sub CPrint_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CPrint.GotFocus
        FF = False
    End Sub
#End Region
#Region "Payment GotFocus"
    Private Sub Payment_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Payment.GotFocus
        FF = True
    End Sub
#End Region
#Region "Payment TextChanged"
    ''' <summary>
    ''' Both boxes share this handler, so Payment can never stay above SolNet: 90 against a due of
    ''' 70 is replaced with "70".
    ''' </summary>
    Private Sub SolNet_TextChanged(sender As Object, e As EventArgs) Handles SolNet.TextChanged, Payment.TextChanged
        If Val(Payment.Text) > Val(SolNet.Text) Then Payment.Text = SolNet.Text
    End Sub
#End Region
End Class
