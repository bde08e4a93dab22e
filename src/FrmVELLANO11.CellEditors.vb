' Commits and opens the overlay editors that sit on top of the form's two grids, and fills grid
' rows from picker dialogs. Activation_Item places a combo box, text box or date picker over the
' current cell of DG1 or DG2, records LastRow and LastCol and sets bDoNotEdit. PSetCellValue later
' writes the visible editor's value back into the cell, reruns totals (Sum_Qty for DG1, SumNumbers
' for DG2), hides the editor and clears bDoNotEdit. The Activation_Frm methods hand a code and
' name to a modal dialog through the shared tCode and tName fields, then load the chosen records
' into the grid, inserting rows when several come back. Every method runs under On Error Resume
' Next, so a failing step is skipped and the following ones still run.
Partial Public Class FrmVELLANO11
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid (1 for DG1, 2 for DG2), and whichever overlay editor is visible decides
    ''' which value is committed; any other Index commits nothing and leaves bDoNotEdit unchanged.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        Dim X As Double

        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' Column 8 is handled here in either mode, while columns 7 and 24 take this
                    ' path only when Users_Check(11) is False; otherwise they fall through to
                    ' Check_Wafa.
                    If (Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 24) And Not Users_Check(11)) Then
                        ' The old value is kept so the edit can be undone if the limit check below
                        ' rejects it.
                        X = Val((.Item(Col, Row).Value))
                        ' With Users_Check(32) set, a negative entry is stored as its absolute
                        ' value, so -5 becomes 5.
                        If Users_Check(32) = True Then
                            Text1.Text = Math.Abs(Val(Text1.Text))
                        End If
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                        ' The limit check runs only when Inv_Rec.Check(4) is off, CodeInv is 1 and
                        ' column 23 of the row is not X.
                        If Not Inv_Rec.Check(4) And CodeInv = 1 And .Item(23, Row).Value <> "X" Then
                            ' Column 8 is compared after the edit, so 12 against a column 19 of 10
                            ' fails; unless Users_CheckL(0) allows it, the message is shown and
                            ' the old value and totals are restored.
                            If Val(.Item(8, Row).Value) > Val(.Item(19, Row).Value) Then
                                If Not Users_CheckL(0) Then
                                    MsgBox(LMessage(147), vbExclamation, STitle)
                                    .Item(Col, Row).Value = X
                                    Sum_Qty(Col, Row)
                                End If
                            End If
                        End If
                    ElseIf Col >= 10 And Col <= 15 Then
                        If Users_Check(32) = True Then
                            Text1.Text = Math.Abs(Val(Text1.Text))
                        End If
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                        If Not Inv_Rec.Check(8) And .Item(2, Row).Value <> "" Then
                            If (Col = 10 Or Col = 11 Or Col = 15) Then
                                If Not Users_CheckL(0) Then
                                    If .Item(23, Row).Value <> "G" Then
                                        ' Text1 is reused to hold the price Get_UPrice returns for
                                        ' the item in column 2, using column 9, the price method
                                        ' Inv_Rec.MethodOfPrice3 + 1 and the form's rate and
                                        ' currency.
                                        Text1.Text = Get_UPrice(.Item(2, Row).Value, SCode.Text, .Item(9, Row).Value, UnitPrice1(Inv_Rec.MethodOfPrice3 + 1), SolM.Text, SMoney.Text, True, UUID)
                                        ' If column 11 is below that price, say 8 against 10,
                                        ' column 11 is raised to 10 and its totals recomputed;
                                        ' columns 10 and 15 are not changed here.
                                        If Val(.Item(11, Row).Value) < Val(Text1.Text) Then
                                            MsgBox(LMessage(148), vbExclamation, STitle)
                                            .Item(11, Row).Value = Text1.Text
                                            Sum_Qty(11, Row)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Every other DG1 column is passed as text to Check_Wafa.
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf ACombo1.Visible Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
            End With
            ' Clears the flag set by Activation_Item, ending the edit.
            bDoNotEdit = False
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    If Col < 2 Then
                        ' Both columns 0 and 1 are zeroed before writing, so after this edit only
                        ' the edited column of the pair can hold a non-zero value.
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing = fills the cell with the Betwen value, after SumNumbers has
                        ' recomputed it with the cleared pair.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            ' No conversion is done when column 7 or column 2 is empty or column 7
                            ' matches the form's currency in SMoney.
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = CStr(Math.Round(Val(Betwen.Text), Users_Digits))
                            Else
                                ' Otherwise Betwen is converted with SolM and the row's column 8:
                                ' Betwen 100, SolM 4 and column 8 = 2 give 200 with
                                ' Users_Check(33) on and 50 with it off, rounded to Users_Digits.
                                If Users_Check(33) Then
                                    Text2.Text = CStr(Math.Round((Val(Betwen.Text) * Val(SolM.Text)) / Val(.Item(8, Row).Value), Users_Digits))
                                Else
                                    Text2.Text = CStr(Math.Round((Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text)), Users_Digits))
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    ElseIf Col = 8 Then
                        ' A value in column 8 is accepted only when column 7 has a value and the
                        ' entry is not zero; otherwise the old cell value stays.
                        If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible = True Then
                    ' A date that Check_For_Quarter flags is replaced by today's date before it is
                    ' stored.
                    If Check_For_Quarter(TDate2.Value) Then
                        TDate2.Value = Now.Date
                    End If
                    ' The cell receives the date as dd/MM/yyyy text, not as a date value.
                    .Item(Col, Row).Value = Format(TDate2.Value, "dd/MM/yyyy")
                    TDate2.Visible = False
                ElseIf ACombo2.Visible Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
            End With
            bDoNotEdit = False
        End If
    End Sub
    ''' <summary>
    ''' Index picks the grid and A the editor: 1 combo, 2 text box, 3 date picker (DG2 only); any
    ''' other A only records LastRow and LastCol and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' Set here and cleared by PSetCellValue once the value is committed.
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then   'ACombo1
                Dim FCell As System.Drawing.Rectangle
                With DG1.CurrentCell
                    ' The display rectangle is relative to the grid, so the grid's Left and Top
                    ' are added below to place the editor in the grid's container.
                    FCell = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
                ' Columns not listed keep whatever MaxLength the combo had from an earlier edit.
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
                ACombo1.Left = FCell.Left + DG1.Left
                ACombo1.Top = FCell.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then   'Text1
                Dim FCell As System.Drawing.Rectangle
                With DG1.CurrentCell
                    FCell = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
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
                Text1.Left = FCell.Left + DG1.Left
                Text1.Top = FCell.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then   'ACombo2
                Dim FCell As System.Drawing.Rectangle
                With DG2.CurrentCell
                    FCell = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
                ' As with ACombo1, other columns keep the previous MaxLength.
                If LastCol = 6 Then
                    ACombo2.MaxLength = 255
                ElseIf LastCol = 7 Then
                    ACombo2.MaxLength = 25
                End If
                ACombo2.Size = DG2.CurrentCell.Size
                ACombo2.Left = FCell.Left + DG2.Left
                ACombo2.Top = FCell.Top + DG2.Top
                ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                ACombo2.Visible = True
                ACombo2.Focus()
            ElseIf A = 2 Then   'Text2
                Dim FCell As System.Drawing.Rectangle
                With DG2.CurrentCell
                    FCell = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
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
                Text2.Left = FCell.Left + DG2.Left
                Text2.Top = FCell.Top + DG2.Top
                Text2.BackColor = DG2.CurrentCell.Style.BackColor
                Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                Text2.Visible = True
                Text2.Focus()
            ElseIf A = 3 Then   'TDate2
                Dim FCell As System.Drawing.Rectangle
                With DG2.CurrentCell
                    FCell = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                End With
                ' The date picker gets no length limit; only its size, position and colours follow
                ' the cell.
                TDate2.Size = DG2.CurrentCell.Size
                TDate2.Left = FCell.Left + DG2.Left
                TDate2.Top = FCell.Top + DG2.Top
                TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                TDate2.Visible = True
                TDate2.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmALE01 only when Users_CheckL(1) is True and OpenHistory is False; code and name
    ''' reach the dialog solely through tCode and tName, set just before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) And Not OpenHistory Then
            Dim FrmALE01X As New FrmALE01
            tCode = ttCode
            tName = ttName
            i = FrmALE01X.ShowDialog(Me)
            ' 6 is DialogResult.Yes and 1 is DialogResult.OK; both load the dialog's current
            ' record.
            If i = 6 Or i = 1 Then
                ' The Row argument is overwritten with DG2's current row, so the value passed in
                ' is not used.
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                ' The UUID from column 0 of the dialog's current row has single quotes doubled
                ' before it is placed in the SQL text.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(Convert.ToString(FrmALE01X.DG.Item(0, FrmALE01X.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' A record with NoName set is not copied into the row, but totals are still
                    ' recomputed.
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                ' DS is cleared so the next read into it starts from an empty table.
                DS.Clear()
                SumNumbers(2, False)
            End If
            FrmALE01X.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as Activation_FrmAL01, but gated by Users_EmpChk(71) and using FrmALE04 and the
    ''' ACC_B table.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) And Not OpenHistory Then
            Dim FrmALE04X As New FrmALE04
            tCode = ttCode
            tName = ttName
            i = FrmALE04X.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(Convert.ToString(FrmALE04X.DG.Item(0, FrmALE04X.DG.CurrentRow.Index).Value), "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) Then
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Tag goes to the dialog's Tag and ttGroup through tGroup; result 6 loads every StockAB record
    ''' marked X in SSelect, result 1 loads each row selected in the dialog's grid.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) And Not OpenHistory Then
            Dim FrmBLE1b As New FrmBLE1
            tCode = ttCode
            tName = ttName
            FrmBLE1b.Tag = Tag
            tGroup = ttGroup
            i = FrmBLE1b.ShowDialog(Me)
            If i = 6 Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                ' The marked records are read into their own dataset, ordered by Code, so they
                ' fill consecutive rows in that order.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For X As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' The last argument X selects which StockAB row is loaded into the current
                    ' grid row.
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, X, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A row is inserted below and made current after every record but the last, so
                    ' n records fill the current row plus n - 1 inserted rows.
                    If X < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row += 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the form repaint between rows during a long load.
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then
                ' i is reset and then counts the processed selections, so the loop knows when it
                ' reaches the last one.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each DRR As DataGridViewRow In FrmBLE1b.DG.SelectedRows
                    With DRR
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(Convert.ToString(FrmBLE1b.DG.Item(0, .Index).Value), "'", "''") & "'", "StockAB", DS)
                        i += 1
                        ' A selection whose UUID finds no record still counts toward i but fills
                        ' no row.
                        If DS.Tables("StockAB").Rows.Count > 0 Then
                            Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                            Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                            ' Rows are inserted only between records, so three found selections
                            ' fill the current row and two inserted below it.
                            If i < FrmBLE1b.DG.SelectedRows.Count Then
                                Row += 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If
                            Application.DoEvents()
                        End If
                        DS.Clear()
                    End With
                Next
                SomethingChanged()
            End If
            FrmBLE1b.Dispose()
        End If
    End Sub

End Class
