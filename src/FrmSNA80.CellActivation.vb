' Places floating editor controls over grid cells and handles picker dialogs whose choices are
' loaded from the database into grid rows. Activation_Item lays a combo box, text box or date
' control over the current cell of DG1 or DG2, matching its size, position and colors, and sets a
' per-column length limit. The three Activation_Frm methods pass a permission check and the
' OpenHistory test, then set the shared tCode and tName fields before showing a picker dialog.
' They look up the chosen records in DS or a local DataSet and hand them to Read_From_* helpers,
' and finally call SomethingChanged and a summing routine.
Imports ACCOUNT.MdlConnection

Partial Public Class FrmSNA80
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Index picks the grid (1 is DG1, 2 is DG2) and A picks the editor (1 combo, 2 text box, 3
    ''' date). Any other value only sets bDoNotEdit and stores nothing else. Because of On Error
    ''' Resume Next, a failing statement is skipped and the next one still runs.
    ''' </summary>
    Private Sub Activation_Item(Index As Integer, A As Byte)
        On Error Resume Next

        ' Set before any editor appears and never reset in this method.
        bDoNotEdit = True

        If Index = 1 Then
            ' LastRow and LastCol are form fields, so the column chosen here drives every
            ' MaxLength branch below.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex

            If A = 1 Then
                With DG1.CurrentCell
                    ' GetCellDisplayRectangle gives the cell's bounds inside the grid's client
                    ' area. If the cell is scrolled out of view, the rectangle is empty.
                    Dim TheCellArea As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' DG1_Type selects the column layout of DG1. Combo columns not listed here
                    ' keep whatever MaxLength was set earlier; for example, layout 1, column 3 is
                    ' not reassigned.
                    If DG1_Type = 1 Then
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
                    ElseIf DG1_Type = 2 Then
                        If LastCol = 1 Or LastCol = 2 Then
                            ACombo1.MaxLength = 50

                        ElseIf LastCol = 4 Then
                            ACombo1.MaxLength = 10

                        End If
                    End If

                    ' Adding the grid's Left and Top moves the cell rectangle into the grid
                    ' parent's coordinates. For example, a cell at (40, 22) in a grid at (10, 100)
                    ' puts the editor at Left 50, Top 122.
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = TheCellArea.Left + DG1.Left
                    ACombo1.Top = TheCellArea.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then
                With DG1.CurrentCell
                    Dim TheCellArea As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Unlike the combo branches, each text-box layout ends in an Else, so unlisted
                    ' columns fall back to 12 characters. Layout 0, column 4 gets 80, and column 2
                    ' gets 12.
                    If DG1_Type = 0 Then
                        If LastCol = 0 Then
                            Text1.MaxLength = 75

                        ElseIf LastCol = 4 Then
                            Text1.MaxLength = 80

                        Else
                            Text1.MaxLength = 12

                        End If

                    ElseIf DG1_Type = 1 Then
                        If LastCol = 2 Then
                            Text1.MaxLength = 20

                        ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 16 Then
                            Text1.MaxLength = 50

                        ElseIf LastCol = 4 Or LastCol = 7 Then
                            Text1.MaxLength = 30

                        Else
                            Text1.MaxLength = 12

                        End If
                    ElseIf DG1_Type = 2 Then
                        If LastCol = 0 Or LastCol = 10 Then
                            Text1.MaxLength = 50

                        Else
                            Text1.MaxLength = 12

                        End If
                    End If

                    Text1.Size = DG1.CurrentCell.Size
                    Text1.Left = TheCellArea.Left + DG1.Left
                    Text1.Top = TheCellArea.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then
                ' The date editor gets no length limit, only the cell's size, position and colors.
                With DG1.CurrentCell
                    Dim TheCellArea As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    TDate1.Size = DG1.CurrentCell.Size
                    TDate1.Left = TheCellArea.Left + DG1.Left
                    TDate1.Top = TheCellArea.Top + DG1.Top
                    TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                    TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    TDate1.Visible = True
                    TDate1.Focus()
                End With
            End If
        ElseIf Index = 2 Then
            ' DG2 has a single column layout, independent of DG1_Type.
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex

            If A = 1 Then
                With DG2.CurrentCell
                    Dim TheCellArea As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Only columns 6 and 7 change the combo's limit. Any other column keeps the
                    ' previous value.
                    If LastCol = 6 Then
                        ACombo2.MaxLength = 255

                    ElseIf LastCol = 7 Then
                        ACombo2.MaxLength = 25

                    End If

                    ACombo2.Size = DG2.CurrentCell.Size
                    ACombo2.Left = TheCellArea.Left + DG2.Left
                    ACombo2.Top = TheCellArea.Top + DG2.Top
                    ACombo2.BackColor = DG2.CurrentCell.Style.BackColor
                    ACombo2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    ACombo2.Visible = True
                    ACombo2.Focus()
                End With
            ElseIf A = 2 Then
                With DG2.CurrentCell
                    Dim TheCellArea As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    ' Column 2 allows 9 characters, 3 allows 50, 4 allows 20 and 5 allows 255.
                    ' Every other column allows 12.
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
                    Text2.Left = TheCellArea.Left + DG2.Left
                    Text2.Top = TheCellArea.Top + DG2.Top
                    Text2.BackColor = DG2.CurrentCell.Style.BackColor
                    Text2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    Text2.Visible = True
                    Text2.Focus()
                End With
            ElseIf A = 3 Then
                With DG2.CurrentCell
                    Dim TheCellArea As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)

                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = TheCellArea.Left + DG2.Left
                    TDate2.Top = TheCellArea.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Row is passed by value and is overwritten from DG2's current row, so the caller's value is
    ''' never used.
    ''' </summary>
    Private Sub Activation_FrmAL01(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next

        If Users_CheckL(1) And Not OpenHistory Then
            Dim F As New FrmALA01

            ' tCode and tName are shared fields assigned before the dialog opens. i receives the
            ' dialog result.
            tCode = ttCode
            tName = ttName
            i = F.ShowDialog(Me)

            ' Both Yes and OK count as a confirmed choice.
            If i = DialogResult.Yes Or i = DialogResult.OK Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()

                ' The UUID comes from the first column of the dialog's current row. Appending ""
                ' turns Nothing into an empty string, and doubling single quotes keeps the value
                ' inside the SQL literal.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_A", DS)
                If DS.Tables("ACC_A").Rows.Count > 0 Then
                    ' NoName is read as text and converted with CBool. A record whose flag is true
                    ' is not copied into the grid.
                    If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                        Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                    End If
                End If
                ' Clearing DS stops this record from mixing with rows read later into the same
                ' shared DataSet.
                DS.Clear()

                SumNumbers(2, False)
            End If
            F.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as Activation_FrmAL01, but with Users_EmpChk(71), FrmALA04 and
    ''' table ACC_B, and Read_From_ACC_B receives no money text.
    ''' </summary>
    Private Sub Activation_FrmAL04(ttCode As String, ttName As String, Row As Integer)
        On Error Resume Next

        If Users_EmpChk(71) And Not OpenHistory Then
            Dim F As New FrmALA04

            tCode = ttCode
            tName = ttName
            i = F.ShowDialog(Me)

            If i = DialogResult.Yes Or i = DialogResult.OK Then
                Row = DG2.CurrentRow.Index
                SomethingChanged()

                Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Replace(F.DG.Item(0, F.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_B", DS)
                If DS.Tables("ACC_B").Rows.Count > 0 Then
                    If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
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
    ''' Tag is stored on the dialog before it is shown. A Yes result loads every StockAB row marked
    ''' 'X', while OK loads only the rows selected in the dialog's grid.
    ''' </summary>
    Private Sub Activation_FrmBL1(ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        On Error Resume Next

        If Users_CheckL(11) And Not OpenHistory Then
            Dim F As New FrmBLA1

            tCode = ttCode
            tName = ttName
            F.Tag = Tag
            tGroup = ttGroup
            i = F.ShowDialog(Me)

            If i = DialogResult.Yes Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                ' Rows come in Code order, and row j of StockDS is written into one grid row per
                ' pass.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For j As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    Read_From_Stock_A(DG1, CByte(InvCodeInv), Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, j, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                    ' A row is inserted only while more records remain, so no empty row is left at
                    ' the end. With 3 marked records starting at row 5, rows 5, 6 and 7 are
                    ' filled, and 6 and 7 are inserted first.
                    If j < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row += 1
                        DG1.Rows.Insert(Row)
                        ' Moving CurrentCell into the new row keeps its column, and that column is
                        ' what Sum_Qty receives on the next pass.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the form process pending messages between rows.
                    Application.DoEvents()
                Next j
                DS.Clear()
                SomethingChanged()

            ElseIf i = DialogResult.OK Then
                ' i is reused here as a count of the selected rows handled so far.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each DR As DataGridViewRow In F.DG.SelectedRows
                    ' Each selected row triggers its own query by UUID. Quotes are escaped the
                    ' same way as above.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(F.DG.Item(0, DR.Index).Value & "", "'", "''") & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CByte(InvCodeInv), Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)

                        ' Comparing the running count with SelectedRows.Count stops an extra row
                        ' from being inserted after the last selected record.
                        If i < F.DG.SelectedRows.Count Then
                            Row += 1
                            DG1.Rows.Insert(Row)
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is cleared after every selected row, so each query starts from an empty
                    ' table.
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            F.Dispose()
        End If
    End Sub

End Class
