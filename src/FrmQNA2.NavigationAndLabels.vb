' Handles the grid, record-navigation and label-editing events of the form. Navigation works over
' the Id_Number combo, which FillDataSetAndView fills with the UUIDs returned by the GSearch(9)
' query. The move buttons change its selection. The shared UUID then follows its text, and
' Fill_Card reloads the card. Right-clicks on the grid or on labels store context in shared fields
' (T_UUID and tCode, or T_NumRec) and open a menu, and EditLabel_Click later reads T_NumRec.
Partial Public Class FrmQNA2
    Inherits System.Windows.Forms.Form

    Private Sub DG_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG.KeyPress
        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)
    End Sub

    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting
        ' Color1 and Color2 hold three-digit red, green and blue fields at characters 0–2, 5–7 and
        ' 10–12, and each Substring is converted implicitly to an Integer.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(Cash_Rec.Color1.Substring(0, 3), Cash_Rec.Color1.Substring(5, 3), Cash_Rec.Color1.Substring(10, 3))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Cash_Rec.Color2.Substring(0, 3), Cash_Rec.Color2.Substring(5, 3), Cash_Rec.Color2.Substring(10, 3))
    End Sub

    Private Sub DG_MouseDown(sender As Object, e As MouseEventArgs) Handles DG.MouseDown
        On Error Resume Next
        If DG.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' HitTest gives -1 for clicks on headers or below the last row, so the click falls back to
        ' the current row.
        If R < 0 Then R = DG.CurrentRow.Index
        ' Rows whose code in column 2 is empty get no menu.
        If DG.Item(2, R).Value = "" Then Exit Sub
        If e.Button = MouseButtons.Right Then
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' Single quotes in the code are doubled so the value stays inside the SQL literal.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG.Item(2, R).Value.ToString(), "'", "''") & "'", "ACC_A", DS)
            ' A non-zero row count counts as True. With no matching account, T_UUID is left
            ' empty.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count Then T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            DS.Clear()
            tCode = DG.Item(2, R).Value
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        Dim FrmANA01 As New FrmANA01
        New_Edit(0) = Users_CheckL(2)
        GSearch(0) = ""
        Is_Save(0) = False
        ' Users_Check(10) chooses modeless display over a modal dialog.
        If Users_Check(10) Then FrmANA01.Show(Me) Else FrmANA01.ShowDialog(Me)
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        Dim Frm As New FrmAAA11
        If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
    End Sub

    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click
        ' Nothing opens when no record is loaded (NumRec 0) or history is being viewed.
        If NumRec = 0 Or OpenHistory Then Exit Sub
        Dim FrmMoneyA As New FrmMoneyA
        ' These values reach FrmMoneyA only through shared fields, so they must be set before
        ' ShowDialog.
        F_Date = SDate.Value
        tNoInv = Cash_Rec.Shortcut1
        T_UUID = UUID
        tTPay = SNumRec.Text
        FrmMoneyA.Tag = "ACC_D"
        FrmMoneyA.ShowDialog(Me)
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(9) <> "" Then
            ' Leaving the list unsorted keeps the query's order, which is the order the move
            ' buttons step through.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(9), "ACC_D", DS)
            Id_Number.Items.AddRange(DS.Tables("ACC_D").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString matches by prefix and returns -1 when nothing matches, which leaves no
            ' selection.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            ' With no record or query there is nothing to navigate, so the panel is hidden and the
            ' grid moves up and grows by 23 pixels into its space.
            FlowLayoutPanel1.Visible = False
            DG.Top = 122
            DG.Height += 23
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, index 2 of 5 items shows "3  Of  5", and no selection shows "0  Of  5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveNext.Click, MovePrevious.Click, MoveLast.Click
        Ok = False
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex -= 1 : Ok = True
        ElseIf sender.Name = "MoveNext" Then
            ' At either end the index stays put and Ok stays False, so nothing reloads. For
            ' example, with 5 items at index 4, MoveNext does nothing.
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex += 1 : Ok = True
        ElseIf sender.Name = "MoveLast" Then
            ' An empty list gives -1 here, which clears the selection, yet Ok is still set.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs while UUID, NumRec and NewEdit still describe the record being
            ' left, before they are replaced below.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Me.Tag, 1, True, NameD.Text, True)
            ShowPosition()
            NewEdit = New_Edit(11)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label3.MouseDown, Label2.MouseDown, Label24.MouseDown
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            ' The label's Tag supplies the NumP value that EditLabel_Click uses.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim S = TVoucher02(T_NumRec)
        ' InputBox returns an empty string on Cancel, so the blank check below also covers
        ' cancelling.
        S = InputBox(LMessage(36), STitle, S)
        If S.Trim <> "" Then
            ' Writes to the Note column carrying the language suffix xLang, in the Voucher row
            ' with Number 2 and this NumP.
            Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & S.Trim.Replace("'", "''") & "'", " Where [Number] = 2 And [NumP] = " & T_NumRec)
            ' The cached text is kept in step with the table before C_Labels runs.
            TVoucher02(T_NumRec) = S.Trim
            C_Labels()
        End If
    End Sub

End Class
