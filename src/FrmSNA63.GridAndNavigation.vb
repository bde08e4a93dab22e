' Handles this form's grid input and colouring, right-click menus on labels that open related
' editor or move forms, a net-amount prompt that works back to a discount, stepping through
' records via a list of UUIDs, and renaming of caption labels stored in the database. The
' right-click handlers store MenuType, T_UUID and tCode, and EditAC_Click and MoveAC_Click branch
' on MenuType when an item is chosen. Navigation changes the Id_Number selection, calls
' Check_For_Edit, then loads the card for the new UUID. EditLabel_Click depends on T_NumRec, which
' Me_MouseDown sets from the clicked label's Tag.
Partial Public Class FrmSNA63
    Inherits System.Windows.Forms.Form

    Private Sub DG1_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is set, the click passes the previously recorded LastCol and LastRow to
        ' PSetCellValue, not the clicked cell.
        If bDoNotEdit = True Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub

    Private Sub DG1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DG1.KeyPress
        ' The row check avoids reading CurrentCell when the grid has no rows.
        If DG1.RowCount > 0 Then PEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
    End Sub

    Private Sub DG1_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Runs on every formatting event and reads red, green and blue from fixed character
        ' positions 0-2, 5-7 and 10-12, so "200, 100, 050" gives 200, 100 and 50; any non-numeric
        ' or out-of-range part makes CInt or FromArgb throw.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(CInt(Sum_Rec.Color1.Substring(0, 3)), CInt(Sum_Rec.Color1.Substring(5, 3)), CInt(Sum_Rec.Color1.Substring(10, 3)))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(CInt(Sum_Rec.Color2.Substring(0, 3)), CInt(Sum_Rec.Color2.Substring(5, 3)), CInt(Sum_Rec.Color2.Substring(10, 3)))
    End Sub

    Private Sub Label11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        ' No menu is offered when there is no item code or while history is open.
        If NumCode = "" Or OpenHistory = True Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' TableType picks the menu captions, the edit permission and the MenuType that
            ' EditAC_Click later branches on; any other TableType leaves the previous MenuType and
            ' captions in place.
            If Sum_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TInvoices09(34)
                MoveAC.Text = TInvoices09(35)
            ElseIf Sum_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TInvoices09(36)
                MoveAC.Text = TInvoices09(37)
            ElseIf Sum_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TInvoices09(38)
                MoveAC.Text = TInvoices09(39)
            End If

            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The chosen code and the displayed code go into shared fields that the forms opened
            ' from the menu can read.
            T_UUID = NumCode
            tCode = SCode.Text
        End If

    End Sub

    Private Sub Label9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory = True Then Exit Sub

        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices09(40)
            MoveAC.Text = TInvoices09(41)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)

            ' Customer labels always use MenuType 3, which both click handlers map to the customer
            ' forms.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If

    End Sub

    Private Sub EditAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditAC.Click
        ' Any error inside a branch is skipped and execution continues with the next statement.
        On Error Resume Next
        If MenuType = 0 Then
            Dim NewF As New FrmANA01
            ' Each branch primes its own slots in New_Edit, GSearch and Is_Save (0, 4, 5 and 1 for
            ' types 0 to 3) before showing the form; Users_Check(10) chooses modeless over modal.
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) = True Then
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If

        ElseIf MenuType = 1 Then
            Dim NewF As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) = True Then
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim NewF As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) = True Then
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If

        ElseIf MenuType = 3 Then
            Dim NewF As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) = True Then
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If
        End If

    End Sub

    Private Sub MoveAC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveAC.Click
        ' Types 0 to 2 share FrmAAA11, and type 3 uses FrmAAA12.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim NewF As New FrmAAA11
            If Users_Check(10) = True Then
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim NewF As New FrmAAA12
            If Users_Check(10) = True Then
                NewF.Show(Me)
            Else
                NewF.ShowDialog(Me)
            End If
        End If

    End Sub


    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then Exit Sub
        ' The discount fields are zeroed before the prompt; cancelling or entering 0 puts them
        ' back.
        Dim OldDiscount As String = Discount.Text
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0
        ' A blank, non-numeric or zero entry gives 0 through Val and takes the restore path.
        Dim Mount As Double = Val(InputBox(LMessage(204), STitle, SolNet.Text))
        If Mount = 0 Then
            Discount.Text = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
            Exit Sub
        End If
        ' The earlier check that SolNet is not zero keeps this division defined. Example: SolNet
        ' 115 and MVAT 15 give TVat of about 13.04; entering 92 gives VatV = 23 × 0.1304 = 3, so
        ' SolH becomes 115 − 92 − 3 = 20.
        Dim TVat As Double = Val(MVAT.Text) * 100 / Val(SolNet.Text)
        Dim VatV As Double = (Val(SolNet.Text) - Mount) * (TVat / 100)
        SolH.Text = Val(SolNet.Text) - Mount - VatV

    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The list is filled only when there is a current UUID and a stored query in GSearch(19);
        ' otherwise the navigation panel is hidden and TSaleE2 moves 300 pixels right.
        If UUID <> "" And GSearch(19) <> "" Then
            ' Turning sorting off keeps the list in query order, which is the order the navigation
            ' buttons step through.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(19), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString selects the first entry that starts with UUID and returns -1, meaning no
            ' selection, when nothing matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300
        End If

    End Sub

    Private Sub ShowPosition()
        ' Example: selected index 2 of 10 entries shows "3  Of  10"; with no selection it shows "0
        ' Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub


    Private Sub MoveFirst_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        ' Buttons are told apart by control name, so renaming them breaks navigation. First
        ' (when the list has entries) and Last always reload, even when already at that end.
        If sender.Name = "MoveFirst" Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf sender.Name = "MovePrevious" Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok = True Then
            ' Check_For_Edit runs after the selection moves but before UUID and NewEdit are
            ' refreshed for the new record.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)

            ShowPosition()
            NewEdit = New_Edit(19)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub


    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseDown, Label10.MouseDown, Label12.MouseDown,
        Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown

        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) = True Then
            ' The label's Tag becomes the TInvoices09 index that EditLabel_Click edits; only users
            ' passing Users_CheckL(0) get the menu.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If

    End Sub

    Private Sub EditLabel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EditLabel.Click
        Dim Tx As String = TInvoices09(T_NumRec)
        Tx = InputBox(LMessage(36), STitle, Tx)
        ' Cancelling the prompt or entering only spaces leaves the caption unchanged.
        If Tx.Trim = "" Then Exit Sub
        ' Single quotes are doubled so the text fits inside SQL string literals; the old caption
        ' is escaped too because it is used to match List rows.
        Dim SqlTx As String = Tx.Trim.Replace("'", "''")
        Dim SqlOld As String = CStr(TInvoices09(T_NumRec) & "").Replace("'", "''")
        ' The caption is stored in the language-specific Note column of the Invoices row with
        ' Number 9 and NumP equal to the label index.
        Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SqlTx & "'",
                                 " Where [Number] = 9 And [NumP] = " & T_NumRec)
        ' Invoice codes 27 to 29 also rename matching captions in List table 31, and codes 30 and
        ' 31 in table 32, matched on the old caption text.
        If CodeInv = 27 Or CodeInv = 28 Or CodeInv = 29 Then
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlTx & "', [Field_Caption2] = '" & SqlTx & "', " &
                                "[Def_Field_Caption2] = '" & SqlTx & "'", " Where [Table_Number] = 31 And [Field_Caption1] = '" & SqlOld & "'")

        ElseIf CodeInv = 30 Or CodeInv = 31 Then
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlTx & "', [Field_Caption2] = '" & SqlTx & "', " &
                                "[Def_Field_Caption2] = '" & SqlTx & "'", " Where [Table_Number] = 32 And [Field_Caption1] = '" & SqlOld & "'")

        End If
        ' The in-memory caption is updated last, then C_Labels redraws the labels from it.
        TInvoices09(T_NumRec) = Tx.Trim
        C_Labels()
    End Sub

End Class
