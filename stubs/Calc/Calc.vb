' Stands in for the Windows calculator (Calc.exe), which MenuZ10 starts with Shell("Calc.exe") and which this system
' lacks: a plain four-function calculator, built as Calc.exe beside the program.
Namespace Calc
    Public Class Program
        <STAThread>
        Public Shared Sub Main()
            Application.EnableVisualStyles()
            Application.Run(New CalcForm)
        End Sub
    End Class

    Public Class CalcForm
        Inherits Form
        Private ReadOnly Display As New TextBox With {.ReadOnly = True, .TextAlign = HorizontalAlignment.Right, .Text = "0", .Dock = DockStyle.Top}
        Private Acc As Double
        Private Op As String = ""
        Private NewNumber As Boolean = True

        Public Sub New()
            Text = "Calculator"
            FormBorderStyle = FormBorderStyle.FixedSingle
            MaximizeBox = False
            ClientSize = New Size(4 * 48, 5 * 40 + 24)
            Dim keys = "789/456*123-0.=+"
            For i = 0 To keys.Length - 1
                AddKey(keys(i), i Mod 4, i \ 4)
            Next
            AddKey("C"c, 0, 4)
            Controls.Add(Display)
            KeyPreview = True
        End Sub

        Private Sub AddKey(k As Char, col As Integer, row As Integer)
            Dim b As New Button With {.Text = k, .Name = "Key" & AscW(k), .Bounds = New Rectangle(col * 48, 24 + row * 40, 48, 40)}
            AddHandler b.Click, Sub() Press(k)
            Controls.Add(b)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If "0123456789.+-*/=Cc".Contains(e.KeyChar) Then Press(Char.ToUpper(e.KeyChar)) : e.Handled = True
            If e.KeyChar = ControlChars.Cr Then Press("="c) : e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        ' A digit or point extends the number shown; an operator applies the one before it to the number shown.
        Public Sub Press(k As Char)
            If Char.IsDigit(k) OrElse k = "."c Then
                If NewNumber Then Display.Text = "0" : NewNumber = False
                If k = "."c Then
                    If Not Display.Text.Contains(".") Then Display.Text &= "."
                Else
                    Display.Text = If(Display.Text = "0", k, Display.Text & k)
                End If
            ElseIf k = "C"c Then
                Acc = 0 : Op = "" : Display.Text = "0" : NewNumber = True
            Else
                Dim x = Val(Display.Text)
                Select Case Op
                    Case "+" : Acc += x
                    Case "-" : Acc -= x
                    Case "*" : Acc *= x
                    Case "/" : Acc = If(x = 0, Double.NaN, Acc / x)
                    Case Else : Acc = x
                End Select
                Display.Text = If(Double.IsNaN(Acc), "E", Acc.ToString(Globalization.CultureInfo.InvariantCulture))
                Op = If(k = "="c, "", k.ToString())
                NewNumber = True
            End If
        End Sub
    End Class
End Namespace
