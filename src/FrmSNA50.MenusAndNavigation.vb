' Runs the form's right-click menus, shortcut clicks and record navigation. Right-clicking the
' item or customer label records a MenuType, T_UUID and tCode, and the PopMnu items EditAC and
' MoveAC then open the editor or movement form for that MenuType. Other handlers reload lines from
' another document, reprice every line, back-calculate the net amount, or step through the
' Id_Number list built by FillDataSetAndView. Each step reloads the card through Fill_Card.
' Caption edits are written to the Invoices and List tables and then reapplied to the labels.
Partial Public Class FrmSNA50
    Inherits System.Windows.Forms.Form

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' Nothing happens without an item code or while history is open.
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            ' TableType picks one of three kinds of item account. MenuType keeps that choice for
            ' the click handlers, and captions come from TInvoices07 entries 33–40. Any other
            ' TableType leaves MenuType and the captions as they were.
            If Order_Rec.TableType = 0 Then
                MenuType = 0
                EditAC.Enabled = Users_CheckL(2)
                EditAC.Text = TInvoices07(33)
                MoveAC.Text = TInvoices07(34)
            ElseIf Order_Rec.TableType = 1 Then
                MenuType = 1
                EditAC.Enabled = Users_EmpChk(52)
                EditAC.Text = TInvoices07(37)
                MoveAC.Text = TInvoices07(38)
            ElseIf Order_Rec.TableType = 2 Then
                MenuType = 2
                EditAC.Enabled = Users_EmpChk(62)
                EditAC.Text = TInvoices07(39)
                MoveAC.Text = TInvoices07(40)
            End If
            MoveAC.Enabled = Users_CheckL(153)
            ' Show returns at once, so T_UUID and tCode are set before any menu item can be
            ' clicked.
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub

    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown
        If NCustomer = "" Or OpenHistory Then Exit Sub
        If e.Button = MouseButtons.Right Then
            EditAC.Text = TInvoices07(41)
            MoveAC.Text = TInvoices07(42)
            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)
            ' Customer accounts use MenuType 3, keyed by NCustomer rather than NumCode.
            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        ' A failure in any step is skipped, and the form may still open.
        On Error Resume Next
        ' Each kind uses its own slots in the shared arrays New_Edit, GSearch and Is_Save, and
        ' these are primed before its form opens. Users_Check(10) decides between a modeless form
        ' and a modal one.
        If MenuType = 0 Then
            Dim Frm As New FrmANA01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        ElseIf MenuType = 1 Then
            Dim Frm As New FrmANA02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        ElseIf MenuType = 2 Then
            Dim Frm As New FrmANA03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)

        ElseIf MenuType = 3 Then
            Dim Frm As New FrmANA04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            Dim Frm As New FrmBNA1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' The three item account kinds share FrmAAA11. Branch 4 passes CCode and SCode through
        ' tColor and tGroup.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim Frm As New FrmAAA11
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        ElseIf MenuType = 3 Then
            Dim Frm As New FrmAAA12
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        ElseIf MenuType = 4 Then
            Dim Frm As New FrmBAA44
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) Then Frm.Show(Me) Else Frm.ShowDialog(Me)
        End If
    End Sub

    Private Sub GroupBox1_Click(sender As Object, e As EventArgs) Handles GroupBox1.Click
        On Error Resume Next
        If OpenHistory Then Exit Sub
        Dim Frm As New FrmSLA00
        ' The picker gets the current document's Shortcut1 through Tag.
        Frm.Tag = Order_Rec.Shortcut1
        If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            ' UUID briefly points at the chosen row's first cell so Ref loads that record's lines,
            ' then it is restored. Every line is recalculated and the totals are summed again.
            T_UUID = UUID
            UUID = Frm.DG(0, Frm.DG.CurrentRow.Index).Value
            Ref()
            UUID = T_UUID
            For Index = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, Index, TSaleE2.Checked = False, Order_Rec.Check(11), 1)
            Next
            SumNumbers(1, False)
            ' A non-empty LastDataBase text means the picker changed databases, so the connection
            ' to DataName is reopened.
            If CType(Frm.LastDataBase, ToolStripControlHost).Text <> "" Then GeneralConnection(DataName, False)
        End If
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next
        If MsgBox(LMessage(223), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            ' A non-numeric SolM stops the repricing after confirmation. Only rows with a value in
            ' column 2 get a new price in column 11 from Get_UPrice. DoEvents keeps the window
            ' painting during long lists.
            If Not IsNumeric(SolM.Text) Then Return
            With DG1
                Cursor = Cursors.WaitCursor
                For i = 0 To .RowCount - 1
                    If .Item(2, i).Value <> "" Then
                        .Item(11, i).Value = Get_UPrice(.Item(2, i).Value, SCode.Text, .Item(9, i).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, Audit.Checked, 0, i, TSaleE2.Checked = False, Order_Rec.Check(11), 1)
                        Application.DoEvents()
                    End If
                Next
                SumNumbers(1, False)
                SomethingChanged()
                Cursor = Cursors.Default
            End With
        End If
    End Sub

    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' This needs a saved record (NumRec not zero). Date, Shortcut1, UUID and LNumInv reach
        ' FrmMoneyA through shared variables.
        If NumRec = 0 Or OpenHistory Then Exit Sub
        Dim Frm As New FrmMoneyA
        F_Date = SDate.Value
        tNoInv = Order_Rec.Shortcut1
        T_UUID = UUID
        tTPay = LNumInv
        Frm.Tag = "Stock_F"
        Frm.ShowDialog(Me)
    End Sub

    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        ' The zero check on SolNet also protects the division below.
        If SolH.ReadOnly = True Or Val(SolNet.Text) = 0 Then Exit Sub
        Dim uDis As Double
        Dim uVat As Double
        Dim VatV As Double
        ' The three fields are zeroed before the prompt, so cancelling it or entering zero puts
        ' them back.
        Dim OldDiscount As String = Discount.Text
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0
        uDis = Val(InputBox(LMessage(204), STitle, SolNet.Text))
        If uDis = 0 Then
            Discount.Text = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
            Exit Sub
        End If
        ' The tax rate comes from the current tax and net. For example, MVAT 150 with SolNet 1000
        ' gives 15%; entering 200 gives VatV (1000−200)×0.15 = 120, so SolH = 1000−200−120 = 680.
        uVat = Val(MVAT.Text) * 100 / Val(SolNet.Text)
        VatV = (Val(SolNet.Text) - uDis) * (uVat / 100)
        SolH.Text = Val(SolNet.Text) - uDis - VatV
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Both a current UUID and the saved query GSearch(13) are needed. Sorting stays off so the
        ' list keeps the query's order.
        If UUID <> "" And GSearch(13) <> "" Then
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(13), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().[Select](Function(row) row.Field(Of String)("UUID")).ToArray())
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            ' Without a list, the navigation panel is hidden and TSaleE2 moves 300 pixels to fill
            ' its place.
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300
        End If
    End Sub
    Private Sub ShowPosition()
        ' For example, index 2 of 10 items shows "3  Of  10".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveNext.Click,
            MoveLast.Click, MovePrevious.Click
        ' The button is chosen by sender.Name, and Ok marks a real move. MoveLast always sets Ok,
        ' so on an empty list it selects −1 and still reloads.
        Ok = False
        If (sender.Name = "MoveFirst") Then
            If Id_Number.Items.Count > 0 Then
                Id_Number.SelectedIndex = 0
                Ok = True
            End If
        ElseIf (sender.Name = "MovePrevious") Then
            If Id_Number.SelectedIndex > 0 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
                Ok = True
            End If
        ElseIf (sender.Name = "MoveNext") Then
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
                Ok = True
            End If
        ElseIf (sender.Name = "MoveLast") Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs while UUID and NumRec still hold the record on screen. After
            ' that, NewEdit is reset from New_Edit(17), UUID is taken from the new selection, and
            ' the card is refilled.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 10, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(17)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label4.MouseDown,
        Label7.MouseDown, Label12.MouseDown, Label10.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown
        ' Each label's Tag holds its index in TInvoices07. It is stored in T_NumRec for
        ' EditLabel_Click.
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim TLabel As String
        TLabel = TInvoices07(T_NumRec)
        TLabel = InputBox(LMessage(36), STitle, TLabel)
        ' A blank answer, which InputBox also returns on cancel, leaves the caption unchanged.
        ' Single quotes are doubled because the text goes into SQL literals.
        If TLabel.Trim <> "" Then
            Dim SafeLabel As String = Replace(TLabel.Trim, "'", "''")
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SafeLabel & "'",
                            " Where [Number] = 7 And [NumP] = " & T_NumRec)
            ' List rows in tables 15 and 16 are matched by the old caption. That is why
            ' TInvoices07 is overwritten only after this update.
            Data_POS_UpDate("List",
                            "[Field_Caption1] = '" & SafeLabel & "', " & "[Field_Caption2] = '" & SafeLabel &
                            "', " & "[Def_Field_Caption2] = '" & SafeLabel &
                            "'",
                            " Where ([Table_Number] = 15 Or [Table_Number] = 16) And " &
                            "[Field_Caption1] = '" & Replace(TInvoices07(T_NumRec), "'", "''") & "'")
            TInvoices07(T_NumRec) = TLabel.Trim
            ' C_Labels reapplies the captions to the form.
            C_Labels()
        End If
    End Sub
End Class
