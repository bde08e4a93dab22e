' Closes the form on cancel and filters keys typed into Text1 by the type code at List1's selected
' index: codes N and Q accept only digits, minus, period and backspace, and other codes reject the
' single quote.
Option Strict Off
Option Explicit On

Partial Public Class FrmFilterA
    Inherits System.Windows.Forms.Form

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()

    End Sub

    Private Sub Text1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress


        ' Types_List is indexed by List1's selection, so both lists must keep the same order.
        If Types_List.Items(List1.SelectedIndex) = "N" Or Types_List.Items(List1.SelectedIndex) = "Q" Then



            ' Codes 8, 45 and 46 are backspace, minus and period, and 48 to 57 are the digits 0 to
            ' 9.
            If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
                e.Handled = False
            Else
                e.Handled = True
            End If

        Else
            If e.KeyChar = "'" Then
                e.Handled = True
            End If
        End If
    End Sub

End Class
