' Handles the navigation and right-click actions of an invoice form. It opens a linked invoice
' from grid DG4 in the dialog chosen by its type code. It shows context menus on labels and
' recalculates line prices. It steps through a list of record ids and renames label captions
' stored in the database. Shared state links the handlers: the mouse-down handlers set MenuType,
' T_UUID and tCode, which EditAC_Click and MoveAC_Click then read, and Me_MouseDown sets T_NumRec
' for EditLabel_Click. FillDataSetAndView must fill Id_Number before the Move buttons can step
' through it.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the linked invoice in the form that matches its type code in column 11. Codes 1 and 3,
    ''' 0 and 2, 4 to 6 and 23 to 26 each have their own form, and any other code opens FrmVELLANO70.
    ''' </summary>
    Private Sub Open_Invoices_From_DG4(Row As Integer)
        ' With On Error Resume Next, a failing line such as an out-of-range row read is skipped
        ' and the method carries on.
        On Error Resume Next
        ' While OpenHistory is set, no linked invoice is opened.
        If OpenHistory Then Exit Sub
        tNoInv = DG4.Item(2, Row).Value
        T_UUID = DG4.Item(0, Row).Value
        ' Val turns the column 11 text into a number, so blank or non-numeric text gives 0 and
        ' falls into the 0-or-2 branch.
        tCodeInv = Val(DG4.Item(11, Row).Value)

        If tCodeInv = 1 Or tCodeInv = 3 Then
            Dim F As New FrmVELLANO11
            F.CoUUID = UUID
            ' When column 14 differs from DataName, the connection is switched to that value
            ' before the dialog opens, so the dialog reads from it, and the form is tagged
            ' "Freeze"; after the dialog closes, the connection is switched back to DataName.
            If DG4.Item(14, Row).Value <> DataName Then
                F.Tag = "Freeze"
                Call GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            ' Is_Save is reset before the dialog so Ref(4) runs only if the dialog sets it True
            ' again; each branch uses its own slot (9, 8, 7, 13 and 31).
            Is_Save(9) = False
            New_Edit(9) = Users_CheckL(62)
            GSearch(5) = ""
            F.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then Call GeneralConnection(DataName, False)
            If Is_Save(9) Then Call Ref(4)

        ElseIf tCodeInv = 0 Or tCodeInv = 2 Then
            Dim F As New FrmVELLANO12
            F.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                F.Tag = "Freeze"
                Call GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(8) = False
            New_Edit(8) = Users_CheckL(52)
            GSearch(6) = ""
            F.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then Call GeneralConnection(DataName, False)
            If Is_Save(8) Then Call Ref(4)
        ElseIf tCodeInv >= 4 And tCodeInv <= 6 Then
            Dim F As New FrmVELLANO13
            F.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                F.Tag = "Freeze"
                Call GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(7) = False
            New_Edit(7) = Users_CheckL(72)
            GSearch(7) = ""
            F.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then Call GeneralConnection(DataName, False)
            If Is_Save(7) Then Call Ref(4)
        ElseIf tCodeInv >= 23 And tCodeInv <= 26 Then
            Dim F As New FrmVELLANO61
            F.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                F.Tag = "Freeze"
                Call GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(13) = False
            New_Edit(13) = Users_CheckL(122)
            GSearch(18) = ""
            F.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then Call GeneralConnection(DataName, False)
            If Is_Save(13) Then Call Ref(4)
        Else
            Dim F As New FrmVELLANO70
            F.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                F.Tag = "Freeze"
                Call GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(31) = False
            ' This branch checks the same permission index, 122, as the 23-to-26 branch.
            New_Edit(31) = Users_CheckL(122)
            GSearch(20) = ""
            F.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then Call GeneralConnection(DataName, False)
            If Is_Save(31) Then Call Ref(4)
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' The menu appears only when tNumCode is non-empty.
        If tNumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Each TableType from 0 to 2 sets MenuType and its own captions and edit permission;
            ' for any other TableType, MenuType and the captions keep their previous values.
            If Con_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TInvoices11(33)
                MoveAC.Text = TInvoices11(34)
            ElseIf Con_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TInvoices11(37)
                MoveAC.Text = TInvoices11(38)
            ElseIf Con_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TInvoices11(39)
                MoveAC.Text = TInvoices11(40)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            ' ContextMenuStrip.Show does not block, so T_UUID and tCode are already assigned by
            ' the time the user clicks a menu item.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = tNumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices11(41)
            MoveAC.Text = TInvoices11(42)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 3 sends the menu items to the customer-side forms.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim F As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            ' When Users_Check(10) is true, the form opens modeless and the handler returns at
            ' once; otherwise it blocks until the form closes.
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        ElseIf MenuType = 1 Then
            Dim F As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        ElseIf MenuType = 2 Then
            Dim F As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim F As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            Dim F As New FrmBNE1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Menu types 0 to 2 all share one form here, although EditAC_Click gives each of them its
        ' own form.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim F As New FrmAAE11
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim F As New FrmAAE12
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            Dim F As New FrmBAE44
            ' tColor and tGroup are filled from CCode and SCode before the form opens, so it can
            ' read them.
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
        End If
    End Sub

    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click
        ' Passes the current record's UUID together with mode 2.
        Call Print_Invoice_Payment(UUID, 2)
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next
        ' Nothing changes unless the user answers Yes.
        If MsgBox(LMessage(223), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            With DG1
                Me.Cursor = Cursors.WaitCursor
                For K = 0 To .RowCount - 1
                    ' Rows with an empty column 2 are skipped. For each other row, column 11 is
                    ' recomputed by Get_UPrice from the row's column 2 and column 9 and the header
                    ' fields, and Collect_Numbers then recalculates row K.
                    If .Item(2, K).Value <> "" Then
                        .Item(11, K).Value = Get_UPrice(.Item(2, K).Value, SCode.Text, .Item(9, K).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                        Call Collect_Numbers(DG1, InvAudit.Checked, 0, K, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
                        ' DoEvents keeps the form repainting during a long loop.
                        Application.DoEvents()
                    End If
                Next
                ' Totals are summed once after every row is updated, and SomethingChanged then
                ' marks the record as changed.
                Call SumNumbers(1, False)
                Call SumNumbers(2, False)
                Call SomethingChanged()
                Me.Cursor = Cursors.Default
            End With
        End If
    End Sub

    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Nothing opens when NumQ is 0 or history is open.
        If NumQ = 0 Or OpenHistory Then Exit Sub
        Dim F As New FrmMoneyE
        ' These shared values are set before ShowDialog so FrmMoneyE can read them, with the Tag
        ' "ACC_D" passed alongside.
        F_Date = SDate.Value
        tNoInv = Con_Rec.Shortcut2
        T_UUID = UUID
        tTPay = LNumInv
        F.Tag = "ACC_D"
        F.ShowDialog(Me)
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Both UUID and GSearch(21) must be non-empty; otherwise the navigation panel is hidden.
        If UUID <> "" And GSearch(21) <> "" Then
            ' Turning sorting off keeps the items in the order the query returned them.
            Id_Number.Sorted = False
            Call Read_To_DataSet(GSearch(21), "Stock_L", DS)
            Id_Number.Items.AddRange((From row As DataRow In DS.Tables("Stock_L") Select row.Field(Of String)("UUID")).ToArray())
            ' FindString matches a case-insensitive prefix and selects the first item starting
            ' with UUID, or gives -1 if none matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            ' DS is cleared so the next fill starts empty.
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, SelectedIndex 2 in a list of 10 items shows "3  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        ' Ok stays False for MovePrevious at the first item and MoveNext at the last, so the card
        ' is not reloaded.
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
            ' Check_For_Edit runs while UUID still names the record being left. After that,
            ' NewEdit is reset from New_Edit(33), UUID is taken from the newly selected item, and
            ' the card is refilled.
            Call Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, Me.Tag, 12, True, SalesMan.Text, True)
            Call ShowPosition()
            NewEdit = New_Edit(33)
            UUID = Id_Number.Text
            Call Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label7.MouseDown, Label12.MouseDown, Label17.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label15.MouseDown, Label4.MouseDown, Label1.MouseDown, Label2.MouseDown, Label3.MouseDown, Label8.MouseDown
        ' The clicked label's Tag becomes T_NumRec, the caption index that EditLabel_Click edits.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim Words As String
        ' The current caption is the InputBox default; an empty result, which includes Cancel,
        ' leaves everything unchanged.
        Words = TInvoices11(T_NumRec)
        Words = InputBox(LMessage(36), STitle, Words)
        If Words.Trim <> "" Then
            ' Single quotes are doubled so the text fits inside SQL string literals. SafeOld is
            ' taken before TInvoices11 changes, so the List update matches the rows that still
            ' carry the old caption.
            Dim SafeWords As String = Replace(Words.Trim, "'", "''")
            Dim SafeOld As String = Replace(TInvoices11(T_NumRec), "'", "''")
            ' The column name is built from xLang, and the row is selected by Number 11 and NumP
            ' equal to T_NumRec.
            Call Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SafeWords & "'",
            " Where [Number] = 11 And [NumP] = " & T_NumRec)
            ' When CodeInv is 1 the List rows with Table_Number 139 are updated; otherwise those
            ' with 141.
            If CodeInv = 1 Then
                Call Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeWords &
                                     "', [Field_Caption2] = '" & SafeWords &
                                     "', [Def_Field_Caption2] = '" & SafeWords &
                                     "'", " Where [Table_Number] = 139 And [Field_Caption1] = '" & SafeOld & "'")
            Else
                Call Data_POS_UpDate("List", "[Field_Caption1] = '" & SafeWords &
                                     "', [Field_Caption2] = '" & SafeWords &
                                     "', [Def_Field_Caption2] = '" & SafeWords &
                                     "'", " Where [Table_Number] = 141 And [Field_Caption1] = '" & SafeOld & "'")
            End If
            ' The in-memory caption is updated last, and C_Labels then reapplies the captions.
            TInvoices11(T_NumRec) = Words.Trim
            Call C_Labels()
        End If
    End Sub
End Class
