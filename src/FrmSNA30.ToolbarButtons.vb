' Toolbar handlers for the three grids DG1 to DG3 and the document as a whole. The grid buttons
' find their grid by name, "DG" plus the sender's Tag, searching nested controls, and share one
' handler per action. That action imports rows from FrmExcelA, exports through ExpExcelA, or sorts
' and compacts the grid. Other handlers edit field definitions, reprice DG2, print, or start a new
' record. They share form state: CodeInv, UUID, Coll_Rec, NewEdit and T_NumRec. Most grid edits
' end with SumNumbers and then SomethingChanged, so totals and the change flag stay in step.
Partial Public Class FrmSNA30
    Inherits System.Windows.Forms.Form

    Private Sub CmdXls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1.Click, _
        CmdXls2.Click, CmdXls3.Click
        On Error Resume Next
        Dim FrmExcel As New FrmExcelA
        Dim DG As Object

        If FrmExcel.ShowDialog(Me) = DialogResult.Yes Then
            DG = Controls.Find("DG" & DirectCast(sender, Object).Tag, True).FirstOrDefault

            ' New rows go after the current row, or at index 0 on an empty grid; errors resume at
            ' the next line.
            Cursor = Cursors.WaitCursor
            If DG.RowCount = 0 Then
                i = 0
            Else
                i = DG.CurrentRow.Index
            End If
            ' i advances once per imported row, so rows keep the dialog's order; with current row
            ' 4, three imported rows land at 5, 6 and 7.
            For T = 0 To FrmExcel.DG.RowCount - 1 'Import Records to DataGridView 
                If DG.RowCount = 0 Then
                    DG.Rows.Insert(0)
                Else
                    i += 1
                    DG.Rows.Insert(i)
                End If
                j = 0
                ' V walks display positions and M finds the visible column shown there, so source
                ' column j fills visible columns left to right as displayed, skipping hidden ones.
                For V = 0 To DG.ColumnCount - 1
                    For M = 0 To DG.ColumnCount - 1
                        If DG.Columns(M).DisplayIndex = V And DG.Columns(M).Visible Then

                            DG.Item(M, i).Value = FrmExcel.DG.Item(j, T).Value.ToString
                            j += 1
                            Exit For
                        End If
                    Next M
                Next V
                Application.DoEvents()

            Next T

            ' Val of the Tag gives the grid number whose totals are recalculated.
            SumNumbers(Val(sender.Tag))

            Cursor = Cursors.Default
            SomethingChanged()
        End If
        ' Runs whether or not the dialog returned Yes.
        FrmExcel.Dispose()
    End Sub
    Private Sub CmdXls_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdXls1_1.Click, _
        CmdXls2_1.Click, CmdXls3_1.Click
        Dim DG As Object
        DG = Controls.Find("DG" & DirectCast(sender, Object).Tag, True).FirstOrDefault

        My.Forms.ExpExcelA.DG = DG
        My.Forms.ExpExcelA.ViewHide = False
        My.Forms.ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles CmdFields1.Click, CmdFields2.Click, CmdFields3.Click
        ' FrmFixedA works through Temp_Coll_Rec; it is assigned back to Coll_Rec only when the
        ' dialog sets PassGo.
        Temp_Coll_Rec = Coll_Rec
        My.Forms.FrmFixedA.Tag = "E"
        T_NumRec = 18
        My.Forms.FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Coll_Rec = Temp_Coll_Rec
            ' Items up to Count minus 2 are stored, each in the ACC_T row with Num = T + 117 (item
            ' 0 goes to 117). NumDoc holds width*serial and Note holds text|other text, with
            ' single quotes doubled for the SQL literal.
            For T As Integer = 0 To Coll_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Coll_Rec.ItemsWidth(T) & "*" & Coll_Rec.ItemsSerial(T) & _
                           "', [Note] = '" & Replace(Coll_Rec.ItemsText(T), "'", "''") & "|" & _
                           Replace(Coll_Rec.OItemsText(T), "'", "''") & "'", _
                           " Where [T_UUID] = '0' And [Num] = " & T + 117 & " And [NumK] = " & _
                           Coll_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next T
            Get_Fields()
            ' CodeInv 18 lays out only DG3; other codes lay out DG1 and DG2, each moved to its
            ' first row.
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

    Private Sub CmdRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRef1.Click, _
        CmdRef2.Click, CmdRef3.Click
        On Error Resume Next
        Dim DG As Object
        DG = Controls.Find("DG" & DirectCast(sender, Object).Tag, True).FirstOrDefault
        ' Ascending sort puts rows with blank column 3 first; the loop removes them from the top.
        ' It always checks row 0 because each removal shifts the next row up.
        DG.Sort(DG.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        For T = 0 To DG.RowCount - 1
            If DG.Item(3, 0).Value = "" Or DG.Item(3, 0).Value Is Nothing Then
                DG.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next T
        ' Fifty empty rows are appended after compaction.
        DG.RowCount += 50
        SumNumbers(Val(sender.Tag))
        SomethingChanged()
    End Sub
    Private Sub CmdPrice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrice.Click
        On Error Resume Next

        With DG2
            For T = 0 To .RowCount - 1
                ' Only rows with a value in column 2 are repriced; column 10 gets the price and
                ' Collect_Numbers recomputes that row.
                If .Item(2, T).Value <> "" Then
                    .Item(10, T).Value = Get_UPrice(.Item(2, T).Value, SCode.Text, .Item(9, T).Value, _
                        TSale.Text, Val(SolM.Text), SMoney.Text, True, UUID)
                    Collect_Numbers(DG2, False, 0, T, False, False, 3)
                End If
            Next
            SumNumbers(2)
        End With
        SumNumbers(0)
        SomethingChanged()
    End Sub
    Private Sub CmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPrint.Click
        ' CodeInv 16, 17, 18 and 19 select reports 77, 78, 79 and 80; any other code prints
        ' nothing.
        Read_To_DataSet("SELECT * FROM Stock_F_G Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F_G", DS)
        If CodeInv = 16 Then
            ClassReportA.Print_Crystal(DS, 77, True)
            DS.Clear()
        ElseIf CodeInv = 17 Then
            ClassReportA.Print_Crystal(DS, 78, True)
            DS.Clear()
        ElseIf CodeInv = 18 Then
            ClassReportA.Print_Crystal(DS, 79, True)
            DS.Clear()
        ElseIf CodeInv = 19 Then
            ClassReportA.Print_Crystal(DS, 80, True)
            DS.Clear()
        End If
    End Sub

    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        ' Ok starts True, and the reset below runs only if it is still True after the optional
        ' save.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then

            ' T_NumRec is reused for the answer: Cancel aborts, Yes saves first, No discards.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor
            If T_NumRec = MsgBoxResult.Yes Then S_Save(False)

        End If
        If Ok Then
            ' Check_For_Edit runs before NewEdit and UUID are reset, so it still sees the previous
            ' record's values.
            Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 7, True, TPayE.Text, True)
            NewEdit = True
            UUID = ""
            NumInv.Focus()
            Fill_Card(Not Coll_Rec.Check(0))
        End If
        Cursor = Cursors.Default
    End Sub
End Class
