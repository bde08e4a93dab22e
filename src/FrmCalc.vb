''' <summary>
''' Touch number pad of the point-of-sale screens (FrmSNA20, FrmVELLANO20) for quantity, price,
''' discount, VAT and other charges. Text1 holds the amount without sign, Label2 holds "-" when
''' the amount is negative, and Label1 holds "%" when the amount is a percent. The callers read
''' the three after ShowDialog returns OK.
''' </summary>
Public Class FrmCalc
    ''' <summary>
    ''' True until the first key: the first digit replaces the value handed in.
    ''' </summary>
    Dim FirstKey As Boolean = True

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If xLang = 0 Then
            Text = "الآلة الحاسبة ..."
            BtnCancel.Text = "إلغاء الأمر"
            BtnOK.Text = "موافق"
        Else
            Text = "Calculator ..."
            BtnCancel.Text = "Cancel"
            BtnOK.Text = "OK"
        End If
        ' The sign is kept in Label2, so a negative value handed in is split into both.
        Text1.Text = Trim(Text1.Text)
        If Text1.Text.StartsWith("-") Then
            Text1.Text = Mid(Text1.Text, 2)
            Label2.Text = "-"
        End If
        If Text1.Text = "" Then Text1.Text = "0"
        FirstKey = True
    End Sub

    Private Sub Me_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Text1.Focus()
        Text1.SelectAll()
    End Sub

    Private Sub Add_Key(ByVal Key As String)
        If FirstKey Or Text1.SelectionLength = Text1.TextLength Then
            Text1.Text = ""
            FirstKey = False
        End If
        If Key = "." Then
            If Text1.Text.Contains(".") Then Exit Sub
            If Text1.Text = "" Then Text1.Text = "0"
        ElseIf Text1.Text = "0" Then
            Text1.Text = ""
        End If
        Text1.Text &= Key
        Text1.SelectionStart = Text1.TextLength
        Text1.SelectionLength = 0
    End Sub

    Private Sub Digit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn0.Click, Btn1.Click, Btn2.Click, Btn3.Click, Btn4.Click, Btn5.Click, Btn6.Click, Btn7.Click, Btn8.Click, Btn9.Click, BtnDot.Click
        Add_Key(CType(sender, Button).Text)
    End Sub

    Private Sub BtnBack_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnBack.Click
        FirstKey = False
        If Text1.TextLength > 0 Then Text1.Text = Mid(Text1.Text, 1, Text1.TextLength - 1)
        If Text1.Text = "" Then Text1.Text = "0"
        Text1.SelectionStart = Text1.TextLength
    End Sub

    Private Sub BtnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClear.Click
        Text1.Text = "0"
        Label1.Text = ""
        Label2.Text = ""
        FirstKey = True
    End Sub

    Private Sub BtnSign_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnSign.Click
        If Label2.Text = "" Then Label2.Text = "-" Else Label2.Text = ""
    End Sub

    Private Sub BtnPercent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPercent.Click
        If Label1.Text = "" Then Label1.Text = "%" Else Label1.Text = ""
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnOK.Click
        Text1.Text = CStr(Val(Text1.Text))
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Text1.KeyPress
        ' Digits, one point and Backspace are typed; "-" and "%" switch the sign and percent marks.
        Select Case e.KeyChar
            Case "-"c
                BtnSign_Click(BtnSign, EventArgs.Empty)
                e.Handled = True
            Case "%"c
                BtnPercent_Click(BtnPercent, EventArgs.Empty)
                e.Handled = True
            Case "."c
                e.Handled = Text1.Text.Contains(".") And Text1.SelectionLength < Text1.TextLength
                FirstKey = False
            Case ControlChars.Back
                FirstKey = False
            Case "0"c To "9"c
                FirstKey = False
            Case Else
                e.Handled = True
        End Select
    End Sub
End Class
