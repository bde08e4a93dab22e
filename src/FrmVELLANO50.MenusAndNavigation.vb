' Handles this form's right-click menus and the dialogs they open, repricing of grid lines, the
' net-amount prompt, stepping between records, and renaming of label captions. A right-click on
' Label11 or Label9 sets MenuType, fills the PopMnu captions and enabled states from TInvoices07
' and permission checks, and stores T_UUID and tCode. EditAC_Click and MoveAC_Click then read
' MenuType to choose which form to open. FillDataSetAndView fills Id_Number with record
' identifiers, and the move buttons step through that list, reloading the card after each move.
' Shared fields such as MenuType and T_NumRec carry state from a mouse-down handler to the click
' handler that follows it.
Partial Public Class FrmVELLANO50
    Inherits System.Windows.Forms.Form

    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown
        ' Nothing happens when no code is loaded or the form is showing history, and only the
        ' right button opens the menu.
        If NumCode = "" Or OpenHistory Then Return
        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' TableType picks one of three menu variants, each with its own caption pair and
            ' permission; any other value leaves MenuType and the captions as they were.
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
            ' The move entry uses the same permission for every table type.
            MoveAC.Enabled = Users_CheckL(153)
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            ' The identifier and visible code are kept in shared fields alongside MenuType for use
            ' once a menu item is chosen.
            T_UUID = NumCode
            tCode = SCode.Text
        End If

    End Sub

    Private Sub Label9_MouseDown(sender As Object, e As MouseEventArgs) Handles Label9.MouseDown

        ' Same pattern as Label11 but with a fixed menu type 3, keyed on NCustomer and CCode.
        If NCustomer = "" Or OpenHistory Then Return
        If e.Button = Windows.Forms.MouseButtons.Right Then

            EditAC.Text = TInvoices07(41)
            MoveAC.Text = TInvoices07(42)

            EditAC.Enabled = Users_EmpChk(72)
            MoveAC.Enabled = Users_CheckL(153)

            MenuType = 3
            PopMnu.Show(MousePosition.X, MousePosition.Y)
            T_UUID = NCustomer
            tCode = CCode.Text
        End If
    End Sub

    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        ' Any error while creating or showing a form is skipped and execution continues with the
        ' next statement.
        On Error Resume Next

        ' Each branch resets its own New_Edit, GSearch and Is_Save entries before opening; the
        ' indices differ by type, e.g. type 1 uses New_Edit(4), GSearch(1) and Is_Save(4).
        If MenuType = 0 Then
            Dim FrmAAE010 As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            ' Users_Check(10) chooses a modeless Show over a modal ShowDialog, the same in every
            ' branch.
            If Users_Check(10) Then
                FrmAAE010.Show(Me)
            Else
                FrmAAE010.ShowDialog(Me)
            End If

        ElseIf MenuType = 1 Then
            Dim FrmANE021 As New FrmANE02
            New_Edit(4) = Users_EmpChk(52)
            GSearch(1) = ""
            Is_Save(4) = False
            If Users_Check(10) Then
                FrmANE021.Show(Me)

            Else
                FrmANE021.ShowDialog(Me)
            End If
        ElseIf MenuType = 2 Then
            Dim FrmANE031 As New FrmANE03
            New_Edit(5) = Users_EmpChk(62)
            GSearch(2) = ""
            Is_Save(5) = False
            If Users_Check(10) Then
                FrmANE031.Show(Me)
            Else
                FrmANE031.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FrmANE041 As New FrmANE04
            New_Edit(1) = Users_EmpChk(72)
            GSearch(3) = ""
            Is_Save(1) = False
            If Users_Check(10) Then
                FrmANE041.Show(Me)
            Else
                FrmANE041.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FrmBNE11 As New FrmBNE1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then
                FrmBNE11.Show(Me)
            Else
                FrmBNE11.ShowDialog(Me)
            End If
        End If

    End Sub

    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Types 0 to 2 share one move form; type 3 has its own.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim FrmAAE11 As New FrmAAE11
            If Users_Check(10) Then
                FrmAAE11.Show(Me)

            Else
                FrmAAE11.ShowDialog(Me)
            End If
        ElseIf MenuType = 3 Then
            Dim FrmAAE12 As New FrmAAE12
            If Users_Check(10) Then
                FrmAAE12.Show(Me)
            Else
                FrmAAE12.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim FrmBAE44 As New FrmBAE44
            ' Type 4 passes CCode and SCode to the form through tColor and tGroup.
            tColor = CCode.Text
            tGroup = SCode.Text
            If Users_Check(10) Then
                FrmBAE44.Show(Me)
            Else
                FrmBAE44.ShowDialog(Me)
            End If
        End If
    End Sub

    'ANE021_Start******ANE021_Start******ANE021_Start******ANE021_Start
    Private Sub GroupBox1_Click(sender As Object, e As EventArgs) Handles GroupBox1.Click
        On Error Resume Next
        If OpenHistory Then Return

        ' The chosen row from the selection dialog, tagged with Shortcut2, supplies the record
        ' whose data is brought into this form.
        Dim FrmS03 As New FrmSLE00
        FrmS03.Tag = Order_Rec.Shortcut2

        If FrmS03.ShowDialog(Me) = DialogResult.OK Then
            ' UUID is swapped so Ref runs while it holds the chosen row's first-column value, then
            ' restored so this form keeps its own identifier.
            T_UUID = UUID
            UUID = FrmS03.DG.Item(0, FrmS03.DG.CurrentRow.Index).Value
            Ref()
            UUID = T_UUID

            ' Every grid row is recomputed before the totals are summed once.
            For I As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
            Next

            SumNumbers(1, False)
            ' A non-empty LastDataBase in the dialog triggers a reconnection to DataName.
            If FrmS03.LastDataBase.Text <> "" Then GeneralConnection(DataName, False)
        End If
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next

        If MsgBox(LMessage(223), vbYesNo + vbQuestion + vbDefaultButton1, STitle) = MsgBoxResult.Yes Then
            ' SolM must be numeric because it goes through CDbl below; otherwise nothing is
            ' repriced.
            If Not IsNumeric(SolM.Text) Then Return
            With DG1
                Cursor = Cursors.WaitCursor
                For I As Integer = 0 To .RowCount - 1
                    ' Only rows with a value in column 2 get a new price in column 11, computed
                    ' from column 9, the header fields and SolM.
                    If .Item(2, I).Value <> "" Then
                        .Item(11, I).Value = Get_UPrice(.Item(2, I).Value, SCode.Text, .Item(9, I).Value, TSale.Text, CDbl(SolM.Text), SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, Audit.Checked, 0, I, Not TSaleE2.Checked, Order_Rec.Check(11), 1)
                        ' DoEvents keeps the window responsive during a long loop.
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
        ' An unsaved record (NumRec 0) or history view cannot open the payment form.
        If NumRec = 0 Or OpenHistory Then Return

        Dim NCashing As New FrmMoneyE
        ' The date, invoice shortcut, UUID and LNumInv reach the payment form through shared
        ' fields, with the tag marking the source table.
        F_Date = SDate.Value
        tNoInv = Order_Rec.Shortcut2
        T_UUID = UUID
        tTPay = LNumInv
        NCashing.Tag = "Stock_F"
        NCashing.ShowDialog(Me)

    End Sub

    Private Sub SolNet_Click(sender As Object, e As EventArgs) Handles SolNet.Click
        ' A zero net is rejected here, which also keeps the rate division below from dividing by
        ' zero.
        If SolH.ReadOnly Or Val(SolNet.Text) = 0 Then Return
        ' These three fields are cleared before the prompt, so cancelling or entering 0 puts
        ' them back before returning.
        Dim OldDiscount As String = Discount.Text
        Dim OldSolH As String = SolH.Text
        Dim OldSolOther As String = SolOther.Text
        Discount.Text = 0
        SolH.Text = 0
        SolOther.Text = 0

        ' Cancelling yields an empty string, which Val turns into 0, so it takes the restore path.
        Dim T As Double = Val(InputBox(LMessage(204), STitle, SolNet.Text))
        If T = 0 Then
            Discount.Text = OldDiscount
            SolH.Text = OldSolH
            SolOther.Text = OldSolOther
            Return
        End If
        ' Rate is VAT as a percent of net; with net 1150, MVAT 150 and a target of 1035, Rate is
        ' about 13.04, VAT about 15, and SolH becomes 100.
        Dim Rate As Double = Val(MVAT.Text) * 100 / Val(SolNet.Text)
        Dim VAT As Double = (Val(SolNet.Text) - T) * (Rate / 100)
        SolH.Text = Val(SolNet.Text) - T - VAT
    End Sub
    'ANE021_End******ANE021_End******ANE021_End******ANE021_End

    'STE021_Start
    Private Sub FillDataSetAndView()
        On Error Resume Next

        ' The list is filled only when a current UUID and a saved search in GSearch(13) both
        ' exist; otherwise the navigation panel is hidden and TSaleE2 moves 300 pixels right.
        If UUID <> "" And GSearch(13) <> "" Then
            ' Unsorted keeps the order the dataset returns.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(13), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
            ' FindString selects the first item starting with the current UUID.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
            TSaleE2.Left += 300
        End If
    End Sub


    Private Sub ShowPosition()
        ' The position is one-based, e.g. index 0 of 5 items shows "1  Of  5".
        SFindText.Text = Id_Number.SelectedIndex + 1 & "  Of  " & Id_Number.Items.Count
    End Sub

    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst1.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        ' Ok records whether the selection moved; First, Previous and Next stop at the list ends.
        Ok = False
        If sender.Name = "MoveFirst1" Then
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
            ' MoveLast has no bounds check and always reloads, even when already on the last item.
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If

        If Ok Then
            ' Check_For_Edit runs before UUID changes, so it acts on the record being left.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 10, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(17)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub


    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label4.MouseDown, Label7.MouseDown, Label12.MouseDown, Label10.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown, Label20.MouseDown
        ' The sender's Tag is the TInvoices07 index of the label, kept in T_NumRec for
        ' EditLabel_Click.
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If

    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click

        Dim T As String = TInvoices07(T_NumRec)
        T = InputBox(LMessage(36), STitle, T)
        ' Blank input, including a cancelled prompt, leaves every caption unchanged.
        If T.Trim <> "" Then
            ' Single quotes are doubled for the SQL literal; the column name ends with the xLang
            ' suffix.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & T.Trim.Replace("'", "''") & "'", " Where [Number] = 7 And [NumP] = " & T_NumRec)
            ' Captions in tables 115 and 116 are matched on the old text, so this must run before
            ' TInvoices07 is overwritten on the next line.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & T.Trim.Replace("'", "''") & "', [Field_Caption2] = '" & T.Trim.Replace("'", "''") & "', [Def_Field_Caption2] = '" & T.Trim.Replace("'", "''") & "'", " Where ([Table_Number] = 115 Or [Table_Number] = 116) And [Field_Caption1] = '" & TInvoices07(T_NumRec).Replace("'", "''") & "'")
            TInvoices07(T_NumRec) = T.Trim
            C_Labels()
        End If
    End Sub
    'STE021_End


End Class
