' Loads the UUID values of the ACC_K rows into the Id_Number list and lets four navigation buttons
' step through that list. Each successful move calls Check_For_Edit, shows the position, sets
' NewEdit, copies the selected text into UUID and calls Fill_Card. Right-clicking certain labels,
' when Users_CheckL(0) allows it, stores the label's Tag in T_NumRec and opens CMnu. EditLabel
' then renames that caption in the Voucher and List tables and in TVoucher04, and calls C_Labels.
Partial Public Class FrmQNA5
    Inherits System.Windows.Forms.Form

    Private Sub FillDataSetAndView()
        ' Any failing step is skipped and the following lines still run.
        On Error Resume Next
        If UUID <> "" And GSearch(15) <> "" Then
            ' With sorting off, the list keeps the row order of the dataset.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(15), "ACC_K", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_K").AsEnumerable().[Select](Of String)(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and returns -1 when nothing matches, which leaves the
            ' list with no selection.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' For index 2 of 10 this shows "3  Of  10"; with no selection it shows "0  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        ' Ok stays False at either end of the list, so no edit check or reload happens there.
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
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' The selection has already moved, but UUID and NewEdit still hold their earlier
            ' values at this point.
            Check_For_Edit("ACC_K", NumRec, NewEdit, False, FDate.Value, Me.Tag, 2, True, SPay.Text, True)
            ShowPosition()
            NewEdit = New_Edit(12)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown, Label24.MouseDown, Label19.MouseDown, Label13.MouseDown, Label14.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim newLabel As String
        newLabel = TVoucher04(T_NumRec)
        newLabel = InputBox(LMessage(36), STitle, newLabel)
        ' Empty or whitespace input, including Cancel, changes nothing.
        If newLabel.Trim <> "" Then
            Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & Replace(newLabel.Trim, "'", "''") & "'", " Where [Number] = 4 And [NumP] = " & T_NumRec)
            ' The old caption in TVoucher04 is used to find the List rows, so this must run before
            ' TVoucher04 is overwritten.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(newLabel.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(newLabel.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(newLabel.Trim, "'", "''") & "'", " Where [Table_Number] = 21 And [Field_Caption1] = '" & Replace(TVoucher04(T_NumRec), "'", "''") & "'")
            Data_POS_UpDate("List", "[Field_Caption1] = '" & Replace(newLabel.Trim, "'", "''") & "', [Field_Caption2] = '" & Replace(newLabel.Trim, "'", "''") & "', [Def_Field_Caption2] = '" & Replace(newLabel.Trim, "'", "''") & "'", " Where [Table_Number] = 23 And [Field_Caption1] = '" & Replace(TVoucher04(T_NumRec), "'", "''") & "'")
            TVoucher04(T_NumRec) = newLabel.Trim
            C_Labels()
        End If
    End Sub
End Class
