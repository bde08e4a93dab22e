' Handles in-place editing of the DG1 grid through two overlay controls, a combo box and a text
' box. Activation_Item places one of them over the current cell, records LastRow and LastCol and
' sets bDoNotEdit. PSetCellValue later writes the overlay's text back, handling numeric columns
' directly and sending all other columns through Check_Wafa. Check_Wafa validates the text column
' by column against lookup tables and fills the row through Read_From_Stock_A, or opens the
' FrmBLA1 picker via Activation_FrmBL1 when no single item matches. The shared DS is cleared after
' each lookup, and Sum_Qty runs after each change to quantities or items.
Partial Public Class FrmSNA40
    Inherits System.Windows.Forms.Form

    ' --------------------------------------------------------------------------------------
    Private Sub Check_Wafa(ByVal TextValue As String, Col As Integer, Row As Integer)
        ' With On Error Resume Next, a failing statement is skipped and the cell keeps its
        ' previous value. For example, CDate on a bad date in column 14 or 15 leaves the old date
        ' in place.
        On Error Resume Next
        With DG1
            ' Column 0 is accepted only if the name exists in Stock_V. Its balance then goes into
            ' column 17, which PSetCellValue compares quantities against.
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Val(.Item(20, Row).Value))
                End If
                ' DS is shared by every lookup in this form, so it is cleared before the next
                ' query can read stale rows.
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    ' The typed text is discarded here, and column 1 takes the SGroup value stored
                    ' with the item's code.
                    .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                End If
                DS.Clear()

            ElseIf Col = 2 And TextValue <> "" Then
                ' Column 2 does a partial code match. Exactly one match fills the row; zero or
                ' several matches open the picker, filtered by the typed code and the row's group.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & SqlText(TextValue) & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    ' Cleared before the picker because its OK path reloads DS for each selected
                    ' row.
                    DS.Clear()

                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & SqlText(TextValue) & "%' Or [NameE] like '%" & SqlText(TextValue) & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Column 4 looks for an exact match on either serial or NoTKE. If none is found,
                ' it falls back to a Stock_C colour entry and reloads StockAB by that entry's
                ' code.
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & SqlText(TextValue) & "' Or [Serial2] = '" & SqlText(TextValue) & "' Or [NoTKE] = '" & SqlText(TextValue) & "')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & SqlText(TextValue) & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(DS.Tables("Stock_C").Rows(0)("Code").ToString) & "'" & SSP(1), "StockAB", DS)
                End If
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    ' The typed value is passed on here, unlike the code and name paths, which
                    ' pass an empty string.
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, TextValue, -1, SDate.Value, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    ' When nothing matches and CodeInv is 14, the typed text is kept as is. Any
                    ' other CodeInv opens the picker without a code or name filter.
                    If CodeInv <> 14 Then
                        DS.Clear()
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                    Else
                        .Item(Col, Row).Value = TextValue.Trim
                    End If
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & SqlText(.Item(2, Row).Value) & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Type_Update_From_Stock_A(DG1, Row, DS, "", Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
                ' Leaves the existing column 9 value untouched when the entry is blanked on a row
                ' that has a code.
                Exit Sub
            ElseIf Col = 12 And TextValue <> "" And (TextValue.IndexOf("*") <> -1) And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                .Item(Col, Row).Value = TextValue.Trim
                ' Val reads only the leading number, so "2.5*4" gives 2.5 × 4 = 10, rounded to
                ' Users_Digits. This applies only while column 8 is zero.
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Sum_Qty(Col, Row)
            ElseIf Col = 13 Then
                ' FindString does a case-insensitive prefix search. If nothing matches, the first
                ' list item is used.
                If ACombo1.FindString(TextValue) > -1 Then .Item(13, Row).Value = TextValue Else .Item(13, Row).Value = ACombo1.Items(0)
                ' Column 20 stores the chosen item's index, which later feeds Read_Balance and
                ' Read_From_Stock_A as a number.
                .Item(20, Row).Value = ACombo1.FindString(.Item(13, Row).Value)
            ElseIf (Col = 14 Or Col = 15) And TextValue <> "" Then
                ' Dates are normalised to yyyy/MM/dd text.
                .Item(Col, Row).Value = Format(CDate(TextValue), "yyyy/MM/dd")
            ElseIf Col = 16 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & SqlText(TextValue) & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(16, Row).Value = TextValue
                End If
                DS.Clear()
            Else
                ' Columns with no rule, and conditions that fail above, store the trimmed text
                ' unchanged.
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub
    ' --------------------------------------------------------------------------------------
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            ' The text box is checked first, so only one overlay is committed per call.
            If Text1.Visible = True Then
                ' With Users_Check(11), only column 8 is numeric here, and columns 7 and 21 fall
                ' through to Check_Wafa's plain store.
                If (Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 21) And Not Users_Check(11)) Then
                    ' The old value is kept so a rejected quantity can be restored.
                    Dim T As Double = Val(.Item(Col, Row).Value)
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' The quantity is rejected when column 8 exceeds the column 17 balance. For
                    ' example, a balance of 5 and an entry of 8 shows the message and restores the
                    ' old value. This check is skipped when Transfer_Rec.Check(2) is set, column
                    ' 19 is "X", or Users_CheckL(0) holds.
                    If Not Transfer_Rec.Check(2) And .Item(19, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(17, Row).Value) And Not Users_CheckL(0) Then
                        MsgBox(LMessage(147), MsgBoxStyle.Exclamation, STitle)
                        .Item(Col, Row).Value = T
                        ' Totals are recalculated again so they match the restored value.
                        Sum_Qty(Col, Row)
                    End If
                ElseIf Col = 10 Or Col = 11 Then
                    ' Val turns non-numeric input into 0.
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                Else
                    Check_Wafa(Text1.Text, Col, Row)
                End If
                Text1.Visible = False
            ElseIf ACombo1.Visible = True Then
                Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If
            ' Pairs with Activation_Item, which set bDoNotEdit to True while an overlay was open.
            bDoNotEdit = False
        End With
    End Sub
    ' --------------------------------------------------------------------------------------
    Private Sub Activation_Item(A As Byte)
        On Error Resume Next

        ' Any value of A other than 1 or 2 only records the cell and blocks editing, without
        ' showing an overlay.
        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then
            Dim oCellAddress As DataGridViewCell = DG1.CurrentCell
            ' The display rectangle is relative to the grid, so adding DG1.Left and DG1.Top places
            ' the overlay in the grid's parent coordinates.
            Dim oCellDimensions As Rectangle = DG1.GetCellDisplayRectangle(oCellAddress.ColumnIndex, oCellAddress.RowIndex, True)
            ' Columns not listed here keep whatever MaxLength the combo box had from the previous
            ' edit.
            If LastCol = 0 Or LastCol = 1 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 5 Or LastCol = 6 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 7 Then
                ACombo1.MaxLength = 30
            ElseIf LastCol = 9 Then
                ACombo1.MaxLength = 10
            ElseIf LastCol = 13 Or LastCol = 16 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 14 Or LastCol = 15 Then
                ACombo1.MaxLength = 10
            End If
            ACombo1.Size = DG1.CurrentCell.Size
            ACombo1.Left = oCellDimensions.Left + DG1.Left
            ACombo1.Top = oCellDimensions.Top + DG1.Top
            ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then
            Dim oCellAddress As DataGridViewCell = DG1.CurrentCell
            Dim oCellDimensions As Rectangle = DG1.GetCellDisplayRectangle(oCellAddress.ColumnIndex, oCellAddress.RowIndex, True)
            ' Unlisted columns get a limit of 12 characters.
            If LastCol = 2 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 3 Or LastCol = 5 Or LastCol = 6 Or LastCol = 12 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Or LastCol = 7 Then
                Text1.MaxLength = 30
            Else
                Text1.MaxLength = 12
            End If
            Text1.Size = DG1.CurrentCell.Size
            Text1.Left = oCellDimensions.Left + DG1.Left
            Text1.Top = oCellDimensions.Top + DG1.Top
            Text1.BackColor = DG1.CurrentCell.Style.BackColor
            Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub
    ' --------------------------------------------------------------------------------------
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, Row As Integer, ByVal Tag As Integer)
        On Error Resume Next
        ' Without Users_CheckL(11), or while OpenHistory is set, no picker opens and the row is
        ' left unfilled.
        If Users_CheckL(11) And Not OpenHistory Then
            Dim F As New FrmBLA1
            ' The filters go to the picker through the fields tCode, tName and tGroup before
            ' ShowDialog.
            tCode = ttCode
            tName = ttName
            F.Tag = Tag
            tGroup = ttGroup
            i = F.ShowDialog(Me)
            ' A result of 6 is DialogResult.Yes, which loads every StockAB record flagged SSelect
            ' 'X', ordered by code.
            If i = 6 Then
                ' The grid's current row replaces the Row argument.
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)

                ' The first record fills the current row, and each later record gets a newly
                ' inserted row below it. For example, three flagged records fill rows r, r+1 and
                ' r+2.
                For s As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1

                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(DG1.Item(20, Row).Value), s, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    If s < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row = Row + 1
                        DG1.Rows.Insert(Row, New Object() {})
                        ' The current cell follows the new row, so the next Sum_Qty uses the right
                        ' column.
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the grid repaint during long inserts.
                    Application.DoEvents()
                Next
                DS.Clear()
                Call SomethingChanged()
                ' --------------------------------------------------------
            ElseIf i = 1 Then
                ' i is reused as a counter of processed selections.
                i = 0
                Row = DG1.CurrentRow.Index
                For Each R As DataGridViewRow In F.DG.SelectedRows
                    ' Each selection is resolved by the UUID held in column 0 of the picker's
                    ' grid.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & SqlText(F.DG.Item(0, R.Index).Value) & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(DG1.Item(20, Row).Value), 0, UUID)

                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        ' A new row is inserted only while more selections remain, so no empty row
                        ' is left after the last one.
                        If i < F.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG1.Rows.Insert(Row, New Object() {})
                            DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                Call SomethingChanged()
            End If
            ' The picker is disposed only after its selected rows have been read.
            F.Dispose()
        End If
    End Sub
    ' --------------------------------------------------------------------------------------
    Private Function SqlText(ByVal Value As Object) As String
        ' Concatenating with an empty string turns Nothing into empty text. Quotes are doubled, so
        ' it's becomes it''s.
        Return Replace("" & Value, "'", "''")
    End Function
End Class
