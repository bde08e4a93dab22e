' Provides a form's grid handling, record navigation and caption renaming. FillDataSetAndView runs
' the query held in GSearch(9) and loads the resulting UUIDs into Id_Number. The four move buttons
' shift the selection in that list, check the card being left, update the position text and UUID,
' and reload the card. Right-clicking a grid row looks up that row's account code and stores its
' UUID and code for the popup menu. Right-clicking a caption label stores the label's Tag for
' EditLabel_Click. The shared DS dataset is cleared after each read.
Partial Public Class FrmQNE2
    Inherits System.Windows.Forms.Form

    Private Sub DG_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DG.KeyPress

        If DG.RowCount > 0 Then pEditGrid(e.KeyChar, DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex)

    End Sub
    Private Sub DG_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG.CellFormatting

        ' Each colour string holds three 3-digit fields at offsets 0, 5 and 10. For example, "255,
        ' 128, 064" gives RGB 255, 128, 64.
        DG.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Cash_Rec.Color1.Substring(0, 3)), CInt(Cash_Rec.Color1.Substring(5, 3)), CInt(Cash_Rec.Color1.Substring(10, 3)))
        DG.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Cash_Rec.Color2.Substring(0, 3)), CInt(Cash_Rec.Color2.Substring(5, 3)), CInt(Cash_Rec.Color2.Substring(10, 3)))

    End Sub
    Private Sub DG_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles DG.MouseDown

        On Error Resume Next

        ' No menu is shown on an empty grid or in history mode.
        If DG.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim R As Integer = DG.HitTest(e.X, e.Y).RowIndex
        ' A click below the last row falls back to the current row.
        If R < 0 Then R = DG.CurrentRow.Index
        ' Column 2 holds the account code used in the lookup, so a row with no code gets no menu.
        If DG.Item(2, R).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then

            PopMnu.Show(MousePosition.X, MousePosition.Y)

            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & DG.Item(2, R).Value.ToString().Replace("'", "''") & "'", "ACC_A", DS)

            ' T_UUID is reset so that an unknown code leaves it empty instead of keeping the
            ' previous value.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then T_UUID = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString()

            DS.Clear()

            tCode = DG.Item(2, R).Value

        End If

    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click

        On Error Resume Next

        Dim Rec_AC As New FrmANE01

        ' These flags are set before the form opens. Users_Check(10) decides whether the form
        ' opens modeless or modal.
        New_Edit(0) = Users_CheckL(2) : GSearch(0) = "" : Is_Save(0) = False

        If Users_Check(10) Then Rec_AC.Show(Me) Else Rec_AC.ShowDialog(Me)

    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click

        Dim MoveAC As New FrmAAE11

        If Users_Check(10) Then MoveAC.Show(Me) Else MoveAC.ShowDialog(Me)

    End Sub
    Private Sub Label5_Click(sender As Object, e As EventArgs) Handles Label5.Click

        If NumRec <> 0 And Not OpenHistory Then

            Dim Rec_MoneyE As New FrmMoneyE

            F_Date = SDate.Value : tNoInv = Cash_Rec.Shortcut2 : T_UUID = UUID : tTPay = SNumRec.Text

            Rec_MoneyE.Tag = "ACC_D"

            Rec_MoneyE.ShowDialog(Me)

        End If

    End Sub
    Private Sub FillDataSetAndView()

        On Error Resume Next

        If UUID <> "" And GSearch(9) <> "" Then

            ' Turning sorting off keeps the query's row order, so the move buttons follow that
            ' order.
            Id_Number.Sorted = False

            Read_To_DataSet(GSearch(9), "ACC_D", DS)

            Id_Number.Items.AddRange(DS.Tables("ACC_D").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)

            ' FindString selects the first item that begins with the current UUID.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)

            DS.Clear()

        Else
            ' With no list to browse, the navigation panel is hidden and the grid takes its 23
            ' pixels.
            FlowLayoutPanel1.Visible = False : DG.Top = 122 : DG.Height += 23

        End If

    End Sub
    Private Sub ShowPosition()

        ' SelectedIndex counts from zero, so index 0 of 5 items shows "1  Of  5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count

    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst1.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click

        ' First, Previous and Next stop at the ends of the list. Ok stays False when no move
        ' happens.
        Ok = False

        If sender.Name = "MoveFirst1" Then
            If Id_Number.Items.Count > 0 Then Id_Number.SelectedIndex = 0 : Ok = True

        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then Id_Number.SelectedIndex -= 1 : Ok = True

        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then Id_Number.SelectedIndex += 1 : Ok = True

        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1 : Ok = True

        End If

        If Ok Then

            ' This runs before UUID changes, so it still acts on the record being left.
            Check_For_Edit("ACC_D", NumRec, NewEdit, False, SDate.Value, Tag, 1, True, NameD.Text, True)

            ShowPosition() : NewEdit = New_Edit(11) : UUID = Id_Number.Text

            Fill_Card(True)

        End If

    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label2.MouseDown, Label24.MouseDown, Label3.MouseDown

        If e.Button = MouseButtons.Right And Users_CheckL(0) Then

            ' The label's Tag selects which caption the EditLabel command will rename.
            T_NumRec = sender.Tag : CMnu.Show(MousePosition.X, MousePosition.Y)

        End If

    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click

        Dim Str = TVoucher02(T_NumRec)

        Str = InputBox(LMessage(36), STitle, Str)

        ' An empty entry, including Cancel, leaves the caption unchanged.
        If Str.Trim <> "" Then

            ' Single quotes are doubled for SQL, and xLang picks the Note column for the current
            ' language.
            Data_POS_UpDate("Voucher", "[Note" & xLang & "] = '" & Str.Trim.Replace("'", "''") & "'", " Where [Number] = 2 And [NumP] = " & T_NumRec)

            TVoucher02(T_NumRec) = Str.Trim : C_Labels()

        End If

    End Sub

End Class
