' Handles in-place editing of the two grids DG1 and DG2, and the lookup dialogs that fill their
' rows. Activation_Item sets bDoNotEdit, records the current cell in LastRow and LastCol, and lays
' a text box, combo box or date picker over that cell. PSetCellValue later writes the editor's
' content back to the given cell, reruns the recalculation (Sum_Qty for DG1, SumNumbers for DG2),
' hides the editor and clears bDoNotEdit, so the two are used as a pair. The Activation_Frm
' routines open a dialog, load the chosen records by UUID and copy them into the current grid row,
' inserting extra rows when several are chosen. Every routine uses On Error Resume Next, so a
' failing statement is skipped and the rest still runs.
Partial Public Class FrmSNA11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index selects the grid (1 for DG1, 2 for DG2), and Col and Row give the target cell. Only
    ''' the editor that is currently visible is read. Any other Index leaves bDoNotEdit set.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    If (Col = 8 And Users_Check(11) = True) Or ((Col = 7 Or Col = 8 Or Col = 24) And Users_Check(11) = False) Then
                        ' Keeps the cell's previous quantity so the stock check below can roll the
                        ' edit back.
                        Dim DSum As Double = Val(.Item(Col, Row).Value)
                        ' When this flag is on, a negative entry is stored as its absolute value,
                        ' so "-5" becomes 5.
                        If Users_Check(32) Then
                            Text1.Text = Math.Abs(Val(Text1.Text))
                        End If
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call Sum_Qty(Col, Row)
                        ' If the check applies and column 8 now exceeds column 19, the old value
                        ' is restored and totals are recomputed. For example, an old value of 3,
                        ' an entry of 10 and 7 in column 19 leave the cell at 3. Rows marked "X"
                        ' in column 23 are exempt.
                        If (Inv_Rec.Check(4) = False And CodeInv = 1) And (.Item(23, Row).Value <> "X") And (Val(.Item(8, Row).Value) > Val(.Item(19, Row).Value)) And Users_CheckL(0) = False Then
                            MsgBox(LMessage(147), vbExclamation, STitle)
                            .Item(Col, Row).Value = DSum
                            Call Sum_Qty(Col, Row)
                        End If
                    ElseIf (Col >= 10 And Col <= 15) Then
                        If Users_Check(32) Then
                            Text1.Text = Math.Abs(Val(Text1.Text))
                        End If
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Call Sum_Qty(Col, Row)
                        ' After column 10, 11 or 15 changes on a row with a code in column 2, the
                        ' price from Get_UPrice is fetched into Text1 as a scratch value. Rows
                        ' marked "G" in column 23 are skipped.
                        If (Inv_Rec.Check(8) = False And .Item(2, Row).Value <> "") And (Col = 10 Or Col = 11 Or Col = 15) And Users_CheckL(0) = False And .Item(23, Row).Value <> "G" Then
                            Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, UnitPrice1(Inv_Rec.MethodOfPrice3 + 1), SolM.Text, SMoney.Text, True, UUID)
                            ' Column 11 may not fall below the fetched price. With 4 in the cell
                            ' and a fetched price of 5, the cell is raised to 5 and Sum_Qty runs
                            ' again for column 11.
                            If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                                MsgBox(LMessage(148), vbExclamation, STitle)
                                .Item(11, Row).Value = Text1.Text
                                Call Sum_Qty(11, Row)
                            End If
                        End If
                    Else
                        ' Columns not handled above are passed to Check_Wafa together with the raw
                        ' text.
                        Call Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf ACombo1.Visible Then
                    Call Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    If Col < 2 Then
                        ' Both amount columns are cleared before one is set, so a row carries a
                        ' value in column 0 or column 1, not both.
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing "=" first recomputes the totals with SumNumbers, then takes the
                        ' resulting Betwen value as the amount.
                        If Text2.Text = "=" Then
                            Call SumNumbers(2, False)
                            ' The amount is used as is when column 7 or column 2 is empty, or when
                            ' column 7 matches SMoney. Otherwise it is converted using SolM and
                            ' the row's column 8.
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                ' For example, with Betwen 100, SolM 1 and column 8 equal to 4,
                                ' this flag gives 100*1/4 = 25. Without the flag, the result is
                                ' 100*4/1 = 400. Both are rounded to Users_Digits.
                                If Users_Check(33) Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        Call SumNumbers(2, False)
                    ElseIf Col = 8 Then
                        ' Column 8 is only stored when column 7 is filled and the entry is
                        ' non-zero, which keeps zero out of the divisor used by the "="
                        ' conversion.
                        If .Item(7, Row).Value <> "" And Not (Val(Text2.Text) = 0) Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            Call SumNumbers(2, False)
                        End If
                    Else
                        Call Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible Then
                    ' A date for which Check_For_Quarter returns true is replaced by today's date
                    ' before it is written.
                    If MdlConnection.Check_For_Quarter(TDate2.Value) Then TDate2.Value = Now.Date
                    ' The date is stored as text in yyyy/MM/dd form rather than as a date value.
                    .Item(Col, Row).Value = Format(TDate2.Value, "yyyy/MM/dd")
                    TDate2.Visible = False
                ElseIf ACombo2.Visible Then
                    Call Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' A picks the editor: 1 for a combo box, 2 for a text box, and 3 for a date picker, which
    ''' exists only for DG2. bDoNotEdit stays set until PSetCellValue clears it.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' GetCellDisplayRectangle is relative to the grid, so the grid's Left and Top
                    ' are added to place the editor over the cell in the grid's container.
                    Dim Rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Columns not listed here keep whatever MaxLength the combo box had from its
                    ' last use.
                    If LastCol = 0 Or LastCol = 1 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 5 Or LastCol = 6 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 7 Then
                        ACombo1.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    ElseIf LastCol = 17 Or LastCol = 18 Then
                        ACombo1.MaxLength = 10
                    End If
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = Rec.Left + DG1.Left
                    ACombo1.Top = Rec.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim Rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Every column not named below gets a limit of 12 characters.
                    If LastCol = 2 Then
                        Text1.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                        Text1.MaxLength = 50
                    ElseIf LastCol = 4 Or LastCol = 7 Then
                        Text1.MaxLength = 30
                    Else
                        Text1.MaxLength = 12
                    End If
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = Rec.Left + DG1.Left
                    Text1.Top = Rec.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim Rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only columns 6 and 7 set a limit, so other columns reuse the previous one.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 7 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = Rec.Left + DG2.Left
                    ACombo2.Top = Rec.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim Rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 2 Then
                        Text2.MaxLength = 9
                    ElseIf LastCol = 3 Then
                        Text2.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        Text2.MaxLength = 20
                    ElseIf LastCol = 5 Then
                        Text2.MaxLength = 255
                    Else
                        Text2.MaxLength = 12
                    End If
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = Rec.Left + DG2.Left
                    Text2.Top = Rec.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            ElseIf A = 3 Then
                With DG2.CurrentCell
                    Dim Rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = Rec.Left + DG2.Left
                    TDate2.Top = Rec.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The code and name are published through MdlConnection fields before the account dialog
    ''' opens.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) And OpenHistory = False Then
            Dim Frm1 As New FrmALA01
            MdlConnection.tCode = ttCode
            MdlConnection.tName = ttName
            ' i is compared with DialogResult values 6 (Yes) and 1 (OK), and either result accepts
            ' the selection.
            i = Frm1.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                ' The Row argument is replaced by DG2's current row, so the caller's value is not
                ' used.
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                ' The chosen dialog row's first column is used as the UUID, with apostrophes
                ' doubled so it fits inside the quoted SQL literal.
                Call Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(Frm1.DG.Item(0, Frm1.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                ' The row is filled only when a record was found and its NoName flag is false.
                If DS.Tables("ACC_A").Rows.Count > 0 Then If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then Call Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                ' Clearing DS keeps this result from mixing into the next Read_To_DataSet call
                ' that uses it.
                DS.Clear()
                Call SumNumbers(2, False)
            End If
            Frm1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Works like Activation_FrmAL01, but reads ACC_B through FrmALA04 and is gated by
    ''' Users_EmpChk(71) instead of Users_CheckL(1).
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) And OpenHistory = False Then
            Dim Frm4 As New FrmALA04
            MdlConnection.tCode = ttCode
            MdlConnection.tName = ttName
            i = Frm4.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Call Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(Frm4.DG.Item(0, Frm4.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then Call Read_From_ACC_B(DG2, Row, DS, 0, 0)
                DS.Clear()
                Call SumNumbers(2, False)
            End If
        End If
    End Sub

    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) And OpenHistory = False Then
            Dim Frm1 As New FrmBLA1
            MdlConnection.tCode = ttCode
            MdlConnection.tName = ttName
            ' Tag and the group are handed to the stock dialog along with the code and name.
            Frm1.Tag = Tag
            MdlConnection.tGroup = ttGroup
            i = Frm1.ShowDialog(Me)
            ' A result of 6 loads every StockAB record with SSelect = 'X', ordered by Code. A
            ' result of 1 loads only the rows selected in the dialog.
            If i = 6 Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                Call Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For Count As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' Count is passed as the source row index, so each pass copies one StockAB
                    ' record into the current DG1 row.
                    Call Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, Count, UUID)
                    Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A new row is inserted after each record except the last, so three records
                    ' fill Row, Row+1 and Row+2 with two inserts. The current cell moves along so
                    ' Sum_Qty sees the new row.
                    If Count < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row += 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the grid repaint between records during long loads.
                    System.Windows.Forms.Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then
                ' i is reused as a count of processed selections.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each Record As DataGridViewRow In Frm1.DG.SelectedRows
                    Call Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(Convert.ToString(Frm1.DG.Item(0, Record.Index).Value), "'", "''") & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Call Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Call Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        ' i grows for every selected row, even one whose UUID returns no record,
                        ' so a new row is inserted only while further selections remain.
                        If i < Frm1.DG.SelectedRows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            Frm1.Dispose()
        End If
    End Sub

End Class
