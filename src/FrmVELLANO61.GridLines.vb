' Loads two grids from the database and runs in-place cell editing for them: DG1 shows Stock_G
' item rows and DG2 shows ACC_E rows. A key in a cell reaches pEditGrid, which picks a combo box,
' text box or date picker; Activation_Item lays that control over the cell, records
' LastRow/LastCol and sets bDoNotEdit. PSetCellValue later writes the control's value back, hides
' it and clears bDoNotEdit. Lookup columns go on to Check_Wafa, which queries ACC_A, ACC_B or
' ACC_Y and opens a picker dialog when a search does not give exactly one match. The shared DS
' dataset carries every query result, so each step clears its table before the next read.
Partial Public Class FrmVELLANO61
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds grid Index from scratch. A saved record (UUID set) reads its own rows, a new record
    ''' (UUID empty) reads Stock_V with Number = 0, and history mode reads the whole table through
    ''' Read_To_His_DataSet. Every branch fills the same table name, so the copy loop below does not
    ''' depend on which source was used.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        ' With Resume Next a failing conversion, such as CDbl on an empty Total, skips only that
        ' assignment and leaves the cell unchanged while the loop goes on.
        On Error Resume Next
        Dim DG As DataGridView
        Dim x1, y1 As Integer

        If Index = 1 Then
            DG = DG1
            ' The loop bound is evaluated once, so removing row 0 once for each row present at the
            ' start empties the grid even though RowCount shrinks as it runs.
            For x1 = 0 To DG.RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            DG_Size(1)
            If Not OpenHistory And UUID <> "" Then
                ' Rows with TypeE 'X' are left out, and ordering by Num keeps the grid in stored
                ' entry order.
                Read_To_DataSet("SELECT * FROM [Stock_G] Where [G_UUID] = '" & UUID & "' And [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            ElseIf Not OpenHistory And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "Stock_G", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [Stock_G] Where [TypeE] <> 'X' Order By [Num]", "Stock_G", DS)
            End If
            For y1 = 0 To DS.Tables("Stock_G").Rows.Count - 1
                ' The grid grows by one row per record, so row y1 exists before its cells are
                ' written; the header shows the 1-based position.
                DG.RowCount += 1
                DG.Rows(y1).HeaderCell.Value = (y1 + 1).ToString
                DG.Item(0, y1).Value = DS.Tables("Stock_G").Rows(y1)("Name").ToString
                DG.Item(1, y1).Value = DS.Tables("Stock_G").Rows(y1)("Mensure").ToString
                DG.Item(2, y1).Value = DS.Tables("Stock_G").Rows(y1)("Color").ToString
                DG.Item(3, y1).Value = DS.Tables("Stock_G").Rows(y1)("Qty").ToString
                DG.Item(4, y1).Value = DS.Tables("Stock_G").Rows(y1)("Type").ToString
                DG.Item(5, y1).Value = DS.Tables("Stock_G").Rows(y1)("UPrice").ToString
                DG.Item(6, y1).Value = DS.Tables("Stock_G").Rows(y1)("VAT").ToString
                ' Val keeps only the leading number and gives 0 for text that does not start with
                ' one, so an empty TVAT shows 0.
                DG.Item(7, y1).Value = Val(DS.Tables("Stock_G").Rows(y1)("TVAT").ToString)
                ' Column 8 depends on TSaleE2. When it is unchecked, the column is Total minus
                ' TVAT rounded to Users_Digits (Total 115, TVAT 15 gives 100). When it is checked,
                ' the column equals Total, the same as column 9.
                If Not TSaleE2.Checked Then
                    DG.Item(8, y1).Value = Math.Round(CDbl(DS.Tables("Stock_G").Rows(y1)("Total").ToString) - CDbl(DS.Tables("Stock_G").Rows(y1)("TVAT").ToString), Users_Digits)
                Else
                    DG.Item(8, y1).Value = Val(DS.Tables("Stock_G").Rows(y1)("Total").ToString)
                End If
                DG.Item(9, y1).Value = Val(DS.Tables("Stock_G").Rows(y1)("Total").ToString)
                DG.Item(10, y1).Value = DS.Tables("Stock_G").Rows(y1)("Note").ToString
            Next
            ' Fifty blank rows are appended for new entry, and the table is cleared so DS holds
            ' nothing left from this load.
            DG.RowCount += 50
            DS.Tables("Stock_G").Clear()
            DG = Nothing
        ElseIf Index = 2 Then
            DG = DG2
            For x1 = 0 To DG.RowCount - 1
                DG.Rows.RemoveAt(0)
            Next
            DG_Size(2)
            If Not OpenHistory And UUID <> "" Then
                ' Rows whose RMoney is 'Expenses' are excluded from this grid in both the UUID and
                ' history queries.
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            ElseIf Not OpenHistory And UUID = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            End If

            For y1 = 0 To DS.Tables("ACC_E").Rows.Count - 1
                DG.RowCount += 1
                DG.Rows(y1).HeaderCell.Value = (y1 + 1).ToString
                DG.Item(0, y1).Value = Val(DS.Tables("ACC_E").Rows(y1)("Maden").ToString)
                DG.Item(1, y1).Value = Val(DS.Tables("ACC_E").Rows(y1)("Daen").ToString)
                DG.Item(2, y1).Value = DS.Tables("ACC_E").Rows(y1)("Code").ToString
                DG.Item(3, y1).Value = DS.Tables("ACC_E").Rows(y1)("Name").ToString
                DG.Item(4, y1).Value = DS.Tables("ACC_E").Rows(y1)("CCode").ToString
                DG.Item(5, y1).Value = DS.Tables("ACC_E").Rows(y1)("Customer").ToString
                DG.Item(6, y1).Value = DS.Tables("ACC_E").Rows(y1)("Note").ToString
                DG.Item(7, y1).Value = DS.Tables("ACC_E").Rows(y1)("Money").ToString
                DG.Item(8, y1).Value = DS.Tables("ACC_E").Rows(y1)("SolM").ToString
                ' The stored date is parsed with CDate and shown as dd/MM/yyyy, the same text form
                ' PSetCellValue writes and pEditGrid parses back.
                DG.Item(9, y1).Value = Format(CDate(DS.Tables("ACC_E").Rows(y1)("Date").ToString), "dd/MM/yyyy")
                DG.Item(10, y1).Value = DS.Tables("ACC_E").Rows(y1)("SNumDoc").ToString
                DG.Item(11, y1).Value = DS.Tables("ACC_E").Rows(y1)("NumDoc").ToString
                DG.Item(12, y1).Value = DS.Tables("ACC_E").Rows(y1)("Type").ToString
                DG.Item(13, y1).Value = DS.Tables("ACC_E").Rows(y1)("RMoney").ToString
                ' This test reads the grid cells, so it must follow the writes to columns 2, 3, 6
                ' and 13. Only Invoice rows whose code differs from SCode.Text are passed to
                ' Find_Sum_Account with Sum_Rec.
                If DG.Item(2, y1).Value <> SCode.Text And DG.Item(13, y1).Value = "Invoice" Then
                    Find_Sum_Account(Sum_Rec, DG.Item(2, y1).Value, DG.Item(3, y1).Value, DG.Item(6, y1).Value)
                End If
            Next
            DG.RowCount += 50
            DS.Tables("ACC_E").Clear()
            DG = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Applies a committed value to a cell. Grid 1 stores it trimmed. In grid 2, columns 2/3 and
    ''' 4/5 search ACC_A and ACC_B by code or name, and column 7 searches ACC_Y by currency. Empty
    ''' text for any of these columns skips the search, and the final Else stores it, blanking the
    ''' cell.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Index = 1 Then
            With DG1
                .Item(Col, Row).Value = TextValue.Trim
            End With

        ElseIf Index = 2 Then
            With DG2
                If (Col = 2 Or Col = 3) And TextValue <> "" Then
                    If Col = 2 Then
                        ' Quotes are doubled so the text stays inside the SQL literal. The % on
                        ' both sides makes a contains match, so "12" finds both "120" and "312".
                        ' SSP(0) is appended as further condition text.
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(0), "ACC_A", DS)
                    End If
                    ' Only exactly one match fills the row directly. Zero matches, or the two from
                    ' the "12" example, open the picker dialog seeded with the typed text.
                    If DS.Tables("ACC_A").Rows.Count = 1 Then
                        ' A single match whose NoName is true only shows the warning and leaves
                        ' the row unchanged.
                        If CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                            MsgBox(LMessage(125), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                            SumNumbers(2, False)
                        End If
                    Else
                        If Col = 2 Then
                            ' DS is cleared before the dialog because Activation_FrmAL01 reads
                            ' ACC_A into the same dataset.
                            DS.Clear()
                            Activation_FrmAL01(TextValue, "", Row)
                        Else
                            DS.Clear()
                            Activation_FrmAL01("", TextValue, Row)
                        End If
                    End If
                    DS.Clear()
                ElseIf (Col = 4 Or Col = 5) And TextValue <> "" Then
                    If Col = 4 Then
                        ' Same search as for columns 2/3, but against ACC_B with SSP(16), and
                        ' unresolved text opens Activation_FrmAL04.
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    Else
                        Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(16), "ACC_B", DS)
                    End If
                    If DS.Tables("ACC_B").Rows.Count = 1 Then
                        If CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) Then
                            MsgBox(LMessage(126), MsgBoxStyle.Exclamation, STitle)
                        Else
                            Read_From_ACC_B(DG2, Row, DS, 0, 0)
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
                ElseIf Col = 7 And TextValue <> "" Then
                    ' No wildcards are added here, so the match is on the whole currency text
                    ' unless the user types LIKE wildcards; only the first row found is used. If
                    ' nothing is found, columns 7 and 8 keep their old values.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] like '" & TextValue.Replace("'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        .Item(7, Row).Value = DS.Tables("ACC_Y").Rows(0)("Money").ToString
                        .Item(8, Row).Value = DS.Tables("ACC_Y").Rows(0)("SolM").ToString
                        SumNumbers(2, False)
                    End If
                    DS.Clear()
                Else
                    ' Columns without a lookup store the text trimmed.
                    .Item(Col, Row).Value = TextValue.Trim
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Commits whichever editor control is visible to cell (Col, Row), then hides it. The order of
    ''' the checks decides the source if more than one were visible. bDoNotEdit is cleared at the
    ''' end so editing can start again.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' Columns 3 and 5–9 of grid 1 hold numbers. When Users_Check(32) is true the
                    ' sign is dropped first ("-4" becomes 4). Sum_Qty then recalculates from the
                    ' edited cell.
                    If Col = 3 Or (Col >= 5 And Col <= 9) Then
                        If Users_Check(32) Then Text1.Text = Math.Abs(Val(Text1.Text))
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf ACombo1.Visible Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                bDoNotEdit = False
            End With

        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    ' Columns 0 and 1 are both zeroed before the new value goes into Col, so the
                    ' row keeps an amount in only one of them. The zeroing comes before the
                    ' SumNumbers call below, so this row adds 0 to whatever that call totals.
                    If Col < 2 Then
                        '---ACC_E
                        'Num	Maden	Daen	Code	Name	CCode	Customer	Note	Money	SolM	Date	
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing "=" takes the amount from Betwen.Text after recalculating. If the
                        ' row has no currency or code, or its currency equals SMoney.Text, the
                        ' value is used as is. Otherwise it is converted by SolM. With Betwen 100,
                        ' SolM.Text 1 and row SolM 4, the result is 100*1/4 = 25 when
                        ' Users_Check(33) is true, else 100*4/1 = 400.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            Else
                                If Users_Check(33) Then
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(SolM.Text) / Val(.Item(8, Row).Value), Users_Digits)
                                Else
                                    Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                                End If
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        SumNumbers(2, False)
                    ElseIf Col = 8 Then
                        ' Column 8 is accepted only when the row has a currency and the value is
                        ' nonzero; otherwise the cell keeps its old value.
                        If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible Then
                    ' A date for which Check_For_Quarter returns true is replaced with today's
                    ' date before it is stored.
                    If Check_For_Quarter(TDate2.Value) Then
                        TDate2.Value = Now.Date
                    End If
                    ' The date is stored as dd/MM/yyyy text, the same form Ref writes.
                    .Item(Col, Row).Value = Format(TDate2.Value, "dd/MM/yyyy")
                    TDate2.Visible = False
                ElseIf ACombo2.Visible Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If

    End Sub

    ''' <summary>
    ''' Lays an editor over the current cell of grid Index: A = 1 the combo box, A = 2 the text box,
    ''' A = 3 the date picker (grid 2 only). bDoNotEdit is set first and stays set until
    ''' PSetCellValue clears it.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        Dim Cell As DataGridViewCell
        Dim Rect As System.Drawing.Rectangle

        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                Cell = DG1.CurrentCell
                ' The rectangle is relative to the grid, so adding the grid's Left and Top gives a
                ' position in the grid's parent. This places the editor over the cell only if the
                ' editor shares that parent.
                Rect = DG1.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' pEditGrid opens the combo for grid 1 only on columns 1, 2 and 4, so each gets a
                ' limit here; any other column would keep the previous MaxLength.
                If LastCol = 1 Or LastCol = 2 Then
                    ACombo1.MaxLength = 50
                ElseIf LastCol = 4 Then
                    ACombo1.MaxLength = 10
                End If
                ACombo1.Size = DG1.CurrentCell.Size
                ACombo1.Left = Rect.Left + DG1.Left
                ACombo1.Top = Rect.Top + DG1.Top
                ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                ACombo1.Visible = True
                ACombo1.Focus()
            ElseIf A = 2 Then
                Cell = DG1.CurrentCell
                Rect = DG1.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Columns 0 and 10 allow 50 characters; all the other text columns are limited to
                ' 12.
                If LastCol = 0 Or LastCol = 10 Then
                    Text1.MaxLength = 50
                Else
                    Text1.MaxLength = 12
                End If
                Text1.Size = DG1.CurrentCell.Size
                Text1.Left = Rect.Left + DG1.Left
                Text1.Top = Rect.Top + DG1.Top
                Text1.BackColor = DG1.CurrentCell.Style.BackColor
                Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                Text1.Visible = True
                Text1.Focus()
            End If

        ElseIf Index = 2 Then
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                Cell = DG2.CurrentCell
                Rect = DG2.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Only columns 6 and 7 open the grid 2 combo, with limits of 255 and 25.
                If LastCol = 6 Then
                    ACombo2.MaxLength = 255
                ElseIf LastCol = 7 Then
                    ACombo2.MaxLength = 25
                End If
                ACombo2.Size = DG2.CurrentCell.Size
                ACombo2.Left = Rect.Left + DG2.Left
                ACombo2.Top = Rect.Top + DG2.Top
                ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                ACombo2.Visible = True
                ACombo2.Focus()
            ElseIf A = 2 Then
                Cell = DG2.CurrentCell
                Rect = DG2.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                ' Limits by column: 9 for column 2, 50 for 3, 20 for 4, 255 for 5, and 12 for the
                ' rest, including amounts 0, 1 and 8.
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
                Text2.Left = Rect.Left + DG2.Left
                Text2.Top = Rect.Top + DG2.Top
                Text2.BackColor = DG2.CurrentCell.Style.BackColor
                Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                Text2.Visible = True
                Text2.Focus()
            ElseIf A = 3 Then
                ' The date picker takes the same position and colours but has no length limit.
                Cell = DG2.CurrentCell
                Rect = DG2.GetCellDisplayRectangle(Cell.ColumnIndex, Cell.RowIndex, True)
                TDate2.Size = DG2.CurrentCell.Size
                TDate2.Left = Rect.Left + DG2.Left
                TDate2.Top = Rect.Top + DG2.Top
                TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                TDate2.Visible = True
                TDate2.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picks an ACC_A record through FrmALE01, only when Users_CheckL(1) allows it and not in
    ''' history mode. The search terms go through the shared tCode/tName before ShowDialog, so they
    ''' are in place when the dialog opens.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_CheckL(1) And Not OpenHistory Then
            Dim F As New FrmALE01
            tCode = ttCode : tName = ttName

            i = F.ShowDialog(Me)
            ' Results 6 (Yes) and 1 (OK) accept; anything else only disposes the dialog. The Row
            ' argument is replaced by DG2's current row, and the chosen record is found by the
            ' UUID in column 0 of the dialog's current row.
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & F.DG.Item(0, F.DG.CurrentRow.Index).Value & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' A record marked NoName is silently skipped here, unlike the direct match
                    ' path, which warns.
                    If Not CBool(DS.Tables("ACC_A").Rows(0)("NoName").ToString) Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
            F.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as Activation_FrmAL01, but for ACC_B through FrmALE04, gated by Users_EmpChk(71),
    ''' and filling the row with Read_From_ACC_B.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_EmpChk(71) And Not OpenHistory Then
            Dim F As New FrmALE04
            tCode = ttCode : tName = ttName

            i = F.ShowDialog(Me)
            If i = 6 Or i = 1 Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & F.DG.Item(0, F.DG.CurrentRow.Index).Value & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0)("NoName").ToString) Then
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
            F.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Opens the editor for a key pressed on cell (Col, Row). Columns 7 and 8 of grid 1 never open
    ''' one.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        If Index = 1 Then
            If Col = 7 Or Col = 8 Then
                Return
            End If
            ' Enter (13) and Escape (27) open nothing. Code 0 (F2 from DG_KeyDown) opens the editor holding the
            ' cell's current text. Any other key opens it empty and replays the key into it.
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' Combo columns first load their list from existing Stock_G values in that
                    ' column (Mensure, Color, Type), then open the combo and show the cell's text.
                    If Col = 1 Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 2 Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "Stock_G", "Type")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' {End} moves the caret after the loaded text so typing appends rather than
                    ' replacing it.
                    SendKeys.Send("{End}")
                Else
                    ' The editor opens empty and the key is replayed through SendKeys after
                    ' Activation_Item has focused it, so the key lands in the new control.
                    If Col = 1 Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 2 Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 Then
                        Read_Text(ACombo1, "Stock_G", "Type")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If

        ElseIf Index = 2 Then
            If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
                If Asc(KeyCode) = 0 Then
                    ' Column 6 offers notes read from ACC_X, and column 7 offers the currency list
                    ' from Read_SMoney.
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
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = CDate(DG2.Item(Col, Row).Value)
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' {End} is not sent for the date picker because it has no text caret.
                    If Col <> 9 Then SendKeys.Send("{End}")
                Else
                    If Col = 6 Then
                        Read_Text(ACombo2, "ACC_X", "Note")
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_SMoney(ACombo2)
                        Activation_Item(2, 1)
                        ACombo2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Activation_Item(2, 3)
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = CDate(DG2.Item(Col, Row).Value)
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If

    End Sub

End Class
