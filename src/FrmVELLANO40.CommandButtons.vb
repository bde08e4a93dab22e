' Handles the form's command buttons for the document lines held in grid DG1: row editing, totals,
' spreadsheet import and export, column layout, printing, and new, saved or linked documents. Most
' handlers that change rows then call SumNumbers to refresh the Total, SumNum, SumKg and SumLines
' boxes, followed by SomethingChanged. Printing copies the document header and its coded grid rows
' into a local report database, reads them back through ReportCon into DataReportSet, and chooses
' a report by CodeInv. Several handlers pass values to other forms through shared fields such as
' TempDG, T_UUID, tNoInv, PassGo and Ok.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ACCOUNT.MdlConnection
Imports ADODB

Partial Public Class FrmVELLANO40
    Inherits System.Windows.Forms.Form

#Region "Sum Numbers"
    ''' <summary>
    ''' Walks every grid row once. It adds column 8 into SumNum, column 8 times column 18 into SumKg
    ''' and column 11 into Total, and counts rows whose column 2 is non-empty. It also numbers the
    ''' row headers from 1. For example, a row with 3 in column 8 and 2.5 in column 18 adds 7.5 to
    ''' SumKg.
    ''' </summary>
    Private Sub SumNumbers()
        On Error Resume Next ' Ignore the error and go to the next line of code  
        Dim TUsers_Code As Double, i As Integer
        ' dano is cleared while the summing runs, so a nested call made during that time returns
        ' without doing anything.
        If dano = False Then Exit Sub
        TUsers_Code = 0 : dano = False
        Total.Text = 0 : SumNum.Text = 0 : SumKg.Text = 0 : SumLines.Text = 0
        If DG1.RowCount > 0 Then
            For i = 0 To DG1.RowCount - 1
                ' Column 7 is summed only when Users_Check(11) is False. A non-zero result is
                ' shown after a slash in SumNum, for example "12 / 4".
                If Users_Check(11) = False Then TUsers_Code = TUsers_Code + Val(DG1.Item(7, i).Value)
                ' The text boxes themselves hold the running sums, so each step reads them back
                ' with Val.
                SumNum.Text = Val(SumNum.Text) + Val(DG1.Item(8, i).Value)
                SumKg.Text = Val(SumKg.Text) + (Val(DG1.Item(8, i).Value) * Val(DG1.Item(18, i).Value))
                Total.Text = Val(Total.Text) + Val(DG1.Item(11, i).Value)
                If DG1.Item(2, i).Value <> "" Then SumLines.Text = Val(SumLines.Text) + 1
                DG1.Rows(i).HeaderCell.Value = (i + 1).ToString
            Next

            ' Rounding to Users_Digits happens once, after the loop, so the partial sums are not
            ' rounded.
            SumKg.Text = Math.Round(Val(SumKg.Text), Users_Digits)
            Total.Text = Math.Round(Val(Total.Text), Users_Digits)
            SumNum.Text = Math.Round(Val(SumNum.Text), Users_Digits)
            If TUsers_Code <> 0 Then SumNum.Text = SumNum.Text & " / " & TUsers_Code
        End If
        ' On Error Resume Next carries execution through to this line even after a failed step, so
        ' the guard is set again.
        dano = True
    End Sub
#End Region

#Region "CmdInsert_Click"
    ''' <summary>
    ''' Adds a blank row. It goes at the top when the grid is empty, otherwise just below the
    ''' current row. The current cell then moves into the new row and keeps its column.
    ''' </summary>
    Private Sub CmdInsert_Click(sender As Object, e As EventArgs) Handles CmdInsert.Click
        On Error Resume Next
        If DG1.RowCount = 0 Then
            DG1.Rows.Insert(0)
            DG1.CurrentCell = DG1.Rows(0).Cells(0)
        Else
            DG1.Rows.Insert(DG1.CurrentRow.Index + 1)
            ' Inserting below the current row leaves CurrentRow.Index unchanged, so index + 1
            ' points at the new row.
            DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(DG1.CurrentCell.ColumnIndex)
        End If
        SomethingChanged()
    End Sub
#End Region

#Region "Copy Click"
    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        Call Cmd_Copy_S4(DG1, SDate)
    End Sub
#End Region

