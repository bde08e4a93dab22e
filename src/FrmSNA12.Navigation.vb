' Holds the event handlers of a stock form for repricing every grid row, opening a payment dialog,
' working out a discount from a wanted net amount, stepping through saved records and renaming
' label captions. The Id_Number list is the record cursor: FillDataSetAndView fills it,
' ShowPosition reports the place in it, and each move copies its text into UUID before Fill_Card
' reloads the card. A right-click on a label stores that label's Tag in T_NumRec, and
' EditLabel_Click then uses it as the key of the caption to change.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports System.Windows
Imports System.Data
Imports System.Math
Imports Microsoft.VisualBasic


Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    '-------------------------------------------------------------
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Dim DV1 As DataGridView
        ' On error the next statement runs, so one failing row does not stop the repricing of the
        ' rest.
        On Error Resume Next
        If MsgBox(LMessage(223), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DV1 = DG1
            Cursor = Cursors.WaitCursor
            For I = 0 To DV1.RowCount - 1
                ' Rows with an empty column 2 are skipped; the others get a new unit price in
                ' column 11 and have their figures collected again.
                If DV1.Item(2, I).Value <> "" Then
                    DV1.Item(11, I).Value = Get_UPrice(DV1.Item(2, I).Value, SCode.Text, DV1.Item(9, I).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                    Collect_Numbers(DV1, Audit.Checked, 0, I, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
                    Application.DoEvents()
                End If
            Next I
            ' Totals are summed once, after every row has been repriced.
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
            Cursor = Cursors.Default
            DV1 = Nothing
        End If

    End Sub
    '-------------------------------------------------------------
    Private Sub Label40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label40.Click
        ' The dialog opens only for a record with a nonzero NumRec outside the history view, and
        ' it receives its inputs through the shared variables set just before ShowDialog.
        If NumRec <> 0 And OpenHistory = False Then
            Dim Forms As New FrmMoneyA
            F_Date = SDate.Value
            tNoInv = Inv_Rec.Shortcut1
            T_UUID = UUID
            tTPay = LNumInv
            Forms.Tag = "Stock_F"
            Forms.ShowDialog(Me)
            Forms.Dispose()
        End If
    End Sub
    '------------
    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        Dim Rate, Solnet1, MVAT1 As Double
        Dim TMp As String
        If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then Exit Sub
        ' These three fields are cleared before asking; a cancelled or zero entry puts them back
        ' and exits.
        Dim OldDiscount As String = Discount.Text
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0
        TMp = InputBox(LMessage(204), STitle, SolNet.Text)
        Solnet1 = Val(TMp)
        If Solnet1 = 0 Then
            Discount.Text = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
            Exit Sub
        End If
        MVAT1 = Val(MVAT.Text) * 100 / Val(SolNet.Text)
        ' Continuing the example with a wanted net of 920, Rate is 80 × 0.15 = 12, and SolH
        ' becomes 1000 − 920 − 12 = 68.
        Rate = (Val(SolNet.Text) - Solnet1) * (MVAT1 / 100)
        SolH.Text = Val(SolNet.Text) - Solnet1 - Rate
    End Sub
    '-------------------------------------------------------------
    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(6) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(6), "Stock_F", DS)
            ' AddRange appends each row's UUID to any items already in the list.
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable() _
                                .Select(Function(row) row.Field(Of String)("UUID")) _
                                .ToArray())
            ' FindString picks the first item that begins with UUID, giving index -1 when none
            ' does.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            ' The dataset is cleared once its identifiers have been copied into the list.
            DS.Clear()
        Else
            ' With no record or no query, the navigation panel is hidden and the two sale controls
            ' move 300 pixels right.
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left = TSaleE2.Left + 300
            TSaleE1.Left = TSaleE1.Left + 300
        End If
    End Sub
    '-------------------------------------------------------------
    'The procedure will show result.
    Private Sub ShowPosition()

        ' Index 0 of 12 items shows "1  Of  12", and no selection shows "0  Of  12".
        SFindText.Text = (Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count)

    End Sub
    '-------------------------------------------------------------
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        Ok = False
        ' First reloads the card when the list has entries and Last always does, even when
        ' already on that record; Previous and Next reload only when the index moves.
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
        If Ok = True Then
            ' This runs while NumRec and UUID still refer to the card being left; UUID takes the
            ' new selection only afterwards.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(8)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label2.MouseDown,
        Label4.MouseDown, Label7.MouseDown, Label10.MouseDown, Label12.MouseDown, Label15.MouseDown, Label17.MouseDown,
        Label18.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label24.MouseDown
        ' Only the right button opens the menu, and only when Users_CheckL(0) is true.
        If e.Button = MouseButtons.Right And Users_CheckL(0) = True Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If

    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim TMp As String
        Dim SqlTMp, SqlOld As String
        TMp = TInvoices02(T_NumRec)
        TMp = InputBox(LMessage(36), STitle, TMp)
        ' A blank entry, as a cancelled InputBox returns, changes nothing.
        If TMp.Trim() <> "" Then
            SqlTMp = TMp.Trim().Replace("'", "''")
            ' Appending "" turns a Nothing caption into an empty string before Replace, and
            ' doubling quotes keeps both values valid inside SQL literals.
            SqlOld = (TInvoices02(T_NumRec) & "").Replace("'", "''")
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SqlTMp & "'",
                            " Where [Number] = 2 And [NumP] = " & T_NumRec)
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlTMp & "', [Field_Caption2] = '" & SqlTMp &
                "', [Def_Field_Caption2] = '" & SqlTMp &
                            "'", " Where [Table_Number] = 9 And [Field_Caption1] = '" & SqlOld & "'")
            TInvoices02(T_NumRec) = TMp.Trim
            C_Labels()
        End If
    End Sub

End Class
