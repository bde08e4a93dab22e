' Reprices grid rows, opens a money entry dialog for the loaded record, fills and steps through a
' list of record identifiers, and renames labels from a right-click menu. Id_Number's selected
' index is the current position. After each move, the pending edit is checked, the position text
' is refreshed, UUID is read from the list and the card is refilled. The right-click handler
' stores the clicked label's Tag in T_NumRec, which the rename handler later uses as the
' TInvoices05 index and as NumP in its update.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        ' Any failing call is passed over, so the loop goes on and the cursor is still reset.
        On Error Resume Next
        If MsgBox(LMessage(223), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            Dim X As Integer
            ' Codes 16, 17 and 19 use DG1 and DG2, and any other code uses DG3. Each row with text
            ' in column 2 gets a new column 10 price from Get_UPrice, and Collect_Numbers then
            ' recomputes that row.
            If CodeInv = 16 Or CodeInv = 17 Or CodeInv = 19 Then
                With DG1
                    For X = 0 To .RowCount - 1
                        If .Item(2, X).Value <> "" Then
                            .Item(10, X).Value = Get_UPrice(.Item(2, X).Value, SCode.Text, .Item(9, X).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                            Collect_Numbers(DG1, False, 0, X, False, False, 3)
                            ' Lets the form repaint while a long grid is repriced.
                            Application.DoEvents()
                        End If
                    Next
                    SumNumbers(1)
                End With
                With DG2
                    For X = 0 To .RowCount - 1
                        If .Item(2, X).Value <> "" Then
                            .Item(10, X).Value = Get_UPrice(.Item(2, X).Value, SCode.Text, .Item(9, X).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                            Collect_Numbers(DG2, False, 0, X, False, False, 3)
                            Application.DoEvents()
                        End If
                    Next
                    SumNumbers(2)
                End With
                ' Code 19 skips the combined total SumNumbers(0).
                If CodeInv <> 19 Then SumNumbers(0)
            Else
                With DG3
                    For X = 0 To .RowCount - 1
                        If .Item(2, X).Value <> "" Then
                            .Item(10, X).Value = Get_UPrice(.Item(2, X).Value, SCode.Text, .Item(9, X).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                            Collect_Numbers(DG3, False, 0, X, False, False, 3)
                            Application.DoEvents()
                        End If
                    Next
                    SumNumbers(3)
                End With
            End If
            SomethingChanged()
            Cursor = Cursors.Default
        End If
    End Sub
    Private Sub Label40_Click(sender As Object, e As EventArgs) Handles Label40.Click
        ' Runs only when a record is loaded and history is not open. The dialog receives its
        ' inputs through the shared variables set just before ShowDialog.
        If NumRec <> 0 And OpenHistory = False Then
            Dim MoneyETran As New FrmMoneyE
            F_Date = SDate.Value
            tNoInv = Coll_Rec.Shortcut2
            T_UUID = UUID
            tTPay = LNumInv
            MoneyETran.Tag = "Stock_F"
            MoneyETran.ShowDialog(Me)
            MoneyETran.Dispose()
        End If
    End Sub
    Private Sub FillDataSetAndView()
        On Error Resume Next
        ' Without a UUID or a query in GSearch(14), the navigation panel is hidden.
        If UUID <> "" And GSearch(14) <> "" Then
            ' Left unsorted, the list keeps the dataset's row order, which is the order the Move
            ' buttons step through.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(14), "Stock_F", DS)
            Id_Number.Items.AddRange(DS.Tables("Stock_F").AsEnumerable().Select(Function(row) row.Field(Of String)("UUID")).ToArray)
            ' FindString selects the first item starting with UUID, or nothing if none matches.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            ' Clears DS so it can be reused by later reads.
            DS.Clear()
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub
    Private Sub ShowPosition()
        ' For example, index 2 of 10 items shows "3  Of  10".
        SFindText.Text = CStr(Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MovePrevious.Click, MoveNext.Click, MoveLast.Click
        Ok = False
        ' First, Previous and Next move only within bounds. At either end Ok stays False and
        ' nothing reloads.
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
            If Id_Number.SelectedIndex < (Id_Number.Items.Count - 1) Then
                Id_Number.SelectedIndex += 1
                Ok = True
            End If
        ElseIf sender.Name = "MoveLast" Then
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' Runs before UUID is replaced, so it still sees the previous record's UUID.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, CStr(Tag), 7, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(15)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label17.MouseDown, Label19.MouseDown, Label18.MouseDown
        ' Only a right click by a user for whom Users_CheckL(0) is True opens the menu.
        If e.Button = MouseButtons.Right And Users_CheckL(0) = True Then
            T_NumRec = CInt(sender.Tag)
            CMnu.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub
    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim Ch As String = TInvoices05(T_NumRec)
        Ch = InputBox(LMessage(36), STitle, Ch)
        ' A blank answer, including Cancel, changes nothing.
        If Ch.Trim <> "" Then
            Dim SqlCh As String = Replace(Ch.Trim, "'", "''")
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & SqlCh & "'",
                                    " Where [Number] = 5 And [NumP] = " & CStr(T_NumRec))
            ' Matches List captions on the old text, so it must run before TInvoices05 is
            ' overwritten below.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & SqlCh & "', [Field_Caption2] = '" & SqlCh & "', [Def_Field_Caption2] = '" & SqlCh & "'",
                                        " Where ([Table_Number] = 117 Or [Table_Number] = 119) And [Field_Caption1] = '" & Replace(TInvoices05(T_NumRec), "'", "''") & "'")
            TInvoices05(T_NumRec) = Ch.Trim
            C_Labels()
        End If
    End Sub
End Class
