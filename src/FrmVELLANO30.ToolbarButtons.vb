' Runs the toolbar commands for the form's three grids and for the document as a whole. Each grid
' button's Tag holds a grid number, so one handler serves all three buttons by finding the control
' named "DG" plus that Tag. Grid edits (pasting from the Excel dialog, sorting and compacting,
' repricing) end by calling SumNumbers to recompute totals and SomethingChanged to mark the form
' as edited. The field-setup, print and new-document commands branch on CodeInv.
Partial Public Class FrmVELLANO30
    Inherits System.Windows.Forms.Form

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click, CmdXls2.Click, CmdXls3.Click
        ' Any failing statement is skipped and the next one runs, so a cell that cannot be copied
        ' is left as it was and the loop continues.
        On Error Resume Next
        Dim F As New FrmExcelE
        Dim GridA As Object
        If F.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            GridA = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
            Cursor = Cursors.WaitCursor
            ' Rows are inserted after the current row, or from the top if the grid is empty.
            If GridA.RowCount = 0 Then
                i = 0
            Else
                i = GridA.CurrentRow.Index
            End If
            For k As Integer = 0 To F.DG.RowCount - 1
                ' In an empty grid the first row goes in at 0 and the index stays 0. Each later
                ' row goes in after the previous one, which keeps the dialog's row order.
                If GridA.RowCount = 0 Then
                    GridA.Rows.Insert(0)
                Else
                    i += 1
                    GridA.Rows.Insert(i)
                End If
                j = 0
                ' Visible columns are filled in their on-screen order, and the counter maps each
                ' one to the next dialog column. For example, if the shown order is columns 4, 1
                ' and 6, dialog columns 0, 1 and 2 go into 4, 1 and 6. Hidden columns are skipped.
                For ii As Integer = 0 To GridA.ColumnCount - 1
                    For jj As Integer = 0 To GridA.ColumnCount - 1
                        If GridA.Columns(jj).DisplayIndex = ii And GridA.Columns(jj).Visible Then
                            GridA.Item(jj, i).Value = F.DG.Item(j, k).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next jj
                Next ii
                ' Lets the window repaint while a long paste runs.
                Application.DoEvents()
            Next k
            SumNumbers(Val(sender.Tag))
            Cursor = Cursors.Default
            SomethingChanged()
        End If
        F.Dispose()
    End Sub

    Private Sub CmdXls_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1_1.Click, CmdXls2_1.Click, CmdXls3_1.Click
        Dim GridA As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault
        ' The export dialog works on the grid that matches the clicked button.
        ExpExcelE.DG = GridA
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdFields1.Click, CmdFields2.Click, CmdFields3.Click
        ' FrmFixedE edits a working copy of the record. The edits are kept only when PassGo is
        ' set.
        Temp_Coll_Rec = Coll_Rec
        FrmFixedE.Tag = "E"
        T_NumRec = 118
        FrmFixedE.ShowDialog(Me)
        If PassGo Then
            Coll_Rec = Temp_Coll_Rec
            ' Count - 2 leaves the last serial out of the save. Item k is written to ACC_T row Num
            ' = k + 117, so k = 0 goes to Num 117. NumDoc holds width*serial, and Note holds the
            ' old and new text separated by "|", with quotes doubled.
            For k As Integer = 0 To Coll_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Coll_Rec.ItemsWidth(k) & "*" & Coll_Rec.ItemsSerial(k) & "', [Note] = '" & Replace(Coll_Rec.OItemsText(k), "'", "''") & "|" & Replace(Coll_Rec.ItemsText(k), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & k + 117 & " And [NumK] = " & Coll_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next k
            Get_Fields()
            ' When CodeInv is 18 only DG3 is resized; otherwise DG1 and DG2 are.
            If CodeInv = 18 Then
                DG_Size(3)
                If DG3.RowCount > 0 Then DG3.CurrentCell = DG3.Rows(0).Cells(CCell(DG3, -1))
            Else
                DG_Size(1)
                If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
                DG_Size(2)
                If DG2.RowCount > 0 Then DG2.CurrentCell = DG2.Rows(0).Cells(CCell(DG2, -1))
            End If
        End If
    End Sub

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef1.Click, CmdRef2.Click, CmdRef3.Click
        On Error Resume Next
        Dim GridA As Object = Me.Controls.Find("DG" & sender.Tag, True).FirstOrDefault

        ' After the ascending sort on column 3, the loop removes leading rows whose column 3 is
        ' empty or Nothing. It stops at the first filled row.
        GridA.Sort(GridA.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For k As Object = 0 To GridA.RowCount - 1
            If GridA.Item(3, 0).Value = "" Or GridA.Item(3, 0).Value Is Nothing Then
                GridA.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next k
        ' Adds 50 blank rows for new entries.
        GridA.RowCount += 50
        SumNumbers(Val(sender.Tag))
        SomethingChanged()
    End Sub

    Private Sub CmdPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        On Error Resume Next

        With DG2
            For k As Integer = 0 To .RowCount - 1
                ' Only rows with a value in column 2 are repriced. Column 10 gets the price from
                ' Get_UPrice, which uses column 9 and the header fields, and then that row is
                ' recalculated.
                If .Item(2, k).Value <> "" Then
                    .Item(10, k).Value = Get_UPrice(.Item(2, k).Value, SCode.Text, .Item(9, k).Value, TSale.Text, Val(SolM.Text), SMoney.Text, True, UUID)
                    Collect_Numbers(DG2, False, 0, k, False, False, 3)
                End If
            Next k
            SumNumbers(2)
        End With
        SumNumbers(0)
        SomethingChanged()

    End Sub

    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        Dim St As String
        St = "SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'"
        Read_To_DataSet(St, "Stock_F_G", DS)

        ' CodeInv values 16 to 19 select reports 277 to 280, so 17 prints report 278. Any other
        ' code prints nothing and leaves DS filled.
        If CodeInv = 16 Then
            ClassReportE.Print_Crystal(DS, 277, True)
            DS.Clear()
        ElseIf CodeInv = 17 Then
            ClassReportE.Print_Crystal(DS, 278, True)
            DS.Clear()
        ElseIf CodeInv = 18 Then
            ClassReportE.Print_Crystal(DS, 279, True)
            DS.Clear()
        ElseIf CodeInv = 19 Then
            ClassReportE.Print_Crystal(DS, 280, True)
            DS.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts as True, so the reset below runs unless it is cleared before the check.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' The style flags add up to 3, which is the Yes/No/Cancel button set. Cancel aborts,
            ' Yes saves first, and No goes on without saving.
            T_NumRec = MsgBox(LMessage(18), vbQuestion + vbAbortRetryIgnore + vbOKCancel, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Ok Then
            ' The record is checked before the form is cleared. An empty UUID then marks the form
            ' as a new document.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 7, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Coll_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub

End Class
