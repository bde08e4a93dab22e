' Provides in-place cell editing and record pickers for two grids, DG1 and DG2, and loads this
' form's header record. pEditGrid picks an editor for the clicked column and fills its list
' through the Read_* helpers. It then calls Activation_Item, which places the combo box, text box
' or date picker over the current cell and records LastRow/LastCol. The picker methods open FrmAL1
' or FrmBL1 after setting the form-level fields tCode, tName and tGroup. They then query the
' chosen records into the shared DataSet DS through Adapt (SQL Server) or AAdapt (OleDb), selected
' by DatabaseType, copy the values into grid rows and clear DS so the next Fill starts empty.
' Fill_Card resets the header to user defaults, loads record NumRec from Stock_F or assigns a new
' number, and then refreshes both grids.
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid (1 is DG1, 2 is DG2) and A picks the editor: 1 is the combo, 2 is the
    ''' text box, 3 is the date picker (DG1 only). The cell rectangle is relative to the grid, so
    ''' adding the grid's Left/Top places the editor in the grid's parent coordinates, and it lines
    ''' up only when the editor shares that parent.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte)
        On Error Resume Next
        ' Set before any editor appears and not cleared anywhere in this method.
        bDoNotEdit = True
        If Index = 1 Then

            ' LastRow and LastCol record the cell being edited, and the MaxLength choice below
            ' keys on LastCol.
            LastRow = DG1.CurrentCell.RowIndex : LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG1.CurrentCell
                    Dim cellRect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Example: column 6 (filled from Stock_B Mensure by pEditGrid) allows 50
                    ' characters and column 9 allows 10; a column not matched here, such as 5,
                    ' keeps whatever MaxLength the previous activation set.
                    If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                        ACombo1.MaxLength = 50
                    ElseIf LastCol = 4 Or LastCol = 5 Then
                        ACombo1.MaxLength = 30
                    ElseIf LastCol = 9 Then
                        ACombo1.MaxLength = 10
                    End If
                    ' The size comes from the whole cell, while the position comes from the
                    ' rectangle clipped to the visible area, so a cell scrolled partly out of view
                    ' places the editor at the visible left/top.
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = cellRect.Left + DG1.Left
                    ACombo1.Top = cellRect.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ' Focus must land here before pEditGrid calls SendKeys, because the replayed
                    ' keystroke goes to whichever control has focus.
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim cellRect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Column 2 allows 20 characters, columns 3 and 12 allow 50, and any other text
                    ' column, for example 8, falls to 12.
                    If LastCol = 2 Then
                        Text1.MaxLength = 20
                    ElseIf LastCol = 3 Or LastCol = 12 Then
                        Text1.MaxLength = 50
                    Else
                        Text1.MaxLength = 12
                    End If
                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = cellRect.Left + DG1.Left
                    Text1.Top = cellRect.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                With DG1.CurrentCell
                    Dim cellRect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' The date picker has no length limit, so it is only sized, coloured and
                    ' shown.
                    TDate.Size = DG1.CurrentCell.Size
                    TDate.Left = cellRect.Left + DG1.Left
                    TDate.Top = cellRect.Top + DG1.Top
                    TDate.BackColor = DG1.CurrentCell.Style.BackColor
                    TDate.ForeColor = DG1.CurrentCell.Style.ForeColor
                    TDate.Visible = True
                    TDate.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            ' DG2 has no date editor, so a call with A = 3 and Index = 2 changes nothing beyond
            ' LastRow/LastCol and bDoNotEdit.
            LastRow = DG2.CurrentCell.RowIndex : LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then
                With DG2.CurrentCell
                    Dim cellRect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Column 4 takes the long note list from ACC_X, so it allows 255 characters;
                    ' column 6 allows 25.
                    If LastCol = 4 Then
                        ACombo2.MaxLength = 255
                    ElseIf LastCol = 6 Then
                        ACombo2.MaxLength = 25
                    End If
                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = cellRect.Left + DG2.Left
                    ACombo2.Top = cellRect.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor

                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim cellRect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Column 2 allows 9 characters, column 3 allows 50, column 5 allows 15, and
                    ' every other column allows 12.
                    If LastCol = 2 Then
                        Text2.MaxLength = 9
                    ElseIf LastCol = 3 Then
                        Text2.MaxLength = 50

                    ElseIf LastCol = 5 Then
                        Text2.MaxLength = 15
                    Else
                        Text2.MaxLength = 12
                    End If
                    Text2.Size = DG2.CurrentCell.Size
                    Text2.Left = cellRect.Left + DG2.Left
                    Text2.Top = cellRect.Top + DG2.Top

                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor

                    Text2.Visible = True
                    Text2.Focus()
                End With

            End If
        End If

    End Sub
    ''' <summary>
    ''' Runs only when Users_CheckL(1) is True. tCode and tName are handed to FrmAL1 through
    ''' form-level fields, so they must be set before ShowDialog.
    ''' </summary>
    Private Sub Activation_FrmAL1(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_CheckL(1) = True Then
            Dim FrmAL1N As New FrmAL1
            tCode = ttCode
            tName = ttName
            ' The shared field i holds the dialog result, and both Yes and OK accept the
            ' selection.
            i = FrmAL1N.ShowDialog(Me)
            If (i = vbYes Or i = vbOK) Then
                ' The target row is read from DG2's current row when the dialog closes.
                Row = DG2.CurrentRow.Index
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_A] Where [Number] = @Number", GSQLConnection)
                    ' The record key is column 0 of the row that is current in the dialog's grid,
                    ' passed as a query parameter rather than joined into the SQL.
                    Adapt.SelectCommand.Parameters.AddWithValue("@Number", FrmAL1N.DG(0, FrmAL1N.DG.CurrentRow.Index).Value)
                    Adapt.Fill(DS, "ACC_A")

                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Number] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("?", FrmAL1N.DG(0, FrmAL1N.DG.CurrentRow.Index).Value)
                    AAdapt.Fill(DS, "ACC_A")
                End If
                ' Only the first matching ACC_A row is used; with no match, DG2 is left unchanged.
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    If DS.Tables("ACC_A").Rows(0).Item("NoName").ToString <> True Then
                        DG2(2, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                        DG2(3, Row).Value = DS.Tables("ACC_A").Rows(0).Item("Name").ToString

                        ' When the account's currency differs from the header's SMoney, that
                        ' currency's Money, SolM and RMoney come from ACC_Y into columns 6–8.
                        ' Otherwise the header's own three values are copied.
                        If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> SMoney.Text Then
                            If DatabaseType = True Then
                                Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                                Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                Adapt.Fill(DS, "ACC_Y")

                            Else
                                AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                                AAdapt.SelectCommand.Parameters.AddWithValue("?", DS.Tables("ACC_A").Rows(0).Item("Money").ToString)
                                AAdapt.Fill(DS, "ACC_Y")
                            End If
                            If DS.Tables("ACC_Y").Rows.Count > 0 Then
                                DG2(6, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("Money").ToString
                                DG2(7, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                                DG2(8, Row).Value = DS.Tables("ACC_Y").Rows(0).Item("RMoney").ToString
                            End If
                            ' Fill appends to an existing table, so clearing ACC_Y keeps Rows(0)
                            ' from returning a currency left by an earlier lookup.
                            DS.Tables("ACC_Y").Clear()
                        Else
                            DG2(6, Row).Value = SMoney.Text
                            DG2(7, Row).Value = SolM.Text
                            DG2(8, Row).Value = RMoney.Text
                        End If
                    End If
                End If
                ' Clearing the whole DataSet lets the next ACC_A Fill start empty, so Rows(0) is
                ' always the newly chosen account.
                DS.Clear()
                SumNumbers(2, False)
            End If
            ' The dialog is disposed only after its grid has been read, because the chosen Number
            ' comes from FrmAL1N.DG.
            FrmAL1N.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Runs only when Users_CheckL(11) is True. A Yes result loads every Stock_A row marked X,
    ''' while OK loads each row selected in the dialog. Both write into consecutive DG1 rows,
    ''' starting at the current row.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_CheckL(11) = True Then
            Dim FrmBL1N As New FrmBL1
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup
            i = FrmBL1N.ShowDialog(Me)
            If i = vbYes Then
                Row = DG1.CurrentRow.Index
                If DatabaseType = True Then
                    ' SSP(1) is appended as further SQL text after the fixed [Select] = 'X'
                    ' condition and before the ordering.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                ' Record j goes to Rows(j - 1). A row is inserted below only while more records
                ' remain, so three records fill the current row plus two new ones, and an empty
                ' result leaves DG1 untouched.
                For j As Integer = 1 To DS.Tables("Stock_A").Rows.Count
                    ' An inserted row's cell holds Nothing, which compares equal to "" in VB, so
                    ' new rows get Users_Stock while an existing value is kept.
                    If DG1(0, Row).Value = "" Then DG1(0, Row).Value = Users_Stock
                    DG1(1, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Group").ToString
                    DG1(2, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Code").ToString
                    DG1(3, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("NameA").ToString
                    ' DefType decides whether the Type1/Serial1 pair or the Type2/Serial2 pair
                    ' fills columns 9 and 4.
                    If DS.Tables("Stock_A").Rows(j - 1).Item("DefType").ToString = True Then
                        DG1(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type1").ToString
                        DG1(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial1").ToString
                    Else
                        DG1(9, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Type2").ToString
                        DG1(4, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Serial2").ToString
                    End If

                    DG1(6, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Mensure").ToString
                    DG1(7, Row).Value = DS.Tables("Stock_A").Rows(j - 1).Item("Color").ToString
                    ' This must follow the write to column 9, because Get_UPrice reads that column
                    ' together with the item code in column 2 and the header's SCode, TSale, SolM
                    ' and SMoney.
                    DG1(10, Row).Value = Get_UPrice(DG1(2, Row).Value, SCode.Text, DG1(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                    If j < DS.Tables("Stock_A").Rows.Count Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row)
                        ' Moving CurrentCell to the inserted row keeps the same column, so the
                        ' next Sum_Qty call gets the same column index.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the grid repaint, and lets other queued events run, between
                    ' records.
                    System.Windows.Forms.Application.DoEvents()
                Next
                DS.Clear()
            ElseIf i = vbOK Then
                ' i is reused as a count of processed selections, so it no longer holds the dialog
                ' result. Example: with two selected rows, i is 1 after the first, which is below
                ' 2, so a row is inserted; after the second it is 2, and no row is inserted.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each row2 As DataGridViewRow In FrmBL1N.DG.SelectedRows
                    If DatabaseType = True Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = @Number", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Number", FrmBL1N.DG(0, row2.Index).Value)
                        Adapt.Fill(DS, "Stock_A")
                        i += 1
                    Else
                        AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("?", FrmBL1N.DG(0, row2.Index).Value)
                        AAdapt.Fill(DS, "Stock_A")
                        i += 1
                    End If
                    ' A Number with no Stock_A record writes nothing, although it has already been
                    ' counted in i.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If DG1(0, Row).Value = "" Then DG1(0, Row).Value = Users_Stock
                        DG1(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        DG1(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        DG1(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString = True Then
                            DG1(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            DG1(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            DG1(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            DG1(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        DG1(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        DG1(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        DG1(10, Row).Value = Get_UPrice(DG1(2, Row).Value, SCode.Text, DG1(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                        If i < FrmBL1N.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    ' DS is cleared on every pass so that Rows(0) always belongs to the current
                    ' selection.
                    DS.Clear()
                Next

            End If
            FrmBL1N.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Index picks the grid and KeyCode is the triggering character. Enter (13) and Escape (27)
    ''' open no editor.
    ''' </summary>
    Private Sub pEditGrid(ByVal Index As Integer, ByVal KeyCode As Char, ByVal Col As Integer, _
    ByVal Row As Integer)
        On Error Resume Next
        If Index = 1 Then
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                ' Code 0 (F2 from the KeyDown handlers) opens the editor with the cell's current
                ' text. Any other key opens it empty and replays the key through SendKeys, so the
                ' keystroke starts the new text.
                If Asc(KeyCode) = 0 Then
                    ' Each combo column reloads ACombo1's list before it is shown. Read_Serial and
                    ' Read_Type take the item code from column 2 of the same row, so their lists
                    ' follow that row's item.
                    If Col = 0 Then
                        Read_Stock(ACombo1) : Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1) : Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 5 Then
                        Read_Serial(ACombo1, DG1(2, Row).Value) : Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 6 Then
                        Read_Text(ACombo1, "Stock_B", "Mensure") : Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 7 Then
                        Read_Text(ACombo1, "Stock_B", "Color") : Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1(2, Row).Value) : Activation_Item(1, 1)
                        ACombo1.Text = DG1(Col, Row).Value

                    ElseIf Col = 13 Or Col = 14 Then
                        Activation_Item(1, 3)
                        ' An empty date cell starts the picker at the header date SDate.
                        If DG1(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = DG1(Col, Row).Value
                        End If

                    Else
                        Activation_Item(1, 2) : Text1.Text = DG1(Col, Row).Value
                    End If
                    ' {End} moves the caret past the seeded text. Date columns skip it because the
                    ' key would act on the date picker.
                    If Not Col = 13 And Not Col = 14 Then System.Windows.Forms.SendKeys.Send("{End}")
                Else
                    If Col = 0 Then
                        Read_Stock(ACombo1) : Activation_Item(1, 1)
                        ' The combo is emptied first so that the replayed key, passed through
                        ' Key_Text, becomes the whole new text.
                        ACombo1.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 1 Then
                        Read_SGroup(ACombo1) : Activation_Item(1, 1)
                        ACombo1.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 5 Then
                        Read_Serial(ACombo1, DG1(2, Row).Value) : Activation_Item(1, 1)
                        ACombo1.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Read_Text(ACombo1, "Stock_B", "Mensure") : Activation_Item(1, 1)
                        ACombo1.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 7 Then
                        Read_Text(ACombo1, "Stock_B", "Color") : Activation_Item(1, 1)
                        ACombo1.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 9 Then
                        Read_Type(ACombo1, DG1(2, Row).Value) : Activation_Item(1, 1)
                        ACombo1.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))

                    ElseIf Col = 13 Or Col = 14 Then
                        ' For date columns the typed key is not replayed; the picker opens on the
                        ' cell's date or on SDate.
                        Activation_Item(1, 3)
                        If DG1(Col, Row).Value = "" Then
                            TDate.Value = SDate.Value
                        Else
                            TDate.Value = DG1(Col, Row).Value
                        End If

                    Else
                        ' The typed key is queued first and {End} after it, so the caret finishes
                        ' after the replayed character.
                        Activation_Item(1, 2) : Text1.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode)) : System.Windows.Forms.SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 2 Then
            If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
                If Asc(KeyCode) = 0 Then
                    ' Column 4 lists notes from ACC_X, column 6 lists from Read_SMoney, and every
                    ' other column uses the plain text box.
                    If Col = 4 Then
                        Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    ElseIf Col = 6 Then
                        Read_SMoney(ACombo2) : Activation_Item(2, 1)
                        ACombo2.Text = DG2(Col, Row).Value
                    Else
                        Activation_Item(2, 2) : Text2.Text = DG2(Col, Row).Value
                    End If
                    System.Windows.Forms.SendKeys.Send("{End}")
                Else
                    If Col = 4 Then
                        Read_Text(ACombo2, "ACC_X", "Note") : Activation_Item(2, 1)
                        ACombo2.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Read_SMoney(ACombo2) : Activation_Item(2, 1)
                        ACombo2.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(2, 2) : Text2.Text = "" : System.Windows.Forms.SendKeys.Send(Key_Text(KeyCode))
                        System.Windows.Forms.SendKeys.Send("{End}")
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the two fixed DG2 rows. Total sits in column 0 of row 0 and in column 1 of row 1, and
    ''' both rows share a description built from fixed caption text and NumInv.Text. Columns 6 and 7
    ''' are not touched here.
    ''' </summary>
    Private Sub Ins_To_Flex2(ByVal CH As Boolean)
        On Error Resume Next
        With DG2
            .Item(0, 0).Value = Total.Text
            .Item(1, 0).Value = ""
            .Item(2, 0).Value = SCode.Text
            .Item(3, 0).Value = SName.Text
            .Item(4, 0).Value = "جرد كمية أول المدة رقم " & NumInv.Text
            .Item(5, 0).Value = ""

            .Item(8, 0).Value = RMoney.Text
            .Item(9, 0).Value = 0

            .Item(0, 1).Value = ""
            .Item(1, 1).Value = Total.Text
            ' Row 1 takes the Users_Code13/Users_Name13 account only when its code is blank or CH
            ' is True, so an account already chosen survives unless CH forces the reset.
            If .Item(2, 1).Value = "" Or CH = True Then
                .Item(2, 1).Value = Users_Code13
                .Item(3, 1).Value = Users_Name13
            End If
            .Item(4, 1).Value = "جرد كمية أول المدة رقم " & NumInv.Text
            .Item(5, 1).Value = ""

            .Item(8, 1).Value = RMoney.Text
            .Item(9, 1).Value = 0
        End With
    End Sub
    ''' <summary>
    ''' Header fields are first reset to user defaults, so a missing record leaves a blank new card.
    ''' </summary>
    Private Sub Fill_Card()
        On Error Resume Next
        NumQ = 0 : NumCode = 0 : NumB = 0
        NumInv.Text = ""
        SMoney.Text = Users_Money : RMoney.Text = Users_RmzMoney : SolM.Text = Users_SolM
        SDate.Value = Now.Date
        TSale.Text = Users_PurPrice
        Audit.Checked = False
        SCode.Text = Users_Code2
        SName.Text = Users_Name2
        SP.Checked = False
        Note.Text = ""
        Send = False
        ' Clearing Err here means the check after the query sees only a failure of the Stock_F
        ' load, not errors skipped during the resets above.
        Err.Clear()
        'فى حالة العرض
        If DatabaseType = True Then
            ' NumRec is joined directly into the SQL text as the record number to load.
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt.Dispose()
        End If
        ' On a load failure the message is shown and the method returns before Majed, Ref and
        ' SumNumbers, so the defaults stay on screen.
        If Err.Number <> 0 Then
            MsgBox(Err.Description)
            DS.Clear()
            Exit Sub
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then

            ' NumB, NumQ, MSolM and NumCode are taken from the loaded record and held for later
            ' use.
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            NumQ = DS.Tables("Stock_F").Rows(0).Item("NumRec").ToString
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString

            ' LRMoney and LSolM receive the same stored values as RMoney and SolM.
            LRMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NumCode = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString

            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString


            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString
            Send = DS.Tables("Stock_F").Rows(0).Item("Send").ToString
            Me.Text = "جرد كمية أول المدة / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString

        Else
            ' With no stored record, NumB is passed to Read_NumB_Stock_F. It then appears in the
            ' caption as a new number, and is also copied into NumInv when Users_Check(4) is True.
            Read_NumB_Stock_F("أول المدة", NumB)
            If Users_Check(4) = True Then NumInv.Text = NumB
            Me.Text = "جرد كمية أول المدة / " & Users_UserName & " - " & "جديد - " & NumB
        End If
        ' DS is emptied before the grid refresh so that later Fills into Stock_F start from an
        ' empty table.
        DS.Clear()
        Majed()
        ' Both grids are refreshed through Ref before SumNumbers runs for each of them.
        Ref(1) : Ref(2) : SumNumbers(1, False) : SumNumbers(2, False)

    End Sub

End Class
