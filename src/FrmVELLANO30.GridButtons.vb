' Click handlers shared by three sets of grid buttons, where each button's Tag picks the grid
' named "DG" plus that Tag. The handlers cut, paste, delete, search, or multiply quantities in
' that grid. After any change, each handler recomputes the grid's totals with SumNumbers(Tag),
' then the overall totals with SumNumbers(0), and calls SomethingChanged to mark the form as
' modified.
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut3.Click, CmdCut2.Click, CmdCut1.Click
        Dim T As Object
        ' Find with True also searches nested containers; T is late-bound, so grid members resolve
        ' at run time.
        T = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        If T.CurrentRow Is Nothing Then Exit Sub
        ' Add_Remove_Gather is called with True before the current row is cut, deleted or
        ' replaced; paste calls it again with False for the row that results.
        Add_Remove_Gather(sender.Tag, T, 8, T.CurrentRow.Index, True)
        If Cmd_Cut_S3(T, SDate) Then
            SumNumbers(Val(sender.Tag))
            SumNumbers(0)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast3.Click, CmdPast2.Click, CmdPast1.Click
        Dim T As Object
        T = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        If T.CurrentRow IsNot Nothing Then Add_Remove_Gather(sender.Tag, T, 8, T.CurrentRow.Index, True)
        If Cmd_Past_S3(T, True) Then
            Add_Remove_Gather(sender.Tag, T, 8, T.CurrentRow.Index, False)
            SumNumbers(Val(sender.Tag))
            SumNumbers(0)
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel3.Click, CmdDel2.Click, CmdDel1.Click
        Dim T As Object

        T = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        ' With no rows there is no CurrentRow to delete.
        If T.RowCount = 0 Then Exit Sub
        If MsgBox(LMessage(6), vbCritical + vbYesNo, STitle) = vbYes Then
            Add_Remove_Gather(sender.Tag, T, 8, T.CurrentRow.Index, True)
            T.Rows.RemoveAt(T.CurrentRow.Index)
            SomethingChanged()
            SumNumbers(Val(sender.Tag))
            SumNumbers(0)
            T.Focus()
        End If

    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind3.Click, CmdFind2.Click, CmdFind1.Click
        Dim Y As Integer, i As Integer, R As Object
        Dim T As Object

        T = Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        If T.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind) ' البحث عن
        If SFind = "" Then Exit Sub
        ' The search starts one column right of the current cell in the current row, and Y is
        ' reset so later rows start at column 0. For example, from row 5, column 3, it scans row 5
        ' from column 4 on, then row 6 from column 0, and does not wrap back to the top.
        Y = T.CurrentCell.ColumnIndex + 1
        For R = T.CurrentRow.Index To T.RowCount - 1
            For i = Y To T.ColumnCount - 1
                ' Hidden columns are skipped.
                If Not T.Columns(i).Visible Then Continue For
                Ok = InStr(T.Rows(R).Cells(i).FormattedValue, SFind)
                If Ok Then
                    T.Rows(R).Cells(i).Selected = True
                    T.CurrentCell = T.Rows(R).Cells(i)
                    T.Focus()
                    Exit Sub
                End If
            Next
            Y = 0
            Application.DoEvents()
        Next

    End Sub

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty3.Click, CmdQty2.Click, CmdQty1.Click
        Dim o As Object, I As Integer, R As Object

        On Error Resume Next
        j = Val(InputBox(LMessage(23), STitle, "1")) ' كمية الحبة الواحدة
        ' Non-numeric or empty input gives 0, which ends the handler.
        If j = 0 Then Exit Sub
        ' For a saved record the user can also scale the stored amounts and SolOther by the same
        ' factor.
        If NumRec Then
            If MsgBox(LMessage(40), vbQuestion + vbYesNo, STitle) = vbYes Then
                Open_Net()
                History_Check(86, NumInv.Text, Coll_Rec.Shortcut1, "Qty × Number")
                DataUpDate("Stock_I", "[Amount] = Round([Amount] * " & j & ", " & Users_Digits & ")", " Where [I_UUID] = '" & UUID & "'", LNumInv, NoInv, 0, False)
                Close_Net()
                SolOther.Text = Val(SolOther.Text) * j
            End If
        End If

        For I = 1 To 3
            If Val(sender.Tag) = 3 Then I = 3
            o = Controls.Find("DG" & I, True).FirstOrDefault ' استجادة الكائن نتاج
            For R = 0 To o.RowCount - 1
                If Val(o.Item(8, R).Value) <> 0 And Users_Check(11) Then
                    o.Item(8, R).Value = Val(o.Item(8, R).Value) * j
                ElseIf Val(o.Item(7, R).Value) <> 0 And Users_Check(11) = False Then
                    o.Item(7, R).Value = Val(o.Item(7, R).Value) * j
                    o.Item(8, R).Value = Math.Round(Val(o.Item(7, R).Value) * Val(o.Item(22, R).Value), Users_Digits)
                End If
                Collect_Numbers(o, False, 0, R, False, False, 3)
            Next
            SumNumbers(I)
            o = Nothing
            If I = 2 Then Exit For
        Next
        SumNumbers(0)
        SomethingChanged()
    End Sub

End Class
