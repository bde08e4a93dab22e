' Form code that steps through the Id_Number list and lets right-clicked labels be renamed.
' Navigation buttons move the selection and, only when it actually moves, reload the card for the
' newly selected item. A right-click stores the label's Tag in T_NumRec, which EditLabel_Click
' later uses as the index into TWarehouses01, so the context menu must come from Me_MouseDown.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        ' Ok starts false so a move that cannot happen leaves the card untouched.
        Ok = False
        If sender.Name = "MoveFirst" Then

            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then

            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex += -1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then

            ' With nothing selected (index -1) and three items, -1 < 2 holds, so Next selects item
            ' 0.
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then

            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok = True Then
            Check_For_Edit("StockAB", NumRec, NewEdit, False, DateAndTime.Now.Date, "", 0, False, NoTK.Text, True)
            ShowPosition()
            NewEdit = New_Edit(3)
            ' UUID is taken from the new selection before Fill_Card runs.
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Label38.MouseDown, Label4.MouseDown, Label16.MouseDown, Label15.MouseDown, Label12.MouseDown, Label8.MouseDown, Label7.MouseDown, Label6.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditLabel.Click
        Dim LabelCaption As String = TWarehouses01(T_NumRec)
        LabelCaption = InputBox(LMessage(36), STitle, LabelCaption)
        ' Cancel or a blank answer returns an empty string, so nothing is changed.
        If LabelCaption.Trim <> "" Then
            ' Quotes are doubled for the SQL literal, so it's becomes it''s.
            Dim SafeCaption As String = LabelCaption.Trim.Replace("'", "''")
            ' The old caption is read before the array is overwritten and is used to match List
            ' rows still showing it.
            Dim SafeOldCaption As String = ("" & TWarehouses01(T_NumRec)).Replace("'", "''")
            Data_POS_UpDate("Warehouses", "[Note" & xLang & "] = '" & SafeCaption & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeCaption & "', [Field_Caption2] = '" & SafeCaption & "', [Def_Field_Caption2] = '" & SafeCaption & "'", " Where [Table_Number] = 105 And [Field_Caption1] = '" & SafeOldCaption & "'")
            TWarehouses01(T_NumRec) = LabelCaption.Trim
            C_Labels()
            ' The grid header cells mirror entries 73 to 78 and are refreshed by hand.
            DG5(0, 0).Value = TWarehouses01(73)
            DG5(0, 1).Value = TWarehouses01(74)
            DG5(0, 2).Value = TWarehouses01(75)
            DG5(0, 3).Value = TWarehouses01(76)
            DG5(0, 4).Value = TWarehouses01(77)
            DG5(0, 5).Value = TWarehouses01(78)
        End If
    End Sub
End Class