#Region "Cut Click"
    Private Sub CmdCut_Click(sender As Object, e As EventArgs) Handles CmdCut.Click
        ' Totals and the change flag are refreshed only when Cmd_Cut_S4 reports True.
        If Cmd_Cut_S4(DG1, SDate) = True Then SumNumbers() : SomethingChanged()
    End Sub
#End Region

#Region "Past Click"
    Private Sub CmdPast_Click(sender As Object, e As EventArgs) Handles CmdPast.Click
        ' As with cut, nothing is refreshed unless Cmd_Past_S4 returns True.
        If Cmd_Past_S4(DG1, True) = True Then SumNumbers() : SomethingChanged()
    End Sub
#End Region

#Region "Delete Row"
    Private Sub CmdDel_Click(sender As Object, e As EventArgs) Handles CmdDel.Click
        If DG1.RowCount = 0 Then Exit Sub
        ' Only the current row is removed, and only after the LMessage(6) prompt is answered Yes.
        If MsgBox(LMessage(6), CType(vbYesNo + vbCritical + vbDefaultButton1, MsgBoxStyle), STitle) = vbYes Then
            DG1.Rows.RemoveAt(DG1.CurrentRow.Index)
            SumNumbers() : DG1.Focus() : SomethingChanged()
        End If
    End Sub
#End Region

#Region "Search Code Or Name"
    ''' <summary>
    ''' Searches forward for the entered text with InStr on each cell's displayed value. It starts
    ''' one column to the right of the current cell, skips hidden columns and runs to the last row.
    ''' The search does not wrap back to the top.
    ''' </summary>
    Private Sub CmdFind_Click(sender As Object, e As EventArgs) Handles CmdFind.Click
        Dim Col As Integer, i As Integer
        If DG1.RowCount = 0 Then Exit Sub
        ' SFind is kept between clicks and offered as the default, so clicking again continues
        ' from just after the last match.
        SFind = InputBox(LMessage(21), STitle, SFind)
        If SFind = "" Then Exit Sub
        Col = DG1.CurrentCell.ColumnIndex + 1
        For i = DG1.CurrentRow.Index To DG1.RowCount - 1
            ' "For Col = Col" starts at the chosen column on the first row only; the reset below
            ' makes each later row start at column 0.
            For Col = Col To DG1.ColumnCount - 1
                If DG1.Columns(Col).Visible = False Then Continue For
                Ok = InStr(DG1.Rows(i).Cells(Col).FormattedValue, SFind) <> 0
                If Ok = True Then
                    DG1.CurrentCell = DG1.Rows(i).Cells(Col)
                    DG1.Rows(i).Cells(Col).Selected = True
                    DG1.Focus()
                    Exit Sub
                End If
            Next
            Col = 0
            ' Lets the window process messages between rows during a long search.
            Application.DoEvents()
        Next

    End Sub
#End Region

#Region "Sum Qty"
    ''' <summary>
    ''' Scales every row by the factor that is entered. With Users_Check(11) True only column 8 is
    ''' multiplied. Otherwise column 7 is multiplied and column 8 becomes column 7 times column 21,
    ''' rounded. For example, factor 2 with 5 and 12 gives 10 in column 7 and 120 in column 8.
    ''' </summary>
    Private Sub CmdQty_Click(sender As Object, e As EventArgs) Handles CmdQty.Click
        On Error Resume Next ' Ignore the error and go to the next line of code  
        Dim i As Integer
        If DG1.RowCount > 0 Then
            ' Cancelled or non-numeric input gives Val = 0, which the next check treats as nothing
            ' to do.
            j = Val(InputBox(LMessage(23), STitle, "1"))
            If j <> 0 Then
                With DG1
                    For i = 0 To .RowCount - 1
                        If Users_Check(11) = True Then
                            .Item(8, i).Value = Val(.Item(8, i).Value) * j
                        Else
                            .Item(7, i).Value = Val(.Item(7, i).Value) * j
                            .Item(8, i).Value = Math.Round(Val(.Item(7, i).Value) * Val(.Item(21, i).Value), Users_Digits)
                        End If
                        ' Collect_Numbers is called for each row right after its quantities
                        ' change, before the totals are summed.
                        Call Collect_Numbers(DG1, False, 0, i, False, False, 4)
                    Next
                End With
                SumNumbers() : SomethingChanged()
            End If
        End If
    End Sub
#End Region

