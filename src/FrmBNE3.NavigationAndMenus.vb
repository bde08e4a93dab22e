' Serves a form of Stock_F records with context menus, a repricing action, a payment dialog and
' record navigation. Right-clicking the item grid or an account label sets the shared fields
' T_UUID, tCode and MenuType before PopMnu opens. EditAC_Click and MoveAC_Click then read MenuType
' to pick which form to open. FillDataSetAndView fills Id_Number with matching record UUIDs, and
' the four move buttons step through that list, calling Check_For_Edit and then Fill_Card for the
' newly selected record. A second menu, CMnu, renames labels and writes the new text back to the
' Warehouses table.
Partial Public Class FrmBNE3
    Inherits System.Windows.Forms.Form

    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        ' Nothing to act on when the grid has no rows or while OpenHistory is set.
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim hit As DataGridView.HitTestInfo = DG2.HitTest(e.X, e.Y)
        ' A right-click first moves the current cell to the clicked row; a click outside any
        ' column (ColumnIndex -1, e.g. the row header) keeps the current column.
        If e.Button = Windows.Forms.MouseButtons.Right And hit.RowIndex >= 0 Then DG2.CurrentCell = DG2.Item(If(hit.ColumnIndex >= 0, hit.ColumnIndex, DG2.CurrentCell.ColumnIndex), hit.RowIndex)
        ' Column 2 holds the account code; rows without one get no menu.
        If DG2.Item(2, DG2.CurrentRow.Index).Value = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TWarehouses03(19)
            MoveAC.Text = TWarehouses03(20)
            ' Each menu item's caption comes from TWarehouses03 and its enabled state from a
            ' permission check.
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)
            ' MenuType 0 makes the Edit and Move handlers act on an account record.
            MenuType = 0
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            ' Single quotes in the code are doubled for the SQL literal; T_UUID stays empty when
            ' no ACC_A row matches.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(DG2.Item(2, DG2.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            End If
            ' Clears the rows from the shared DS so later reads into it don't see these.
            DS.Clear()
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value
        End If
    End Sub
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) Handles Label11.MouseDown, Label5.MouseDown
        ' Unlike the grid, the labels use the form's own NumCode directly as T_UUID, with no
        ' lookup.
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            EditAC.Text = TWarehouses03(19)
            MoveAC.Text = TWarehouses03(20)
            MoveAC.Enabled = Users_CheckL(153)
            MenuType = 0
            PopMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        If MenuType = 0 Then
            ' MenuType 0 opens FrmANE01 after setting slot 0 of the shared arrays, 4 opens FrmBNE1
            ' using slots 3 and 4, other values do nothing; Users_Check(10) chooses modeless Show
            ' over modal ShowDialog.
            Dim Frm As New FrmANE01
            New_Edit(0) = Users_CheckL(2)
            GSearch(0) = ""
            Is_Save(0) = False
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim Frm As New FrmBNE1
            Is_Save(3) = False
            GSearch(4) = ""
            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' Types 0, 1 and 2 open FrmAAE11 with no setup, while type 4 first hands the form's SCode
        ' to FrmBAE44 through tGroup.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then
            Dim Frm As New FrmAAE11
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then
            Dim Frm As New FrmBAE44
            tColor = ""
            tGroup = SCode.Text
            If Users_Check(10) Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next
        If MsgBox(LMessage(223), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) <> MsgBoxResult.Yes Then Exit Sub
        With DG1
            Cursor = Cursors.WaitCursor
            For I As Integer = 0 To .RowCount - 1
                If .Item(2, I).Value <> "" Then
                    ' Column 10 receives the unit price from Get_UPrice, using the item code in
                    ' column 2, column 9 and the header fields; Collect_Numbers then recomputes
                    ' that row.
                    .Item(10, I).Value = Get_UPrice(.Item(2, I).Value, SCode.Text, .Item(9, I).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                    Collect_Numbers(DG1, False, 0, I, False, False, 2)
                    ' Keeps the form responsive while long grids are repriced.
                    Application.DoEvents()
                End If
            Next
            ' Totals are recomputed once, after every row is repriced.
            SumNumbers(1, False)
            SumNumbers(2, False)
            SomethingChanged()
            Cursor = Cursors.Default
        End With
    End Sub
    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Only a loaded record (NumRec not 0) outside history can be paid.
        If NumRec = 0 Or OpenHistory Then Exit Sub
        Dim Frm As New FrmMoneyE
        tNoInv = NoInv
        F_Date = SDate.Value
        T_UUID = UUID
        tTPay = NumInv.Text
        ' The Tag names the source table, and the shared t-fields carry the invoice number, date,
        ' UUID and NumInv.
        Frm.Tag = "Stock_F"
        Frm.ShowDialog(Me)
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next

        ' A user with a part name and without permission 60 sees only records whose TPayE is that
        ' name or empty.
        If Users_PartName <> "" And Not Users_CheckL(60) Then
            GSearch(12) = "Select [UUID] From [Stock_F] Where [NoInv] = 'أول المدة' " _
                          & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '') Order By [Date], [NumB]"
        Else
            GSearch(12) = "Select [UUID] From [Stock_F] Where [NoInv] = 'أول المدة' Order By [Date], [NumB]"
        End If

        Read_To_DataSet(GSearch(12), "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 And Not OpenHistory Then
            Id_Number.Sorted = False
            ' An existing UUID is kept; otherwise the first row is selected.
            If UUID = "" Then UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
            ' With Sorted off, items stay in query order (Date, then NumB).
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable.Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
        Else
            ' No matching records, or history mode, hides the navigation panel.
            FlowLayoutPanel1.Visible = False
        End If
        DS.Clear()
    End Sub
    Private Sub ShowPosition()
        ' Example: SelectedIndex 0 with 5 items shows "1  Of  5".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & CStr(Id_Number.Items.Count)
    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveLast.Click, MoveNext.Click,
    MovePrevious.Click, MoveFirst.Click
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
        ' Ok is set only when a branch changed the index, except MoveLast, which always sets it.
        If Ok Then
            ' Runs before UUID is reassigned, so NumRec and the other arguments still describe the
            ' record being left.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(2)
            ' The selected item text is the UUID that Fill_Card loads.
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label4.MouseDown, Label2.MouseDown,
    Label1.MouseDown, Label38.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) Then
            ' The label's Tag is its index into TWarehouses03, kept for EditLabel_Click.
            T_NumRec = sender.Tag
            CMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim tStr As String = TWarehouses03(T_NumRec)
        tStr = InputBox(LMessage(36), STitle, tStr)
        ' Blank or cancelled input leaves the label unchanged.
        If tStr.Trim <> "" Then
            ' Writes the language-specific Note column of Warehouses row Number 3, NumP = index,
            ' then updates the in-memory copy and redraws the labels.
            Data_POS_UpDate("Warehouses", "[Note" & xLang & "] = '" & Replace(tStr.Trim, "'", "''") & "'", " Where [Number] = 3 And [NumP] = " & T_NumRec)
            TWarehouses03(T_NumRec) = tStr.Trim
            C_Labels()
        End If
    End Sub
End Class
