' Turns what the user types into the overlay editors over grid DG into row data. Activation_Item
' places a combo box, text box or date picker over the current cell and sets bDoNotEdit, and
' PSetCellValue later writes that editor's value back, hides it and clears the flag. Codes and
' names are looked up in ACC_A or ACC_B: a single match fills the row, while no match or several
' opens a picker dialog through Activation_FrmAL01 or Activation_FrmAL04, which can fill several
' rows at once. The type chosen in column 9 sets a code in column 16, and that code picks the
' table searched for the number typed in column 10. The shared DataSet DS is filled and cleared
' around each lookup, and SumNumbers recomputes totals after amounts change.
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

    '============================================================
    '? Particular Variables 
    '============================================================

    '============================================================
    '? Form-Level Variables 
    '============================================================
    '============================================================
    '? Declaration of Objects 
    '============================================================
    '============================================================
    '? Particular Variables 
    '============================================================
    Private Sub Check_Wafa(ByVal TextValue As String,
                           ByVal Col As Integer,
                           ByVal Row As Integer)
        ' With On Error Resume Next, a failing statement is skipped and the next one runs, so a
        ' failed lookup leaves the row as it was instead of raising an error.
        On Error Resume Next
        With DG
            ' An empty value in columns 2 to 5 or 7 skips every lookup and falls to the final
            ' Else. For example, clearing column 2 just stores "" in that cell.
            If (Col = 2 Or Col = 3) And TextValue <> "" Then '-------------- Code or Name
                If Col = 2 Then
                    ' The match is a substring match, so typing "12" finds every code containing
                    ' 12. SSP(0) is appended as extra query text, and single quotes are doubled so
                    ' the value stays inside the SQL literal.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(0), "ACC_A", DS)
                End If

                ' Only a unique match fills the row directly. Zero matches and several matches
                ' both go to the picker, seeded with the typed text.
                If DS.Tables("ACC_A").Rows.Count = 1 Then

                    ' The NoName column is read as text and compared with True, so a flagged
                    ' account only shows a warning and leaves the row unfilled.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = True Then
                        MsgBox(LMessage(125), vbExclamation, STitle)
                    Else
                        ' Read_From_ACC_A fills this row from record 0 of DS, passing the main
                        ' currency from SMoney. SumNumbers then refreshes the totals.
                        Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                        SumNumbers(False)
                    End If
                Else
                    If Col = 2 Then
                        ' DS is emptied before the picker opens, because its OK branch reads
                        ' DS.Tables("ACC_A").Rows(0) after each UUID lookup and leftover search
                        ' rows must not be read in place of the record just fetched.
                        DS.Clear()
                        Activation_FrmAL01(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL01("", TextValue, Row)
                    End If
                End If
                ' DS is cleared after every branch so the next lookup starts from an empty table.
                DS.Clear()
            ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then '-------------- Code or Name
                If Col = 4 Then
                    ' This works like the ACC_A case, but searches ACC_B, appends SSP(16) to the
                    ' query and opens the ACC_B picker.
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                Else
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & Replace(TextValue, "'", "''") & "%'" & SSP(16), "ACC_B", DS)
                End If

                If DS.Tables("ACC_B").Rows.Count = 1 Then

                    If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString = True Then
                        MsgBox(LMessage(126), vbExclamation, STitle)
                    Else
                        Read_From_ACC_B(DG, Row, DS, 0, 0)
                    End If
                Else
                    If Col = 4 Then
                        DS.Clear()
                        Activation_FrmAL04(TextValue, "", Row)
                    Else
                        DS.Clear()
                        Activation_FrmAL04("", TextValue, Row)
                    End If
                End If
                DS.Clear()

            ElseIf Col = 7 And TextValue <> "" Then '-------------- Money

                ' No wildcards are added here, so the text must match a Money value as a whole
                ' unless the user types % or _ themselves.
                Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & Replace(TextValue, "'", "''") & "'", "ACC_Y", DS)
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    ' Column 7 takes the stored currency spelling and column 8 its SolM value.
                    ' PSetCellValue later uses column 8 to convert the balancing amount.
                    .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                    .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    SumNumbers(False)
                End If
                DS.Clear()

            ElseIf Col = 9 And ACombo1.FindString(TextValue) = -1 And Users_Check(15) Then
                .Item(9, Row).Value = ""
                .Item(10, Row).Value = ""
                .Item(13, Row).Value = ""
                .Item(14, Row).Value = ""
                .Item(15, Row).Value = ""
                .Item(16, Row).Value = ""
                .Item(17, Row).Value = ""

            ElseIf Col = 9 And ACombo1.FindString(TextValue) > -1 And Users_Check(15) Then
                ' A typed prefix takes the first type it starts; a whole type name takes that type.
                Dim k As Integer = ACombo1.FindStringExact(TextValue)
                If k = -1 Then k = ACombo1.FindString(TextValue)
                ' The cell gets the item's full text, not the prefix the user typed.
                If TextValue <> "" Then TextValue = ACombo1.GetItemText(ACombo1.Items(k))
                ' Changing to a different type drops the document number (10) and column 14, since
                ' they belonged to the old type. Re-entering the same type keeps them.
                If .Item(9, Row).Value <> TextValue Then
                    .Item(10, Row).Value = ""
                    .Item(14, Row).Value = ""
                End If
                .Item(9, Row).Value = TextValue
                ACombo1.SelectedIndex = k
                ' ArNoInv and LCodeInv are read at the combo's selected index, so their items must
                ' stay in the same order as ACombo1's items.
                .Item(15, Row).Value = ArNoInv.Items(ACombo1.SelectedIndex)
                .Item(13, Row).Value = LCodeInv.Items(ACombo1.SelectedIndex)
                ' Column 16 decides which table a document number is searched in: codes 51 and 52
                ' give 2 (Stock_L), 44 and 45 give 1 (ACC_K), and any other code gives 0
                ' (Stock_F). For example, code 44 makes a column 10 entry search ACC_K by NumDoc.
                If Val(.Item(13, Row).Value) = 51 Or Val(.Item(13, Row).Value) = 52 Then
                    .Item(16, Row).Value = 2
                ElseIf Val(.Item(13, Row).Value) = 44 Or Val(.Item(13, Row).Value) = 45 Then
                    .Item(16, Row).Value = 1
                Else
                    .Item(16, Row).Value = 0
                End If
            ElseIf Col = 10 And .Item(9, Row).Value = "" And Users_Check(15) Then
                .Item(10, Row).Value = ""
                .Item(13, Row).Value = ""
                .Item(14, Row).Value = ""
                .Item(15, Row).Value = ""
                .Item(16, Row).Value = ""
                .Item(17, Row).Value = ""

            ElseIf Col = 10 And .Item(9, Row).Value <> "" And TextValue <> "" And Users_Check(15) Then
                ' When column 17 names a database other than DataName, the connection is switched
                ' for the lookup. The matching test after the Select Case switches it back with
                ' GeneralConnection.
                If .Item(17, Row).Value <> DataName And .Item(17, Row).Value <> "" Then
                    Check_DatabaseName(.Item(17, Row).Value, True)
                End If

                Select Case Val(.Item(16, Row).Value)
                    Case 0 '-------------------------------------------------------- Stock_F
                        ' The number is matched as a substring, but only among records whose NoInv
                        ' equals the type key stored in column 15.
                        Read_To_DataSet("SELECT * FROM [Stock_F] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(Convert.ToString(.Item(15, Row).Value), "'", "''") & "'", "Stock_F", DS)
                        If DS.Tables("Stock_F").Rows.Count = 1 Then
                            ' A single match fills the row from Stock_F, using the form's SolM
                            ' rate. Otherwise the invoice picker opens with the typed number.
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()

                        '------------------------------------------------------------------------------------------------
                    Case 1 '------------------------------------------------------ ACC_K
                        Read_To_DataSet("SELECT * FROM [ACC_K] Where [NumDoc] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(Convert.ToString(.Item(15, Row).Value), "'", "''") & "'", "ACC_K", DS)
                        If DS.Tables("ACC_K").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            ' ACC_K documents use a separate picker (FrmQL5). Both stock tables
                            ' share FrmSL1.
                            Activation_FrmQL5(TextValue, Row)
                        End If
                        DS.Clear()

                        '------------------------------------------------------------------------------------------------

                    Case 2 '------------------------------------------------------ Stock_L
                        Read_To_DataSet("SELECT * FROM [Stock_L] Where [NumInv] like '%" & Replace(TextValue, "'", "''") & "%' And [NoInv] = '" & Replace(Convert.ToString(.Item(15, Row).Value), "'", "''") & "'", "Stock_L", DS)
                        If DS.Tables("Stock_L").Rows.Count = 1 Then
                            Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3)
                        Else
                            DS.Clear()
                            Activation_FrmSL1(TextValue, Row)
                        End If
                        DS.Clear()
                        '------------------------------------------------------------------------------------------------

                End Select

                ' This must run after the lookup so that later queries go back to the form's own
                ' database.
                If .Item(17, Row).Value <> DataName And .Item(17, Row).Value <> "" Then
                    GeneralConnection(DataName, False)
                End If

            ElseIf Col = 9 And Not (Users_Check(15)) Then
                .Item(Col, Row).Value = TextValue.Trim
                .Item(15, Row).Value = .Item(9, Row).Value
            Else
                ' Any other column, including an emptied lookup column, just stores the trimmed
                ' text.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    '============================================================
    '? Set Value In Cell - Method
    '============================================================
    Private Sub PSetCellValue(ByVal Col As Integer,
                              ByVal Row As Integer)
        On Error Resume Next
        With DG
            ' Only one overlay editor is expected to be visible at a time. The first visible one,
            ' in the order text box, date picker, combo box, is the one committed.
            If Text1.Visible = True Then
                ' Columns 0 and 1 hold amounts. Both are zeroed first, so the row keeps a value
                ' only in the column just edited.
                If Col < 2 Then
                    .Item(0, Row).Value = 0
                    .Item(1, Row).Value = 0
                    ' Typing "=" fills in the balancing amount. SumNumbers runs first so that
                    ' Betwen holds the current difference with this row's amount already zeroed.
                    If Text1.Text = "=" Then
                        SumNumbers(False)
                        ' No conversion is applied if the row has no currency, no account code, or
                        ' the main currency. For example, Betwen 100 gives 100, rounded to
                        ' Users_Digits places.
                        If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                            Text1.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                        Else
                            ' Users_Check(33) sets the direction of the rate. With Betwen 100,
                            ' SolM 1 and a row rate of 4, the result is 100*1/4 = 25 when it is
                            ' set, and 100*4/1 = 400 when it is not.
                            If Users_Check(33) Then
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text1.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                    End If

                    .Item(Col, Row).Value = Val(Text1.Text)
                    SumNumbers(False)
                ElseIf Col = 8 Then

                    ' A rate in column 8 is only accepted when the row has a currency and the
                    ' value is nonzero. Otherwise the old rate is kept.
                    If .Item(7, Row).Value <> "" And Val(Text1.Text) <> 0 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        SumNumbers(False)
                    End If
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' A date for which Check_For_Quarter returns True is replaced with today's date
                ' before it is stored.
                If Check_For_Quarter(TDate.Value) = True Then TDate.Value = Now.Date
                ' Dates are stored as dd/MM/yyyy text, not as DateTime values.
                .Item(Col, Row).Value = Format(TDate.Value, "dd/MM/yyyy")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Clearing bDoNotEdit ends the edit that Activation_Item began.
            bDoNotEdit = False
        End With
    End Sub
    '============================================================
    '? For Activation Item 
    '============================================================

    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next

        Dim Rec As Rectangle
        ' bDoNotEdit stays True until PSetCellValue commits the edit. LastRow and LastCol record
        ' which cell the overlay belongs to.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        ' A is the editor type: 1 for the combo box, 2 for the text box, 3 for the date picker.
        ' Any other value only records the cell.
        If A = 1 Then
            ' The cell rectangle is relative to the grid, so DG.Left and DG.Top are added to place
            ' the editor exactly over the cell on the form.
            Rec = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            ' The combo's MaxLength is only set for columns 6, 7, 9 and 11. For any other column
            ' it keeps the length from the previous edit.
            If LastCol = 6 Then
                ACombo1.MaxLength = 255
            ElseIf LastCol = 7 Then
                ACombo1.MaxLength = 25
            ElseIf LastCol = 9 Then
                ACombo1.MaxLength = 15
            ElseIf LastCol = 11 Then
                ACombo1.MaxLength = 10
            End If
            ACombo1.Size() = DG.CurrentCell.Size
            ACombo1.Left = Rec.Left + DG.Left
            ACombo1.Top = Rec.Top + DG.Top
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()

        ElseIf A = 2 Then
            Rec = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            If LastCol = 2 Then
                ' These lengths cap what can be typed per column. Any column not listed, such as
                ' the amount columns, gets 12.
                Text1.MaxLength = 9
            ElseIf LastCol = 3 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 5 Then
                Text1.MaxLength = 255
            ElseIf LastCol = 9 Then
                Text1.MaxLength = 15
            ElseIf LastCol = 10 Then
                Text1.MaxLength = 15
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size() = DG.CurrentCell.Size
            Text1.Left = Rec.Left + DG.Left
            Text1.Top = Rec.Top + DG.Top
            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then
            Rec = DG.GetCellDisplayRectangle(DG.CurrentCell.ColumnIndex, DG.CurrentCell.RowIndex, True)
            TDate.Size() = DG.CurrentCell.Size
            TDate.Left = Rec.Left + DG.Left
            TDate.Top = Rec.Top + DG.Top
            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor
            TDate.Visible = True
            TDate.Focus()
        End If

    End Sub
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' The picker only opens when Users_CheckL(1) allows it and OpenHistory is False. Otherwise
        ' nothing happens and the typed text is not stored.
        If Users_CheckL(1) And Not OpenHistory Then
            Dim FrmALE01 As New FrmALE01

            ' The search code and name go into the form-level tCode and tName fields just before
            ' the dialog is shown.
            tCode = ttCode
            tName = ttName
            i = FrmALE01.ShowDialog(Me)
            ' Result 6 (DialogResult.Yes) means accounts were marked with SSelect = 'X'. The
            ' marked ones are read back in Code order.
            If i = 6 Then
                ' The Row argument is replaced by the grid's current row, so filling starts at the
                ' row that has focus.
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [SSelect] = 'X' Order By [Code]", "ACC_A", AccDS)
                ' The first record fills the current row. A new row is inserted below it before
                ' each further record written, so no empty trailing row is added. Records flagged
                ' NoName are skipped.
                Dim Wrote As Boolean = False
                For i As Integer = 0 To AccDS.Tables("ACC_A").Rows.Count - 1
                    If Not CBool(AccDS.Tables("ACC_A").Rows(i).Item("NoName").ToString) Then
                        If Wrote Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        Read_From_ACC_A(DG, Row, AccDS, SMoney.Text, i, 0)
                        Wrote = True
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
                SumNumbers(False)
                SomethingChanged()
            ElseIf i = vbOK Then
                i = 0
                Row = DG.CurrentRow.Index
                For Each Row3 As DataGridViewRow In FrmALE01.DG.SelectedRows
                    ' Result OK means rows were selected in the dialog's grid. Each one is fetched
                    ' again from ACC_A by the UUID in its column 0.
                    Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(FrmALE01.DG.Item(0, Row3.Index).Value), "'", "''") & "'", "ACC_A", DS)
                    i += 1
                    If DS.Tables("ACC_A").Rows.Count > 0 Then
                        If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                            Read_From_ACC_A(DG, Row, DS, SMoney.Text, 0, 0)
                            ' i counts the selections handled so far, so a new row is inserted
                            ' below only while more selections follow. For example, with 3
                            ' selected, rows are inserted after the first and second.
                            If i < FrmALE01.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                    SumNumbers(False)
                Next
                SomethingChanged()
            End If
            ' The dialog is disposed after its selections have been read, since the OK branch
            ' reads FrmALE01.DG.
            FrmALE01.Dispose()
        End If
    End Sub

    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        ' The same flow as Activation_FrmAL01, but for ACC_B records, gated by Users_EmpChk(71).
        If Users_EmpChk(71) And Not OpenHistory Then
            Dim FrmALE04 As New FrmALE04

            tCode = ttCode
            tName = ttName
            i = FrmALE04.ShowDialog(Me)
            If i = 6 Then
                Row = DG.CurrentRow.Index
                Dim AccDS As New DataSet
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [SSelect] = 'X' Order By [Code]", "ACC_B", AccDS)
                For i As Integer = 0 To AccDS.Tables("ACC_B").Rows.Count - 1
                    If Not CBool(AccDS.Tables("ACC_B").Rows(i).Item("NoName").ToString) Then
                        Read_From_ACC_B(DG, Row, AccDS, i, 0)
                        ' In this branch, a row is inserted after each written record unless it is
                        ' the table's last record by index, whether or not that last record is
                        ' flagged NoName.
                        If i < (AccDS.Tables("ACC_B").Rows.Count - 1) Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = vbOK Then
                i = 0
                Row = DG.CurrentRow.Index
                For Each Row3 As DataGridViewRow In FrmALE04.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(FrmALE04.DG.Item(0, Row3.Index).Value), "'", "''") & "'", "ACC_B", DS)
                    i += 1
                    If DS.Tables("ACC_B").Rows.Count > 0 Then
                        If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                            Read_From_ACC_B(DG, Row, DS, 0, 0)
                            ' As in the ACC_A picker, a row is added below only while more
                            ' selections remain.
                            If i < FrmALE04.DG.SelectedRows.Count Then
                                Row = Row + 1
                                DG.Rows.Insert(Row)
                                DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                            End If
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            FrmALE04.Dispose()
        End If
    End Sub


End Class
