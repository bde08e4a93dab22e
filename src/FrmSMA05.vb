' Runs the payment step of a sale: the cashier enters cash and card amounts by keyboard or an
' on-screen keypad, and the form works out what is still due and the change, then closes with a
' DialogResult for the caller to act on. Load fills the account lists, opens the customer pole
' display on a serial port and builds the keypad. The keypad sends each press to whichever of
' Cash, Credit or CPrint last had focus, as tracked in FF. Every edit of Cash or Credit recomputes
' Debit, Balance and VChange and refreshes the pole display and second screen, and closing the
' form closes the port.
Imports System.IO.Ports

Public Class FrmSMA05

    Dim Key As String
    ''' <summary>
    ''' Which box keypad presses go to: 0 is Cash, 1 is Credit, 2 is CPrint, set by the three
    ''' GotFocus handlers.
    ''' </summary>
    Dim FF As Byte = 0
    ''' <summary>
    ''' One port object per form instance; Close_Pole disposes it, so it cannot be reopened after
    ''' the form closes.
    ''' </summary>
    Dim Pole As New SerialPort
    ''' <summary>
    ''' SCode, NumCode and Customer are read by the caller after the dialog returns;
    ''' CmdAccount_Click fills them from the chosen account row.
    ''' </summary>
    Public SCode As String
    Public Customer As String
    Public NumCode As String

    Private Sub Open_Pole()
        ' Any failure, such as a missing or busy port, skips to the next statement, so payment
        ' goes on without the display.
        On Error Resume Next
        ' The pole is used only when option 37 is set and a port name is configured.
        If Users_Check(37) And Not Users_ComPort = "" Then
            Pole.PortName = Users_ComPort
            Pole.BaudRate = Users_ComBaudRate
            ' A parity setting outside 0 to 4 leaves the port's existing parity unchanged.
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
            ' Settings 0 and 1 both map to One, so this code never assigns StopBits.None, which
            ' SerialPort rejects.
            If Users_ComStopBits = 0 Then
                Pole.StopBits = StopBits.One
            ElseIf Users_ComStopBits = 1 Then
                Pole.StopBits = StopBits.One
            ElseIf Users_ComStopBits = 2 Then
                Pole.StopBits = StopBits.Two
            ElseIf Users_ComStopBits = 3 Then
                Pole.StopBits = StopBits.OnePointFive
            End If
            If Not Pole.IsOpen Then Pole.Open()
            If Users_ScreenType = 0 Then
                ' Text layout, e.g. with Users_MaxChar 20: the label is cut and left-padded to 10
                ' characters, then a space and the currency (or two spaces), then the amount
                ' right-aligned in 8, so a one-character currency gives exactly 20 characters.
                ' Both lines show SolNet.
                Dim Buffer As String = "" : Buffer = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Buffer = Buffer & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(Buffer)
                Buffer = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Buffer = Buffer & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(Buffer)
            Else
                ' Other screen types get raw codes: a character whose code is
                ' Val(Users_WelcomeText), one whose code is Users_MaxChar, then each
                ' comma-separated number in the text as a character (empty entries skipped, so
                ' "65,,66" gives "AB"), then the unpadded amount.
                Dim Buffer As String = ""
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))
                Dim TSplit() As String = Split(Users_AmountDueText, ",", -1, vbBinaryCompare)
                For i As Integer = 0 To TSplit.Length - 1
                    If TSplit(i) <> "" Then
                        Buffer = Buffer & ChrW(Val(TSplit(i)))
                    End If
                Next
                Pole.Write(Convert.ToString(Buffer))
                Pole.Write(Format(Val(SolNet.Text), "0.00"))
            End If
        End If
    End Sub

    Private Sub Close_Pole()
        On Error Resume Next
        ' Errors are skipped, so this also runs quietly when the port was never opened.
        Pole.Close()
        Pole.Dispose()
    End Sub

    ''' <summary>
    ''' Tag carries the key code Key_Click acts on and Text the caption; note Top comes before Left
    ''' in the parameters.
    ''' </summary>
    Private Sub KeyboardButton(ByVal Width As Integer, ByVal Height As Integer, ByVal Top As Integer, ByVal Left As Integer, Optional ByVal Text As String = "", Optional ByVal Tag As String = "")
        Dim Bu As New Button
        Bu.Size = New Size(Width, Height)
        Bu.Location = New Point(Left, Top)
        Bu.BackColor = Color.Black
        Bu.ForeColor = Color.White
        Bu.Cursor = Cursors.Hand
        Bu.Font = New Font("Tahoma", 16, FontStyle.Bold)
        Bu.TextAlign = ContentAlignment.MiddleCenter
        Bu.Text = Text
        Bu.Tag = Tag
        AddHandler Bu.Click, AddressOf Me.Key_Click
        Me.Controls.Add(Bu)
    End Sub

    ''' <summary>
    ''' Denomination keys add their value directly to the target box and return; every other key is
    ''' typed into the box through SendKeys.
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
        Else
            ' Digit and point keys use their caption, which equals their tag.
            Key = Sender.Text
        End If
        ' Clicking a keypad button takes focus from the box, so focus is given back before
        ' SendKeys, which types into the focused control.
        If FF = 0 Then
            Cash.Focus()
            SendKeys.Send(Key)
        ElseIf FF = 1 Then
            Credit.Focus()
            SendKeys.Send(Key)
        Else
            CPrint.Focus()
            ' CPrint takes only digits, the point and backspace; a braced denomination code is not
            ' sent.
            If Key = "{BACKSPACE}" Or Not Key.StartsWith("{") Then SendKeys.Send(Key)
        End If
    End Sub

    Private Sub CmdCash_Click(sender As Object, e As EventArgs) Handles CmdCash.Click
        ' When Check(1) is set, a short cash payment is refused and the form stays open.
        If Temp_POS_Rec.Check(1) And Val(Cash.Text) < Val(SolNet.Text) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle) : Exit Sub
        End If
        OpenCashdrawer()
        ' Setting Credit fires Cash_TextChanged, which rewrites Balance before the test below.
        ' E.g. net 100, cash 60, credit 40: Credit becomes 0, Balance becomes 40.00, so Cash is
        ' set to 100 and the recompute leaves Balance 0.00 and no change.
        Credit.Text = 0
        Debit.Text = 0
        If Val(Balance.Text) > 0 Then Cash.Text = SolNet.Text
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub CmdCard_Click(sender As Object, e As EventArgs) Handles CmdCard.Click
        If Temp_POS_Rec.Check(1) And Val(Credit.Text) < Val(SolNet.Text) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle) : Exit Sub
        End If
        OpenCashdrawer()
        ' Cash is cleared first, so the recompute triggered by setting Credit to the net sees a
        ' card-only payment with no change.
        Cash.Text = 0
        Credit.Text = SolNet.Text
        Debit.Text = 0
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub CmdAccount_Click(sender As Object, e As EventArgs) Handles CmdAccount.Click
        On Error Resume Next
        ' The tCode and tName globals are cleared before the picker opens.
        Dim frm As New FrmALA02 : tCode = "" : tName = ""
        Select Case frm.ShowDialog(Me)
            Case Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.Yes
                ' Picker columns: 0 goes to NumCode, 1 to SCode, 2 to the name shown in SName.
                SCode = frm.DG.Item(1, frm.DG.CurrentRow.Index).Value
                NumCode = frm.DG.Item(0, frm.DG.CurrentRow.Index).Value
                SName.Text = frm.DG.Item(2, frm.DG.CurrentRow.Index).Value
                ' A customer name set before this point is kept; only an empty one is filled from
                ' the account.
                If Customer = "" Then
                    Customer = frm.DG.Item(2, frm.DG.CurrentRow.Index).Value
                End If
                ' The yellow colour shows that an account was chosen.
                CmdAccount.BackColor = Color.Yellow
        End Select
        frm.Dispose()
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' Print returns OK and leaves the amounts as entered; Cash, Card and Drawer return Yes.
        OpenCashdrawer()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub CmdCashDrawer_Click(sender As Object, e As EventArgs) Handles CmdCashDrawer.Click
        ' Opens the drawer and returns Yes without changing the entered amounts.
        OpenCashdrawer()
        Me.DialogResult = Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Is = Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            ' Enter does the same as the Print button, and Escape the same as Exit.
            Case Is = Keys.Enter
                OpenCashdrawer()
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
        End Select
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' Vertical offset added to every keypad row.
        Dim SSize As Integer = 177
        Me.Text = TInvoices04(51)
        SName.Text = TInvoices04(57)
        Label3.Text = TInvoices04(52)
        Label22.Text = TInvoices04(53)
        Label11.Text = TInvoices04(54) & " : "
        Label5.Text = TInvoices04(55) & " : "
        Label9.Text = TInvoices04(56) & " : "
        Label1.Text = TInvoices04(47) & " : "
        ' The caller passes the default bank account in Tag and the cash account in
        ' AccessibleName; when it is empty the first entry is selected.
        Read_BankAC(BankAC) : BankAC.Text = Me.Tag
        If BankAC.Text = "" Then BankAC.SelectedIndex = 0
        Read_CashAC(CashAC) : CashAC.Text = Me.AccessibleName
        If CashAC.Text = "" Then CashAC.SelectedIndex = 0
        Open_Pole()
        CPrint.Text = POS_Printer.PagesCopy
        ' Check(0) enables the cash, card and drawer buttons; Print and Exit stay available.
        CmdCash.Enabled = Temp_POS_Rec.Check(0)
        CmdCard.Enabled = Temp_POS_Rec.Check(0)
        CmdCashDrawer.Enabled = Temp_POS_Rec.Check(0)
        SolNet.Text = Format(Val(SolNet.Text), "0.00")
        ' A 4-by-4 grid: columns at x 12, 142, 272 and 402 (126 wide plus a 4 gap), rows 79 apart
        ' starting at 195 + SSize, digits in rows of 9-8-7 down to 0, and the fourth column
        ' holding the four denominations.
        KeyboardButton(126, 75, 195 + SSize, 12, "9", "9")
        KeyboardButton(126, 75, 195 + SSize, 142, "8", "8")
        KeyboardButton(126, 75, 195 + SSize, 272, "7", "7")
        KeyboardButton(126, 75, 195 + SSize, 402, Users_Curr(0) & Users_Currency, "{" & Users_Curr(0) & "}")
        KeyboardButton(126, 75, 274 + SSize, 12, "6", "6")
        KeyboardButton(126, 75, 274 + SSize, 142, "5", "5")
        KeyboardButton(126, 75, 274 + SSize, 272, "4", "4")
        KeyboardButton(126, 75, 274 + SSize, 402, Users_Curr(1) & Users_Currency, "{" & Users_Curr(1) & "}")
        KeyboardButton(126, 75, 353 + SSize, 12, "3", "3")
        KeyboardButton(126, 75, 353 + SSize, 142, "2", "2")
        KeyboardButton(126, 75, 353 + SSize, 272, "1", "1")
        KeyboardButton(126, 75, 353 + SSize, 402, Users_Curr(2) & Users_Currency, "{" & Users_Curr(2) & "}")
        KeyboardButton(126, 75, 432 + SSize, 12, "BkSp", "{BACKSPACE}")
        KeyboardButton(126, 75, 432 + SSize, 142, ".", ".")
        KeyboardButton(126, 75, 432 + SSize, 272, "0", "0")
        KeyboardButton(126, 75, 432 + SSize, 402, Users_Curr(3) & Users_Currency, "{" & Users_Curr(3) & "}")
        ' Initial amount still due, rounded to Users_Digits decimals.
        Debit.Text = Math.Round(Val(SolNet.Text) - (Val(Credit.Text) + Val(Cash.Text)), Users_Digits)
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The port is closed whichever button or key ends the dialog.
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
    ''' Shared by Cash and Credit, so a change in either box recomputes the totals.
    ''' </summary>
    Private Sub Cash_TextChanged(sender As Object, e As EventArgs) Handles Cash.TextChanged, Credit.TextChanged
        On Error Resume Next
        If Val(SolNet.Text) > 0 Then
            ' The card amount is capped at the net; assigning Credit here re-enters this handler
            ' once, and that pass finds no excess.
            If Val(Credit.Text) > Val(SolNet.Text) Then Credit.Text = Val(SolNet.Text)
        End If
        ' E.g. net 100, cash 30, credit 50 gives Debit 20 and change 0.00; cash 150 with credit 0
        ' gives Debit 0 and change 50.00.
        If Val(Credit.Text) + Val(Cash.Text) <= Val(SolNet.Text) Then
            Debit.Text = Math.Round(Val(SolNet.Text) - (Val(Credit.Text) + Val(Cash.Text)), Users_Digits)
            Balance.Text = Format(Val(Debit.Text), "0.00")
            VChange.Text = "0.00"
        Else
            Debit.Text = 0
            Balance.Text = "0.00"
            VChange.Text = Math.Round(Val(Credit.Text) + Val(Cash.Text) - Val(SolNet.Text), Users_Digits)
            VChange.Text = Format(Val(VChange.Text), "0.00")
        End If
        ' The pole shows the change while there is any, otherwise the total and amount due in the
        ' same form Open_Pole writes.
        If Users_Check(37) And Val(VChange.Text) <> 0 Then
            If Users_ScreenType = 0 Then
                Dim Buffer As String = ""
                Buffer = Mid(Users_ChangeText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Buffer = Buffer & Format(Val(VChange.Text), "0.00").PadLeft(8)
                Pole.Write(Buffer)
                ' After the change line, Users_MaxChar spaces are sent.
                Pole.Write("".PadLeft(Users_MaxChar, " "))
            Else
                Dim Buffer As String = ""
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))
                Dim TSplit() As String = Split(Users_ChangeText, ",", -1, vbBinaryCompare)
                For i As Integer = 0 To TSplit.Length - 1
                    If TSplit(i) <> "" Then
                        Buffer = Buffer & ChrW(Val(TSplit(i)))
                    End If
                Next
                Pole.Write(Convert.ToString(Buffer))
                Pole.Write(Format(Val(VChange.Text), "0.00"))
            End If
        ElseIf Users_Check(37) And Val(VChange.Text) = 0 Then
            If Users_ScreenType = 0 Then
                Dim Buffer As String = "" : Buffer = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Buffer = Buffer & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(Buffer)
                Buffer = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & "  "
                Else
                    Buffer = Buffer.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                Buffer = Buffer & Format(Val(SolNet.Text), "0.00").PadLeft(8)
                Pole.Write(Buffer)
            Else
                Dim Buffer As String = ""
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
                Pole.Write(Convert.ToString(ChrW(Users_MaxChar)))
                Dim TSplit() As String = Split(Users_AmountDueText, ",", -1, vbBinaryCompare)
                For i As Integer = 0 To TSplit.Length - 1
                    If TSplit(i) <> "" Then
                        Buffer = Buffer & ChrW(Val(TSplit(i)))
                    End If
                Next
                Pole.Write(Convert.ToString(Buffer))
                Pole.Write(Format(Val(SolNet.Text), "0.00"))
            End If
        End If
        ' The second screen is updated only when option 37 is set and more than one monitor is
        ' attached.
        If Users_Check(37) And System.Windows.Forms.Screen.AllScreens.Length > 1 Then
            Second_Screen.Set_Paid(Val(Credit.Text) + Val(Cash.Text), VChange.Text)
        End If

        ' With both cash and card in use, the cash account is locked to the caller's default (or
        ' the first entry); otherwise both account lists are enabled.
        If Val(Cash.Text) <> 0 And Val(Credit.Text) <> 0 Then
            CashAC.Enabled = False : CashAC.Text = Me.AccessibleName
            If CashAC.Text = "" Then CashAC.SelectedIndex = 0
        Else
            CashAC.Enabled = True : BankAC.Enabled = True
        End If
    End Sub

End Class
