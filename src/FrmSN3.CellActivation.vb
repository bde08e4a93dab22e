' Provides in-place cell editing and multi-item filling for three parallel data grids on the form,
' DG1, DG2 and DG3, each paired with its own text box, date picker and combo box. Activation_Item
' floats one of those editors over the current grid cell, records the cell in LastRow and LastCol
' and sets bDoNotEdit to True. PSetCellValue later writes the visible editor's value back into a
' cell, hides the editor and sets bDoNotEdit back to False, so the two are used as a pair.
' Activation_FrmBL1 opens a FrmBL1 dialog and copies stock records from the Stock_A table, through
' either a SqlClient or an OleDb connection, into consecutive grid rows, inserting rows as needed.
' All three methods pick their grid and editors by an Index of 1, 2 or 3, and all run under On
' Error Resume Next, so a failing statement is skipped rather than ending the method.
Imports System.Data.SqlClient
Imports excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb

Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits whatever overlay editor is showing for grid Index into cell (Col, Row). The
    ''' visibility checks run text box first, then date picker, then combo box, so only the first
    ''' visible editor is committed and hidden; an Index other than 1 to 3 changes nothing, not even
    ''' bDoNotEdit.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Index As Integer, ByVal Col As Integer, ByVal Row As Integer)
        ' Any failing write or call is skipped and the next statement runs, so the editor is still
        ' hidden and bDoNotEdit is still cleared even if storing the value fails.
        On Error Resume Next
        If Index = 1 Then
            With DG1
                If Text1.Visible = True Then
                    ' Columns 8, 10 and 11 are stored as numbers. Val reads only the leading
                    ' number, so "12.5kg" stores 12.5 and an empty box stores 0.
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text1.Text)
                        ' Sum_Qty runs after the number is in the cell, so it sees the new value
                        ' rather than the old one.
                        Sum_Qty(Index, Col, Row)
                    Else
                        ' Every other text column is not written here; the raw text goes to
                        ' Check_Wafa together with the grid number and cell position.
                        Check_Wafa(1, Text1.Text, Col, Row)
                    End If
                    Text1.Visible = False
                ElseIf TDate1.Visible = True Then
                    ' The date is stored as text in year/month/day form, for example 2 March of a
                    ' year becomes "yyyy/03/02" with the year filled in, not as a DateTime value.
                    .Item(Col, Row).Value = Format(TDate1.Value, "yyyy/MM/dd")
                    TDate1.Visible = False
                ElseIf ACombo1.Visible = True Then
                    ' Combo box text also goes through Check_Wafa rather than being written
                    ' directly.
                    Check_Wafa(1, ACombo1.Text, Col, Row)
                    ACombo1.Visible = False
                End If
                ' Clearing bDoNotEdit ends the edit that Activation_Item started.
                bDoNotEdit = False
            End With
        ElseIf Index = 2 Then
            ' The same commit rules as DG1, applied to DG2 and its own Text2, TDate2 and ACombo2
            ' editors.
            With DG2
                If Text2.Visible = True Then
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text2.Text)
                        Sum_Qty(Index, Col, Row)
                    Else
                        Check_Wafa(2, Text2.Text, Col, Row)
                    End If
                    Text2.Visible = False
                ElseIf TDate2.Visible = True Then
                    .Item(Col, Row).Value = Format(TDate2.Value, "yyyy/MM/dd")
                    TDate2.Visible = False
                ElseIf ACombo2.Visible = True Then
                    Check_Wafa(2, ACombo2.Text, Col, Row)
                    ACombo2.Visible = False
                End If
                bDoNotEdit = False
            End With
        ElseIf Index = 3 Then
            ' The same commit rules again, applied to DG3 with Text3, TDate3 and ACombo3.
            With DG3
                If Text3.Visible = True Then
                    If Col = 8 Or Col = 10 Or Col = 11 Then
                        .Item(Col, Row).Value = Val(Text3.Text)
                        Sum_Qty(Index, Col, Row)
                    Else
                        Check_Wafa(3, Text3.Text, Col, Row)
                    End If
                    Text3.Visible = False
                ElseIf TDate3.Visible = True Then
                    .Item(Col, Row).Value = Format(TDate3.Value, "yyyy/MM/dd")
                    TDate3.Visible = False
                ElseIf ACombo3.Visible = True Then
                    Check_Wafa(3, ACombo3.Text, Col, Row)
                    ACombo3.Visible = False
                End If
                bDoNotEdit = False
            End With
        End If
    End Sub
    ''' <summary>
    ''' Shows one editor over the current cell of grid Index. A = 1 uses the combo box, A = 2 the
    ''' text box and A = 3 the date picker; any other A only records the cell.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' The flag is raised before anything else, so it stays True if the grid has no current
        ' cell and the later lines fail and are skipped.
        bDoNotEdit = True
        If Index = 1 Then
            ' LastRow and LastCol keep the cell being edited, so it can still be found after focus
            ' moves into the overlay editor.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    ' With cutOverflow True the rectangle covers only the visible part of the
                    ' cell, in coordinates relative to the grid.
                    Dim rowscreen As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' The combo's length limit depends on the column. Columns not listed here,
                    ' such as 2 or 8, keep whatever MaxLength the combo had from its previous use.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 5 Then
                        ACombo1.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    End If

                    ' The editor takes the cell's full size, while its position comes from the
                    ' display rectangle above.
                    ACombo1.Size = DG1.CurrentCell.Size
                    ' Adding the grid's own Left and Top turns the grid-relative rectangle into a
                    ' position in the grid's container, so the editor sits exactly over the cell.
                    ACombo1.Left = rowscreen.Left + DG1.Left
                    ACombo1.Top = rowscreen.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ' Showing the editor before Focus matters, because a hidden control cannot
                    ' take focus.
                    ACombo1.Visible = True
                    ACombo1.Focus()

                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim rowscreen As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Text box limits are 20 for column 2, 50 for columns 3 and 12, 30 for column
                    ' 4, and 12 for every other column, including the numeric columns 8, 10 and
                    ' 11.
                    If LastCol = 2 Then
                        Text1.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 12 Then
                        Text1.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        Text1.MaxLength = 30
                    Else
                        Text1.MaxLength = 12
                    End If
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = rowscreen.Left + DG1.Left
                    Text1.Top = rowscreen.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                With DG1.CurrentCell
                    Dim rowscreen As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' The date picker gets no length limit; only its size, position and colours
                    ' are taken from the cell.
                    TDate1.Size = DG1.CurrentCell.Size
                    TDate1.Left = rowscreen.Left + DG1.Left
                    TDate1.Top = rowscreen.Top + DG1.Top
                    TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                    TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    TDate1.Visible = True
                    TDate1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            ' DG2 follows exactly the same layout and length rules as DG1.
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim rowscreen As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo2.MaxLength = 50
                    ElseIf LastCol = 5 Then
                        ACombo2.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo2.MaxLength = 10
                    End If

                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = rowscreen.Left + DG2.Left
                    ACombo2.Top = rowscreen.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()


                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim rowscreen As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 2 Then
                        Text2.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 12 Then
                        Text2.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        Text2.MaxLength = 30
                    Else
                        Text2.MaxLength = 12
                    End If
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = rowscreen.Left + DG2.Left
                    Text2.Top = rowscreen.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            ElseIf A = 3 Then
                With DG2.CurrentCell
                    Dim rowscreen As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = rowscreen.Left + DG2.Left
                    TDate2.Top = rowscreen.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With
            End If
        ElseIf Index = 3 Then
            ' DG3 uses the same length rules, but places every editor horizontally mirrored within
            ' the grid.
            LastRow = DG3.CurrentCell.RowIndex
            LastCol = DG3.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG3.CurrentCell
                    Dim rowscreen As Rectangle = DG3.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo3.MaxLength = 50
                    ElseIf LastCol = 5 Then
                        ACombo3.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo3.MaxLength = 10
                    End If

                    ACombo3.Size = DG3.CurrentCell.Size
                    ' For example, with DG3 600 wide at Left 10 and a cell rectangle at Left 100
                    ' and 80 wide, the combo goes to 600 - 80 - 100 + 10 = 430.
                    ACombo3.Left = DG3.Width - rowscreen.Width - rowscreen.Left + DG3.Left
                    ACombo3.Top = rowscreen.Top + DG3.Top
                    ACombo3.BackColor = DG3.CurrentCell.Style.BackColor
                    ACombo3.ForeColor = DG3.CurrentCell.Style.ForeColor
                    ACombo3.Visible = True
                    ACombo3.Focus()
                End With
            ElseIf A = 2 Then
                With DG3.CurrentCell
                    Dim rowscreen As Rectangle = DG3.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    If LastCol = 2 Then
                        Text3.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 12 Then
                        Text3.MaxLength = 50
                    ElseIf LastCol = 4 Then
                        Text3.MaxLength = 30
                    Else
                        Text3.MaxLength = 12
                    End If
                    Text3.Size = DG3.CurrentCell.Size
                    ' The text box uses the same mirrored Left as the combo, so a cell near the
                    ' grid's left edge in the rectangle puts the editor near its right edge.
                    Text3.Left = DG3.Width - rowscreen.Width - rowscreen.Left + DG3.Left
                    Text3.Top = rowscreen.Top + DG3.Top
                    Text3.BackColor = DG3.CurrentCell.Style.BackColor
                    Text3.ForeColor = DG3.CurrentCell.Style.ForeColor
                    Text3.Visible = True
                    Text3.Focus()
                End With
            ElseIf A = 3 Then
                With DG3.CurrentCell
                    Dim rowscreen As Rectangle = DG3.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate3.Size = DG3.CurrentCell.Size
                    ' The date picker is mirrored in the same way as the other DG3 editors.
                    TDate3.Left = DG3.Width - rowscreen.Width - rowscreen.Left + DG3.Left
                    TDate3.Top = rowscreen.Top + DG3.Top
                    TDate3.BackColor = DG3.CurrentCell.Style.BackColor
                    TDate3.ForeColor = DG3.CurrentCell.Style.ForeColor
                    TDate3.Visible = True
                    TDate3.Focus()
                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the FrmBL1 dialog for grid Index, but only when Users_CheckL(11) returns True. The
    ''' dialog can close in one of two ways. Yes loads every Stock_A row marked 'X' that matches the
    ''' extra condition text from SSP(1). OK loads only the records picked in the dialog's grid.
    ''' Either way, the records are written into consecutive rows starting at the current row.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal Index As Integer, ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(11) = True Then
            Dim frm As New FrmBL1
            ' The three strings reach the dialog only through these shared MdlConnection fields,
            ' so they must be set before ShowDialog.
            MdlConnection.tCode = ttCode
            MdlConnection.tName = ttName
            MdlConnection.tGroup = ttGroup
            ' i, declared outside this method, first holds the dialog result; the OK branch later
            ' reuses it as a counter.
            i = frm.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.Yes Then
                If Index = 1 Then
                    ' The Row argument is replaced by the grid's current row, so filling always
                    ' starts where the cursor is.
                    Row = DG1.CurrentRow.Index
                ElseIf Index = 2 Then
                    Row = DG2.CurrentRow.Index
                ElseIf Index = 3 Then
                    Row = DG3.CurrentRow.Index
                End If
                If MdlConnection.DatabaseType = True Then
                    ' SSP(1) is appended directly after the 'X' filter as further condition text,
                    ' and the results are ordered by Code, which sets the order of the inserted
                    ' rows.
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", GSQLConnection)
                    ' Fill adds rows to the "Stock_A" table in DS. DS is cleared after the loop so
                    ' the next fill starts empty.
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                Dim k As Integer
                ' k counts from 1, so each record is read as Rows(k - 1).
                For k = 1 To DS.Tables("Stock_A").Rows.Count
                    If Index = 1 Then
                        ' The stock in column 0 is filled from Users_Stock only when the cell is
                        ' empty; a value already typed there is kept.
                        If DG1.Item(0, Row).Value = "" Then
                            DG1.Item(0, Row).Value = Users_Stock
                        End If
                        DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Group").ToString
                        DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Code").ToString
                        DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("NameA").ToString
                        ' The DefType text is converted to Boolean as the condition. "True" takes
                        ' Type1 and Serial1 into columns 9 and 4; otherwise Type2 and Serial2 are
                        ' used.
                        If DS.Tables("Stock_A").Rows(k - 1).Item("DefType").ToString Then
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Type1").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Serial1").ToString
                        Else
                            DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Type2").ToString
                            DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Serial2").ToString
                        End If

                        DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Mensure").ToString
                        DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Color").ToString
                        ' The unit price in column 10 is computed only after the code (column 2)
                        ' and type (column 9) are in place, because Get_UPrice reads them back
                        ' from the row.
                        DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, "", DG1.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)

                        ' Sum_Qty gets the current cell's column rather than a fixed one.
                        Sum_Qty(Index, DG1.CurrentCell.ColumnIndex, Row)
                        ' A new row is inserted only while records remain. With three records and
                        ' Row starting at 5, it fills 5, inserts and fills 6, then inserts and
                        ' fills 7, and adds nothing after the last record.
                        If k < DS.Tables("Stock_A").Rows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            ' Moving the current cell to the new row keeps the same column, so the
                            ' next pass passes the same column to Sum_Qty.
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)

                        End If
                    ElseIf Index = 2 Then
                        ' DG2 receives the same column mapping, price lookup and row insertion as
                        ' DG1.
                        If DG2.Item(0, Row).Value = "" Then
                            DG2.Item(0, Row).Value = Users_Stock
                        End If
                        DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Group").ToString
                        DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Code").ToString
                        DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(k - 1).Item("DefType").ToString Then
                            DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Type1").ToString
                            DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Serial1").ToString
                        Else
                            DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Type2").ToString
                            DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Serial2").ToString
                        End If

                        DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Mensure").ToString
                        DG2.Item(7, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Color").ToString
                        DG2.Item(10, Row).Value = Get_UPrice(DG2.Item(2, Row).Value, "", DG2.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)

                        Sum_Qty(Index, DG2.CurrentCell.ColumnIndex, Row)
                        If k < DS.Tables("Stock_A").Rows.Count Then
                            Row += 1
                            DG2.Rows.Insert(Row)
                            DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)

                        End If
                    ElseIf Index = 3 Then
                        ' DG3 receives the same column mapping, price lookup and row insertion as
                        ' DG1.
                        If DG3.Item(0, Row).Value = "" Then
                            DG3.Item(0, Row).Value = Users_Stock
                        End If
                        DG3.Item(1, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Group").ToString
                        DG3.Item(2, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Code").ToString
                        DG3.Item(3, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(k - 1).Item("DefType").ToString Then
                            DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Type1").ToString
                            DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Serial1").ToString
                        Else
                            DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Type2").ToString
                            DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Serial2").ToString
                        End If

                        DG3.Item(6, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Mensure").ToString
                        DG3.Item(7, Row).Value = DS.Tables("Stock_A").Rows(k - 1).Item("Color").ToString
                        DG3.Item(10, Row).Value = Get_UPrice(DG3.Item(2, Row).Value, "", DG3.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)

                        Sum_Qty(Index, DG3.CurrentCell.ColumnIndex, Row)
                        If k < DS.Tables("Stock_A").Rows.Count Then
                            Row += 1
                            DG3.Rows.Insert(Row)
                            DG3.CurrentCell = DG3.Rows(Row).Cells(DG3.CurrentCell.ColumnIndex)
                        End If
                    End If
                    ' DoEvents lets the form repaint and process messages between records, so the
                    ' grid updates while a long list loads.
                    Windows.Forms.Application.DoEvents()
                Next
                ' Clearing DS empties the filled table, so a later fill in this form does not see
                ' these records again.
                DS.Clear()
            ElseIf i = Windows.Forms.DialogResult.OK Then
                ' From here i counts processed picks, including picks whose lookup returns no
                ' record.
                i = 0
                If Index = 1 Then
                    Row = DG1.CurrentRow.Index
                ElseIf Index = 2 Then
                    Row = DG2.CurrentRow.Index
                ElseIf Index = 3 Then
                    Row = DG3.CurrentRow.Index
                End If
                ' The picks are taken from frm.DG.SelectedRows, so the dialog must still be
                ' undisposed at this point.
                For Each Row_I As DataGridViewRow In frm.DG.SelectedRows
                    If MdlConnection.DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = @Number", GSQLConnection)
                        ' Column 0 of the picked dialog row is the Number to look up, passed as a
                        ' parameter rather than joined into the SQL text.
                        Adapt.SelectCommand.Parameters.AddWithValue("@Number", frm.DG.Item(0, Row_I.Index).Value)
                        Adapt.Fill(DS, "Stock_A")
                        i += 1
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = ?", AccessConnection)
                        ' OleDb matches parameters by position, so the single ? placeholder takes
                        ' this one value whatever name is given.
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", frm.DG.Item(0, Row_I.Index).Value)
                        AAdapt.Fill(DS, "Stock_A")
                        i += 1
                    End If
                    ' When no record matches, nothing is written and no row is inserted, but i has
                    ' still increased.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If Index = 1 Then
                            If DG1.Item(0, Row).Value = "" Then
                                DG1.Item(0, Row).Value = Users_Stock
                            End If
                            DG1.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                            DG1.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                            DG1.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                                DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                            Else
                                DG1.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                                DG1.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                            End If

                            DG1.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                            DG1.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                            DG1.Item(10, Row).Value = Get_UPrice(DG1.Item(2, Row).Value, "", DG1.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)

                            Sum_Qty(Index, DG1.CurrentCell.ColumnIndex, Row)
                            ' Comparing the count so far with the number of picks skips inserting
                            ' after the last pick. With two picks, the first fills the current row
                            ' and inserts one below it, and the second fills that new row.
                            If i < frm.DG.SelectedRows.Count Then
                                Row += 1
                                DG1.Rows.Insert(Row)
                                DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                            End If
                        ElseIf Index = 2 Then
                            ' DG2 takes each picked record into the same columns as DG1.
                            If DG2.Item(0, Row).Value = "" Then
                                DG2.Item(0, Row).Value = Users_Stock
                            End If
                            DG2.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                            DG2.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                            DG2.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                                DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                            Else
                                DG2.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                                DG2.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                            End If

                            DG2.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                            DG2.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                            DG2.Item(10, Row).Value = Get_UPrice(DG2.Item(2, Row).Value, "", DG2.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                            Sum_Qty(Index, DG2.CurrentCell.ColumnIndex, Row)
                            If i < frm.DG.SelectedRows.Count Then
                                Row += 1
                                DG2.Rows.Insert(Row)
                                DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                            End If
                        ElseIf Index = 3 Then
                            ' DG3 takes each picked record into the same columns as DG1.
                            If DG3.Item(0, Row).Value = "" Then
                                DG3.Item(0, Row).Value = Users_Stock
                            End If
                            DG3.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                            DG3.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                            DG3.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                                DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                            Else
                                DG3.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                                DG3.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                            End If

                            DG3.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                            DG3.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                            DG3.Item(10, Row).Value = Get_UPrice(DG3.Item(2, Row).Value, "", DG3.Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                            Sum_Qty(Index, DG3.CurrentCell.ColumnIndex, Row)
                            If i < frm.DG.SelectedRows.Count Then
                                Row += 1
                                DG3.Rows.Insert(Row)
                                DG3.CurrentCell = DG3.Rows(Row).Cells(DG3.CurrentCell.ColumnIndex)
                            End If
                        End If
                        ' DoEvents repaints the grid after each picked record has been written.
                        Windows.Forms.Application.DoEvents()
                    End If
                    ' DS is cleared on every pass, so Rows(0) is always the record for the current
                    ' pick and never one from an earlier pick.
                    DS.Clear()
                Next
            End If
            ' The dialog is disposed only after both branches have finished reading from its grid.
            ' On any other result, nothing is written to the grids.
            frm.Dispose()
        End If
    End Sub
End Class
