' Takes a cash payment for a point-of-sale bill through an on-screen numeric keypad, optionally
' echoes totals to a serial customer display and a second monitor, and closes with a dialog result
' the caller reads. Load stores the incoming paid amount and net total in tPaid and tSolNet and
' shows only the remaining balance. FormClosing puts the net total back and adds the amount typed
' here to the earlier payment. The serial port is opened during Load and closed and disposed on
' closing, so each form instance uses it once.
Imports System.Math
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports System.IO.Ports

Public Class FrmSMA04
    Dim Key As String                                  ' مفاتيح المناولة
    Dim FF As Boolean                                  ' الخاليا المستخدمة
    ''' <summary>
    ''' Serial port for the customer display; it is configured and opened only when Users_Check(37)
    ''' is set and a port name is configured.
    ''' </summary>
    Dim Pole As New SerialPort
    ''' <summary>
    ''' Paid amount and net total as they were when the form loaded, kept so FormClosing can rebuild
    ''' the full figures.
    ''' </summary>
    Dim tPaid, tSolNet As Double

    Private Sub Open_Pole()
        ' Any failure in port setup or writing skips to the next statement, so a missing or busy
        ' port never blocks the payment form.
        On Error Resume Next
        If Users_Check(37) And Users_ComPort <> "" Then
            Pole.PortName = Users_ComPort
            Pole.BaudRate = Users_ComBaudRate
            If Users_ComParity = 0 Then
                Pole.Parity = System.IO.Ports.Parity.None
            ElseIf Users_ComParity = 1 Then
                Pole.Parity = System.IO.Ports.Parity.Odd
            ElseIf Users_ComParity = 2 Then
                Pole.Parity = System.IO.Ports.Parity.Even
            ElseIf Users_ComParity = 3 Then
                Pole.Parity = System.IO.Ports.Parity.Mark
            ElseIf Users_ComParity = 4 Then
                Pole.Parity = System.IO.Ports.Parity.Space
            End If
            Pole.DataBits = Users_ComDataBits
            If Users_ComStopBits = 0 Then
                Pole.StopBits = System.IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 1 Then
                Pole.StopBits = System.IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 2 Then
                Pole.StopBits = System.IO.Ports.StopBits.Two
            ElseIf Users_ComStopBits = 3 Then
                Pole.StopBits = System.IO.Ports.StopBits.OnePointFive
            End If
            If Not Pole.IsOpen Then Pole.Open()
            If Users_ScreenType = 0 Then
                Dim Tt As String = ""
                ' With Users_MaxChar 20, the label is cut to 10 characters and padded to 10, then
                ' 2 currency characters and an 8-character amount are added, filling exactly 20
                ' characters per line.
                Tt = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Tt = Tt.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Tt = Tt.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Tt = Tt & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(Tt)

                Tt = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Tt = Tt.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Tt = Tt.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Tt = Tt & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(Tt)
            Else
                Dim Tt As String = ""                                                 ' يجب التاكد من إن قياص الشاشة 3 x 20
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))            ' إرسال أمر مسح محتوي الشاشة
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))                     ' تحديد بداية إرسال الحروف من اليمين الي اليسار
                ' Each non-empty comma-separated number becomes one character with that code, so
                ' "1,2" sends two characters; empty entries from doubled commas are skipped.
                Dim tL() As String = Split(Users_AmountDueText, ",")
                For I As Integer = 0 To tL.Length - 1
                    If tL(I) <> "" Then Tt = Tt & ChrW(Val(tL(I)))
                Next
                Pole.Write(Convert.ToString(Tt))                                      ' اللغة
                Pole.Write(Format(Val(tColor), "0.00"))                              ' إرسال السعر 
            End If
        End If
        ' Mirrors the current payment text on a second monitor when more than one screen is
        ' attached.
        If Users_Check(37) And Screen.AllScreens.Length > 1 Then
            Second_Screen.Set_Paid(Payment.Text, "")
        End If
    End Sub

    Private Sub Close_Pole()
        ' Ignores errors so closing a port that never opened does not throw.
        On Error Resume Next
        Pole.Close()                                                               ' غلق إتصال منفذ الطابعة 
        Pole.Dispose()                                                             ' غلق إتصال منفذ الطابعة 
    End Sub

    ''' <summary>
    ''' Builds one keypad button at runtime; Text is what is shown, Tag is the key code that
    ''' Key_Click acts on.
    ''' </summary>
    Private Sub KeyboardButton(ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer, Optional ByVal Text As String = "", Optional ByVal Tag As String = "")
        Dim PicBox As New Button
        PicBox.Size = New Size(Width, Height)
        PicBox.Location = New Drawing.Point(Left, Top)
        PicBox.BackColor = Color.Black
        PicBox.ForeColor = Color.White
        PicBox.Cursor = Cursors.Hand
        PicBox.Font = New Font("Tahoma", 16, FontStyle.Bold)
        PicBox.TextAlign = ContentAlignment.MiddleCenter
        PicBox.Text = Text
        PicBox.Tag = Tag
        AddHandler PicBox.Click, AddressOf Key_Click
        Me.Controls.Add(PicBox)
    End Sub

    ''' <summary>
    ''' Currency keys add their denomination straight to Payment, for example 5 plus a 10 key gives
    ''' 15, and SolNet_TextChanged then caps the result. Other keys are sent with SendKeys to
    ''' whichever box last had focus, so focus is restored first. "{BACKSPACE}" keeps its tag, which
    ''' SendKeys reads as the backspace key.
    ''' </summary>
    Private Sub Key_Click(ByVal Sender As Button, ByVal e As EventArgs)
        Key = Sender.Tag
        If Key = "{BACKSPACE}" Then
            Key = Sender.Tag
        ElseIf Key = "{" & Users_Curr(0) & "}" Then
            Payment.Focus() : Payment.Text = Val(Payment.Text) + Users_Curr(0) : Return
        ElseIf Key = "{" & Users_Curr(1) & "}" Then
            Payment.Focus() : Payment.Text = Val(Payment.Text) + Users_Curr(1) : Return
        ElseIf Key = "{" & Users_Curr(2) & "}" Then
            Payment.Focus() : Payment.Text = Val(Payment.Text) + Users_Curr(2) : Return
        ElseIf Key = "{" & Users_Curr(3) & "}" Then
            Payment.Focus() : Payment.Text = Val(Payment.Text) + Users_Curr(3) : Return
        Else
            ' For digit and decimal-point buttons, Text and Tag are equal, so the visible label is
            ' what gets typed.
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

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' When Check(1) is set, a partial payment is refused and the form stays open.
        If Temp_POS_Rec.Check(1) And Val(Payment.Text) < Val(SolNet.Text) Then
            MsgBox(LMessage(158), vbExclamation, STitle) : Exit Sub
        End If
        ' A zero or empty payment is treated as paying the whole balance, which then also opens
        ' the cash drawer.
        If Val(Payment.Text) = 0 Then Payment.Text = SolNet.Text
        If Val(Payment.Text) >= Val(SolNet.Text) Then OpenCashdrawer()
        ' OK marks a payment with printing; the cash-drawer button and Enter share the same checks
        ' but differ only in the result they return.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CmdCashDrawer_Click(sender As Object, e As EventArgs) Handles CmdCashDrawer.Click
        If Temp_POS_Rec.Check(1) And Val(Payment.Text) < Val(SolNet.Text) Then
            MsgBox(LMessage(158), vbExclamation, STitle) : Exit Sub
        End If
        If Val(Payment.Text) = 0 Then Payment.Text = SolNet.Text
        If Val(Payment.Text) >= Val(SolNet.Text) Then OpenCashdrawer()
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
            Return
        ElseIf e.KeyCode = Keys.Enter Then
            If Temp_POS_Rec.Check(1) And Val(Payment.Text) < Val(SolNet.Text) Then
                MsgBox(LMessage(158), vbExclamation, STitle) : Exit Sub
            End If
            If Val(Payment.Text) = 0 Then Payment.Text = SolNet.Text
            If Val(Payment.Text) >= Val(SolNet.Text) Then OpenCashdrawer()
            Me.DialogResult = DialogResult.OK
            Me.Close()
            Return
        End If
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Errors in label lookup or account loading are skipped so the form still opens.
        On Error Resume Next
        Me.Text = TInvoices04(50)
        Label11.Text = TInvoices04(44) & " : "                                    ' المبلغ المستحق
        Label5.Text = TInvoices04(45) & " : "                                     ' المبلغ المقبوض
        Label1.Text = TInvoices04(47) & " : "                                     ' عدد النسخ
        CmdPrint.Text = TInvoices04(48)                                           ' تسديد وطباعة
        CmdCashDrawer.Text = TInvoices04(49)                                      ' تسديد بدون طباعة
        CmdExit.Text = LCommand(9)

        Read_BankAC(BankAC)
        BankAC.Text = Me.Tag
        ' If the caller passed no account in Tag, the first bank account is selected.
        If BankAC.Text = "" Then
            BankAC.SelectedIndex = 0
        End If

        Open_Pole()                                                               ' فتح شاشة المستقبل


        CPrint.Text = POS_Printer.PagesCopy                                       ' عدد نسخ الطباعة

        ' Check(0) decides whether paying without printing is offered at all.
        CmdCashDrawer.Enabled = Temp_POS_Rec.Check(0)

        ' The keypad is a 4 by 4 grid: columns at x 12, 142, 272 and 402 (126 wide, 4-pixel gaps)
        ' and rows at y 195, 279, 363 and 447 (80 high). The right column holds the four currency
        ' keys.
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

        ' Example: Payment 20 and SolNet 50 become Payment 0 and SolNet 30, so the user enters
        ' only what is still owed, rounded to Users_Digits.
        tPaid = Val(Payment.Text) : tSolNet = Val(SolNet.Text)
        Payment.Text = 0
        SolNet.Text = Round(tSolNet - tPaid, Users_Digits)
    End Sub

    ''' <summary>
    ''' SolNet must be restored before Payment. With the example above and 30 entered, SolNet goes
    ''' back to 50 and then Payment becomes 50. If Payment were set first, 50 would exceed the
    ''' displayed 30 and be capped.
    ''' </summary>
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SolNet.Text = tSolNet
        Payment.Text = Round(Val(Payment.Text) + tPaid, Users_Digits)
        Close_Pole()                                                                              ' غلق إتصال منفذ الطابعة 
    End Sub

    ''' <summary>
    ''' The two GotFocus handlers set FF to record which box the keypad should type into.
    ''' </summary>
    Private Sub CPrint_GotFocus(sender As Object, e As EventArgs) Handles CPrint.GotFocus
        FF = False
    End Sub

    Private Sub Payment_GotFocus(sender As Object, e As EventArgs) Handles Payment.GotFocus
        FF = True
    End Sub

    ''' <summary>
    ''' Runs on changes to either box, so the payment can never exceed the net shown. Example:
    ''' typing 35 against a net of 30 is reset to 30.
    ''' </summary>
    Private Sub SolNet_TextChanged(sender As Object, e As EventArgs) Handles SolNet.TextChanged, Payment.TextChanged
        If Val(Payment.Text) > Val(SolNet.Text) Then Payment.Text = SolNet.Text
    End Sub
End Class
