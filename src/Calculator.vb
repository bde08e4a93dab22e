''' <summary>
''' Runs a calculator form whose display label holds the current entry as text. Digit and point
''' buttons build that text, an operator button saves it as the first operand, and the equals button
''' parses it as the second operand and applies the saved operator. The ClearDisplay flag, set after
''' an operator or result, makes the next digit or point replace the display instead of extending
''' it. OK, Enter and Escape set DialogResult and close the form for its caller.
''' </summary>
Public Class Calculator
    Dim Op As String
    Dim Operand1 As Double
    Dim Operand2 As Double
    Dim ClearDisplay As Boolean

    Private Sub Bttn0_Click(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
                            Handles Bttn0.Click, _
                                    Bttn1.Click, Bttn2.Click, _
                                    Bttn3.Click, Bttn4.Click, _
                                    Bttn5.Click, Bttn6.Click, _
                                    Bttn7.Click, Bttn8.Click, _
                                    Bttn9.Click

        ' Start a fresh entry after an operator or result, so typing 7 after "5" from 2+3 shows
        ' "7", not "57".
        If ClearDisplay Then
            LBlDisplay.Text = "0"
            ClearDisplay = False
        End If
        If LBlDisplay.Text.IndexOf(".") > 0 Then
            LBlDisplay.Text += sender.Text
        ElseIf Val(LBlDisplay.Text) = 0 Then
            LBlDisplay.Text = sender.Text
        Else
            LBlDisplay.Text += sender.Text
        End If
    End Sub

    Private Sub Bttn01_Click(ByVal sender As Object, _
                             ByVal e As System.EventArgs) _
                                  Handles Bttn01.Click, Bttn02.Click, _
                                  Bttn03.Click, Bttn04.Click

        ' Pressing a second operator before any digit overwrites both Operand1 and Op with the
        ' same display value.
        Operand1 = Val(LBlDisplay.Text)
        Op = sender.Text
        ClearDisplay = True

    End Sub

    Private Sub Bttn05_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                  Handles Bttn05.Click
        Dim Result As Double
        Operand2 = Val(LBlDisplay.Text)
        ' With no operator chosen, no case matches and Result stays 0. Operand1 is kept, so 2+3=
        ' shows 5 and pressing = again gives 2+5=7.
        Select Case Op
            Case "+"
                Result = Operand1 + Operand2
            Case "-"
                Result = Operand1 - Operand2
            Case "*"
                Result = Operand1 * Operand2
            Case "/"
                If Operand2 <> 0 Then
                    Result = Operand1 / Operand2
                Else
                    LBlDisplay.Text = "E"
                    ClearDisplay = True
                    Exit Sub
                End If
        End Select
        ' Results show at most three decimals, so 1/3 displays 0.333.
        LBlDisplay.Text = Math.Round(Result, 3)
        ClearDisplay = True
    End Sub

    Private Sub Bttn06_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bttn06.Click
        ' BackSpace
        LBlDisplay.Text = Mid(LBlDisplay.Text, 1, Len(LBlDisplay.Text) - 1)
        ' A blank display would read as no number, so it falls back to "0".
        If LBlDisplay.Text = "" Then LBlDisplay.Text = "0"
    End Sub


    Private Sub Bttn07_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bttn07.Click
        ' Only the display resets; Op and Operand1 keep their values for the next equals.
        LBlDisplay.Text = "0"
    End Sub

    Private Sub Bttn08_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bttn08.Click
        If ClearDisplay Then
            LBlDisplay.Text = "0"
            ClearDisplay = False
        End If
        ' A second decimal point is ignored.
        If LBlDisplay.Text.IndexOf(".") > 0 Then
            Exit Sub
        Else
            LBlDisplay.Text += "."
        End If
    End Sub

    Private Sub Bttn09_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bttn09.Click
        'OK
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Bttn10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Bttn10.Click
        'Change Sign
        LBlDisplay.Text = -1 * Val(LBlDisplay.Text)
    End Sub

    Private Sub Me_KeyDown(ByVal sender As Object, _
                           ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        ElseIf e.KeyCode = Keys.Enter Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Private Sub Me_Load(ByVal sender As Object, _
                        ByVal e As System.EventArgs) Handles Me.Load
        LBlDisplay.Text = "0"
    End Sub
End Class
