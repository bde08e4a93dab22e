' Handles navigation, context menus and label actions on the FrmBNA3 form. Right-clicks on DG2 or
' on Label5/Label11 set MenuType to 0, fill T_UUID and tCode, and show PopMnu; its EditAC and
' MoveAC items then open other forms according to MenuType. FillDataSetAndView loads record UUIDs
' into Id_Number, and the four Move buttons step through that list and reload the card through
' Fill_Card. Right-clicking certain labels stores their Tag in T_NumRec, so EditLabel can rename
' that label's text both in the Warehouses table and in TWarehouses03.
Partial Public Class FrmBNA3
    Inherits System.Windows.Forms.Form

    '...................................................................................
    Private Sub DG2_MouseDown(sender As Object, e As MouseEventArgs) Handles DG2.MouseDown
        On Error Resume Next
        ' Or does not short-circuit, so both conditions are evaluated; either one blocks the menu.
        If DG2.RowCount = 0 Or OpenHistory Then Exit Sub
        Dim hit As DataGridView.HitTestInfo = DG2.HitTest(e.X, e.Y)
        ' A right-click on a row makes it current; if the click lands outside any column
        ' (ColumnIndex -1), the current column is kept so only the row changes.
        If e.Button = Windows.Forms.MouseButtons.Right And hit.RowIndex >= 0 Then DG2.CurrentCell = DG2.Item(If(hit.ColumnIndex >= 0, hit.ColumnIndex, DG2.CurrentCell.ColumnIndex), hit.RowIndex)
        ' Rows with no value in column 2 get no menu; an unset cell also compares equal to "" in
        ' Visual Basic.
        If DG2.Item(2, DG2.CurrentRow.Index).Value = "" Then Exit Sub

        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Text = TWarehouses03(19)
            MoveAC.Text = TWarehouses03(20)

            ' Menu items stay visible but are disabled when the user lacks the matching
            ' permission.
            EditAC.Enabled = Users_CheckL(2)
            MoveAC.Enabled = Users_CheckL(153)

            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Single quotes in the code are doubled so the value stays inside the SQL string
            ' literal.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(CStr(DG2.Item(2, DG2.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
            ' If no account matches, T_UUID is left empty.
            T_UUID = ""
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                T_UUID = DS.Tables("ACC_A").Rows(0)("UUID").ToString
            End If
            ' DataSet.Clear removes the ACC_A rows so the shared DS carries nothing into later
            ' reads.
            DS.Clear()

            ' T_UUID and tCode are assigned after PopMnu.Show returns, and EditAC/MoveAC rely on
            ' these shared values.
            tCode = DG2.Item(2, DG2.CurrentRow.Index).Value
        End If
    End Sub
    '................................................................................
    Private Sub Label11_MouseDown(sender As Object, e As MouseEventArgs) _
                                Handles Label5.MouseDown, Label11.MouseDown
        ' An empty NumCode means no record is loaded, so there is nothing for the menu to act on.
        If NumCode = "" Or OpenHistory Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Right Then
            EditAC.Enabled = Users_CheckL(2)
            EditAC.Text = TWarehouses03(19)
            MoveAC.Text = TWarehouses03(20)

            MoveAC.Enabled = Users_CheckL(153)

            MenuType = 0
            PopMnu.Show(MousePosition.X, MousePosition.Y)

            ' Here T_UUID takes NumCode directly, with no ACC_A lookup as in DG2_MouseDown.
            T_UUID = NumCode
            tCode = SCode.Text
        End If
    End Sub
    '........................................................................
    Private Sub EditAC_Click(sender As Object, e As EventArgs) Handles EditAC.Click
        On Error Resume Next
        ' Only MenuType 0 and 4 open a form; any other value makes the click do nothing.
        If MenuType = 0 Then
            Dim P = New FrmANA01
            New_Edit(0) = Users_CheckL(2)

            GSearch(0) = ""

            Is_Save(0) = False
            ' Users_Check(10) decides between a modeless form owned by this one and a modal
            ' dialog; the same choice repeats in MoveAC_Click.
            If Users_Check(10) Then
                P.Show(Me)
            Else
                P.ShowDialog(Me)
            End If
        ElseIf MenuType = 4 Then

            Dim P = New FrmBNA1

            Is_Save(3) = False
            GSearch(4) = ""

            New_Edit(3) = Users_CheckL(12)
            If Users_Check(10) Then
                P.Show(Me)
            Else
                P.ShowDialog(Me)
            End If

        End If
    End Sub
    '...................................................................................................................
    Private Sub MoveAC_Click(sender As Object, e As EventArgs) Handles MoveAC.Click
        ' MenuType 0, 1 and 2 all open the same form; 4 opens a different one after setting
        ' tGroup.
        If MenuType = 0 Or MenuType = 1 Or MenuType = 2 Then

            Dim P = New FrmAAA11
            If Users_Check(10) Then
                P.Show(Me)
            Else
                P.ShowDialog(Me)
            End If

        ElseIf MenuType = 4 Then

            Dim P = New FrmBAA44

            tColor = ""
            tGroup = SCode.Text

            If Users_Check(10) Then
                P.Show(Me)
            Else
                P.ShowDialog(Me)
            End If

        End If
    End Sub
    '...............................................................................................................................
    Private Sub Label1_Click(sender As Object, e As EventArgs) _
