' Provides in-place cell editing for the two grids DG1 and DG2. It lays a floating text box, combo
' box or date picker over the current cell and later writes the editor's value back into that
' cell. pEditGrid picks the editor from the column and the key pressed, fills combo lists, and
' calls Activation_Item to size, place and show it. Activation_Item sets bDoNotEdit and records
' LastRow and LastCol; PSetCellValue writes the value back, hides the editor and clears
' bDoNotEdit. The Activation_Frm methods open picker dialogs and copy the chosen records into grid
' rows, and Ins_To_Flex2 passes the form's header fields to Ins_To_Flex for DG2.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmVELLANO12
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index 1 means DG1 and its editors Text1, TDate1 and ACombo1; Index 2 means DG2 with Text2,
    ''' TDate2 and ACombo2. Visibility tells which editor was opened, and it is checked in the order
    ''' text box, date picker, combo box, so only the first visible one is written back.
    ''' </summary>
    Private Sub PSetCellValue(Index As Integer, Col As Integer, Row As Integer)
        ' A failing statement is skipped and execution continues, so the editor is still hidden
        ' and bDoNotEdit still cleared when a conversion or a call fails.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' The numeric columns depend on Users_Check(11): when it is true they are 8
                    ' and 10 to 15, and when it is false columns 7 and 24 are numeric too. Val
                    ' keeps only the leading number, so "12abc" is stored as 12 and an empty box
                    ' as 0.
                    If (Col = 8 Or (Col >= 10 And Col <= 15)) And Users_Check(11) = True Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    ElseIf (Col = 7 Or Col = 8 Or (Col >= 10 And Col <= 15) Or Col = 24) And Users_Check(11) = False Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        ' Every other DG1 column, and every combo value, goes through Check_Wafa
                        ' with grid index 1 instead of being stored directly.
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf TDate1.Visible = True Then
                    ' The date is stored as text with the day and month padded to two digits and a
                    ' four-digit year. This is the same text that pEditGrid later reads back into
                    ' TDate1.
                    .Item(Col, Row).Value = Format(TDate1.Value, "dd/MM/yyyy")
                    TDate1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                ' This clears the flag that Activation_Item set when the editor opened.
                bDoNotEdit = False
            End With

        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible = True Then
                    ' Columns 0 and 1 form a pair: both are zeroed first, so only the edited one
                    ' keeps a value for the row.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0 : .Item(1, Row).Value = 0
                        ' Typing "=" asks for the balancing amount. SumNumbers refreshes Betwen,
                        ' and that amount is used as is when the row's column 7 is empty, equals
                        ' SMoney, or column 2 is empty. Otherwise it is converted with SolM and
                        ' column 8: with Betwen 100, SolM 1 and column 8 equal to 4,
                        ' Users_Check(33) true gives 100*1/4 = 25 and false gives 100*4/1 = 400,
                        ' each rounded to Users_Digits places.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                If Users_Check(33) = True Then
                                    Text2.Text = Math.Round(((Val(Betwen.Text) * Val(SolM.Text)) / Val(.Item(8, Row).Value)), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(((Val(Betwen.Text) * Val(.Item(8, Row).Value)) / Val(SolM.Text)), Users_Digits)
                                End If
                            End If
                        End If
                        ' SumNumbers runs again after the write, so the totals include the new
                        ' amount.
                        .Item(Col, Row).Value = Val(Text2.Text) : SumNumbers(2, False)
                    ElseIf Col = 8 Then
                        ' Column 8 takes the value only when column 7 is filled and the typed
                        ' number is not zero. Otherwise the cell keeps its old value, so typing
                        ' "0" or clearing the box changes nothing.
                        If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text) : SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible = True Then
                    ' When Check_For_Quarter returns true for the picked date, today's date is
                    ' stored instead.
                    If Check_For_Quarter(TDate2.Value) Then TDate2.Value = Now.Date
                    .Item(Col, Row).Value = Format(TDate2.Value, "dd/MM/yyyy")
                    TDate2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If

    End Sub

    ''' <summary>
    ''' A selects the editor: 1 for the combo box, 2 for the text box and 3 for the date picker.
    ''' bDoNotEdit stays set until PSetCellValue clears it. LastRow and LastCol are saved before any
    ''' branch, so they are updated even for an A value that shows nothing.
    ''' </summary>
    Private Sub Activation_Item(Index As Integer, A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' The display rectangle is relative to the grid's client area, so adding
                    ' DG1.Left and DG1.Top moves it into the coordinates of the grid's container,
                    ' where the editor is placed.
                    Dim rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' MaxLength is set only for the columns listed here. A combo opened on any
                    ' other DG1 column keeps whatever limit the previous activation left.
                    If LastCol = 0 Or LastCol = 1 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 5 Or LastCol = 6 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 7 Then
                        ACombo1.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    End If
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = rec.Left + DG1.Left
                    ACombo1.Top = rec.Top + DG1.Top
                    ' The editor takes the cell's own colours, so it looks like the cell it
                    ' covers.
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ' Focus must move before pEditGrid replays the pressed key with SendKeys, or
                    ' the keystroke would go to the grid instead of the editor.
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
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
                    Text1.Left = rec.Left + DG1.Left
                    Text1.Top = rec.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                With DG1.CurrentCell
                    Dim rec As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate1.Size = DG1.CurrentCell.Size
                    TDate1.Left = rec.Left + DG1.Left
                    TDate1.Top = rec.Top + DG1.Top
                    TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                    TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    TDate1.Visible = True
                    TDate1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Columns other than 6 and 7 leave ACombo2's previous MaxLength unchanged.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 7 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = rec.Left + DG2.Left
                    ACombo2.Top = rec.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Every text column not listed here, including the amount columns, is limited
                    ' to 12 characters.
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
                    Text2.Left = rec.Left + DG2.Left
                    Text2.Top = rec.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            ElseIf A = 3 Then
                With DG2.CurrentCell
                    Dim rec As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = rec.Left + DG2.Left
                    TDate2.Top = rec.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The dialog opens only when Users_CheckL(1) is true and OpenHistory is false. tCode and tName
    ''' are assigned before ShowDialog so they are already set while the dialog runs. The Row
    ''' argument is replaced by DG2's current row after the dialog closes.
    ''' </summary>
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim T As New FrmALE01
            tCode = ttCode : tName = ttName
            i = T.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                ' The UUID comes from the first column of the dialog grid's current row. Single
                ' quotes are doubled so the value stays a single SQL string literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(T.DG.Item(0, T.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                ' The record is copied into the DG2 row only when its NoName field converts to
                ' False in the comparison.
                If DS.Tables("ACC_A").Rows.Count > 0 Then If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                ' Clearing the shared DS empties its tables, so the next Read_To_DataSet into DS
                ' does not find leftover rows.
                DS.Clear() : SumNumbers(2, False)
            End If
            T.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' This follows the same path as Activation_FrmAL01, but it is gated by Users_EmpChk(71), reads
    ''' ACC_B, and calls Read_From_ACC_B without the currency argument.
    ''' </summary>
    Private Sub Activation_FrmAL04(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) = True And OpenHistory = False Then
            Dim T As New FrmALE04
            tCode = ttCode : tName = ttName
            i = T.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(T.DG.Item(0, T.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString = False Then Read_From_ACC_B(DG2, Row, DS, 0, 0)
                DS.Clear() : SumNumbers(2, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Tag is handed to the dialog before it opens. The dialog result chooses the source of items:
    ''' Yes loads every StockAB row marked 'X', and OK reloads each row selected in the dialog grid
    ''' by UUID. Picking three items fills the current DG1 row and inserts two rows below it, so
    ''' three rows are filled and no blank row is left.
    ''' </summary>
    Private Sub Activation_FrmBL1(ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim T As New FrmBLE1
            tCode = ttCode : tName = ttName : T.Tag = Tag : tGroup = ttGroup
            i = T.ShowDialog(Me)
            If i = vbYes Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                ' Items are read into a local StockDS in Code order, so the grid rows follow that
                ' order.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For K As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' K tells Read_From_Stock_A which StockDS row to copy into grid row Row.
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, K, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    ' A new grid row is inserted after every picked item but the last.
                    If K < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        ' CurrentCell moves to the inserted row in the same column, so the next
                        ' Read_From_Stock_A and Sum_Qty work on that row and column.
                        Row = Row + 1 : DG1.Rows.Insert(Row) : DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If : Application.DoEvents()
                Next K : DS.Clear()
                SomethingChanged()
            ElseIf i = vbOK Then
                ' i now counts the processed selections, and no row is inserted after the last
                ' selection. A selection whose UUID finds no record still advances i but fills and
                ' inserts nothing.
                i = 0 : Row = DG1.CurrentRow.Index
                For Each it As DataGridViewRow In T.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(T.DG.Item(0, it.Index).Value & "", "'", "''") & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        ' DS holds only the one record just read, so row index 0 is passed.
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        If i < T.DG.SelectedRows.Count Then
                            Row = Row + 1 : DG1.Rows.Insert(Row) : DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If : Application.DoEvents()
                    End If : DS.Clear()
                Next : SomethingChanged()
            End If
            T.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' KeyCode 13 and 27 open no editor, and DG1 columns 13, 14 and 19 to 23 never open one. Each
    ''' combo list is filled before Activation_Item shows the combo. Columns 5 and 6 need
    ''' Users_Check(35), and column 7 needs Users_Check(11) and Users_Check(35); otherwise they fall
    ''' through to the text box. For example, column 5 with Users_Check(35) false opens Text1.
    ''' </summary>
    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then Exit Sub
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current value. Any other key opens
                ' it empty and replays that key into it through SendKeys.
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ' The editor is filled after Activation_Item, so it opens already holding
                        ' the cell's current text.
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 17 Or Col = 18 Then
                        Activation_Item(1, 3)
                        ' An empty date cell opens at the form's SDate. Otherwise the stored text
                        ' is assigned to the picker's Value.
                        If DG1.Item(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' Sending End moves the caret past the prefilled text. The date picker is
                    ' skipped because End would change its value.
                    If Col <> 17 And Col <> 18 Then SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then
                        Activation_Item(1, 2)
                        Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(1, 2)
                        Text1.Text = KeyCode : Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 5 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) = True Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) = True Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 17 Or Col = 18 Then
                        Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then TDate1.Value = SDate.Value Else TDate1.Value = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 has no blocked columns. Column 6 uses the combo filled from ACC_X notes, column
            ' 7 uses the Read_SMoney list, column 9 uses the date picker, and every other column
            ' uses Text2.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    If Col <> 9 Then SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then TDate2.Value = SDate.Value Else TDate2.Value = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Text fields pass through Val, so an empty total or rate is sent as 0. The two literal zeros
    ''' fill fixed positions in the Ins_To_Flex argument list.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), 0, 0, SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
    End Sub

End Class
