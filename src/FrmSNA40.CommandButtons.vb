' Handles the toolbar commands of a stock-document entry form whose lines sit in the grid DG1:
' inserting, deleting, cutting, pasting, finding, scaling quantities, importing from and exporting
' to Excel, choosing columns, tidying, printing, starting a new document, saving, linking a second
' document, attaching images and exiting. Every handler that changes lines calls SumNumbers to
' recompute the totals and then SomethingChanged. Columns are addressed by fixed index, and
' Users_Check(11) picks between two quantity models: column 8 alone, or column 7 times column 21.
' Printing copies the current document into a local Access report database before building the
' report data set.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Public Class FrmSNA40
    Inherits System.Windows.Forms.Form

    Private Sub SumNumbers()
        ' Errors are ignored so that a cell holding unexpected text cannot stop the totals
        ' part-way.
        On Error Resume Next
        If dano Then
            Dim SumQty_Free As Double
            SumQty_Free = 0
            ' dano works as a re-entry guard: it is cleared while the totals are rebuilt, so a
            ' nested call made during the rebuild does nothing, and it is set again at the end.
            dano = False
            Total.Text = 0
            SumNum.Text = 0
            SumKg.Text = 0
            SumLines.Text = 0
            If DG1.RowCount > 0 Then
                For R As Integer = 0 To DG1.RowCount - 1
                    If Not Users_Check(11) Then
                        ' Column 7 is summed only when Users_Check(11) is off, which is the model
                        ' where column 8 is derived from column 7.
                        SumQty_Free = SumQty_Free + Val(DG1.Item(7, R).Value)
                    End If
                    SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, R).Value)
                    ' For rows with quantities 2 and 3 and column 18 values 1.5 and 2, SumKg
                    ' becomes 2*1.5 + 3*2 = 9.
                    SumKg.Text = Val(SumKg.Text) + (Val(DG1.Item(8, R).Value) * Val(DG1.Item(18, R).Value))
                    Total.Text = Val(Total.Text) + Val(DG1.Item(11, R).Value)
                    ' Only rows with a non-empty column 2 are counted as lines, so blank padding
                    ' rows add nothing to SumLines.
                    If DG1.Item(2, R).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                    DG1.Rows(R).HeaderCell.Value = (R + 1).ToString
                Next
                SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
                Total.Text = Math.Round(Val(Total.Text), Users_Digits)
                SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
                ' With a summed quantity of 5 and a column 7 total of 4, the box shows "5 / 4".
                If SumQty_Free <> 0 Then SumNum.Text = SumNum.Text & " / " & SumQty_Free
            End If
            dano = True
        End If
    End Sub

    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            ' The new row goes directly below the current one. Inserting after the current index
            ' leaves that index unchanged, so the next step's Index + 1 is the new row, and the
            ' cursor stays in the same column.
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Cmd_Copy_S4(DG1, SDate)
    End Sub

    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        If Cmd_Cut_S4(DG1, SDate) Then
            SumNumbers()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        ' The handlers that edit lines recompute totals and flag the form as changed only when the
        ' helper returns True.
        If Cmd_Past_S4(DG1, True) Then
            SumNumbers()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' Deletion removes only the current row, and only after the user answers Yes.
        If MsgBox(LMessage(6), MsgBoxStyle.Critical + MsgBoxStyle.YesNo, STitle) = MsgBoxResult.Yes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers()
            DG1.Focus()
            SomethingChanged()
        End If
    End Sub

    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        If DG1.RowCount = 0 Then Exit Sub
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Dim StartColi As Integer
        Dim StartRow As Integer = DG1.CurrentRow.Index
        ' The search starts at the cell right of the current one and moves left to right through
        ' visible columns. Later rows start again at column 0. It stops at the last row and does
        ' not wrap around.
        StartColi = DG1.CurrentCell.ColumnIndex + 1
        For R As Integer = StartRow To DG1.RowCount - 1
            For C As Integer = StartColi To DG1.ColumnCount - 1
                If Not DG1.Columns(C).Visible Then Continue For
                ' InStr compares the displayed text, so with the default binary compare, "ab" does
                ' not match "AB".
                Ok = InStr(DG1.Rows(R).Cells(C).FormattedValue, SFind) <> 0
                If Ok Then
                    DG1.CurrentCell = DG1.Rows(R).Cells(C)
                    DG1.Rows(R).Cells(C).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            StartColi = 0
            Application.DoEvents()
        Next
    End Sub

    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next
        If DG1.RowCount <= 0 Then Exit Sub
        ' A cancelled prompt or non-numeric input gives 0, which exits without touching the grid.
        j = Val(InputBox(LMessage(23), STitle, "1"))
        If j = 0 Then Exit Sub
        With DG1
            For R As Integer = 0 To .RowCount - 1
                If Users_Check(11) Then
                    .Item(8, R).Value = Val(.Item(8, R).Value) * j
                Else
                    .Item(7, R).Value = Val(.Item(7, R).Value) * j
                    ' With column 7 = 2, column 21 = 12 and factor 3, column 7 becomes 6 and
                    ' column 8 becomes 72.
                    .Item(8, R).Value = Math.Round(Val(.Item(7, R).Value) * Val(.Item(21, R).Value), Users_Digits)
                End If
                Collect_Numbers(DG1, False, 0, R, False, False, 4)
            Next
        End With
        SumNumbers()
        SomethingChanged()
    End Sub

    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim Fr As FrmExcelA = New FrmExcelA
        If Fr.ShowDialog(Me) <> DialogResult.Yes Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Imported rows are inserted one after another below the current row, or from row 0 when
        ' the grid is empty.
        If DG1.RowCount = 0 Then i = 0 Else i = DG1.CurrentRow.Index
        For X As Integer = 0 To Fr.DG.RowCount - 1
            If DG1.RowCount = 0 Then DG1.Rows.Insert(0) Else i += 1 : DG1.Rows.Insert(i)
            j = 0
            ' Source column j goes to the j-th visible grid column in display order. The inner
            ' loop finds the column whose DisplayIndex equals C, so hidden columns receive
            ' nothing.
            For C As Integer = 0 To DG1.ColumnCount - 1
                For C1 As Integer = 0 To DG1.ColumnCount - 1
                    If DG1.Columns(C1).DisplayIndex = C And DG1.Columns(C1).Visible Then
                        DG1.Item(C1, i).Value = Fr.DG.Item(j, X).Value.ToString
                        j += 1
                        Exit For
                    End If
                Next
            Next
            Application.DoEvents()
        Next
        SumNumbers()
        Me.Cursor = Cursors.Default
        SomethingChanged()
    End Sub

    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ExpExcelA.DG = DG1
        ExpExcelA.ViewHide = False
        ExpExcelA.ShowDialog(Me)
    End Sub

    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' The dialog edits the temporary copy. Only when PassGo is set does the copy replace
        ' Transfer_Rec, so cancelling leaves the layout as it was.
        Temp_Transfer_Rec = Transfer_Rec
        FrmFixedA.Tag = "F"
        T_NumRec = 25
        FrmFixedA.ShowDialog(Me)
        If PassGo Then
            Transfer_Rec = Temp_Transfer_Rec
            ' For every document code except 20, columns 0 and 16 are forced hidden with zero
            ' width.
            If CodeInv <> 20 Then
                Transfer_Rec.Items(0) = False
                Transfer_Rec.ItemsWidth(0) = 0
                Transfer_Rec.Items(16) = False
                Transfer_Rec.ItemsWidth(16) = 0
            End If
            ' Each setting is stored in the ACC_T row numbered X + 112 (X = 0 gives 112): NumDoc
            ' holds "width*serial" and Note holds "text|other text", with single quotes doubled.
            ' The loop stops at Count - 2, so the last entry is not written.
            For X As Integer = 0 To Transfer_Rec.ItemsSerial.Count - 2
                UpDateData("ACC_T", "[NumDoc] = '" & Transfer_Rec.ItemsWidth(X) & "*" & Transfer_Rec.ItemsSerial(X) & "', " & _
                           "[Note] = '" & Replace(Transfer_Rec.ItemsText(X), "'", "''") & "|" & Replace(Transfer_Rec.OItemsText(X), "'", "''") & "'", " Where [T_UUID] = '0' And " & _
                           "[Num] = " & X + 112 & " And [NumK] = " & Transfer_Rec.Rec_Number & " And [Amount] = " & CodeInv)
            Next
            ' The grid layout is rebuilt from the stored settings before the cursor returns to the
            ' first row.
            Get_Fields()
            DG_Size()
            If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
        End If
    End Sub

    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        ' The ascending sort by column 3 brings rows with an empty or missing value to the top,
        ' where this loop removes them from row 0 until a filled row is reached.
        DG1.Sort(DG1.Columns(3), System.ComponentModel.ListSortDirection.Ascending)
        Dim R As Integer
        For R = 0 To DG1.RowCount - 1
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then DG1.Rows.RemoveAt(0) Else Exit For
        Next
        ' Fifty blank rows are then appended as room for new entries.
        DG1.RowCount += 50
        SumNumbers()
        SomethingChanged()
    End Sub

    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim rsA As New ADODB.Recordset
        Dim rsS As New ADODB.Recordset

        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")
        ' The three report tables are emptied first so that the report shows only the current
        ' document.
        dbTemp.Execute("Delete * From Stock_A")
        dbTemp.Execute("Delete * From Stock_F")
        dbTemp.Execute("Delete * From Stock_G")

        ' The document header is copied from the main data into the local Stock_F table.
        Read_To_DataSet("SELECT * FROM Stock_F Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "Stock_F", DS)
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Open_Rec(dbTemp, rsA, "Select * From [Stock_F]")
            Add_To_Other_File("Stock_F", 0, DS, rsA, 0)
        End If

        Open_Rec(dbTemp, rsA, "Select * From [Stock_G]")
        Open_Rec(dbTemp, rsS, "Select * From [Stock_A]")

        With DG1
            For X As Integer = 0 To .RowCount - 1
                If .Item(2, X).Value <> "" Then
                    rsA.AddNew()
                    ' Num keeps the grid position, so skipped blank rows leave gaps in the
                    ' numbering.
                    rsA.Fields("Num").Value = X + 1
                    rsA.Fields("G_UUID").Value = UUID
                    rsA.Fields("Stock").Value = .Item(0, X).Value
                    rsA.Fields("SGroup").Value = .Item(1, X).Value
                    rsA.Fields("NumCode").Value = Val(.Item(20, X).Value)
                    rsA.Fields("Code").Value = .Item(2, X).Value
                    rsA.Fields("Name").Value = .Item(3, X).Value
                    If Users_Check(11) Then
                        rsA.Fields("Serial").Value = .Item(7, X).Value
                    Else
                        ' In the column 7 by column 21 model, Serial records the calculation as
                        ' text, for example "2*12".
                        rsA.Fields("Serial").Value = Val(.Item(7, X).Value) & "*" & Val(.Item(21, X).Value)
                    End If
                    rsA.Fields("BarCode").Value = .Item(16, X).Value
                    rsA.Fields("Note").Value = .Item(12, X).Value
                    rsA.Fields("Mensure").Value = .Item(5, X).Value
                    rsA.Fields("Color").Value = .Item(6, X).Value
                    ' A blank date cell falls back to the document date SDate.
                    If .Item(14, X).Value = "" Then rsA.Fields("Date1").Value = SDate.Value Else rsA.Fields("Date1").Value = CDate(.Item(14, X).Value)
                    If .Item(15, X).Value = "" Then rsA.Fields("Date2").Value = SDate.Value Else rsA.Fields("Date2").Value = CDate(.Item(15, X).Value)
                    rsA.Fields("Type").Value = .Item(9, X).Value
                    rsA.Fields("TypeE").Value = .Item(19, X).Value
                    rsA.Fields("Discount").Value = 0
                    rsA.Fields("VAT").Value = Val(.Item(18, X).Value)
                    rsA.Fields("Qty").Value = Val(.Item(8, X).Value)
                    rsA.Fields("UPrice").Value = Val(.Item(10, X).Value)
                    rsA.Fields("Total").Value = Val(.Item(11, X).Value)
                    rsA.Fields("TVAT").Value = 0
                    rsA.Fields("SolRet").Value = 0
                    If .Item(19, X).Value = "X" Then rsA.Fields("Gather").Value = True Else rsA.Fields("Gather").Value = False
                    rsA.Update()
                    ' For each printed line, the matching Stock_A record found by item code is
                    ' copied into the local Stock_A table.
                    Read_To_DataSet("SELECT * FROM Stock_A Where [Code] = '" & Replace(.Item(2, X).Value & "", "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then Add_To_Other_File("Stock_A", 0, DS, rsS, 0)

                End If
            Next
        End With

        rsA.Close()
        rsS.Close()
        dbTemp.Close()
        DS.Clear()

        ReportCon.Open()
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_A")
        DataReportAdapter = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F_G]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_F_G")
        ReportCon.Close()

        ' Document codes 20, 21 and 22 select report layouts 81, 82 and 83. Any other code prints
        ' nothing.
        If CodeInv = 20 Then
            ClassReportA.Print_Crystal(DataReportSet, 81, False)
            DataReportSet.Clear()
        ElseIf CodeInv = 21 Then
            ClassReportA.Print_Crystal(DataReportSet, 82, False)
            DataReportSet.Clear()
        ElseIf CodeInv = 22 Then
            ClassReportA.Print_Crystal(DataReportSet, 83, False)
            DataReportSet.Clear()
        End If
    End Sub


    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok starts as True. If it is False after saving, the reset is skipped and the current
        ' document stays on screen.
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            ' The style values add up to 1 + 32 + 2, which selects the question icon with Yes, No
            ' and Cancel buttons, so the answer is vbYes, vbNo or vbCancel.
            T_NumRec = MsgBox(LMessage(18), vbOKCancel + vbQuestion + vbAbortRetryIgnore, STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then S_Save(False)
        End If
        If Not Ok Then GoTo Out1
        Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 8, True, TPayE.Text, True)
        ' Clearing UUID and setting NewEdit marks the form as holding a new, unsaved document.
        NewEdit = True
        UUID = ""
        NumInv.Focus()
        Fill_Card(Not (Transfer_Rec.Check(0)))
Out1:
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub

    Private Sub CmdMfact_Click(sender As Object, e As EventArgs) Handles CmdMfact.Click
        On Error Resume Next
        ' When TSaleE already holds a linked document number, the user is told so and nothing is
        ' opened.
        If TSaleE <> "" Then
            MsgBox(LMessage(239) & " " & TSaleE, vbExclamation, STitle)
            Exit Sub
        End If
        If Check_Sync(True) Then Exit Sub
        Dim Fr As FrmSNA30 = New FrmSNA30
        Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [Amount] = 16", "ACC_T", DS)
        ' The numbering series of document code 16 is read from ACC_T row 101 and passed on
        ' through tNoInv and tCodeInv.
        tNoInv = DS.Tables("ACC_T").Rows(0).Item("NumDoc").ToString : tCodeInv = 16
        DS.Clear()
        T_UUID = ""
        If TSaleE <> "" Then
            Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & Replace(TSaleE, "'", "''") & "' And [NoInv] = '" & Replace(tNoInv, "'", "''") & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                T_UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                Fr.Tag = ""
                New_Edit(15) = Users_CheckL(82)
            Else
                TSaleE = ""
            End If
            DS.Clear()
        End If
        If TSaleE = "" Then
            ' Before the grid is handed over, columns 0 and 16 are filled from the header. Code 21
            ' puts Stock in column 0 and Customer in column 16, and code 22 reverses them.
            If CodeInv <> 20 Then
                For X As Integer = 0 To DG1.RowCount - 1
                    If CodeInv = 21 Then
                        DG1.Item(0, X).Value = Stock.Text
                        DG1.Item(16, X).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        DG1.Item(0, X).Value = Customer.Text
                        DG1.Item(16, X).Value = Stock.Text
                    End If
                Next
            End If
            TempDG = DG1
            New_Edit(15) = True
            ' The tag "FrmSN40" tells FrmSNA30 that it is being opened from this form with lines
            ' from TempDG.
            Fr.Tag = "FrmSN40"
        End If
        Fr.ShowDialog(Me)
        ' Any other non-empty MeTag returned by the dialog is taken as the linked document number,
        ' and the form is saved with it.
        If Fr.MeTag <> "FrmSN40" And Fr.MeTag <> "" Then
            TSaleE = Fr.MeTag
            S_Save(True)
        End If
    End Sub

    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Images attach only to a document that has a record number.
        If NumRec = 0 Then Exit Sub
        Dim Fr As FrmDocA = New FrmDocA
        History_Check(120, NumInv.Text, Transfer_Rec.Shortcut1, Note.Text & " - " & Total.Text)
        ' The shared t-variables carry the document identity to FrmDocA, so they must be set
        ' before ShowDialog.
        tNoInv = NoInv : tTPay = NumInv.Text : T_UUID = UUID
        Fr.ShowDialog(Me)
    End Sub

    Private Sub Sub_Exit()
        If CmdSave.Enabled And Users_Check(3) Then
            ' The same combined style as in CmdNew applies, so Cancel keeps the form open and Yes
            ' saves first.
            Dim Answer As Integer = MsgBox(LMessage(17), vbOKCancel + vbQuestion + vbAbortRetryIgnore, STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then S_Save(False)
            Me.Cursor = Cursors.Default
            ' The form closes only if Ok is still True after the optional save, and SExit records
            ' whether it closed.
            SExit = Ok
            If Ok Then Me.Close()
        Else
            SExit = True
            Me.Close()
        End If
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is reset before each exit attempt so that a cancelled attempt leaves it False.
        SExit = False
        Sub_Exit()
    End Sub

End Class
