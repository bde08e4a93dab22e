' Runs a payment dialog that takes the amount tendered against the remaining amount due, shows the
' change, and mirrors the figures on a serial customer display and, with more than one monitor, a
' second screen. On load it stores the incoming paid and net values, shows only the remaining due
' and zeroes the tendered box. On closing it adds the new tender back onto the stored paid value
' and restores the net, so the caller reads running totals. An on-screen keypad types through
' SendKeys into whichever of the tendered box or the copies box last had focus. The print, cash
' drawer and Enter paths share one payment check.
Imports System.IO.Ports

Public Class FrmSMA03
    ''' <summary>
    ''' FF is True when SolD last had focus and False when CPrint did; Pole is the one serial port,
    ''' opened in Load and closed in FormClosing.
    ''' </summary>
    Dim Key As String, FF As Boolean, Pole As New SerialPort
    ''' <summary>
    ''' These hold the values SolD and SolNet had when the form loaded, which FormClosing needs to
    ''' rebuild the totals.
    ''' </summary>
    Dim tPaid, tSolNet As Double
    Private Sub Open_Pole()
        ' A missing or busy port makes the open and every write fail quietly, so the sale goes on
        ' without the display.
        On Error Resume Next
        If Users_Check(37) = True And Users_ComPort <> "" Then
            Pole.PortName = Users_ComPort
            Pole.BaudRate = Users_ComBaudRate
            ' A value outside 0 to 4 leaves the port's current parity as it is; the stop-bit
            ' mapping below behaves the same way.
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
            ' Skips opening when the port is already open.
            If Not Pole.IsOpen Then Pole.Open()
            If Users_ScreenType = 0 Then
                Dim ST As String = ""

                ' The label is cut and right-aligned to Users_MaxChar minus 10 characters, then
                ' comes a space and the currency or two spaces, then the amount right-aligned in
                ' 8; with Users_MaxChar 20 and currency "$", a 10-character label, " $" and "
                ' 12.50" fill exactly 20 characters.
                ST = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & Space(2)
                Else
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                ST = ST & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(ST)

                ST = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & Space(2)
                Else
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                ST = ST & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(ST)
            Else
                ' Any other screen type sends raw characters: the code held as a number in
                ' Users_WelcomeText, Users_MaxChar as a character, the label read as
                ' comma-separated character codes, then the amount without padding.
                Dim ST As String = ""
                Pole.Write(Convert.ToString(ChrW(CInt(Val(Users_WelcomeText))))) 'FF

                Pole.Write(Convert.ToString(ChrW(Users_MaxChar))) 'Rows 

                Dim Content() As String
                Content = Split(Users_AmountDueText, ",")
                For I = 0 To Content.Length - 1
                    ' Empty entries, from doubled or trailing commas, are skipped.
                    If Content(I) <> "" Then ST = ST & ChrW(Val(Content(I)))
                Next
                Pole.Write(Convert.ToString(ST))

                Pole.Write(Format(Val(tColor), "0.00"))
            End If
        End If
    End Sub
    Private Sub Close_Pole()
        On Error Resume Next
        ' Runs from FormClosing; On Error Resume Next keeps a failing close from stopping the form
        ' closing.
        Pole.Close() : Pole.Dispose()
    End Sub
    ''' <summary>
    ''' Tag carries what Key_Click acts on, either a SendKeys string or a denomination wrapped in
    ''' braces, while Text is only the caption.
    ''' </summary>
    Private Sub KeyboardButton(Width As Integer, Height As Integer, Top As Integer, Left As Integer, Optional Text As String = "", Optional Tag As String = "")
        Dim BK As New Button

        BK.Size = New System.Drawing.Size(Width, Height)
        BK.Location = New System.Drawing.Point(Left, Top)
        BK.BackColor = Color.Black
        BK.ForeColor = Color.White
        BK.Cursor = Cursors.Hand
        BK.Font = New System.Drawing.Font("Tahoma", 16, System.Drawing.FontStyle.Bold)
        BK.TextAlign = ContentAlignment.MiddleCenter
        BK.Text = Text
        BK.Tag = Tag
        AddHandler BK.Click, AddressOf Key_Click
        Controls.Add(BK)
    End Sub
    Private Sub Key_Click(Sender As Button, e As EventArgs)
        Key = CStr(Sender.Tag)
        If Key = "{BACKSPACE}" Then
            Key = CStr(Sender.Tag)
        ElseIf Key = "{" & Users_Curr(0) & "}" Then
            SolD.Focus()
            SolD.Text = Val(SolD.Text) + Users_Curr(0)
            Exit Sub
        ElseIf Key = "{" & Users_Curr(1) & "}" Then
            SolD.Focus()
            SolD.Text = Val(SolD.Text) + Users_Curr(1)
            Exit Sub
        ElseIf Key = "{" & Users_Curr(2) & "}" Then
            SolD.Focus()
            SolD.Text = Val(SolD.Text) + Users_Curr(2)
            Exit Sub
        ElseIf Key = "{" & Users_Curr(3) & "}" Then
            SolD.Focus()
            SolD.Text = Val(SolD.Text) + Users_Curr(3)
            Exit Sub
        Else
            ' Digits and the point send their caption, which matches their tag.
            Key = Sender.Text
        End If
        ' Focus is put back on the last-focused box before SendKeys, because clicking the button
        ' took focus away from it.
        If FF = True Then
            SolD.Focus()
            SendKeys.Send(Key)
        Else
            CPrint.Focus()
            SendKeys.Send(Key)
        End If
    End Sub
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        ' A short payment is refused only when Temp_POS_Rec.Check(1) is True; otherwise it closes
        ' with OK and the drawer stays shut.
        If Temp_POS_Rec.Check(1) = True And CDbl(Val(SolD.Text)) < CDbl(Val(SolNet.Text)) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
        Else
            ' Zero tendered means exact payment: the remaining due is copied in, which sets
            ' Balance to 0 and also passes the next test, so the drawer opens.
            If CDbl(Val(SolD.Text)) = 0 Then SolD.Text = SolNet.Text
            If CDbl(Val(SolD.Text)) >= CDbl(Val(SolNet.Text)) Then OpenCashdrawer()
            DialogResult = Windows.Forms.DialogResult.OK : Close()
        End If
    End Sub

    Private Sub CmdCashDrawer_Click(sender As Object, e As EventArgs) Handles CmdCashDrawer.Click
        If Temp_POS_Rec.Check(1) = True And CDbl(Val(SolD.Text)) < CDbl(Val(SolNet.Text)) Then
            MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
        Else
            If CDbl(Val(SolD.Text)) = 0 Then SolD.Text = SolNet.Text
            If CDbl(Val(SolD.Text)) >= CDbl(Val(SolNet.Text)) Then OpenCashdrawer()
            ' Same checks as printing, but Yes tells the caller that the cash drawer button closed
            ' the form.
            DialogResult = Windows.Forms.DialogResult.Yes : Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        DialogResult = Windows.Forms.DialogResult.Cancel : Close()
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel : Close()
        ElseIf e.KeyCode = Windows.Forms.Keys.Enter Then
            If Temp_POS_Rec.Check(1) = True And CDbl(Val(SolD.Text)) < CDbl(Val(SolNet.Text)) Then
                MsgBox(LMessage(158), MsgBoxStyle.Exclamation, STitle)
            Else
                If CDbl(Val(SolD.Text)) = 0 Then SolD.Text = SolNet.Text
                If CDbl(Val(SolD.Text)) >= CDbl(Val(SolNet.Text)) Then OpenCashdrawer()
                DialogResult = Windows.Forms.DialogResult.OK : Close()
            End If
        End If
    End Sub
    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Captions come from the TInvoices04 and LCommand text tables by index.
        Text = TInvoices04(43)
        Label11.Text = TInvoices04(44) & " : "
        Label5.Text = TInvoices04(45) & " : "
        Label9.Text = TInvoices04(46) & " : "
        Label1.Text = TInvoices04(47) & " : "
        CmdPrint.Text = TInvoices04(48)
        CmdCashDrawer.Text = TInvoices04(49)
        CmdExit.Text = LCommand(9)

        Read_CashAC(CashAC)
        ' Me.Tag preselects the cash account (code and name), cut as Read_CashAC cuts the items, to
        ' 20 characters. When it matches no item, the first item is used.
        CashAC.Text = Mid(Me.Tag, 1, 20)
        If CashAC.Text = "" Then CashAC.SelectedIndex = 0

        ' Must come before the amounts are reset below, because resetting SolD fires TextChanged,
        ' which writes to the port.
        Open_Pole()
        CPrint.Text = POS_Printer.PagesCopy
        ' The drawer button works only when Temp_POS_Rec.Check(0) is True.
        CmdCashDrawer.Enabled = Temp_POS_Rec.Check(0)

        ' Builds a 4 by 4 keypad: columns 130 pixels apart from 12 to 402, rows 84 apart from 234,
        ' with the denomination keys in the right column.
        KeyboardButton(126, 80, 234, 12, "9", "9")
        KeyboardButton(126, 80, 234, 142, "8", "8")
        KeyboardButton(126, 80, 234, 272, "7", "7")
        KeyboardButton(126, 80, 234, 402, Users_Curr(0) & Users_Currency, "{" & Users_Curr(0) & "}")

        KeyboardButton(126, 80, 318, 12, "6", "6")
        KeyboardButton(126, 80, 318, 142, "5", "5")
        KeyboardButton(126, 80, 318, 272, "4", "4")
        KeyboardButton(126, 80, 318, 402, Users_Curr(1) & Users_Currency, "{" & Users_Curr(1) & "}")

        KeyboardButton(126, 80, 402, 12, "3", "3")
        KeyboardButton(126, 80, 402, 142, "2", "2")
        KeyboardButton(126, 80, 402, 272, "1", "1")
        KeyboardButton(126, 80, 402, 402, Users_Curr(2) & Users_Currency, "{" & Users_Curr(2) & "}")

        KeyboardButton(126, 80, 486, 12, "BkSp", "{BACKSPACE}")
        KeyboardButton(126, 80, 486, 142, ".", ".")
        KeyboardButton(126, 80, 486, 272, "0", "0")
        KeyboardButton(126, 80, 486, 402, Users_Curr(3) & Users_Currency, "{" & Users_Curr(3) & "}")

        ' With SolNet 50 and SolD 20 on entry, SolNet shows 30 still due and SolD starts at 0.
        tPaid = Val(SolD.Text) : tSolNet = Val(SolNet.Text)
        SolD.Text = 0 : SolNet.Text = Math.Round(tSolNet - tPaid, Users_Digits)
    End Sub
    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Continuing the example, tendering 40 closes with SolD 60 and SolNet 50 again, so the
        ' caller sees the whole amount paid.
        SolNet.Text = tSolNet : SolD.Text = Math.Round(Val(SolD.Text) + tPaid, Users_Digits)
        Close_Pole()
    End Sub
    Private Sub CPrint_GotFocus(sender As Object, e As EventArgs) Handles CPrint.GotFocus
        FF = False
    End Sub
    Private Sub SolD_GotFocus(sender As Object, e As EventArgs) Handles SolD.GotFocus
        FF = True
    End Sub
    Private Sub SolNet_TextChanged(sender As Object, e As EventArgs) Handles SolNet.TextChanged, SolD.TextChanged
        On Error Resume Next
        ' Balance is tendered minus due, rounded to Users_Digits, and goes negative while the
        ' payment is short.
        Balance.Text = Math.Round(Val(SolD.Text) - Val(SolNet.Text), Users_Digits)
        ' Any nonzero tender shows the change text and balance on the pole.
        If Users_Check(37) = True And Val(SolD.Text) <> 0 Then
            If Users_ScreenType = 0 Then
                Dim ST As String = ""

                ST = Mid(Users_ChangeText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & Space(2)
                Else
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                ST = ST & Format(Val(Balance.Text), "0.00").PadLeft(8)
                Pole.Write(ST)
                ' A line of Users_MaxChar spaces blanks the display's second row.
                Pole.Write("".PadLeft(Users_MaxChar, " "))
            Else
                Dim ST As String = ""
                Pole.Write(Convert.ToString(ChrW(CInt(Val(Users_WelcomeText))))) 'FF

                Pole.Write(Convert.ToString(ChrW(Users_MaxChar))) 'Rows 

                Dim Content() As String
                Content = Split(Users_ChangeText, ",")
                For I = 0 To Content.Length - 1
                    If Content(I) <> "" Then ST = ST & ChrW(Val(Content(I)))
                Next
                Pole.Write(Convert.ToString(ST))

                Pole.Write(Format(Val(Balance.Text), "0.00"))
            End If
        ElseIf Users_Check(37) = True And Val(SolD.Text) = 0 Then
            If Users_ScreenType = 0 Then
                Dim ST As String = ""

                ST = Mid(Users_TotalText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & Space(2)
                Else
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                ST = ST & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(ST)

                ST = Mid(Users_AmountDueText, 1, Users_MaxChar - 10)
                If Users_Currency = "" Then
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & Space(2)
                Else
                    ST = ST.PadLeft(Users_MaxChar - 10, " ") & " " & Users_Currency
                End If
                ST = ST & Format(Val(tColor), "0.00").PadLeft(8)
                Pole.Write(ST)
            Else
                Dim ST As String = ""
                Pole.Write(Convert.ToString(ChrW(CInt(Val(Users_WelcomeText))))) 'FF

                Pole.Write(Convert.ToString(ChrW(Users_MaxChar))) 'Rows 

                Dim Content() As String
                Content = Split(Users_AmountDueText, ",")
                For I = 0 To Content.Length - 1
                    If Content(I) <> "" Then ST = ST & ChrW(Val(Content(I)))
                Next
                Pole.Write(Convert.ToString(ST))

                Pole.Write(Format(Val(tColor), "0.00"))
            End If
        End If

        ' The second screen is updated only when more than one monitor is attached.
        If Users_Check(37) = True And Screen.AllScreens.Length > 1 Then
            Second_Screen.Set_Paid(SolD.Text, Balance.Text)
        End If
    End Sub
End Class
