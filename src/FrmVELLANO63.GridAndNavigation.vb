' Drives the grid, the label pop-up menus, the net-discount prompt and record stepping for
' FrmVELLANO63. Double-clicking grid columns 1, 2 or 4 loads a Stock_G field list into ACombo1,
' while clicks and key presses go to the grid-editing helpers. Right-clicking Label11 or Label9
' sets MenuType, T_UUID and tCode, and the EditAC and MoveAC handlers read MenuType later to
' choose which form to open. FillDataSetAndView fills Id_Number with Stock_F UUIDs, and the four
' move buttons walk that list, reloading the card at each step. Right-clicking a caption label
' stores its Tag in T_NumRec so that EditLabel_Click knows which caption to rename and save.
Imports System.Data.OleDb
Partial Public Class FrmVELLANO63
    Inherits System.Windows.Forms.Form

    Private Sub DG1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellDoubleClick
        If e.RowIndex < 0 Or DG1.CurrentCell Is Nothing Then Exit Sub
        ' Only columns 1, 2 and 4 react; each one maps to a Stock_G field (Mensure, Color, Type).
        ' After Activation_Item(1), ACombo1 is set to the clicked row's current value so the list
        ' opens on it. A double-click on any other column does nothing.
        If DG1.CurrentCell.ColumnIndex = 1 Then
            Read_Text(ACombo1, "Stock_G", "Mensure")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(1, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 2 Then
            Read_Text(ACombo1, "Stock_G", "Color")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(2, DG1.CurrentRow.Index).Value
        ElseIf DG1.CurrentCell.ColumnIndex = 4 Then
            Read_Text(ACombo1, "Stock_G", "Type")
            Activation_Item(1)
            ACombo1.Text = DG1.Item(4, DG1.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub DG1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DG1.CellClick
        ' While bDoNotEdit is set, a click writes back the cell at LastCol and LastRow through
        ' PSetCellValue.
        If bDoNotEdit Then
            PSetCellValue(LastCol, LastRow)
        End If
    End Sub
    Private Sub DG1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DG1.KeyPress
        ' The row-count check keeps pEditGrid from being called on an empty grid.
        If DG1.RowCount > 0 Then
            pEditGrid(e.KeyChar, DG1.CurrentCell.ColumnIndex, DG1.CurrentCell.RowIndex)
        End If
    End Sub
    Private Sub DG1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DG1.CellFormatting
        ' Each colour string is read as three 3-character fields at offsets 0, 5 and 10, and each
        ' is converted to an integer channel. For example, a string shaped like "255, 128, 064"
        ' gives 255, 128 and 64. Both the normal and the alternating row colours are set again on
        ' every formatted cell.
        DG1.DefaultCellStyle.BackColor = Color.FromArgb(Sum_Rec.Color1.Substring(0, 3), Sum_Rec.Color1.Substring(5, 3), Sum_Rec.Color1.Substring(10, 3))
        DG1.AlternatingRowsDefaultCellStyle.BackColor = Color.FromArgb(Sum_Rec.Color2.Substring(0, 3), Sum_Rec.Color2.Substring(5, 3), Sum_Rec.Color2.Substring(10, 3))
    End Sub
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Sum_Rec.TableType decides MenuType (0, 1 or 2), which permission check enables
            ' EditAC, and which TInvoices09 captions the two menu items show.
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
            ' T_UUID and tCode keep the code the menu was opened for, so the menu item handlers
            ' can use them after the click.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        ' This is the customer version of the Label11 menu. It always uses MenuType 3 and its own
        ' captions and permission.
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices09(40)
            MoveAC.Text = TInvoices09(41)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Each MenuType opens its own edit form and first resets its own New_Edit, GSearch and
        ' Is_Save slots: 0 uses slots 0/0/0, 1 uses 4/1/4, 2 uses 5/2/5 and 3 uses 1/3/1.
        ' Users_Check(10) chooses a modeless Show over a modal ShowDialog.
        If MenuType = 0 Then
            Dim MdChildForm As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then
                MdChildForm.Show(Me)
            Else
                MdChildForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim MdChildForm As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then
                MdChildForm.Show(Me)
            Else
                MdChildForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim MdChildForm As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then
                MdChildForm.Show(Me)
            Else
                MdChildForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim MdChildForm As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then
                MdChildForm.Show(Me)
            Else
                MdChildForm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' MenuTypes 0 to 2 share FrmAAE11, while the customer menu (3) opens FrmAAE12.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim MdChildForm As New FrmAAE11
            If Users_Check(10) Then
                MdChildForm.Show(Me)
            Else
                MdChildForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim MdChildForm As New FrmAAE12
            If Users_Check(10) Then
                MdChildForm.Show(Me)
            Else
                MdChildForm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        Dim dSol, dVatP, dTThisSol As Double
        If SolH.ReadOnly Then Exit Sub
        If Val(SolNet.Text) = 0 Then Exit Sub
        ' All discounts are cleared before the prompt; a cancelled or zero answer puts them
        ' back.
        Dim OldDiscount As String = Discount.Text
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0
        dSol = Val(InputBox(LMessage(204), STitle, SolNet.Text))
        If dSol = 0 Then
            Discount.Text = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
            Exit Sub
        End If
        ' The VAT rate is taken from the current totals, and the tax on the amount given up is
        ' then removed as well. For example, SolNet 1000 with MVAT 150 gives a rate of 15%. An
        ' answer of 900 then gives (1000-900)*0.15 = 15, so SolH becomes 1000-900-15 = 85.
        dVatP = Val(MVAT.Text) * 100 / Val(SolNet.Text)
        dTThisSol = (Val(SolNet.Text) - dSol) * (dVatP / 100)
        SolH.Text = Val(SolNet.Text) - dSol - dTThisSol
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next

        ' The list is filled only when there is both a current UUID and a saved GSearch(19) query.
        ' Otherwise the navigation panel is hidden and TSaleE2 moves 300 pixels to the right.
        If UUID <> "" And GSearch(19) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(19), "Stock_F", DS)
            ' Only the UUID column of the loaded Stock_F rows goes into Id_Number, in query order,
            ' because sorting is turned off just before.
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().[Select](Of String)(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString matches by prefix, so the first item that begins with UUID gets selected.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300
        End If
    End Sub
    Private Sub ShowPosition()
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub
    ''' <summary>
    ''' A single handler serves all four buttons and tells them apart by the sender's Name.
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
                Id_Number.SelectedIndex -= 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveNext" Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            ' The last button needs no bounds test, because it always goes to the final index.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs while NumRec, NewEdit and the other fields still hold the record
            ' being left. Only after it are NewEdit and UUID switched to the newly selected item
            ' and the card refilled.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 11, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(19)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label20.MouseDown, Label19.MouseDown, Label18.MouseDown, Label17.MouseDown, Label12.MouseDown, Label10.MouseDown, Label7.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' The label's Tag is the index into TInvoices09 that EditLabel_Click will rename.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim TLab As String
        TLab = TInvoices09(T_NumRec)
        TLab = InputBox(LMessage(36), STitle, TLab)
        ' A blank answer, or a cancelled prompt that returns an empty string, leaves the caption
        ' unchanged.
        If TLab.Trim = "" Then Exit Sub
        ' Single quotes are doubled so the new and old captions can sit inside SQL string
        ' literals.
        Dim SLab As String = TLab.Trim.Replace("'", "''")
        Dim OldLab As String = CStr(TInvoices09(T_NumRec)).Replace("'", "''")
        ' The caption is saved to the Invoices row with Number 9 and NumP equal to the label
        ' index, in the Note column for the current xLang.
        Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SLab & "'", " Where [Number] = 9 And [NumP] = " & T_NumRec)
        ' For CodeInv 27 to 29 the matching List captions of table 131 are renamed too, and for 30
        ' or 31 those of table 132. Rows are found by their old caption.
        If CodeInv = 27 Or CodeInv = 28 Or CodeInv = 29 Then
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SLab & "', [Field_Caption2] = '" & SLab & "', [Def_Field_Caption2] = '" & SLab & "'", " Where [Table_Number] = 131 And [Field_Caption1] = '" & OldLab & "'")
        ElseIf CodeInv = 30 Or CodeInv = 31 Then
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SLab & "', [Field_Caption2] = '" & SLab & "', [Def_Field_Caption2] = '" & SLab & "'", " Where [Table_Number] = 132 And [Field_Caption1] = '" & OldLab & "'")
        End If
        ' The in-memory caption is updated before C_Labels so the labels show the new text.
        TInvoices09(T_NumRec) = TLab.Trim
        C_Labels()
    End Sub
End Class
