' Overlays a floating editor (combo box, text box or date picker) on the current cell of DG1 or
' DG2, and opens lookup dialogs whose picks are read back from the database into grid rows.
' Activation_Item records the target cell in LastRow and LastCol and sets bDoNotEdit. It then
' sizes, places, colors and length-limits the editor by grid, layout type and column before giving
' it focus. The three dialog methods check a permission and OpenHistory, hand the code and name to
' the dialog through the shared tCode and tName fields, and show it modally. On Yes or OK they
' load the chosen records by UUID, fill grid rows, mark the form changed and recompute quantities
' or totals. Every method runs under On Error Resume Next, so a failing step is skipped and the
' following steps still run.
Partial Public Class FrmVELLANO80
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index picks the grid (1 = DG1, 2 = DG2) and A picks the editor kind. With any other Index
    ''' only bDoNotEdit is set; with any other A only the cell position is also recorded.
    ''' </summary>
    Private Sub Activation_Item(ByVal Index As Integer, ByVal A As Byte) ' 1=Combo 2=Text 3=Date
        On Error Resume Next
        ' Set before any editor is shown, and still True when the method returns on every path.
        bDoNotEdit = True
        If Index = 1 Then ' DG1
            ' The MaxLength choices below test LastCol rather than re-reading the current cell.
            LastRow = DG1.CurrentCell.RowIndex
            LastCol = DG1.CurrentCell.ColumnIndex
            If A = 1 Then ' Combo
                With DG1.CurrentCell
                    ' With cutOverflow True the rectangle is the visible part of the cell in grid
                    ' coordinates. Adding DG1.Left and Top moves it into the form's coordinates; a
                    ' cell at 40,20 in a grid at 10,100 puts the editor at 50,120.
                    Dim Rect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' DG1_Type selects the column layout. Type 0 and any column not listed leave
                    ' ACombo1 with whatever MaxLength it had from its last use.
                    If DG1_Type = 1 Then
                        If LastCol = 0 Or LastCol = 1 Then
                            ACombo1.MaxLength = 50
                        ElseIf LastCol = 5 Or LastCol = 6 Then
                            ACombo1.MaxLength = 50
                        ElseIf LastCol = 7 Then
                            ACombo1.MaxLength = 30
                        ElseIf LastCol = 9 Then
                            ACombo1.MaxLength = 10 'SMoney
                        ElseIf LastCol = 17 Or LastCol = 18 Then
                            ACombo1.MaxLength = 10 'TSale , SSend
                        End If
                    ElseIf DG1_Type = 2 Then
                        If LastCol = 1 Or LastCol = 2 Then
                            ACombo1.MaxLength = 50
                        ElseIf LastCol = 4 Then
                            ACombo1.MaxLength = 10
                        End If
                    End If
                    ' The size comes from the whole cell, not Rect, so a partly scrolled-off cell
                    ' still gets a full-size editor.
                    ACombo1.Size = DG1.CurrentCell.Size
                    ACombo1.Left = Rect.Left + DG1.Left
                    ACombo1.Top = Rect.Top + DG1.Top
                    ACombo1.BackColor = DG1.CurrentCell.Style.BackColor
                    ACombo1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    ACombo1.Visible = True
                    ACombo1.Focus()
                End With
            ElseIf A = 2 Then ' Text
                With DG1.CurrentCell
                    Dim Rect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Unlike the combo branch, each layout type here ends in an Else of 12, so
                    ' every column of types 0 to 2 gets a limit. For example, type 1, column 16
                    ' gives 50 and type 2, column 3 gives 12.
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
                    Text1.Left = Rect.Left + DG1.Left
                    Text1.Top = Rect.Top + DG1.Top
                    Text1.BackColor = DG1.CurrentCell.Style.BackColor
                    Text1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    Text1.Visible = True
                    Text1.Focus()
                End With
            ElseIf A = 3 Then ' Date
                With DG1.CurrentCell
                    Dim Rect As Rectangle = DG1.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' The date picker has no length limit; only its position, size and colors
                    ' follow the cell.
                    TDate1.Size = DG1.CurrentCell.Size
                    TDate1.Left = Rect.Left + DG1.Left
                    TDate1.Top = Rect.Top + DG1.Top
                    TDate1.BackColor = DG1.CurrentCell.Style.BackColor
                    TDate1.ForeColor = DG1.CurrentCell.Style.ForeColor
                    TDate1.Visible = True
                    TDate1.Focus()
                End With
            End If
        ElseIf Index = 2 Then ' DG2
            LastRow = DG2.CurrentCell.RowIndex
            LastCol = DG2.CurrentCell.ColumnIndex
            If A = 1 Then ' Combo
                With DG2.CurrentCell
                    Dim Rect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Only columns 6 and 7 set a limit; other columns keep ACombo2's previous
                    ' MaxLength.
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
                End With
            ElseIf A = 2 Then ' Text
                With DG2.CurrentCell
                    Dim Rect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    ' Column 2 is held to 9 characters, and columns without a branch fall back to
                    ' 12.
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
                End With
            ElseIf A = 3 Then ' Date
                With DG2.CurrentCell
                    Dim Rect As Rectangle = DG2.GetCellDisplayRectangle(.ColumnIndex, .RowIndex, True)
                    TDate2.Size = DG2.CurrentCell.Size
                    TDate2.Left = Rect.Left + DG2.Left
                    TDate2.Top = Rect.Top + DG2.Top
                    TDate2.BackColor = DG2.CurrentCell.Style.BackColor
                    TDate2.ForeColor = DG2.CurrentCell.Style.ForeColor
                    TDate2.Visible = True
                    TDate2.Focus()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' The permission and OpenHistory checks end the method before any dialog exists, so nothing
    ''' changes in that case. tCode and tName are shared fields that the dialog reads once it is
    ''' shown.
    ''' </summary>
    Private Sub Activation_FrmAL01(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_CheckL(1) = False Or OpenHistory = True Then Exit Sub
        Dim FORM As New FrmALE01
        tCode = ttCode
        tName = ttName
        i = FORM.ShowDialog(Me)
        ' Both Yes and OK accept the choice; any other result only disposes the dialog.
        If i = vbYes Or i = vbOK Then
            Row = DG2.CurrentRow.Index
            SomethingChanged()
            ' The UUID is taken from column 0 of the dialog grid's current row, with single quotes
            ' doubled before it is placed in the SQL text.
            Read_To_DataSet("SELECT * FROM [ACC_A] Where [UUID] = '" & Convert.ToString(FORM.DG.Item(0, FORM.DG.CurrentRow.Index).Value).Replace("'", "''") & "'", "ACC_A", DS)
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' NoName is read as text and converted with CBool; when it is True, the record is
                ' loaded but nothing is written into the grid.
                If Not CBool(DS.Tables("ACC_A").Rows(0).Item("NoName").ToString) Then
                    Read_From_ACC_A(DG2, Row, DS, SMoney.Text, 0, 0)
                End If
            End If
            ' Emptying DS keeps this ACC_A lookup's rows out of the next query into the shared
            ' dataset. SumNumbers(2, False) then recomputes for the second grid.
            DS.Clear()
            SumNumbers(2, False)
        End If
        FORM.Dispose()
    End Sub

    ''' <summary>
    ''' Follows the same flow as Activation_FrmAL01, but is gated by Users_EmpChk(71), reads ACC_B
    ''' and fills the row without SMoney.
    ''' </summary>
    Private Sub Activation_FrmAL04(ByVal ttCode As String, ByVal ttName As String, ByVal Row As Integer)
        On Error Resume Next
        If Users_EmpChk(71) = False Or OpenHistory = True Then Exit Sub
        Dim FORM As New FrmALE04
        tCode = ttCode
        tName = ttName
        i = FORM.ShowDialog(Me)
        If i = vbYes Or i = vbOK Then
            Row = DG2.CurrentRow.Index
            SomethingChanged()
            Read_To_DataSet("SELECT * FROM [ACC_B] Where [UUID] = '" & Convert.ToString(FORM.DG.Item(0, FORM.DG.CurrentRow.Index).Value).Replace("'", "''") & "'", "ACC_B", DS)
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                If Not CBool(DS.Tables("ACC_B").Rows(0).Item("NoName").ToString) Then
                    Read_From_ACC_B(DG2, Row, DS, 0, 0)
                End If
            End If
            DS.Clear()
            SumNumbers(2, False)
        End If
        FORM.Dispose()
    End Sub

    ''' <summary>
    ''' Tag reaches the dialog through FORM.Tag, and the group through the shared tGroup, before the
    ''' dialog is shown.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer, ByVal Tag As Integer)
        On Error Resume Next
        If Users_CheckL(11) = False Or OpenHistory = True Then Exit Sub
        Dim FORM As New FrmBLE1
        tCode = ttCode
        tName = ttName
        FORM.Tag = Tag
        tGroup = ttGroup
        i = FORM.ShowDialog(Me)
        ' Yes imports every StockAB record with SSelect = 'X', ordered by Code. OK imports only
        ' the rows selected in the dialog's grid. Both fill DG1 starting at the current row.
        If i = vbYes Then
            Row = DG1.CurrentRow.Index
            ' All marked records are read into a local dataset at once, and iCount tells
            ' Read_From_Stock_A which of its rows to use.
            Dim StockDS As New DataSet
            Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
            For iCount As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                Read_From_Stock_A(DG1, InvCodeInv, Row, StockDS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, iCount, UUID)
                Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                ' A new line is inserted only between records, so none is left blank after the last.
                If iCount < StockDS.Tables("StockAB").Rows.Count - 1 Then
                    Row += 1
                    DG1.Rows.Insert(Row)
                    DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                End If
                ' Lets the form repaint and handle input while a long import runs row by row.
                Application.DoEvents()
            Next
            DS.Clear()
            SomethingChanged()
        ElseIf i = vbOK Then
            ' i is reused to count the selected rows handled so far. Comparing it with
            ' SelectedRows.Count stops a row being inserted after the last one; with 3 rows
            ' selected, rows are inserted after the first and second, so data fills Row, Row+1 and
            ' Row+2.
            i = 0
            Row = DG1.CurrentRow.Index
            For Each SelRow As DataGridViewRow In FORM.DG.SelectedRows
                Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Convert.ToString(FORM.DG.Item(0, SelRow.Index).Value).Replace("'", "''") & "'", "StockAB", DS)
                i += 1
                If DS.Tables("StockAB").Rows.Count > 0 Then
                    Read_From_Stock_A(DG1, InvCodeInv, Row, DS, Inv_Rec.Stock, SCode.Text, Val(SolM.Text), SMoney.Text, TSale.Text, Inv_Rec.VAT, "", -1, SDate.Value, SSend.SelectedIndex, 0, UUID)
                    Sum_Qty(DG1.CurrentCell.ColumnIndex, Row)
                    If i < FORM.DG.SelectedRows.Count Then
                        Row += 1
                        DG1.Rows.Insert(Row)
                        DG1.CurrentCell = DG1.Rows(Row).Cells(DG1.CurrentCell.ColumnIndex)
                    End If
                    Application.DoEvents()
                End If
                ' Emptying DS after each lookup means the next UUID's record can be the dataset's
                ' only row when index 0 is passed to Read_From_Stock_A.
                DS.Clear()
            Next
            SomethingChanged()
        End If
        FORM.Dispose()
    End Sub

End Class
