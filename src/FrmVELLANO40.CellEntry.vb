' Handles in-place editing of cells in the DG1 grid. Activation_Item lays a ComboBox or TextBox
' over the current cell and sets bDoNotEdit. PSetCellValue later writes whichever editor is
' visible back into the cell and clears the flag. Numeric columns are stored directly and
' recomputed through Sum_Qty, while other columns go through Check_Wafa, which checks the text
' against stock tables and fills the row via Read_From_Stock_A when a lookup matches. When a code
' or name lookup is not unique, Activation_FrmBL1 opens a FrmBLE1 picker and copies the chosen
' items into consecutive grid rows, all lookups sharing the form-level DS dataset, which is
' cleared after each use.
Partial Public Class FrmVELLANO40
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Picks a branch by column and checks the typed text against the database before it reaches
    ''' the cell. Text that fails a lookup leaves the cell unchanged, except in the branches that
    ''' write the raw text.
    ''' </summary>
    Private Sub Check_Wafa(TextValue As String, Col As Integer, Row As Integer)
        On Error Resume Next
        With DG1
            If Col = 0 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & TextValue.Replace("'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(0, Row).Value = TextValue
                    ' Column 0 is assigned before Read_Balance is called, so the balance stored in
                    ' column 17 is read with the new value.
                    .Item(17, Row).Value = Read_Balance(.Item(2, Row).Value, .Item(0, Row).Value, .Item(9, Row).Value, Val(.Item(20, Row).Value))
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                Read_To_DataSet("SELECT * FROM [Stock_W] Where [Name] = '" & TextValue.Replace("'", "''") & "'", "Stock_W", DS)
                If DS.Tables("Stock_W").Rows.Count > 0 Then
                    .Item(1, Row).Value = TextValue
                End If
                DS.Clear()
            ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & EscapeSql(.Item(2, Row).Value) & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    .Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("SGroup").ToString
                End If
                DS.Clear()
            ElseIf Col = 2 And TextValue <> "" Then
                ' The LIKE pattern wraps the text in wildcards, so "12" matches any code
                ' containing 12. Exactly one hit fills the row, while zero or several hits open
                ' the picker with the text as its code filter.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] like '%" & TextValue.Replace("'", "''") & "%'" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1(TextValue, "", .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 3 And TextValue <> "" And .Item(1, Row).Value <> "*" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([NameA] like '%" & TextValue.Replace("'", "''") & "%' Or [NameE] like '%" & TextValue.Replace("'", "''") & "%')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 1 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    DS.Clear()
                    Activation_FrmBL1("", TextValue, .Item(1, Row).Value, Row, 0)
                End If
                DS.Clear()
            ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                ' Serials and NoTKE are searched first. Only when none matches is Stock_C searched
                ' by Color, and its first Code is then used for a second StockAB lookup.
                Read_To_DataSet("SELECT * FROM [StockAB] Where ([Serial1] = '" & TextValue.Replace("'", "''") & "' Or [Serial2] = '" & TextValue.Replace("'", "''") & "' Or [NoTKE] = '" & TextValue.Replace("'", "''") & "')" & SSP(1), "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count = 0 Then
                    Read_To_DataSet("SELECT * FROM [Stock_C] Where [Color] = '" & TextValue.Replace("'", "''") & "' And [NumCode] = 0 And [Mensure] = ''", "Stock_C", DS)
                    If DS.Tables("Stock_C").Rows.Count > 0 Then
                        Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & EscapeSql(DS.Tables("Stock_C").Rows(0)("Code")) & "'" & SSP(1), "StockAB", DS)
                    End If
                End If
                ' DS.Clear empties rows but keeps tables, so the StockAB table still exists here
                ' with zero rows if both lookups failed.
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, TextValue, -1, SDate.Value, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                Else
                    ' For CodeInv 14, an unmatched entry is kept as typed instead of opening the
                    ' picker.
                    If CodeInv <> 14 Then
                        DS.Clear()
                        Activation_FrmBL1("", "", .Item(1, Row).Value, Row, 0)
                    Else
                        .Item(Col, Row).Value = TextValue.Trim
                    End If
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & EscapeSql(.Item(2, Row).Value) & "'", "StockAB", DS)
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Type_Update_From_Stock_A(DG1, Row, DS, "", Val(SolM.Text), SMoney.Text, TSale.Text, TextValue, Val(.Item(20, Row).Value), 0, UUID)
                    Sum_Qty(Col, Row)
                End If
                DS.Clear()
            ElseIf Col = 9 And TextValue = "" And .Item(2, Row).Value <> "" Then
            ElseIf Col = 12 And TextValue <> "" And TextValue.IndexOf("*") <> -1 And Val(.Item(8, Row).Value) = 0 And Users_Check(11) Then
                .Item(Col, Row).Value = TextValue.Trim
                ' Val reads only the leading number. For "3*4", Val gives 3, the text after the
                ' star gives 4, and column 8 becomes 12 rounded to Users_Digits places.
                .Item(8, Row).Value = Math.Round(Val(TextValue) * Val(TextValue.Remove(0, TextValue.IndexOf("*") + 1)), Users_Digits)
                Sum_Qty(Col, Row)
            ElseIf Col = 13 Then
                If ACombo1.FindString(TextValue) > -1 Then
                    .Item(13, Row).Value = TextValue
                Else
                    .Item(13, Row).Value = ACombo1.Items(0)
                End If
                ' Column 20 holds the index of the first combo item starting with the stored text,
                ' and later lookups pass it on through Val(.Item(20, Row)).
                .Item(20, Row).Value = ACombo1.FindString(.Item(13, Row).Value)
            ElseIf (Col = 14 Or Col = 15) And TextValue <> "" Then
                ' If CDate cannot parse the text, On Error Resume Next skips this assignment and
                ' the old value stays.
                .Item(Col, Row).Value = Format(CDate(TextValue), "dd/MM/yyyy")
            ElseIf Col = 16 And TextValue <> "" Then
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Name] = '" & TextValue.Replace("'", "''") & "'", "Stock_V", DS)
                If DS.Tables("Stock_V").Rows.Count > 0 Then
                    .Item(16, Row).Value = TextValue
                End If
                DS.Clear()
            Else
                .Item(Col, Row).Value = TextValue.Trim
            End If
        End With
    End Sub

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal. Convert.ToString
    ''' also accepts DBNull and Nothing.
    ''' </summary>
    Private Function EscapeSql(Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Commits the open editor: the TextBox takes priority when visible, otherwise the ComboBox is
    ''' used. bDoNotEdit is reset at the end, ending the edit started by Activation_Item.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        With DG1
            If Text1.Visible Then
                ' Which columns count as plain numbers depends on Users_Check(11): column 8 only
                ' when it is set, columns 7, 8 and 21 when it is not.
                If (Col = 8 And Users_Check(11)) Or ((Col = 7 Or Col = 8 Or Col = 21) And Not Users_Check(11)) Then
                    Dim X As Double = Val(.Item(Col, Row).Value)
                    .Item(Col, Row).Value = Val(Text1.Text)
                    Sum_Qty(Col, Row)
                    ' The old value X is restored and Sum_Qty is run again, so the derived cells
                    ' match the reverted value.
                    If Not Transfer_Rec.Check(2) And .Item(19, Row).Value <> "X" And Val(.Item(8, Row).Value) > Val(.Item(17, Row).Value) And Not Users_CheckL(0) Then
                        MsgBox(LMessage(147), 48, STitle)
                        .Item(Col, Row).Value = X
                        Sum_Qty(Col, Row)
                    End If
                ElseIf Col = 10 Or Col = 11 Then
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
            bDoNotEdit = False
        End With
    End Sub


    ''' <summary>
    ''' A = 1 shows the ComboBox and A = 2 shows the TextBox; other values only record the position
    ''' and set bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next
        Dim R As Rectangle
        bDoNotEdit = True
        LastRow = DG1.CurrentCell.RowIndex
        LastCol = DG1.CurrentCell.ColumnIndex
        If A = 1 Then 'ComboBox
            With DG1.CurrentCell
                R = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
            ' Columns not listed here keep whatever MaxLength the ComboBox had from its previous
            ' use.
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
            ' GetCellDisplayRectangle is relative to the grid, so the grid's own offset is added
            ' to place the editor over the cell on the form.
            ACombo1.Left = R.Left + DG1.Left
            ACombo1.Top = R.Top + DG1.Top
            ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()
        ElseIf A = 2 Then 'Text
            With DG1.CurrentCell
                R = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
            End With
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
            Text1.Left = R.Left + DG1.Left
            Text1.Top = R.Top + DG1.Top
            Text1.BackColor = DG1.CurrentCell.Style.BackColor
            Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
            Text1.Visible = True
            Text1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The filters reach FrmBLE1 through the shared fields tCode, tName and tGroup. The Row
    ''' argument is replaced by the grid's current row once the dialog closes.
    ''' </summary>
    Private Sub Activation_FrmBL1(ttCode As String, ttName As String, ttGroup As String, Row As Integer, Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) And Not OpenHistory Then
            Dim FrmFrmBLE1 As New FrmBLE1
            tCode = ttCode : tName = ttName : FrmFrmBLE1.Tag = Tag : tGroup = ttGroup
            i = FrmFrmBLE1.ShowDialog(Me)
            ' DialogResult.Yes (6) copies every StockAB row flagged SSelect = 'X', ordered by
            ' Code. DialogResult.OK (1) copies only the rows selected in the picker's grid.
            If i = 6 Then
                Row = DG1.CurrentRow.Index
                Dim StockDS As New DataSet
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For J As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' J selects which row of StockDS fills the grid row. A new grid row is
                    ' inserted after each item except the last, so no blank row is left at the
                    ' end.
                    Read_From_Stock_A(DG1, CodeInv, Row, StockDS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(DG1.Item(20, Row).Value), J, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    If J < StockDS.Tables("StockAB").Rows.Count - 1 Then
                        Row += 1 : DG1.Rows.Insert(Row) : DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                Next
                DS.Clear()
                SomethingChanged()
            ElseIf i = 1 Then
                i = 0 : Row = DG1.CurrentRow.Index
                For Each DX As DataGridViewRow In FrmFrmBLE1.DG.SelectedRows
                    ' Column 0 of the picker's grid holds the UUID used to fetch the full StockAB
                    ' record.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & EscapeSql(FrmFrmBLE1.DG(0, DX.Index).Value) & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        Read_From_Stock_A(DG1, CodeInv, Row, DS, Transfer_Rec.FStock, Transfer_Rec.TStock, Val(SolM.Text), SMoney.Text, TSale.Text, 0, "", -1, SDate.Value, Val(DG1.Item(20, Row).Value), 0, UUID)
                        Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                        ' i counts selections processed, including ones whose lookup found
                        ' nothing.
                        If i < FrmFrmBLE1.DG.SelectedRows.Count Then
                            Row += 1 : DG1.Rows.Insert(Row) : DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                        End If
                        Application.DoEvents()
                    End If
                    DS.Clear()
                Next
                SomethingChanged()
            End If
            ' The dialog is disposed after either outcome, since ShowDialog does not dispose it on
            ' close.
            FrmFrmBLE1.Dispose()
        End If
    End Sub
End Class
