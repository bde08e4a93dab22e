' Re-prices grid rows, moves between stock records, opens a related money form and renames invoice
' labels. Navigation fills Id_Number with the UUIDs returned by the query in GSearch(14). The move
' buttons change its selected index, and each successful move runs Check_For_Edit before switching
' UUID and calling Fill_Card. A right-click on certain labels stores the label's Tag in T_NumRec,
' which EditLabel_Click then uses to find and rename that caption.
Imports ACCOUNT.MdlConnection
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        On Error Resume Next
        ' Because of On Error Resume Next, a failing step is skipped and the loop carries on with
        ' the next statement.
        If MsgBox(LMessage(223), MsgBoxStyle.YesNo + MsgBoxStyle.Question, STitle) = MsgBoxResult.Yes Then
            Cursor = Cursors.WaitCursor
            ' CodeInv 16, 17 and 19 price the two grids DG1 and DG2, while every other value
            ' prices DG3 only. Rows whose column 2 is empty are skipped; each priced row gets its
            ' unit price in column 10 and is then recomputed by Collect_Numbers.
            If CodeInv = 16 Or CodeInv = 17 Or CodeInv = 19 Then
                With DG1
                    For J As Integer = 0 To .RowCount - 1
                        If .Item(2, J).Value <> "" Then
                            .Item(10, J).Value = Get_UPrice(.Item(2, J).Value, SCode.Text, .Item(9, J).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                            Collect_Numbers(DG1, False, 0, J, False, False, 3)
                            Application.DoEvents()
                        End If
                    Next
                    SumNumbers(1)
                End With
                With DG2
                    For J As Integer = 0 To .RowCount - 1
                        If .Item(2, J).Value <> "" Then
                            .Item(10, J).Value = Get_UPrice(.Item(2, J).Value, SCode.Text, .Item(9, J).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                            Collect_Numbers(DG2, False, 0, J, False, False, 3)
                            Application.DoEvents()
                        End If
                    Next
                    SumNumbers(2)
                End With
                ' For CodeInv 19 only, the combined total SumNumbers(0) is left out.
                If CodeInv <> 19 Then SumNumbers(0)
            Else
                With DG3
                    For J As Integer = 0 To .RowCount - 1
                        If .Item(2, J).Value <> "" Then
                            .Item(10, J).Value = Get_UPrice(.Item(2, J).Value, SCode.Text, .Item(9, J).Value, TSale.Text, SolM.Text, SMoney.Text, True, UUID)
                            Collect_Numbers(DG3, False, 0, J, False, False, 3)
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
        ' Runs only for a saved record outside history view, and passes values to the dialog
        ' through shared variables set before it is shown modally.
        If NumRec <> 0 And Not OpenHistory Then
            Dim Section As New FrmMoneyA
            F_Date = SDate.Value
            tNoInv = Coll_Rec.Shortcut1
            T_UUID = UUID
            tTPay = LNumInv
            Section.Tag = "Stock_F"
            Section.ShowDialog(Me)
            Section.Dispose()
        End If
    End Sub

    Private Sub FillDataSetAndView()
        On Error Resume Next
        If UUID <> "" And GSearch(14) <> "" Then
            ' Turning off sorting keeps the items in the order the query returns them.
            Id_Number.Sorted = False
            Read_To_DataSet(GSearch(14), "Stock_F", DS)
            Id_Number.Items.AddRange((From row In DS.Tables("Stock_F") Select row.Field(Of String)("UUID")).ToArray)
            ' FindString picks the first item that begins with the current UUID, or gives -1 when
            ' there is no match.
            Id_Number.SelectedIndex = Id_Number.FindString(UUID)
            DS.Clear()
        Else
            ' Without a current UUID or a search query, the navigation panel is hidden.
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    Private Sub ShowPosition()
        ' For example, index 2 in a list of 10 items shows "3  Of  10".
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' One handler serves all four buttons and branches on sender.Name. Ok stays False when the
    ''' move is not possible, so no record is loaded.
    ''' </summary>
    Private Sub MoveFirst_Click(sender As Object, e As EventArgs) Handles MoveFirst.Click, MoveLast.Click, MovePrevious.Click, MoveNext.Click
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
            Id_Number.SelectedIndex = Id_Number.Items.Count - 1
            Ok = True
        End If
        If Ok Then
            ' Check_For_Edit runs while UUID still holds the record being left. UUID is updated
            ' only afterwards, just before Fill_Card loads the new record.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 7, True, TPayE.Text, True)
            ShowPosition()
            NewEdit = New_Edit(15)
            UUID = Id_Number.Text
            Fill_Card(True)
        End If
    End Sub

    Private Sub Me_MouseDown(sender As Object, e As MouseEventArgs) Handles Label1.MouseDown, Label17.MouseDown, Label18.MouseDown, Label19.MouseDown
        ' Opens the menu only on a right click when Users_CheckL(0) is true.
        If e.Button = MouseButtons.Right And Users_CheckL(0) Then
            T_NumRec = sender.Tag
            CMnu.Show(Control.MousePosition.X, Control.MousePosition.Y)
        End If
    End Sub

    Private Sub EditLabel_Click(sender As Object, e As EventArgs) Handles EditLabel.Click
        Dim LText, NewText As String
        LText = TInvoices05(T_NumRec)
        NewText = InputBox(LMessage(36), STitle, LText)
        ' If the input is blank or the box is cancelled, nothing changes.
        If NewText.Trim <> "" Then
            ' Single quotes are doubled so the text stays inside the SQL string literal.
            Data_POS_UpDate("Invoices", "[Note" & xLang & "] = '" & NewText.Trim.Replace("'", "''") & "'", " Where [Number] = 5 And [NumP] = " & T_NumRec)
            ' List rows are matched on the old caption, so this update must run before TInvoices05
            ' is overwritten below.
            Data_POS_UpDate("List", "[Field_Caption1] = '" & NewText.Trim.Replace("'", "''") & "', [Field_Caption2] = '" & NewText.Trim.Replace("'", "''") & "', [Def_Field_Caption2] = '" & NewText.Trim.Replace("'", "''") &
                            "'", " Where ([Table_Number] = 17 Or [Table_Number] = 19) And [Field_Caption1] = '" & TInvoices05(T_NumRec).Replace("'", "''") & "'")
            TInvoices05(T_NumRec) = NewText.Trim
            C_Labels()
        End If
    End Sub
End Class
