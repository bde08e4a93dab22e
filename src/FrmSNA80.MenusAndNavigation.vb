' Handles a stock-card form's navigation and context menus. It opens the matching document form
' for a row of DG4, reprices the lines of DG1, and moves between card records listed in Id_Number.
' It also lets a user rename label captions. The right-click handlers record which menu was raised
' in MenuType and the label index in T_NumRec, and the click handlers read them later to pick a
' form or a caption. FillDataSetAndView must fill Id_Number before the Move buttons or
' ShowPosition do anything useful. Each move saves pending edits through Check_For_Edit before
' UUID changes and Fill_Card reloads.
Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Identifier behind Label9. While it is blank the label's right-click menu stays closed, and
    ''' otherwise it is copied into T_UUID when the menu opens.
    ''' </summary>
    Private NCustomer$
    ''' <summary>
    ''' Identifier behind Label11, used the same way as NCustomer for the account-type menu.
    ''' </summary>
    Private tNumCode$

    ''' <summary>
    ''' Picks the form from the numeric code in column 11: 1 or 3 opens FrmSNA11, 0 or 2 opens
    ''' FrmSNA12, 4 to 6 opens FrmSNA13, 23 to 26 opens FrmSNA61, and anything else opens FrmSNA70.
    ''' A code of 10, for example, lands in FrmSNA70. With On Error Resume Next, a failing step is
    ''' skipped and the rest still runs.
    ''' </summary>
    Private Sub Open_Invoices_From_DG4(ByVal Row As Integer)
        On Error Resume Next
        If OpenHistory Then Exit Sub
        tNoInv = DG4.Item(2, Row).Value
        T_UUID = DG4.Item(0, Row).Value
        tCodeInv = Val(DG4.Item(11, Row).Value)
        If tCodeInv = 1 Or tCodeInv = 3 Then
            Dim TmpForm As New FrmSNA11
            TmpForm.CoUUID = UUID
            ' Column 14 names the data source the row came from. When it is not the current
            ' DataName, the shared connection is switched there and the form is tagged "Freeze"
            ' before it opens.
            If DG4.Item(14, Row).Value <> DataName Then
                TmpForm.Tag = "Freeze"
                GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            ' Each branch clears its own Is_Save slot, sets the matching New_Edit slot from a
            ' permission check and clears a GSearch slot before the dialog opens. The dialog's
            ' save is then detected afterwards.
            Is_Save(9) = False
            New_Edit(9) = Users_CheckL(62)
            GSearch(5) = ""
            TmpForm.ShowDialog(Me)
            ' The connection is switched back only after the modal dialog closes, so the form
            ' works against the row's source for its whole lifetime.
            If DG4.Item(14, Row).Value <> DataName Then GeneralConnection(DataName, False)
            ' The list is refreshed through Ref(4) only when the dialog reported a save.
            If Is_Save(9) Then Ref(4)
        ElseIf tCodeInv = 0 Or tCodeInv = 2 Then
            Dim TmpForm As New FrmSNA12
            TmpForm.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                TmpForm.Tag = "Freeze"
                GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(8) = False
            New_Edit(8) = Users_CheckL(52)
            GSearch(6) = ""
            TmpForm.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then GeneralConnection(DataName, False)
            If Is_Save(8) Then Ref(4)
        ElseIf tCodeInv >= 4 And tCodeInv <= 6 Then
            Dim TmpForm As New FrmSNA13
            TmpForm.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                TmpForm.Tag = "Freeze"
                GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(7) = False
            New_Edit(7) = Users_CheckL(72)
            GSearch(7) = ""
            TmpForm.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then GeneralConnection(DataName, False)
            If Is_Save(7) Then Ref(4)
        ElseIf tCodeInv >= 23 And tCodeInv <= 26 Then
            Dim TmpForm As New FrmSNA61
            TmpForm.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                TmpForm.Tag = "Freeze"
                GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(13) = False
            New_Edit(13) = Users_CheckL(122)
            GSearch(18) = ""
            TmpForm.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then GeneralConnection(DataName, False)
            If Is_Save(13) Then Ref(4)
        Else
            Dim TmpForm As New FrmSNA70
            TmpForm.CoUUID = UUID
            If DG4.Item(14, Row).Value <> DataName Then
                TmpForm.Tag = "Freeze"
                GeneralConnection(DG4.Item(14, Row).Value, False)
            End If
            Is_Save(31) = False
            ' This branch uses the same permission number (122) as the FrmSNA61 branch.
            New_Edit(31) = Users_CheckL(122)
            GSearch(20) = ""
            TmpForm.ShowDialog(Me)
            If DG4.Item(14, Row).Value <> DataName Then GeneralConnection(DataName, False)
            If Is_Save(31) Then Ref(4)
        End If
    End Sub

    Private Sub Label11_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseDown
        If tNumCode = "" Or OpenHistory Then Return
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' TableType decides which of three edit forms EditAC_Click will open later. Any other
            ' value leaves MenuType and the captions as the previous right-click set them.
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
            ' The movement item has the same permission for every table type.
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' These are assigned just after the menu is shown; the menu's click handlers are where
            ' they get read.
            T_UUID = tNumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then Return
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TInvoices11(41)
            MoveAC.Text = TInvoices11(42)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 3 sends EditAC_Click to FrmANA04 and MoveAC_Click to FrmAAA12.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As System.EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            Dim TmpForm As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            ' Users_Check(10) chooses a modeless window over a modal dialog. The same choice
            ' appears in every branch of this handler and of MoveAC_Click.
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 1 Then
            Dim TmpForm As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim TmpForm As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim TmpForm As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim TmpForm As New FrmBNA1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As System.EventArgs) Handles MoveAC.Click
        ' The three account table types share one movement form.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim TmpForm As New FrmAAA11
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim TmpForm As New FrmAAA12
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim TmpForm As New FrmBAA44
            ' For MenuType 4 the two code boxes are handed over through the shared tColor and
            ' tGroup values.
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) Then
                TmpForm.Show(Me)
            Else
                TmpForm.ShowDialog(Me)
            End If
        End If
    End Sub

    Private Sub Label21_Click(sender As System.Object, e As System.EventArgs) Handles Label21.Click
        Module08.Print_Invoice_Payment(UUID, 2)
    End Sub

    Private Sub Label1_Click(sender As Object, e As System.EventArgs) Handles Label1.Click
        On Error Resume Next
        If MsgBox(LMessage(223), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = vbYes Then
            With DG1
                Me.Cursor = Cursors.WaitCursor
                Dim i As Integer
                For i = 0 To .RowCount - 1
                    ' Only rows with an item code in column 2 are repriced. Column 11 receives the
                    ' unit price for that item with the card's current price settings, and
                    ' Collect_Numbers then recalculates that row.
                    If .Item(2, i).Value <> "" Then
                        .Item(11, i).Value = Module02.Get_UPrice(.Item(2, i).Value, SCode.Text, .Item(9, i).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                        Module08.Collect_Numbers(DG1, InvAudit.Checked, 0, i, Inv_Rec.Check(27), Inv_Rec.Check(30), 1)
                        ' Lets the window repaint during a long loop over many rows.
                        Application.DoEvents()
                    End If
                Next
                ' The totals are recomputed once after all rows are done, and SomethingChanged
                ' marks the card as edited.
                SumNumbers(1, False)
                SumNumbers(2, False)
                SomethingChanged()
                Me.Cursor = Cursors.Default
            End With
        End If
    End Sub

    Private Sub Label40_Click(sender As System.Object, e As System.EventArgs) Handles Label40.Click
        ' Does nothing while NumQ is zero or a history view is open.
        If NumQ = 0 Or OpenHistory Then Return
        Dim TmpForm As New FrmMoneyA
        ' The payment form reads the date, shortcut, card UUID and amount from these shared
        ' values, tagged as "ACC_D".
        F_Date = SDate.Value
        tNoInv = Con_Rec.Shortcut1
        T_UUID = UUID
        tTPay = LNumInv
        TmpForm.Tag = "ACC_D"
        TmpForm.ShowDialog(Me)
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Both the current UUID and the stored query in GSearch(21) are needed; without them the
        ' navigation panel is hidden.
        If UUID <> "" And GSearch(21) <> "" Then

            ' Sorting is turned off so the list keeps the order the query returned.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(21), "Stock_L", DS)

            Id_Number.Items.AddRange(DS.Tables("Stock_L").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())

            ' FindString selects the first entry beginning with the current UUID, or clears the
            ' selection if none matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)

            ' The dataset is emptied once the identifiers are copied, so the next read starts
            ' fresh.
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' A zero-based index of 2 in a list of 10 displays "3  Of  10".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click, MoveNext.Click, MovePrevious.Click, MoveFirst.Click
        Ok = False
        ' First (when the list has entries) and Last count as a move and reload the card, even
        ' when that record is already shown. Previous and Next do nothing at either end of the list.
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
            'Call function to save the existing data before changing of record
            Check_For_Edit("Stock_L", NumRec, NewEdit, False, SDate.Value, Me.Tag, 12, True, SalesMan.Text, True)

            ShowPosition()
            'set the initial values
            NewEdit = New_Edit(33)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseDown, Label12.MouseDown, Label17.MouseDown, Label19.MouseDown, Label20.MouseDown, Label21.MouseDown, Label15.MouseDown, Label4.MouseDown, Label1.MouseDown, Label2.MouseDown, Label3.MouseDown, Label8.MouseDown
        ' Right-clicking any of these labels, with permission 0, remembers the label's Tag as the
        ' index of its caption in TInvoices11 for EditLabel_Click.
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As System.Object, e As System.EventArgs) Handles EditLabel.Click
        Dim tmpText As String
        tmpText = TInvoices11(T_NumRec)
        tmpText = InputBox(LMessage(36), STitle, tmpText)
        ' A blank answer, including a cancelled prompt, changes nothing.
        If tmpText.Trim <> "" Then
            ' Single quotes are doubled so the caption fits inside SQL string literals. The old
            ' caption is escaped before the array is overwritten, so the List rows can still be
            ' matched by their previous text.
            Dim sqlText As String = Replace(tmpText.Trim, "'", "''")
            Dim sqlOld As String = Replace(TInvoices11(T_NumRec), "'", "''")
            ' The caption is stored in the language-specific Note column of the Invoices row with
            ' Number 11 and this label's NumP.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & sqlText & "'", " Where [Number] = 11 And [NumP] = " & T_NumRec)
            ' List captions equal to the old text are renamed in table 39 when CodeInv is 1 and in
            ' table 41 otherwise.
            If CodeInv = 1 Then
                Data_POS_UpDate("List", "[Field_Caption1] = '" & sqlText & "', [Field_Caption2] = '" & sqlText & "', [Def_Field_Caption2] = '" & sqlText & "'", " Where [Table_Number] = 39 And [Field_Caption1] = '" & sqlOld & "'")
            Else
                Data_POS_UpDate("List", "[Field_Caption1] = '" & sqlText & "', [Field_Caption2] = '" & sqlText & "', [Def_Field_Caption2] = '" & sqlText & "'", " Where [Table_Number] = 41 And [Field_Caption1] = '" & sqlOld & "'")
            End If
            ' The in-memory caption is updated last, and C_Labels redraws the labels from it.
            TInvoices11(T_NumRec) = tmpText.Trim
            C_Labels()
        End If

    End Sub

End Class
