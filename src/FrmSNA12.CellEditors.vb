' Provides in-place cell editing for the form's two grids, DG1 and DG2, plus lookup dialogs that
' fill grid rows. pEditGrid reacts to a key on a cell, fills a combo list when the column needs
' one, and calls Activation_Item to lay a combo box, text box or date picker over that cell.
' PSetCellValue later writes that editor's value back into the cell, recalculates through Sum_Qty
' or SumNumbers, and hides the editor. bDoNotEdit is set true when an editor opens and false when
' its value is committed, while LastRow and LastCol record the cell being edited. The
' Activation_Frm methods show a lookup dialog, read the chosen records into DS or a local DataSet,
' and load them into grid rows before recomputing totals.
Partial Public Class FrmSNA12
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits the visible editor of grid Index (1 is DG1, 2 is DG2) into cell (Col, Row) and hides
    ''' it. Only the first visible editor is handled, checked in the order text box, date picker,
    ''' combo box. Under On Error Resume Next a failing step is skipped and the rest still run.
    ''' </summary>
    Private Sub PSetCellValue(Index As Integer, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible Then
                    ' Which DG1 columns are stored as numbers depends on Users_Check(11): when
                    ' true, columns 8 and 10 to 15; when false, also 7 and 24. Val keeps only the
                    ' leading number, so "12abc" becomes 12 and plain text becomes 0.
                    If (Col = 8 Or (Col >= 10 And Col <= 15)) And Users_Check(11) = True Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    ElseIf (Col = 7 Or Col = 8 Or (Col >= 10 And Col <= 15) Or Col = 24) And Users_Check(11) = False Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        Sum_Qty(Col, Row)
                    Else
                        ' Every other column passes its raw text to Check_Wafa together with the
                        ' grid number and cell position.
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If

                    Text1.Visible = False
                ElseIf TDate1.Visible Then
                    ' The date is stored as text with a four-digit year, then two-digit month and
                    ' day, separated by slashes.
                    .Item(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd")
                    TDate1.Visible = False
                ElseIf ACombo1.Visible Then
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                ' bDoNotEdit is cleared even when no editor was visible, so editing is re-enabled
                ' after any commit attempt.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            With DG2
                If Text2.Visible Then
                    ' Columns 0 and 1 of DG2 are both reset to 0 before the edited one is written,
                    ' so a row carries a value in at most one of them.
                    If Col < 2 Then
                        .Item(0, Row).Value = 0
                        .Item(1, Row).Value = 0
                        ' Typing "=" asks for the balancing amount. SumNumbers first refreshes
                        ' Betwen, and the amount is then converted by the row's column 8 value
                        ' against SolM. Example with Betwen 100, SolM 1 and column 8 equal to 4:
                        ' with Users_Check(33) true the result is 100*1/4 = 25, otherwise 100*4/1
                        ' = 400, rounded to Users_Digits places.
                        If Text2.Text = "=" Then
                            SumNumbers(2, False)
                            ' No conversion is done when column 7 or column 2 is empty or column 7
                            ' equals SMoney.Text; Betwen is then used as it stands.
                            If .Item(7, Row).Value = "" Or .Item(2, Row).Value = "" Or .Item(7, Row).Value = SMoney.Text Then
                                Text2.Text = Math.Round(Val(Betwen.Text), Users_Digits)
                            ElseIf Users_Check(33) = True Then
                                Text2.Text = Math.Round((Val(Betwen.Text) * Val(SolM.Text)) / Val(.Item(8, Row).Value), Users_Digits)
                            Else
                                Text2.Text = Math.Round(Val(Betwen.Text) * Val(.Item(8, Row).Value) / Val(SolM.Text), Users_Digits)
                            End If
                        End If
                        .Item(Col, Row).Value = Val(Text2.Text)
                        ' SumNumbers runs again after the write so the totals include the new
                        ' value.
                        SumNumbers(2, False)
                    ElseIf Col = 8 Then
                        ' Column 8 is accepted only when column 7 has text and the typed number is
                        ' nonzero. Otherwise the old cell value stays, but the editor is still
                        ' hidden.
                        If .Item(7, Row).Value <> "" And Val(Text2.Text) <> 0 Then
                            .Item(Col, Row).Value = Val(Text2.Text)
                            SumNumbers(2, False)
                        End If
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible Then
                    ' A date for which Check_For_Quarter returns True is replaced by today's date
                    ' before it is stored.
                    If Check_For_Quarter(TDate2.Value) = True Then
                        TDate2.Value = Now.Date
                    End If
                    .Item(Col, Row).Value = Format(TDate2.Value, "yyyy/MM/dd")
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
    ''' Lays an editor over the current cell of grid Index. A selects the editor: 1 is the combo
    ''' box, 2 the text box, 3 the date picker; other values show nothing, although bDoNotEdit,
    ''' LastRow and LastCol are still set.
    ''' </summary>
    Private Sub Activation_Item(Index As Integer, A As Byte)
        On Error Resume Next
        bDoNotEdit = True
        If Index = 1 Then
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' get the Rectangle object that defines the full size 
                    ' (and position) of the specified cell
                    Dim r As Rectangle
                    ' GetCellDisplayRectangle gives the cell's visible area relative to the grid.
                    ' Adding DG1.Left and DG1.Top moves it into the grid's container, which lines
                    ' the editor up with the cell as long as both controls share a parent.
                    r = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Columns not listed here keep whatever MaxLength ACombo1 was last given for
                    ' another column.
                    If LastCol = 0 Or LastCol = 1 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 5 Or LastCol = 6 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 7 Then
                        ACombo1.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    End If
                    ' The editor takes the cell's full size and its style colours so it looks like
                    ' the cell it covers.
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = r.Left + DG1.Left
                    ACombo1.Top = r.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    ' get the Rectangle object that defines the full size 
                    ' (and position) of the specified cell
                    Dim r As Rectangle
                    r = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Column 2 allows 20 characters, columns 3, 5, 6 and 16 allow 50, columns 4
                    ' and 7 allow 30, and any other column allows 12.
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
                    Text1.Left = r.Left + DG1.Left
                    Text1.Top = r.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ' make the text box visible and give it the focus
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                With DG1.CurrentCell
                    ' get the Rectangle object that defines the full size 
                    ' (and position) of the specified cell
                    Dim r As Rectangle
                    r = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' The date picker gets no length limit; only its position, size and colours
                    ' follow the cell.
                    TDate1.Size = DG1.CurrentCell.Size
                    TDate1.Left = r.Left + DG1.Left
                    TDate1.Top = r.Top + DG1.Top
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
                    ' get the Rectangle object that defines the full size 
                    ' (and position) of the specified cell
                    Dim r As Rectangle
                    r = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only columns 6 and 7 set a limit. Any other column keeps ACombo2's previous
                    ' MaxLength.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 7 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = r.Left + DG2.Left
                    ACombo2.Top = r.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    ' get the Rectangle object that defines the full size 
                    ' (and position) of the specified cell
                    Dim r As Rectangle
                    r = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Column 2 is limited to 9 characters and unlisted columns to 12, while
                    ' columns 3 to 5 allow longer text.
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
                    Text2.Left = r.Left + DG2.Left
                    Text2.Top = r.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ' make the text box visible and give it the focus
                    Text2.Visible = True
                    Text2.Focus()
                End With
            ElseIf A = 3 Then
                With DG2.CurrentCell
                    ' get the Rectangle object that defines the full size 
                    ' (and position) of the specified cell
                    Dim r As Rectangle
                    r = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = r.Left + DG2.Left
                    TDate2.Top = r.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens FrmALA01 when Users_CheckL(1) is true and OpenHistory is false. On Yes or OK it reads
    ''' the ACC_A record whose UUID is in the first column of the dialog's current row and loads it
    ''' into DG2's current row.
    ''' </summary>
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = True And OpenHistory = False Then
            Dim FrmLFind As New FrmALA01
            ' tCode and tName are set before ShowDialog so they are in place while the dialog is
            ' open.
            tCode = ttCode
            tName = ttName
            i = FrmLFind.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                ' Row is taken again from DG2's current row after the dialog closes, replacing the
                ' value that was passed in.
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                ' Single quotes are doubled so the UUID stays inside the SQL string literal, and
                ' appending "" turns a null cell value into an empty string.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(FrmLFind.DG(0, FrmLFind.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' The NoName text is converted to Boolean for the comparison, so the record is
                    ' loaded only when that field reads False.
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString = False Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                ' Clearing DS removes every row it holds, so the next read does not start with
                ' rows left from this one.
                DS.Clear()
                SumNumbers(2, False)
            End If
            FrmLFind.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Follows the same flow as Activation_FrmAL01, but for ACC_B records through FrmALA04, gated
    ''' by Users_EmpChk(71), and without SMoney passed to the loader.
    ''' </summary>
    Private Sub Activation_FrmAL04(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) = True And OpenHistory = False Then
            Dim FrmLFind As New FrmALA04
            tCode = ttCode
            tName = ttName
            i = FrmLFind.ShowDialog(Me)
            If i = vbYes Or i = vbOK Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(FrmLFind.DG(0, FrmLFind.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString = False Then
                        Read_From_ACC_B(DG2, Row, DS, 0, 0)
                    End If
                End If
                DS.Clear()
                SumNumbers(2, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Shows FrmBLA1 with Tag and the search code, name and group. Yes loads every StockAB record
    ''' marked 'X' in SSelect, in Code order. OK loads only the rows selected in the dialog's grid,
    ''' looked up one by one by UUID.
    ''' </summary>
    Private Sub Activation_FrmBL1(ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim FrmLFind As New FrmBLA1
            tCode = ttCode
            tName = ttName
            FrmLFind.Tag = Tag
            tGroup = ttGroup
            i = FrmLFind.ShowDialog(Me)
            If i = vbYes Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                ' Each record is written into Row through its index R. A new row is inserted below
                ' for every record but the last, so 3 marked records fill Row, Row+1 and Row+2
                ' with two inserts.
                For R As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, R, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                    If R < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        ' Moving CurrentCell to the inserted row keeps the column index the same,
                        ' because Sum_Qty reads it from DG1.CurrentCell.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If

                    ' DoEvents lets the form repaint and handle messages while long selections are
                    ' loaded row by row.
                    Application.DoEvents()

                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = vbOK Then
                ' i is reused as a count of processed selections, and a row is inserted only while
                ' i is below the selection count, so no empty row is left after the last record.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each Row1 As DataGridViewRow In FrmLFind.DG.SelectedRows
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(FrmLFind.DG(0, Row1.Index).Value & "", "'", "''") & "'", "StockAB", DS)
                    i += 1
                    ' When a UUID finds no record, i still grows but no row is inserted, so the
                    ' next found record is written into the same Row.
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        If i < FrmLFind.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)

                        End If

                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            FrmLFind.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Opens the editor for cell (Col, Row) of grid Index after a key. Char 0 opens it with the
    ''' cell's current value. Any other key opens it empty, and the key is forwarded to the editor
    ''' so it becomes the first character. Enter and Escape open nothing.
    ''' </summary>
    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            ' DG1 columns 13, 14 and 19 to 23 never get an editor from here.
            If Col = 13 Or Col = 14 Or (Col >= 19 And Col < 24) Then
                Exit Sub
            ElseIf Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
                If Asc(KeyCode) = 0 Then
                    If Col = 0 Then
                        ' The combo list is filled before Activation_Item shows the combo, and
                        ' only then is its text set to the cell value.
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 5 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 6 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = DG1.Item(Col, Row).Value
                    ElseIf Col = 17 Or Col = 18 Then
                        Activation_Item(1, 3)
                        ' An empty date cell starts the picker at SDate's value; otherwise the
                        ' cell text is converted to a date.
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = DG1.Item(Col, Row).Value
                    End If
                    ' {End} moves the caret past the existing text. It is not sent to the date
                    ' picker.
                    If Col <> 17 And Col <> 18 Then
                        SendKeys.Send("{End}")
                    End If
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        ' The pressed key is re-sent through SendKeys using Key_Text(KeyCode)
                        ' after the combo has focus, so it arrives as typed input.
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 And Asc(KeyCode) = 22 Then 'ctrl + V
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    ElseIf Col = 4 And Asc(KeyCode) <> 22 Then
                        Activation_Item(1, 2)
                        Text1.Text = KeyCode
                        Text1.SelectionStart = Text1.Text.Length
                    ElseIf Col = 5 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Mensure")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 And Users_Check(35) Then
                        Read_Text(ACombo1, "Stock_G", "Color")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 And Users_Check(11) = True And Users_Check(35) Then
                        Read_Special(ACombo1, DG1.Item(2, Row).Value, "Serial")
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1.Item(2, Row).Value)
                        Activation_Item(1, 1)
                        ACombo1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 17 Or Col = 18 Then
                        Activation_Item(1, 3)
                        If DG1.Item(Col, Row).Value = "" Then
                            TDate1.Value = SDate.Value
                        Else
                            TDate1.Value = DG1.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(1, 2)
                        Text1.Text = ""
                        SendKeys.Send(Key_Text(KeyCode))
                        SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            ' DG2 has no read-only columns here, so every column other than 6, 7 and 9 gets the
            ' text box.
            If Asc(KeyCode) <> Keys.Enter And Asc(KeyCode) <> Keys.Escape Then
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
                        If DG2.Item(Col, Row).Value = "" Then
                            TDate2.Value = SDate.Value
                        Else
                            TDate2.Value = DG2.Item(Col, Row).Value
                        End If
                    Else
                        Activation_Item(2, 2)
                        Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    If Col <> 9 Then
                        SendKeys.Send("{End}")
                    End If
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
                            TDate2.Value = DG2.Item(Col, Row).Value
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
    ''' <summary>
    ''' Passes DG2 and the form's current header fields to Ins_To_Flex. Each Val call turns an empty
    ''' or non-numeric text box into 0 rather than raising an error.
    ''' </summary>
    Private Sub Ins_To_Flex2()
        Ins_To_Flex(DG2, Inv_Rec, CodeInv, Audit.Checked, Val(Total.Text), Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), 0, Val(0), SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
    End Sub
End Class