Handles Label1.Click
        ' With Resume Next, an error in one row moves on to the next, and the cursor is still
        ' reset at the end.
        On Error Resume Next
        'Prise
        If MsgBox(LMessage(223), vbQuestion + vbYesNo, STitle) = vbYes Then
            With DG1
                Cursor = Cursors.WaitCursor

                ' Example: with rows whose column 2 holds "A", "" and "B", only rows 0 and 2 get a
                ' new column-10 price from Get_UPrice and are recalculated by Collect_Numbers.
                For I = 0 To .RowCount - 1
                    If .Item(2, I).Value <> "" Then

                        .Item(10, I).Value = Get_UPrice(.Item(2, I).Value, SCode.Text,
                                                    .Item(9, I).Value, TSale.Text, SolM.Text,
                                                    SMoney.Text, True, UUID)
                        Collect_Numbers(DG1, False, 0, I, False, False, 2)

                        ' DoEvents keeps the form repainting during long loops.
                        Application.DoEvents()
                    End If
                Next

                ' Totals are recomputed once after the loop rather than per row, then
                ' SomethingChanged is called.
                SumNumbers(1, False)
                SumNumbers(2, False)

                SomethingChanged()

                Cursor = Cursors.Default
            End With
        End If
    End Sub
    '.......................................................................................
    Private Sub Label40_Click(sender As Object, e As EventArgs) _
        Handles Label40.Click
        ' NumRec 0 means no saved record exists, so there is nothing to pay against.
        If NumRec = 0 Or OpenHistory Then Exit Sub
        Dim P As FrmMoneyA
        P = New FrmMoneyA
        ' These shared values must be set before ShowDialog, since FrmMoneyA is opened with only a
        ' Tag of "Stock_F".
        tNoInv = NoInv
        F_Date = SDate.Value

        T_UUID = UUID
        tTPay = NumInv.Text

        P.Tag = "Stock_F"
        P.ShowDialog(Me)
    End Sub
    '.....................................................................................................
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' The part-name filter applies only when Users_PartName is set and permission 60 is off;
        ' rows with an empty TPayE are also included.
        If Users_PartName <> "" And Users_CheckL(60) = False Then
            GSearch(12) = "Select [UUID] From [Stock_F] Where [NoInv] = 'أول المدة' " _
                     & " And (TPayE = '" & Replace(Users_PartName, "'", "''") & "' Or TPayE = '')" _
                     & " Order By [Date], [NumB]"
        Else
            GSearch(12) = "Select [UUID] From [Stock_F] Where [NoInv] = 'أول المدة'" _
                    & " Order By [Date], [NumB]"
        End If

        Read_To_DataSet(GSearch(12), "Stock_F", DS)

        If DS.Tables("Stock_F").Rows.Count > 0 And OpenHistory = False Then

            With Id_Number
                .Sorted = False
                ' With no current UUID, the first row in Date/NumB order becomes current.
                If UUID = "" Then UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                .Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray())
                ' FindString matches by prefix and returns -1 when nothing matches, which leaves
                ' no item selected.
                .SelectedIndex = .FindString(UUID)
            End With
        Else
            ' With no rows, or in history mode, the navigation panel is hidden instead of filled.
            FlowLayoutPanel1.Visible = False
        End If
        DS.Clear()
    End Sub
    '.................................................................................
    Private Sub ShowPosition()
        ' Example: index 2 of 5 items displays "3  Of  5".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) + "  Of  " + CStr(Id_Number.Items.Count)
    End Sub
    '.......................................................................................................
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click,
        MoveNext.Click, MoveLast.Click
        Ok = False
        ' One handler serves all four buttons and branches on the sender's Name.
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
            ' Example: with 5 items at index 4, 4 < 4 is false, so MoveNext leaves Ok False and
            ' nothing reloads.
            If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If

        If Ok Then
            ' Check_For_Edit runs before UUID changes, while the form still shows the previous
            ' record's values.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 4, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(2)
            ' Id_Number.Text is the UUID of the newly selected item, and Fill_Card loads that
            ' record.
            UUID = Id_Number.Text
            Fill_Card(True)
        End If

    End Sub
    '........................................................................................
    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) _
            Handles Label38.MouseDown, Label1.MouseDown, Label4.MouseDown, Label2.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right And Users_CheckL(0) = True Then
            ' The label's Tag is the index into TWarehouses03 that EditLabel_Click edits.
            T_NumRec = sender.Tag
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    '...............................................................................................
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim T = TWarehouses03(T_NumRec)
        T = InputBox(LMessage(36), STitle, T)
        ' An empty or blank answer leaves the label unchanged; the table is updated only for
        ' non-blank text.
        If T.Trim <> "" Then
            ' The column name is "Note" followed by xLang, and the row is the one with Number 3
            ' and NumP equal to T_NumRec.
            Data_POS_UpDate("Warehouses", "[Note" & xLang & "] = '" & Replace(T.Trim, "'", "''") & "'",
                        " Where [Number] = 3 And [NumP] = " & CStr(T_NumRec))

            TWarehouses03(T_NumRec) = T.Trim
            ' The cached text is updated first so C_Labels redraws with the new caption.
            C_Labels()

        End If
    End Sub
    '.....................................................................................................
End Class