#Region "Excel Import"
    ''' <summary>
    ''' Inserts one grid row below the current row for each row of the FrmExcelE dialog's grid. The
    ''' visible DG1 columns are filled in their on-screen order from consecutive source columns, so
    ''' the first source column lands in the leftmost visible column.
    ''' </summary>
    Private Sub CmdXls_Click(sender As Object, e As EventArgs) Handles CmdXls.Click
        On Error Resume Next
        Dim F_Excel As New FrmExcelE
        If F_Excel.ShowDialog(Me) = Windows.Forms.DialogResult.Yes Then
            Me.Cursor = Cursors.WaitCursor
            If DG1.RowCount = 0 Then
                i = 0
            Else
                i = DG1.CurrentRow.Index
            End If
            For k = 0 To F_Excel.DG.RowCount - 1
                ' The first row into an empty grid goes at index 0 with i left at 0. After that
                ' the grid is no longer empty, so the next row goes to index 1.
                If DG1.RowCount = 0 Then
                    DG1.Rows.Insert(0)
                Else
                    i += 1
                    DG1.Rows.Insert(i)
                End If
                j = 0
                ' l is a display position, and the inner loop finds the visible column shown
                ' there. Hidden columns use up no source column, so j moves on only when a value
                ' is written.
                For l = 0 To DG1.ColumnCount - 1
                    For M = 0 To DG1.ColumnCount - 1
                        If DG1.Columns(M).DisplayIndex = l And DG1.Columns(M).Visible = True Then
                            DG1(M, i).Value = F_Excel.DG.Item(j, k).Value.ToString()
                            j += 1
                            Exit For
                        End If
                    Next
                Next
                ' Keeps the window responsive between imported rows.
                Application.DoEvents()
            Next

            SumNumbers()
            Me.Cursor = Cursors.Default
            SomethingChanged()
        End If
    End Sub
#End Region

#Region "Export Excel"
    Private Sub CmdXls1_Click(sender As Object, e As EventArgs) Handles CmdXls1.Click
        ' Passes the grid to ExpExcelE, with ViewHide False, before opening the dialog.
        ExpExcelE.DG = DG1
        ExpExcelE.ViewHide = False
        ExpExcelE.ShowDialog(Me)
    End Sub
#End Region

#Region "Fields View"
    Private Sub CmdFields_Click(sender As Object, e As EventArgs) Handles CmdFields.Click
        ' The dialog edits a copy of Transfer_Rec. The layout is taken back only when PassGo is
        ' True, so a cancelled dialog leaves the columns as they were.
        Temp_Transfer_Rec = Transfer_Rec
        FrmFixedE.Tag = "F" : T_NumRec = 125
        FrmFixedE.ShowDialog(Me)
        If PassGo = False Then Exit Sub
        Transfer_Rec = Temp_Transfer_Rec
        ' For any CodeInv other than 20, columns 0 and 16 are forced hidden with zero width.
        If CodeInv <> 20 Then Transfer_Rec.Items(0) = False : Transfer_Rec.ItemsWidth(0) = 0 : Transfer_Rec.Items(16) = False : Transfer_Rec.ItemsWidth(16) = 0
        ' The loop ends at Count - 2, so the last entry of ItemsSerial is not written.
        For i As Integer = 0 To Transfer_Rec.ItemsSerial.Count - 2
            ' Each column is stored in the ACC_T row with Num = index + 112, NumK = Rec_Number and
            ' Amount = CodeInv. NumDoc holds "width*serial" and Note holds "old text|new text",
            ' with single quotes doubled. Index 0, for example, updates Num 112.
            Call UpDateData("ACC_T", "[NumDoc] = '" & Transfer_Rec.ItemsWidth(i) & "*" & Transfer_Rec.ItemsSerial(i) & "', [Note] = '" & Replace(Transfer_Rec.OItemsText(i), "'", "''") & "|" & Replace(Transfer_Rec.ItemsText(i), "'", "''") & "'", " Where [T_UUID] = '0' And [Num] = " & i + 112 & " And [NumK] = " & Transfer_Rec.Rec_Number & " And [Amount] = " & CodeInv)
        Next
        ' Rebuilds the columns from the stored fields and resizes them, then moves to row 0 in the
        ' column returned by CCell.
        Call Get_Fields() : Call DG_Size()
        If DG1.RowCount > 0 Then DG1.CurrentCell = DG1.Rows(0).Cells(CCell(DG1, -1))
    End Sub
#End Region

#Region "Normal View"
    ''' <summary>
    ''' Sorts the rows by column 3 and drops rows from the top while their column 3 is empty,
    ''' stopping at the first filled one. It then adds 50 blank rows for new entries.
    ''' </summary>
    Private Sub CmdRef_Click(sender As Object, e As EventArgs) Handles CmdRef.Click
        On Error Resume Next
        Dim i As Integer
        DG1.Sort(DG1.Columns(3), ListSortDirection.Ascending)
        For i = 0 To DG1.RowCount - 1
            ' Row 0 is always the row tested, because each removal moves the next row up to index
            ' 0.
            If DG1.Item(3, 0).Value = "" Or DG1.Item(3, 0).Value Is Nothing Then
                DG1.Rows.RemoveAt(0)
            Else
                Exit For
            End If
        Next

        DG1.RowCount += 50
        SumNumbers() : SomethingChanged()
    End Sub
#End Region

#Region "Print"
    Private Sub CmdPrint_Click(sender As Object, e As EventArgs) Handles CmdPrint.Click
        On Error Resume Next
        Dim Sql As String, i As Integer
        Dim RecordTable As Recordset, RecordTable1 As Recordset
        RecordTable = New Recordset
        RecordTable1 = New Recordset

        ' Single quotes in UUID are doubled so the value stays one SQL string literal.
        Sql = "SELECT * FROM Stock_F Where [UUID] = '" & Replace(UUID, "'", "''") & "'"

        'Open Report Access
        If dbTemp.State = 1 Then dbTemp.Close()
        ' Opens the report database in the Report folder under the program's start-up path. Its
        ' three tables are emptied so that it holds only this document.
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Report\Report.mdb")

        'Delete All Data From Report Access
        dbTemp.Execute("Delete * From Stock_A")
        dbTemp.Execute("Delete * From Stock_F")
        dbTemp.Execute("Delete * From Stock_G")

        'Insert Table Stock_F Data Report  
        Call Read_To_DataSet(Sql, "Stock_F", DS)
        ' The header row is copied only when the document exists in Stock_F.
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            Call Open_Rec(dbTemp, RecordTable, "Select * From [Stock_F]")
            Call Add_To_Other_File("Stock_F", 0, DS, RecordTable, 0)
        End If

        'Insert Detaisl Data Report         
        Call Open_Rec(dbTemp, RecordTable, "Select * From [Stock_G]")
        Call Open_Rec(dbTemp, RecordTable1, "Select * From [Stock_A]")
        With DG1
            For i = 0 To .RowCount - 1
                ' Only rows with a code in column 2 are printed. Num keeps the grid position plus
                ' one, so skipped rows leave gaps in the numbering.
                If .Item(2, i).Value <> "" Then
                    RecordTable.AddNew()
                    RecordTable.Fields("Num").Value = i + 1
                    RecordTable.Fields("G_UUID").Value = UUID
                    RecordTable.Fields("Stock").Value = .Item(0, i).Value
                    RecordTable.Fields("SGroup").Value = .Item(1, i).Value

                    RecordTable.Fields("NumCode").Value = Val(.Item(20, i).Value)
                    RecordTable.Fields("Code").Value = .Item(2, i).Value
                    RecordTable.Fields("Name").Value = .Item(3, i).Value

                    If Users_Check(11) = True Then
                        RecordTable.Fields("Serial").Value = .Item(7, i).Value
                    Else
                        ' Serial is column 7 alone, or "column 7*column 21" joined with an
                        ' asterisk, for example "5*12".
                        RecordTable.Fields("Serial").Value = Val(.Item(7, i).Value) & "*" & Val(.Item(21, i).Value)
                    End If
                    RecordTable.Fields("BarCode").Value = .Item(16, i).Value

                    RecordTable.Fields("Note").Value = .Item(12, i).Value
                    RecordTable.Fields("Mensure").Value = .Item(5, i).Value
                    RecordTable.Fields("Color").Value = .Item(6, i).Value

                    ' Empty date cells fall back to the document date SDate, and filled ones are
                    ' converted with CDate.
                    If .Item(14, i).Value = "" Then
                        RecordTable.Fields("Date1").Value = SDate.Value
                    Else
                        RecordTable.Fields("Date1").Value = CDate(.Item(14, i).Value)
                    End If
                    If .Item(15, i).Value = "" Then
                        RecordTable.Fields("Date2").Value = SDate.Value
                    Else
                        RecordTable.Fields("Date2").Value = CDate(.Item(15, i).Value)
                    End If

                    RecordTable.Fields("Type").Value = .Item(9, i).Value
                    RecordTable.Fields("TypeE").Value = .Item(19, i).Value

                    RecordTable.Fields("Discount").Value = 0
                    RecordTable.Fields("VAT").Value = Val(.Item(18, i).Value)

                    RecordTable.Fields("Qty").Value = Val(.Item(8, i).Value)
                    RecordTable.Fields("UPrice").Value = Val(.Item(10, i).Value)
                    RecordTable.Fields("Total").Value = Val(.Item(11, i).Value)

                    RecordTable.Fields("TVAT").Value = 0
                    RecordTable.Fields("SolRet").Value = 0
                    ' Gather is True only when column 19 holds exactly "X".
                    If .Item(19, i).Value = "X" Then
                        RecordTable.Fields("Gather").Value = True
                    Else
                        RecordTable.Fields("Gather").Value = False
                    End If

                    'Save The Changes
                    RecordTable.Update()

                    ' For each printed line, the Stock_A rows with the same code are read and
                    ' copied into the report's Stock_A table.
                    Call Read_To_DataSet("SELECT * FROM Stock_A Where [Code] = '" & Replace(CStr(.Item(2, i).Value), "'", "''") & "'", "Stock_A", DS)
                    If DS.Tables("Stock_A").Rows.Count > 0 Then Call Add_To_Other_File("Stock_A", 0, DS, RecordTable1, 0)
                End If
            Next
        End With

        'Close Report Data Access
        RecordTable.Close() : RecordTable1.Close() : dbTemp.Close()
        ' Clears DS so that later Read_To_DataSet calls do not mix in these tables.
        DS.Clear()

        'Open Report Connection
        ReportCon.Open()
        'Which Table contain data 
        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_A]", ReportCon)
        ' The report data is read from Stock_A and Stock_F_G in the report database.
        DataReportAdapter.Fill(DataReportSet, "Stock_A")

        DataReportAdapter = New OleDbDataAdapter("SELECT * FROM [Stock_F_G]", ReportCon)
        DataReportAdapter.Fill(DataReportSet, "Stock_F_G")

        ReportCon.Close()

        'Print Report 
        If CodeInv = 20 Then
            ' CodeInv 20, 21 and 22 print reports 281, 282 and 283. Any other value prints nothing
            ' and leaves DataReportSet filled.
            Call ClassReportE.Print_Crystal(DataReportSet, 281, False)
            DataReportSet.Clear()
        ElseIf CodeInv = 21 Then
            Call ClassReportE.Print_Crystal(DataReportSet, 282, False)
            DataReportSet.Clear()
        ElseIf CodeInv = 22 Then
            Call ClassReportE.Print_Crystal(DataReportSet, 283, False)
            DataReportSet.Clear()
        End If
    End Sub
#End Region

#Region "New Card"
    Private Sub CmdNew_Click(sender As Object, e As EventArgs) Handles CmdNew.Click
        ' Ok is set True first and checked after the optional save, so the card is reset only if
        ' Ok is still True at that point.
        Ok = True
        If CmdSave.Enabled = True And Users_Check(0) = True Then
            ' The prompt appears only when CmdSave is enabled and Users_Check(0) is True. Cancel
            ' stops here, and Yes saves with S_Save(False) before the reset.
            T_NumRec = MsgBox(LMessage(18), CType(vbYesNoCancel + vbQuestion, MsgBoxStyle), STitle)
            If T_NumRec = vbCancel Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = vbYes Then Call S_Save(False)
        End If
        If Ok = True Then
            Call Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 8, True, TPayE.Text, True)
            ' NewEdit True and an empty UUID mark the document as new and not yet saved.
            NewEdit = True : UUID = ""
            NumInv.Focus() : Call Fill_Card(((Transfer_Rec.Check(0) = False)))
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Save Data"
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save(True)
    End Sub
#End Region

#Region "Make a Fatura"
    Private Sub CmdMfact_Click(sender As Object, e As EventArgs) Handles CmdMfact.Click
        On Error Resume Next
        ' When TSaleE is already set, the LMessage(239) warning is shown together with that value
        ' and nothing else happens.
        If TSaleE <> "" Then
            MsgBox(LMessage(239) & " " & TSaleE, vbOKOnly + vbExclamation, STitle) : Exit Sub
        End If

        ' Nothing is done when Check_Sync(True) returns True.
        If Check_Sync(True) = True Then Exit Sub
        Dim NewSale As New FrmVELLANO30

        'Restat Code Invoice & No Invocie
        Call Read_To_DataSet("SELECT * FROM [ACC_T] Where T_UUID = '0' And [Num] = 101 And [Amount] = 16", "ACC_T", DS)
        ' Reads the ACC_T row with Num 101 and Amount 16 and takes the target number series from
        ' its NumDoc, with code 16.
        tNoInv = DS.Tables("ACC_T").Rows(0).Item("NumDoc").ToString : tCodeInv = 16
        DS.Clear()
        'Select invoice Seles 
        T_UUID = ""
        If TSaleE <> "" Then
            Call Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] = '" & Replace(TSaleE, "'", "''") & "' And [NoInv] = '" & Replace(tNoInv, "'", "''") & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                T_UUID = DS.Tables("Stock_F").Rows(0).Item("UUID").ToString
                NewSale.Tag = "" : New_Edit(15) = Users_CheckL(82)
            Else
                TSaleE = ""
            End If
            DS.Clear()
        End If

        If TSaleE = "" Then
            ' For CodeInv 21, column 0 gets Stock and column 16 gets Customer; for 22 the two are
            ' swapped; for 20 the rows are left as they are.
            If CodeInv <> 20 Then
                For i As Integer = 0 To DG1.RowCount - 1
                    If CodeInv = 21 Then
                        DG1.Item(0, i).Value = Stock.Text
                        DG1.Item(16, i).Value = Customer.Text
                    ElseIf CodeInv = 22 Then
                        DG1.Item(0, i).Value = Customer.Text
                        DG1.Item(16, i).Value = Stock.Text
                    End If
                Next
            End If
            ' TempDG points at DG1 itself, and the "FrmSN40" tag tells the FrmVELLANO30 form it
            ' opens where the lines come from.
            TempDG = DG1 : New_Edit(15) = True : NewSale.Tag = "FrmSN40"
        End If
        NewSale.ShowDialog(Me)

        ' A returned MeTag other than "" or "FrmSN40" is stored in TSaleE, and the document is
        ' saved with it.
        If NewSale.MeTag <> "FrmSN40" And NewSale.MeTag <> "" Then
            TSaleE = NewSale.MeTag
            Call S_Save(True)
        End If
    End Sub
#End Region

#Region "Add Image"
    Private Sub CmdImage_Click(sender As Object, e As EventArgs) Handles CmdImage.Click
        ' Only documents that have been saved (NumRec not 0) can have images. The record keys are
        ' passed to FrmDocE through shared fields after a history entry of type 120.
        If NumRec = 0 Then Exit Sub
        Dim NF As New FrmDocE
        Call History_Check(120, NumInv.Text, Transfer_Rec.Shortcut2, Note.Text & " - " & Total.Text)
        tNoInv = NoInv : tTPay = NumInv.Text : T_UUID = UUID
        NF.ShowDialog(Me)
    End Sub
#End Region

#Region "Sub Exit"
    ''' <summary>
    ''' Closes the form, first asking to save when CmdSave is enabled and Users_Check(3) is True.
    ''' Cancel keeps the form open. After a Yes, the form closes only if Ok is still True. SExit
    ''' records whether the form closed.
    ''' </summary>
    Private Sub Sub_Exit()
        Dim Answer As Integer
        If CmdSave.Enabled = True And Users_Check(3) = True Then
            Answer = MsgBox(LMessage(17), CType(vbYesNoCancel + vbQuestion, MsgBoxStyle), STitle)
            If Answer = vbCancel Then Exit Sub
            Ok = True : Me.Cursor = Cursors.WaitCursor
            If Answer = vbYes Then Call S_Save(False)
            Me.Cursor = Cursors.Default
            SExit = Ok : If Ok = True Then Close()
        Else
            SExit = True : Close()
        End If
    End Sub
#End Region

#Region "Exit"
    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        ' SExit is set to False first, so a cancelled prompt leaves it False.
        SExit = False : Sub_Exit()
    End Sub
#End Region

End Class
