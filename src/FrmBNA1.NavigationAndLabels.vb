' Handles record navigation and renaming of warehouse captions. The four navigation buttons move
' the selection in Id_Number. Each successful move then calls Check_For_Edit and ShowPosition and
' reloads the card for the new selection. Right-clicking certain labels stores the label's Tag in
' T_NumRec and opens CMnu, and EditLabel_Click uses T_NumRec to rename that caption.
Partial Public Class FrmBNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves all four buttons and branches on the sender's Name. Ok stays False when
    ''' no move is possible, for example MovePrevious at index 0, so nothing reloads.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If

        ElseIf sender.Name = "MoveNext" Then
            ' With 3 items and no selection (index -1), -1 < 2 holds and the selection moves to
            ' index 0.
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            Call Check_For_Edit("StockAB", NumRec, NewEdit, False, Now.Date, "", 0, False, NoTK.Text, True)
            Call ShowPosition()
            NewEdit = New_Edit(3)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseDown, Label6.MouseDown, Label7.MouseDown, Label8.MouseDown, Label38.MouseDown, Label15.MouseDown, Label16.MouseDown, Label12.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' The Tag is the TWarehouses01 index that EditLabel_Click will rename.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim Note As String = TWarehouses01(T_NumRec)
        Note = InputBox(LMessage(36), STitle, Note)
        ' A cancelled or blank InputBox returns an empty or whitespace text, so nothing changes.
        If Note.Trim = "" Then Exit Sub
        Module01.Data_POS_UpDate("Warehouses", "[Note" & xLang & "] = '" & Replace(Note.Trim, "'", "''") & "'", " Where [Number] = 1 And [NumP] = " & T_NumRec)
        ' This runs before TWarehouses01 is overwritten because the WHERE clause matches List rows
        ' by the old caption. Single quotes are doubled for the SQL literals.
        Module01.Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(Note.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(Note.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(Note.Trim, "'", "''") & "'", " Where [Table_Number] = 5 And [Field_Caption1] = '" & Replace(TWarehouses01(T_NumRec), "'", "''") & "'")
        TWarehouses01(T_NumRec) = Note.Trim
        C_Labels()
        ' Entries 73 to 78 fill column 0 of DG5's six rows.
        DG5.Item(0, 0).Value = TWarehouses01(73)
        DG5.Item(0, 1).Value = TWarehouses01(74)
        DG5.Item(0, 2).Value = TWarehouses01(75)
        DG5.Item(0, 3).Value = TWarehouses01(76)
        DG5.Item(0, 4).Value = TWarehouses01(77)
        DG5.Item(0, 5).Value = TWarehouses01(78)
    End Sub

End Class
